' Password dialog for admin access: an empty entry closes it with OK, while any other entry is
' checked as the super-admin password. A match turns on GGlobal.bModeAdmin before closing; a
' mismatch shows a localized error. Captions are loaded from the message tables when the form
' loads.
Option Strict Off
Option Explicit On
Friend Class frmConnect
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Message ids looked up under EDomain.EfrmConnect; ETitle serves as both the window caption
	''' and the error box title.
	''' </summary>
	Private Enum ELabel
		ETitle = 0
		ElblPassword = 1
		EBadPassword = 2
	End Enum
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        Dim oCMCashier As GData.GCashier

        oCMCashier = New GData.GCashier
        oCMCashier.Code.Value = "SADM"
        oCMCashier.Password.Value = Trim(mskPassword.Text)

        ' pas de mot de passe
        If mskPassword.Text = "" Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        End If


        'admin
        If oCMCashier.IsSuperAdmin Then
            GGlobal.bModeAdmin = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub
        Else
            ' No DialogResult is set, so the dialog stays open for another try.
            MsgBox(GGlobal.MMessage.FindMessage(EDomain.EfrmConnect, ELabel.EBadPassword), MsgBoxStyle.Exclamation, GGlobal.MMessage.FindMessage(EDomain.EfrmConnect, ELabel.ETitle))
            Exit Sub
        End If
    End Sub
	
	Private Sub frmConnect_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Call LoadMessage()
	End Sub
	
	Private Sub LoadMessage()
		Me.Text = GGlobal.MMessage.FindMessage(EDomain.EfrmConnect, ELabel.ETitle)
		lblPassword.Text = GGlobal.MMessage.FindMessage(EDomain.EfrmConnect, ELabel.ElblPassword)
        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
	End Sub
End Class
