Option Strict Off
Option Explicit On
Imports GBasic
Imports GUIIxnorel

''' <summary>The reporting screens' part for their shared dialogs (GUIIxnorel): the period picker and the report-criterion editor.</summary>
Friend Module ReportDialogEntries

    ''' <summary>
    ''' GLauncher GUIIxnorel period: the period window, then the period chosen; GLauncher GUIIxnorel
    ''' criteria &lt;criterion&gt; (an EReportCriteria, by name or number): the criteria list of a
    ''' report screen's grid, the criterion's editor, then the criterion as edited.
    ''' </summary>
    Friend Sub ReportDialog(ByVal Args() As String)
        Dim GUG As GGUIIxnorel = New GUIGlobal().GUG
        If Args.Length < 2 OrElse Not GUG.Init() Then
            GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
            Exit Sub
        End If
        Dim Main As New frmMain
        Main.Text = "GUIIxnorel"
        AddHandler Main.Shown, Sub()
                                   If Args(1).ToLowerInvariant() = "period" Then
                                       Dim StartDate As New GBDate, EndDate As New GBDate, Canceled As New GBBoolean(True)
                                       GUG.ShowPeriod(StartDate, EndDate, Canceled)
                                       If Not Canceled.Value Then MsgBox(StartDate.Value.ToShortDateString() & " - " & EndDate.Value.ToShortDateString(), MsgBoxStyle.Information, Main.Text)
                                   ElseIf Args.Length > 2 Then
                                       Dim Grid As New C1.Win.C1TrueDBGrid.C1TrueDBGrid(), Limits As New GCollectionInteger(), Criteria As New GCriteria
                                       Grid.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn())
                                       Grid.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn())
                                       Limits.Add(CInt([Enum].Parse(GetType(GUIIxnorel.GDeclaration.EReportCriteria), Args(2), True)))
                                       GUG.InitLimitationsList(Grid, 0, 1, Limits)
                                       Criteria.Criteria.Value = CStr(Limits.Item(1))
                                       Criteria.Value.Value = ""
                                       If GUG.ShowCriteria(Nothing, Program.Company, Criteria, Grid.Columns(0).ValueItems) = DialogResult.OK Then
                                           MsgBox(Criteria.Name.Value & If(Criteria.Egality.Value, " = ", " <> ") & Criteria.Value.Value, MsgBoxStyle.Information, Main.Text)
                                       End If
                                   End If
                                   Main.Close()
                               End Sub
        Application.Run(Main)
    End Sub

End Module
