' Last form, shown modally by FrmLoad. On load it titles itself for the bank deposit and reports
' that the work is finished.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class FrmPrcss
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' End terminates the program instead of returning to FrmLoad.
	''' </summary>
	Private Sub CmndRet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmndRet.Click
        End
	End Sub

	Private Sub FrmPrcss_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

	End Sub

	Private Sub FrmPrcss_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		FrmPrcss.DefInstance.Text = "Remise en banque"
		LblInfo.Text = "Remise en banque terminée"
		CmndRet.Enabled = True
	End Sub
End Class
