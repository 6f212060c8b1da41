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

    ''' <summary>Starts rembq, waits for its window and presses its focused OK button; returns once it has ended.</summary>
    Private Shared Sub StartAndValidate()
        ProgramRun.RunThroughWindows("rembq.exe", {"Date de remise"})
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
