' A modal dialog that edits one invoicing option, the price-group flag. ShowMe stores the cashier,
' reads the update right and sets the checkbox from GGlobal.UI.PriceGroup before showing the form.
' Load sets the captions and enables OK only with that right. OK saves the flag, and Modify tracks
' unsaved edits for the prompt on closing.
Option Strict Off
Option Explicit On

Friend Class frmConfig
	Inherits System.Windows.Forms.Form
	
	'-----SDK
	Private Enum EfrmConfig
		Etitle
		EfraContractFollowup
		EchkPriceGroup
	End Enum
	
	Private Modify As Boolean
	Private AllowUpd As Boolean
	Private Cashier As GData.GCashier
	
	Public Sub ShowMe(ByRef PCashier As GData.GCashier)
		Cashier = PCashier
		AllowUpd = Cashier.Allow("SFConfigUpd")
		chkPriceGroup.CheckState = CInt(IIf(GGlobal.UI.PriceGroup.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked))
		' Setting CheckState above can raise CheckStateChanged, so Modify is cleared only
		' afterwards.
		Modify = False
		Me.ShowDialog()
	End Sub
	
	Private Sub chkPriceGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPriceGroup.CheckStateChanged
		Modify = True
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
	End Sub
	
	Private Sub LoadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(48, EfrmConfig.Etitle)
        Me.fraContractFollowup.Text = GGlobal.MMessage.FindMessage(48, EfrmConfig.EfraContractFollowup)
        Me.chkPriceGroup.Text = GGlobal.MMessage.FindMessage(48, EfrmConfig.EchkPriceGroup)
        Me.cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOk)
        Me.cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' The in-memory flag is set before the write, so it keeps the new value even if the write
        ' fails.
        GGlobal.UI.PriceGroup.Value = chkPriceGroup.CheckState = System.Windows.Forms.CheckState.Checked
        ' Checked gives 1 and Unchecked gives 0. Modify is cleared only on success, so closing
        ' then asks nothing.
        If GGlobal.Config.WriteInteger("InvoiceConfig", "PriceGroup", CShort(chkPriceGroup.CheckState)) Then
			Modify = False
            Me.Close()
		Else
            Call GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
		End If
	End Sub

    Private Sub frmConfig_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadMessage()

        Modify = False
        ' The size at load becomes the smallest allowed size.
        Me.MinimumSize = Me.Size
        UpdateContexte()
    End Sub

    Private Sub UpdateContexte()
        Dim InUpd As Boolean

        InUpd = AllowUpd
        ' Without the right OK stays disabled, so nothing can be saved.
        cmdOK.Enabled = InUpd
    End Sub

    Private Sub frmConfig_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Asks only when the option changed and the user may update. Only No (the box shut counts as
        ' No) cancels the close; Yes closes without saving.
        If Modify And AllowUpd Then
            Select Case GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges)
                Case MsgBoxResult.No
                    e.Cancel = True
            End Select
        End If

    End Sub

End Class
