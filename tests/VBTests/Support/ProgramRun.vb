''' <summary>Starts a program of the suite as its users do: mono Name.exe with its command line.</summary>
Public Module ProgramRun
    Public Function StartProgram(ByVal exeName As String, ByVal arguments As String) As Process
        Dim exe As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exeName)
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & arguments) With {.UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Return Process.Start(info)
    End Function
End Module
