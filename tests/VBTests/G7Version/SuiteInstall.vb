Imports System.IO
Imports System.Xml.Linq

''' <summary>
''' A computer of its own for a program of the suite: its registry is a folder of Mono's
''' (MONO_REGISTRY_PATH) holding the suite's folders (HKEY_USERS\.Default\Software\IXNOREL\GENERAL),
''' so the program runs as on a computer where those folders are installed.
''' </summary>
Public Class SuiteInstall
    Public ReadOnly Folder As String = NewFolder()
    Private ReadOnly registry As String = Path.Combine(Folder, "registry")
    Private ReadOnly general As String = Path.Combine(registry, "Users", ".default", "software", "ixnorel", "general", "values.xml")

    ''' <summary>The value of a folder (G7Path, GPath, ...) in the registry, Nothing when absent.</summary>
    Public Function ReadFolder(ByVal name As String) As String
        If Not File.Exists(general) Then Return Nothing
        Dim value As XElement = XElement.Load(general).Elements("value").FirstOrDefault(Function(v) v.Attribute("name").Value = name)
        Return If(value Is Nothing, Nothing, value.Value)
    End Function

    Public Sub WriteFolders(ByVal path As String, ByVal ParamArray names() As String)
        Directory.CreateDirectory(IO.Path.GetDirectoryName(general))
        Dim values As XElement = If(File.Exists(general), XElement.Load(general), New XElement("values"))
        For Each name As String In names
            values.Add(New XElement("value", New XAttribute("name", name), New XAttribute("type", "string"), path))
        Next
        values.Save(general)
    End Sub

    ''' <summary>Writes this computer's key (Installation\KM), as the installer does.</summary>
    Public Sub WriteMachineKey(ByVal key As String)
        Dim values As String = Path.Combine(registry, "Users", ".default", "software", "ixnorel", "installation", "values.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(values))
        Call New XElement("values", New XElement("value", New XAttribute("name", "KM"), New XAttribute("type", "string"), key)).Save(values)
    End Sub

    ''' <summary>Runs exeName of the test's folder with its command line on this computer and waits for its end.</summary>
    Public Function Run(ByVal exeName As String, ByVal arguments As String, Optional ByVal timeoutMs As Integer = 120000) As Integer
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exeName)
        Dim info As New ProcessStartInfo("mono", """" & exe & """ " & arguments) With {.UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("MONO_REGISTRY_PATH") = registry
        Using program As Process = Process.Start(info)
            If Not program.WaitForExit(timeoutMs) Then
                program.Kill()
                Throw New TimeoutException(exeName & " " & arguments & " did not end")
            End If
            Return program.ExitCode
        End Using
    End Function
End Class
