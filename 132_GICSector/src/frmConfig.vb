' A fixed dialog shows the two folder settings from the module globals. OK writes both to the
' GICSector.ini config shared with GGICSector. Only when both writes succeed does it update the
' globals and close; otherwise it shows GB.Error and stays open. It is meant to be opened through
' ShowMe, which loads the fields and sets OK according to the cashier's right.
Option Strict Off
Option Explicit On

''' <summary>
''' The sector follow-ups' settings: the folder of the workbook templates and the folder the
''' workbooks are written to (GICSector.ini [Excel]). Saved only with the right SFConfigUpd.
''' </summary>
Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTemplate As New Label With {.Text = "Modèles des classeurs", .Location = New Point(12, 15), .AutoSize = True}
    Friend WithEvents txtTemplate As New TextBox With {.Location = New Point(160, 12), .Width = 260}
    Friend WithEvents lblOutput As New Label With {.Text = "Classeurs produits", .Location = New Point(12, 45), .AutoSize = True}
    Friend WithEvents txtOutput As New TextBox With {.Location = New Point(160, 42), .Width = 260}
    Friend WithEvents cmdOK As New Button With {.Text = "OK", .Location = New Point(264, 80)}
    Friend WithEvents cmdCancel As New Button With {.Text = "Annuler", .Location = New Point(345, 80)}

    Public Sub New()
        MyBase.New()
        Text = "Configuration des suivis de secteurs"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(435, 115)
        Controls.AddRange(New Control() {lblTemplate, txtTemplate, lblOutput, txtOutput, cmdOK, cmdCancel})
        ' Enter and Escape act as OK and Annuler.
        AcceptButton = cmdOK
        CancelButton = cmdCancel
    End Sub

    Public Sub ShowMe(ByRef Cashier As GData.GCashier)
        ' The fields show the settings exactly as stored, so a relative folder stays relative here
        ' and is resolved under G7Path only when a workbook is written.
        txtTemplate.Text = GGlobal.TemplatePath
        txtOutput.Text = GGlobal.OutputPath
        ' Without SFConfigUpd the OK button is disabled, so the settings can be viewed but not
        ' saved.
        cmdOK.Enabled = Cashier.Allow("SFConfigUpd")
        ShowDialog()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ' And evaluates both writes even when the first one fails, so Template may be saved while
        ' Output is not. The globals change only when both writes succeed, and from then on Fill
        ' uses the new folders.
        If GGlobal.Config.WriteString("Excel", "Template", Trim(txtTemplate.Text)) And GGlobal.Config.WriteString("Excel", "Output", Trim(txtOutput.Text)) Then
            GGlobal.TemplatePath = Trim(txtTemplate.Text)
            GGlobal.OutputPath = Trim(txtOutput.Text)
            Close()
        Else
            GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
End Class
