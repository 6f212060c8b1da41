Imports System.IO

''' <summary>
''' rembq, the bank remittance date, started as its users start it (mono rembq.exe, in the suite's
''' French culture): it finds the interface folder in regvt.ini (path_bil), proposes the date last
''' recorded there (bilinf0.txt, ddmmyy) or today, and OK records the date shown. OK is pressed
''' through the X server (xdotool).
''' </summary>
Public Class RembqTests
    ''' <summary>The interface folder data/specific/interfac/regvt.ini names.</summary>
    Private Shared Function RemittanceFile() As String
        SuiteFolders.Register()
        For Each line As String In File.ReadAllLines(Path.Combine(SuiteFolders.DataFolder, "specific", "interfac", "regvt.ini"))
            If line.Contains("path_bil") Then Return Path.Combine(line.Substring(line.IndexOf("="c) + 1).Trim(), "bilinf0.txt")
        Next
        Throw New InvalidOperationException("regvt.ini names no path_bil")
    End Function

    Private Shared Function Run(ByVal command As String, ByVal arguments As String) As String
        Dim info As New ProcessStartInfo(command, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            Dim output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return output.Trim()
        End Using
    End Function

    ''' <summary>The visible windows whose title has Name (xdotool: Mono gives its windows no process id).</summary>
    Friend Shared Function Windows(ByVal name As String) As String()
        Return Run("xdotool", "search --onlyvisible --name """ & name & """").Split(New Char() {ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>Waits for a window titled Name that was not there before (Existing); "" after 30 s.</summary>
    Friend Shared Function NewWindow(ByVal name As String, ByVal existing() As String) As String
        Dim limit As Date = Now.AddSeconds(30)
        Do While Now < limit
            Dim found As String = Windows(name).FirstOrDefault(Function(w) Not existing.Contains(w))
            If found IsNot Nothing Then Return found
            Threading.Thread.Sleep(200)
        Loop
        Return ""
    End Function

    ''' <summary>Starts rembq, waits for its window and presses its focused OK button; returns once it has ended.</summary>
    Private Shared Sub StartAndValidate()
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "rembq.exe") & """") With {.UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("LANG") = "fr_FR.UTF-8"
        Dim existing() As String = Windows("Date de remise")
        Using program As Process = Process.Start(info)
            Try
                Dim window As String = NewWindow("Date de remise", existing)
                Assert.NotEqual("", window)
                Threading.Thread.Sleep(500)
                Run("timeout", "30 xdotool windowactivate --sync " & window & " key space")
                Assert.True(program.WaitForExit(20000), "rembq did not end after OK")
            Finally
                If Not program.HasExited Then program.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ProposesTheLastRecordedDate_AndOKRecordsIt()
        Dim file As String = RemittanceFile()
        IO.File.WriteAllText(file, "050324" & vbCrLf)
        Dim before As Date = IO.File.GetLastWriteTimeUtc(file)
        Threading.Thread.Sleep(1100)
        StartAndValidate()
        Assert.True(IO.File.GetLastWriteTimeUtc(file) > before, "OK did not record the date")
        Assert.Equal("050324", IO.File.ReadAllText(file).Trim())
    End Sub

    <Fact>
    Public Sub WithNoRecordedDate_ProposesAndRecordsToday()
        Dim file As String = RemittanceFile()
        IO.File.Delete(file)
        StartAndValidate()
        Assert.Equal(Today.ToString("ddMMyy"), IO.File.ReadAllText(file).Trim())
    End Sub
End Class
