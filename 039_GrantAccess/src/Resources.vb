Option Strict On
Option Explicit On

Namespace My.Resources
    ''' <summary>
    ''' The program's embedded files: the empty databases "Create" copies, Access 2003 (Jet 4.0) and
    ''' Access 97 (Jet 3.0), built into the assembly by GrantAccess.vbproj.
    ''' </summary>
    Friend Module Resources
        Friend ReadOnly Property _2003() As Byte()
            Get
                Return EmbeddedFile("_2003.mdb")
            End Get
        End Property

        Friend ReadOnly Property _97() As Byte()
            Get
                Return EmbeddedFile("_97.mdb")
            End Get
        End Property

        Private Function EmbeddedFile(ByVal Name As String) As Byte()
            Using Source As IO.Stream = GetType(Resources).Assembly.GetManifestResourceStream(Name), Bytes As New IO.MemoryStream()
                Source.CopyTo(Bytes)
                Return Bytes.ToArray()
            End Using
        End Function
    End Module
End Namespace
