''' <summary>
''' Pairs a language code with its display label; ToString returns the label, so list controls
''' holding these objects show the label rather than the code.
''' </summary>
Public Class Language
    Private _code As String
    Private _label As String

    Public Sub New(ByVal code As String, ByVal label As String)
        _code = code
        _label = label
    End Sub

    Public ReadOnly Property Code() As String
        Get
            Return _code
        End Get
    End Property

    Public ReadOnly Property Label() As String
        Get
            Return _label
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return _label
    End Function
End Class
