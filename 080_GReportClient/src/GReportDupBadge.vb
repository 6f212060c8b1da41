' Produces the duplicate-badge report through the shared report engine GRCI.CR. Header must be
' called first, because it resets the engine and then fills the edition line, company and
' date-range formulas in slots 0, 1, 3 and 4. Edit then adds the column labels, reads the report
' file from configuration, sets the connection and starts the report. Edit does not reset the
' engine, so the header formulas are kept.
Imports GData.GDataUty
Imports GBasic.GBasicUty
Public Class GReportDupBadge

    ''' <summary>
    ''' Message numbers within group 13 of FindMessage for the title and each printed label.
    ''' </summary>
    Private Enum Label
        LTitle = 0
        LCompany = 1
        LCliCode = 2
        LName = 3
        LDate = 4
        LNbBadge = 5
        LNewNumBadge = 6
        LOldNumBadge = 7
        LSurname = 8
        ELEdit = 9
        ELBeginDate = 10
        ELEndDate = 11
    End Enum
    Const TABU As Short = 22
    Const TABUP As Short = 8
    Const TABUC As Short = 17

    Public Sub Edit(ByRef destination As GUI.GReportViewer.DestinationEnum, ByRef DateDeb As GBasic.GBDate, ByRef DateEnd As GBasic.GBDate)

        Dim TmpStr As String = ""
        Dim i As Short
        Dim Result As Boolean = True

        GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(13, Label.LTitle)
        GRCI.CR.WindowTitle = GRCI.CR.ReportTitle
        ' Column headings start at slot 5 so they follow the header slots; i + 6 = 11 is the last.
        i = 5
        GRCI.CR.set_FFormulas(i + 0, "FGHCliCode='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(13, Label.LCliCode)) & "'")
        GRCI.CR.set_FFormulas(i + 1, "FGHName='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(13, Label.LName)) & "'")
        GRCI.CR.set_FFormulas(i + 2, "FGHDate='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(13, Label.LDate)) & "'")
        GRCI.CR.set_FFormulas(i + 3, "FGHNbBadge='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(13, Label.LNbBadge)) & "'")
        GRCI.CR.set_FFormulas(i + 4, "FGHNewNumBadge='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(13, Label.LNewNumBadge)) & "'")
        GRCI.CR.set_FFormulas(i + 5, "FGHOldNumBadge='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(13, Label.LOldNumBadge)) & "'")
        GRCI.CR.set_FFormulas(i + 6, "FGHSurname='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(13, Label.LSurname)) & "'")

        ' The report file name comes from the DupBadge/Report configuration entry, relative to the
        ' application path.
        Result = GGlobal.Config.ReadString("DupBadge", "Report", "", TmpStr, False)
        GRCI.CR.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & TmpStr

        GRCI.CR.Destination = destination
        GRCI.CR.WindowState = System.Windows.Forms.FormWindowState.Maximized

        GRCI.CR.Connect = "DSN=" & GGCLientGGCGlobal_definst.GGC.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        ' Action = 1 launches the report once destination, window and connection are set.
        GRCI.CR.Action = 1

    End Sub

    Public Sub Header(ByRef Company As GData.GCompany, ByRef DateDeb As GBasic.GBDate, ByRef DateEnd As GBasic.GBDate)

        ' Clears settings left on the shared engine by any earlier report, which is why Header
        ' must come before Edit.
        GRCI.CR.Reset()
        GRCI.CR.set_FFormulas(0, "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(13, Label.ELEdit)) & " " & Now() & " - " & GBasicGBGlobal_definst.GB.VBtoCR(GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'")

        GRCI.CR.set_FFormulas(1, "FRHCompany='" & (Company.Name.VBtoCR & " (" & Company.Code.VBtoCR & ")'"))
        ' Both date labels go through Tabul with the same width TABUP, so they are laid out alike
        ' before the ": " and the formatted date.
        GRCI.CR.set_FFormulas(3, "FRHBeginDate=' " & GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(13, Label.ELBeginDate), GReportDupBadge.TABUP) & ": " & (DateDeb.DateFormatString & "'"))
        GRCI.CR.set_FFormulas(4, "FRHEndDate=' " & GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(13, Label.ELEndDate), GReportDupBadge.TABUP) & ": " & (DateEnd.DateFormatString & "'"))

    End Sub


End Class
