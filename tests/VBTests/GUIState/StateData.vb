Imports System.Data.Odbc
Imports System.IO

''' <summary>
''' What the states and report tests share: rows entered in a database by its DSN, and the output
''' file the Crystal stand-in writes for a report (its Row= lines).
''' </summary>
Public NotInheritable Class StateData
    ''' <summary>Runs each statement on the database of the DSN.</summary>
    Public Shared Sub Execute(ByVal dsn As String, ByVal ParamArray statements() As String)
        Using cn As New OdbcConnection("DSN=" & dsn)
            cn.Open()
            For Each sql As String In statements
                Using cmd As New OdbcCommand(sql, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>A new folder the Crystal stand-in writes its output files to.</summary>
    Public Shared Function NewReportFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "M9_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("CRYSTAL_OUTPUT_DIR", folder)
        Return folder
    End Function

    ''' <summary>The output file once written (30 s at most).</summary>
    Public Shared Function WaitForReport(ByVal folder As String, ByVal fileName As String) As String
        Dim file As String = Path.Combine(folder, fileName)
        Dim limit As Date = Now.AddSeconds(30)
        Do Until IO.File.Exists(file)
            If Now > limit Then Throw New TimeoutException(fileName & " was not written; open: " & String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Text & " " & MessageText(f))))
            Threading.Thread.Sleep(100)
        Loop
        Threading.Thread.Sleep(200)
        Return IO.File.ReadAllText(file).Replace(vbCr, "")
    End Function

    ''' <summary>The text of a message box (Mono's MessageBoxForm); "" for another form.</summary>
    Public Shared Function MessageText(ByVal form As Form) As String
        Dim field As Reflection.FieldInfo = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Return If(field Is Nothing, "", CStr(field.GetValue(form)))
    End Function

    ''' <summary>The Row= lines of the report's table section.</summary>
    Public Shared Function Rows(ByVal report As String, ByVal table As String) As List(Of String)
        Dim section As String = report.Substring(report.IndexOf("[Table " & table & "]"))
        Dim nextSection As Integer = section.IndexOf(vbLf & "[", 1)
        If nextSection > 0 Then section = section.Substring(0, nextSection)
        Return section.Split(ChrW(10)).Where(Function(l) l.StartsWith("Row=")).Select(Function(l) l.Substring(4)).ToList()
    End Function

    ''' <summary>Closes the report windows GReportDoc opened.</summary>
    Public Shared Sub CloseReportWindows(ByVal host As FormHost)
        host.Invoke(Sub()
                        For Each viewer As GUI.GReportViewer In Application.OpenForms.OfType(Of GUI.GReportViewer)().ToList()
                            viewer.Close()
                        Next
                    End Sub)
    End Sub
End Class
