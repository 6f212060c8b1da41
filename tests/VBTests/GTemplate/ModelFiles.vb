Imports System.IO
Imports System.Text

''' <summary>
''' Folders, Access databases (made through the DAO stand-in, as the suite's tools make them) and
''' coded model scripts for the tests of the administration tools.
''' </summary>
Public Module ModelFiles
    ''' <summary>A new empty folder under the temporary folder.</summary>
    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "m14-" & Guid.NewGuid().ToString("N").Substring(0, 10))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>A new Access database at filename holding what the Jet SQL statements make.</summary>
    Public Sub MakeDatabase(ByVal filename As String, ByVal ParamArray statements() As String)
        Directory.CreateDirectory(Path.GetDirectoryName(filename))
        Dim db As DAO.Database = New DAO.DBEngine().CreateDatabase(filename, "")
        For Each statement As String In statements
            db.Execute(statement)
        Next
        db.Close()
    End Sub

    ''' <summary>The rows of a query, each as its values joined by "|" (dates as yyyy-MM-dd HH:mm:ss).</summary>
    Public Function Rows(ByVal filename As String, ByVal sql As String) As List(Of String)
        Dim result As New List(Of String)
        Dim db As DAO.Database = New DAO.DBEngine().OpenDatabase(filename)
        Dim rs As DAO.Recordset = db.OpenRecordset(sql)
        Do Until rs.EOF
            Dim values As New List(Of String)
            For Each f As DAO.Field In rs.Fields
                values.Add(If(TypeOf f.Value Is Date, CDate(f.Value).ToString("yyyy-MM-dd HH:mm:ss"), Convert.ToString(f.Value)))
            Next
            result.Add(String.Join("|", values))
            rs.MoveNext()
        Loop
        rs.Close()
        db.Close()
        Return result
    End Function

    ''' <summary>A model script as GScript reads it (ModelDB\C&lt;db&gt;.JPA): each line coded on its own (Base64 of its UTF-8 bytes).</summary>
    Public Sub WriteCodedScript(ByVal filename As String, ByVal script As String)
        Directory.CreateDirectory(Path.GetDirectoryName(filename))
        Dim lines = script.Replace(vbCr, "").Split(ControlChars.Lf).Select(Function(l) Convert.ToBase64String(Encoding.UTF8.GetBytes(l)))
        File.WriteAllLines(filename, lines)
    End Sub
End Module
