''' <summary>
''' Shows the thermal head state reported by the device as a chart. Load sets localized captions and
''' a provisional five-row chart. Shown then queries the "KT" parameter, charts its characters and
''' shows the "KA 3" reply as the chart title.
''' </summary>
Public Class frmThermalHeadStatus
    Private Enum ELabel
        Title
        EGCHeadStateOOO
        EGCHeadStateNBHS
    End Enum

    Private Shared Function FindMsg(ByVal label As ELabel) As String
        ' Message text is looked up by the form's domain (6) and the label's ordinal, so Title is
        ' 0 and EGCHeadStateNBHS is 2.
        Return GGlobal.MMessage.FindMessage(GGlobal.EGSD360Domain.frmThermalHeadStatus, label)
    End Function

    Private Sub frmThermalHeadStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = FindMsg(ELabel.Title)
        cmdBack.Text = GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.GGUIDcmdBack)

        MSChart1.chartType = 1
        MSChart1.ColumnCount = 1
        MSChart1.RowCount = 5
        MSChart1.SeriesType = 1
        MSChart1.ShowLegend = False
    End Sub

    Private Sub frmThermalHeadStatus_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim body As String

        Me.Cursor = Cursors.WaitCursor
        body = GetCo370.GetParameter("KT")
        ' An empty reply means no head data, so the out-of-order message is shown and the chart
        ' keeps its Load setup.
        If Len(body) = 0 Then
            lblStatus.Text = FindMsg(ELabel.EGCHeadStateOOO)
        Else
            Dim i As Short
            Dim m As String

            lblStatus.Text = ""
            MSChart1.RowCount = Len(body)
            MSChart1.ColumnCount = 1
            m = GetCo370.GetParameter("KA 3")
            If m <> "" Then MSChart1.Title.Text = "R=" & m
            ' Each character becomes one row whose value is its character code, so a reply of "AB"
            ' gives rows 1 and 2 with values 65 and 66.
            For i = 1 To Len(body)
                MSChart1.Row = i
                MSChart1.RowLabel = ""
                MSChart1.Data = Asc(Mid(body, i, 1))
            Next
        End If
        Me.Cursor = Cursors.Default
    End Sub
End Class
