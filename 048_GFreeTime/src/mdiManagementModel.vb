' Dialog for creating, copying or editing a management model. It loads the model's contract price
' groups and the company's other price groups into two lists, lets the user move groups between
' them and check one as privileged, and edits ticket codes on two tabs that are filled from the
' database only when first shown. Each edit handler sets Modify, and most also rerun
' UpdateContext, which enables OK only when the required fields are filled. The caller must set
' Cashier, ManagementModel, Create and CreateFrom before the form loads, because Load reads them
' to decide what to query and show. OK copies the controls back into ManagementModel inside a
' transaction, saves it with AddNew or Update, and stores the special-operation ticket codes as
' defaults for the next new model.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6
#Region "mdiManagementModel"
Friend Class mdiManagementModel
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Read in Load to check the "SEPFreeTimeCard" permission; must be assigned before the form is
	''' shown.
	''' </summary>
	Public Cashier As GData.GCashier
	''' <summary>
	''' Model being edited; its CompanyCode scopes every query in the form, and cmdOK_Click writes
	''' the edited values back into this same object before saving.
	''' </summary>
	Public ManagementModel As GManagementModel
	''' <summary>
	''' True when a new model is being created: OK calls AddNew instead of Update, no existing
	''' contract price groups are queried, and both lazy tabs must be opened before OK is enabled.
	''' </summary>
	Public Create As Boolean
	''' <summary>
	''' Copy mode: Load keeps the model's values but clears its code and shows the editable code box
	''' so a new code can be typed.
	''' </summary>
	Public CreateFrom As Boolean
	
	Private MyForm As GUI.GForm
	''' <summary>
	''' Unsaved-change flag set by every edit handler; OK closes without saving while it is False,
	''' and programmatic loads save and restore it so filling controls does not count as an edit.
	''' </summary>
	Private Modify As Boolean
	''' <summary>
	''' Set only by the Cancel button, so the discard prompt in Closing appears for Cancel but not
	''' for a close through OK or the window frame.
	''' </summary>
	Private Cal As Boolean
	''' <summary>
	''' Only used in Load to decide whether the delete button starts enabled.
	''' </summary>
	Private AllowUpd As Boolean
	
	''' <summary>
	''' Lazy-load flags for the two ticket tabs; while a flag is False the tab's combos are not
	''' validated and the model keeps its previous values for those fields on save.
	''' </summary>
	Private TabSpecialOpLoaded As Boolean
	Private TabCreateLoaded As Boolean
	
	''' <summary>
	''' Message ids passed with group 2 to FindMessage to translate each caption; the values must
	''' match the entries of that message table.
	''' </summary>
	Private Enum ELabel
		ETitleNew = 0
		ETitle = 1
		EfraId = 2
		ETab0 = 3
		ElblPG = 4
		ElblPGContract = 5
		ElblDefaultPG = 6
		EchkInsurance = 7
		ElblFirstTicketCode = 8
		EfraSpecialOp = 9
		EfraSale = 10
		ElblDayTicketCode = 11
		ElblHalfDayTicketCode = 12
		ElblNightTicketCode = 13
		ElblInsuranceTicketCode = 14
		ElblAddOnTicketCode = 15
		ElblRepaymentTicketCode = 16
		ElblLastYearPriceGroupCode = 17
		ETab1 = 18
		ETab2 = 19
		ElblGuaranteeTicketCode = 20
		EfraExpiredCard = 21
	End Enum
	
	''' <summary>
	''' Page indexes inside SSTab1, used both for captions and to pick which lazy loader runs.
	''' </summary>
	Private Const TABPG As Short = 0
	Private Const TABCREATE As Short = 1
	Private Const TABSPECIALOP As Short = 2
	
	''' <summary>
	''' Marks the close as a cancel so the Closing handler can ask whether to discard unsaved edits.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Cal = True
		Close()
	End Sub
	
	'UPGRADE_WARNING: L'événement mdiManagementModel.Activate a changé de comportement. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
	Private Sub mdiManagementModel_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' Focuses the field the user most likely has to type: the code for a new model, the label
		' when the code is already fixed.
		If Create Then
			mskCode.Focus()
		Else
			mskLabel.Focus()
		End If
	End Sub
	
	'UPGRADE_WARNING: L'événement mdiManagementModel.Load a changé de comportement. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub mdiManagementModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Order matters here: the contract list is built once and passed to both list loaders so
		' the available list excludes exactly the groups already in the contract.
		Dim PGContractList As String
		
		' Selecting the first page runs SelectedIndexChanged, whose Select Case has no branch for
		' this page, and the lazy-load flags are reset afterwards anyway.
		SSTab1.SelectedIndex = TABPG
		'Init de la class Gform
		MyForm = New GUI.GForm
		MyForm.Frm = Me
		MyForm.CenterScreen()
		
		TabSpecialOpLoaded = False
		TabCreateLoaded = False
		
		AllowUpd = Cashier.Allow("SEPFreeTimeCard")
		
		'on recup la liste des PriceGroupe du contrat
		PGContractList = MakelstPGContractList
		
		'on charge les listesbox
		LoadLstPG(PGContractList)
		LoadlstPGContract(PGContractList)
		LoadMessage()
		LoadComboPG()
        ' Edit and copy both show the model's values; editing shows the code as a read-only label,
        ' while copying clears the code and shows the editable box. A brand-new model only shows
        ' the empty code box.
        If CreateFrom Or (Not Create) Then
            If CreateFrom Then ManagementModel.Code.Value = ""
            lblCodeValue.BackColor = System.Drawing.SystemColors.Control
            lblCodeValue.Visible = Not CreateFrom
            mskCode.Visible = CreateFrom
            'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet ManagementModel.Code.Value. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            lblCodeValue.Text = ManagementModel.Code.Value
            'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet ManagementModel.Code.Value. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mskCode.Text = ManagementModel.Code.Value
            'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet ManagementModel.Label.Value. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            mskLabel.Text = ManagementModel.Label.Value
            'UPGRADE_WARNING: IIf a été mis à niveau vers Microsoft.VisualBasic.IIf et a un nouveau comportement. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEDAF088CC7"'
            chkInsurance.CheckState = IIf(ManagementModel.Insurance.Value, System.Windows.Forms.CheckState.Checked, System.Windows.Forms.CheckState.Unchecked)
        Else
            lblCodeValue.Visible = False
            mskCode.Visible = True
        End If
		
		' Add stays disabled until an available group is selected; delete needs at least one
		' contract group and the update permission.
		cmdAddPG.Enabled = False
		cmdDeletePG.Enabled = (lstPGContract.Items.Count > 0) And AllowUpd
		
		' Assigning the text boxes above raised their Change handlers, which set Modify; clearing
		' Modify and Cal last means a freshly opened form counts as unchanged.
		UpdateContext()
		Modify = False
		Cal = False
	End Sub
	
	Private Sub mdiManagementModel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Asks before discarding only when the user cancelled with pending edits; answering No
		' sets e.Cancel, so the form stays open with its edits. All other closes go through
		' silently.
		Dim MyMsgBox As New GUI.GMessageBox
		Dim retour As MsgBoxResult
		If (Modify And Cal) Then 'Uniquement si demandé par le client
			retour = GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges)
			If retour = MsgBoxResult.No Then
				e.Cancel = True
			Else
			End If
		Else
			
		End If
	End Sub
	
	'UPGRADE_WARNING: L'événement mdiManagementModel.Closed a changé de comportement. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub mdiManagementModel_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		
		' Releases the data connections opened by the ticket combos once the form has closed.
		GcmbFirstTicketCode.GConnectClose()
		GcmbRepaymentTicketCode.GConnectClose()
		GcmbAddOnTicketCode.GConnectClose()
		GcmbAddOnTicketCode.GConnectClose()
		GcmbHalfDayTicketCode.GConnectClose()
		GcmbNightTicketCode.GConnectClose()
		GcmbInsuranceTicketCode.GConnectClose()
		
	End Sub
	
	''' <summary>
	''' Sets the window title (with the model code when editing) and every caption, tab name and
	''' tooltip from the translation tables, using the ELabel ids for form-specific text and global
	''' messages for common words.
	''' </summary>
	Private Sub LoadMessage()
		If Create Then
			Text = GGlobal.MMessage.FindMessage(2, ELabel.ETitleNew)
		Else
			Text = GGlobal.MMessage.FindMessage(2, ELabel.ETitle) & " " & ManagementModel.Code.Value
		End If
		fraId.Text = GGlobal.MMessage.FindMessage(2, ELabel.EfraId)
		lblCode.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
		lblLabel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
		lblPG.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblPG)
		lblPGContract.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblPGContract)
		chkInsurance.Text = GGlobal.MMessage.FindMessage(2, ELabel.EchkInsurance)
		lblFirstTicketCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblFirstTicketCode)
		fraSpecialOp.Text = GGlobal.MMessage.FindMessage(2, ELabel.EfraSpecialOp)
		fraSale.Text = GGlobal.MMessage.FindMessage(2, ELabel.EfraSale)
		lblDayTicketCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblDayTicketCode)
		lblHalfDayTicketCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblHalfDayTicketCode)
		lblNightTicketCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblNightTicketCode)
		lblInsuranceTicketCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblInsuranceTicketCode)
		lblAddOnTicketCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblAddOnTicketCode)
		lblRepaymentTicketCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblRepaymentTicketCode)
		lblLastYearPriceGroupCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblLastYearPriceGroupCode)
		lblGuaranteeTicketCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.ElblGuaranteeTicketCode)
		fraExpiredCard.Text = GGlobal.MMessage.FindMessage(2, ELabel.EfraExpiredCard)
		SSTab1.TabPages.Item(TABPG).Text = GGlobal.MMessage.FindMessage(2, ELabel.ETab0)
		SSTab1.TabPages.Item(TABCREATE).Text = GGlobal.MMessage.FindMessage(2, ELabel.ETab1)
		SSTab1.TabPages.Item(TABSPECIALOP).Text = GGlobal.MMessage.FindMessage(2, ELabel.ETab2)
		ToolTip1.SetToolTip(cmdAddPG, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EAdd)))
		ToolTip1.SetToolTip(cmdDeletePG, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)))
		cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
		cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
	End Sub
	
	''' <summary>
	''' Saves only when something changed. The control values are copied into the model, the
	''' contract price group collection is rebuilt from the list, and AddNew or Update runs only if
	''' the transaction started; its result is passed to EndTransaction. On success the ticket
	''' defaults are written and Modify is cleared so Closing does not prompt.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim CashDesk As New GData.GCashDesk
		Dim MyErrorMessage As New GUI.GErrorMessage
		Dim tPriceGroupCode As String
		Dim i As Short
		Dim result As Boolean
		Dim MaModel As GManagementModel
		Dim co As GContractPriceGroup
		Dim PriceGroupCode As String
		
		If Not Modify Then
			Close()
		Else
			result = GGlobal.GFREETIME_I.BeginTransaction
			MaModel = ManagementModel
			
			' The checked item of the contract list becomes the privileged price group;
			' GetCodeFromItem splits the list text back into code and label.
			i = UpgradeSupport.GUIGUIGlobal_definst.GU.ExclusiveCheckList.FindSelectedItem(lstPGContract)
			If i >= 0 Then
				Dim HelpCodeLabel As String = GetItemString(lstPGContract, i)
				Dim HelpLabel As String = ""
				Call GGlobal.GetCodeFromItem(HelpCodeLabel, tPriceGroupCode, HelpLabel)
			End If
			
			MaModel.Code.Value = mskCode.Text
			MaModel.Label.Value = mskLabel.Text
			MaModel.PrivilegedPriceGroup.Value = tPriceGroupCode
			' Tab fields are copied only if their tab was loaded; otherwise the combos were never
			' bound and would give empty codes, so the model keeps its earlier values.
			If TabCreateLoaded Then
				MaModel.FirstTicketCode.Value = GcmbFirstTicketCode.BoundText
				MaModel.Insurance.Value = chkInsurance.CheckState = System.Windows.Forms.CheckState.Checked
			End If
			
			If TabSpecialOpLoaded Then
				MaModel.DayTicketCode.Value = GcmbDayTicketCode.BoundText
				MaModel.HalfDayTicketCode.Value = GcmbHalfDayTicketCode.BoundText
				MaModel.NightTicketCode.Value = GcmbNightTicketCode.BoundText
				MaModel.InsuranceTicketCode.Value = GcmbInsuranceTicketCode.BoundText
				MaModel.AddOnTicketCode.Value = GcmbAddOnTicketCode.BoundText
				MaModel.RepaymentTicketCode.Value = GcmbRepaymentTicketCode.BoundText
				MaModel.LastYearPriceGroupCode.Value = GcmbLastYearPriceGroupCode.BoundText
				MaModel.GuaranteeTicketCode.Value = GcmbGuaranteeTicketCode.BoundText
			End If
			
			' Rebuilt from scratch so removed groups disappear; each entry is keyed by its price
			' group code and carries the model's company code.
			MaModel.ContractPriceGroups = New Collection
			For i = 0 To lstPGContract.Items.Count - 1
				co = New GContractPriceGroup
				Dim HelpCodeLabel As String = GetItemString(lstPGContract, i)
				Dim HelpLabel As String = ""
				Call GGlobal.GetCodeFromItem(HelpCodeLabel, PriceGroupCode, HelpLabel)
				co.PriceGroup_CompanyCode.Value = MaModel.CompanyCode.Value
				co.PriceGroup_Code.Value = PriceGroupCode
				'UPGRADE_WARNING: Le couple Résolution par défaut de la propriété objet co.PriceGroup_Code.Value est passé de Membre à Aucun. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
				'UPGRADE_WARNING: Impossible de résoudre la propriété par défaut de l'objet ManagementModel.ContractPriceGroups. Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				ManagementModel.ContractPriceGroups.Add(co, co.PriceGroup_Code.Value)
			Next 
			' Releases the local alias only; ManagementModel still holds the edited object that is
			' saved next.
			MaModel = Nothing
			If result Then
				If Create Then
					result = ManagementModel.AddNew(False)
				Else
					result = ManagementModel.Update(False)
				End If
			End If
			
			GGlobal.GFREETIME_I.EndTransaction(result)
			If result Then
				' Runs only after a successful save, so the stored defaults always match a model
				' that was actually written.
				Call WriteDefaultValues()
				Modify = False
				Close()
			Else
				GUI.GErrorMessage.Display(GBCard.GCardComponent.Error, True)
			End If
		End If
	End Sub
	
	''' <summary>
	''' Stores the special-operation ticket codes under the "MMDefaultValues" section;
	''' ReadDefaultValues reads them back to prefill the combos of the next new model.
	''' </summary>
	Private Sub WriteDefaultValues()
		GGlobal.Config.WriteString("MMDefaultValues", "DayTicketCode", ManagementModel.DayTicketCode.Value)
		GGlobal.Config.WriteString("MMDefaultValues", "HalfDayTicketCode", ManagementModel.HalfDayTicketCode.Value)
		GGlobal.Config.WriteString("MMDefaultValues", "NightTicketCode", ManagementModel.NightTicketCode.Value)
		GGlobal.Config.WriteString("MMDefaultValues", "InsuranceTicketCode", ManagementModel.InsuranceTicketCode.Value)
		GGlobal.Config.WriteString("MMDefaultValues", "AddOnTicketCode", ManagementModel.AddOnTicketCode.Value)
		GGlobal.Config.WriteString("MMDefaultValues", "RepaymentTicketCode", ManagementModel.RepaymentTicketCode.Value)
		GGlobal.Config.WriteString("MMDefaultValues", "LastYearPriceGroupCode", ManagementModel.LastYearPriceGroupCode.Value)
		GGlobal.Config.WriteString("MMDefaultValues", "GuaranteeTicketCode", ManagementModel.GuaranteeTicketCode.Value)
	End Sub
	
	''' <summary>
	''' Used only when creating: prefills each special-operation combo with the last saved code, or
	''' an empty code when none is stored.
	''' </summary>
	Private Sub ReadDefaultValues()
		GcmbDayTicketCode.BoundText = GetDefaultValue("DayTicketCode")
		GcmbHalfDayTicketCode.BoundText = GetDefaultValue("HalfDayTicketCode")
		GcmbNightTicketCode.BoundText = GetDefaultValue("NightTicketCode")
		GcmbInsuranceTicketCode.BoundText = GetDefaultValue("InsuranceTicketCode")
		GcmbGuaranteeTicketCode.BoundText = GetDefaultValue("GuaranteeTicketCode")
		GcmbAddOnTicketCode.BoundText = GetDefaultValue("AddOnTicketCode")
		GcmbRepaymentTicketCode.BoundText = GetDefaultValue("RepaymentTicketCode")
		GcmbLastYearPriceGroupCode.BoundText = GetDefaultValue("LastYearPriceGroupCode")
	End Sub
	
	''' <summary>
	''' ReadString writes the value straight into this function's return variable, with "" as the
	''' fallback for a missing key.
	''' </summary>
	Private Function GetDefaultValue(ByRef Field As String) As String
		GGlobal.Config.ReadString("MMDefaultValues", Field, "", GetDefaultValue, False)
	End Function
	
	''' <summary>
	''' Recomputes whether OK may be pressed. VB's And does not short-circuit, so IsFieldValid runs
	''' for every listed field even after one fails, letting each label show its own state. Example:
	''' a new model with code, label and one contract group but the special-operation tab never
	''' opened gives ok = False.
	''' </summary>
	Private Sub UpdateContext()
		Dim ok As Boolean
		
		ok = True
		ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskCode.Text) <> "", lblCode)
		ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskLabel.Text) <> "", lblLabel)
		ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(lstPGContract.Items.Count > 0, lblPGContract)
		
		If Create Then
			ok = ok And TabCreateLoaded
			ok = ok And TabSpecialOpLoaded
		End If
		
		' Ticket combos are checked only once their tab is loaded, because unloaded combos are
		' always empty.
		If TabCreateLoaded Then
			ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GcmbFirstTicketCode.BoundText <> "", lblFirstTicketCode)
		End If
		
		If TabSpecialOpLoaded Then
			ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GcmbDayTicketCode.BoundText <> "", lblDayTicketCode)
			ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GcmbHalfDayTicketCode.BoundText <> "", lblHalfDayTicketCode)
			ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GcmbNightTicketCode.BoundText <> "", lblNightTicketCode)
			ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GcmbInsuranceTicketCode.BoundText <> "", lblInsuranceTicketCode)
			ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GcmbAddOnTicketCode.BoundText <> "", lblAddOnTicketCode)
			ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GcmbRepaymentTicketCode.BoundText <> "", lblRepaymentTicketCode)
			ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GcmbLastYearPriceGroupCode.BoundText <> "", lblLastYearPriceGroupCode)
			ok = ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GcmbGuaranteeTicketCode.BoundText <> "", lblGuaranteeTicketCode)
		End If
		
		cmdOK.Enabled = ok
	End Sub
	
	''' <summary>
	''' Each ticket combo marks the form dirty and revalidates, so clearing a required code disables
	''' OK at once.
	''' </summary>
	Private Sub GcmbAddOnTicketCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbAddOnTicketCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GcmbDayTicketCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbDayTicketCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GcmbFirstTicketCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbFirstTicketCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GcmbGuaranteeTicketCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbGuaranteeTicketCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GcmbHalfDayTicketCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbHalfDayTicketCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GcmbInsuranceTicketCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbInsuranceTicketCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GcmbLastYearPriceGroupCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbLastYearPriceGroupCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GcmbNightTicketCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbNightTicketCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub GcmbRepaymentTicketCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbRepaymentTicketCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
		Modify = True
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Marks the form dirty and revalidates like the other change handlers.
	''' </summary>
	Private Sub cboDefaultPriceGroup_Click()
		Modify = True
		UpdateContext()
	End Sub
	
	''' <summary>
	''' Marks the form dirty without revalidating, as the insurance box is not part of the OK rule.
	''' </summary>
	Private Sub chkInsurance_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkInsurance.CheckStateChanged
		Modify = True
	End Sub
	
	''' <summary>
	''' Builds the list text as the code left-aligned in an eight-character column followed by the
	''' label, e.g. code "AB" with label "Adults" gives "AB" plus six spaces then "Adults";
	''' GetCodeFromItem later splits this text back into code and label.
	''' </summary>
	Private Function Formatlst(ByRef Code As String, ByRef Label As String) As String
		Formatlst = VB.Left(VB6.Format(Code, "!" & New String("@"c, 8)), 8) & Label
	End Function
	
	''' <summary>
	''' Fills the last-year price group combo with the company's non-reserved price groups; it binds
	''' the trimmed code and displays the code followed by its label. Loaded once in Load, unlike
	''' the other ticket combos.
	''' </summary>
	Private Sub LoadComboPG()
		Dim Query As String
		
		Query = "SELECT ltrim(rtrim(Code)) AS TCode, Code+' '+ltrim(rtrim(Label)) AS CodeLabel"
        Query = Query & " FROM PriceGroup"
        Query = Query & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        Query = Query & " AND Code" & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff
        Query = Query & " ORDER BY Code"
		
		GcmbLastYearPriceGroupCode.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbLastYearPriceGroupCode.SQL = Query
		GcmbLastYearPriceGroupCode.BoundColumn = "TCode"
		GcmbLastYearPriceGroupCode.ListField = "CodeLabel"
		GcmbLastYearPriceGroupCode.BoundText = ""
	End Sub
	
	''' <summary>
	''' Builds the ticket list shared by every ticket combo. The bound value is the trimmed code
	''' joined to MinUnit, converted to text by GCStr for the current database type, and the display
	''' adds "..MaxUnit" and the label. Example: code "T1", MinUnit 2, MaxUnit 5, label "Day" gives
	''' TCode "T12" and CodeLabel "T12..5 Day".
	''' </summary>
	Private Function GetQueryTicket() As String
		Dim Query As String
		Query = "SELECT ltrim(rtrim(Code))+ltrim(rtrim(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCStr(UpgradeSupport.GDataGDGlobal_definst.GD.BaseType, "MinUnit") & ")) as TCode"
		Query = Query & ", ltrim(rtrim(Code))+ltrim(rtrim(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCStr(UpgradeSupport.GDataGDGlobal_definst.GD.BaseType, "MinUnit") & "))+'..'+ltrim(rtrim(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCStr(UpgradeSupport.GDataGDGlobal_definst.GD.BaseType, "MaxUnit") & "))+' '+ltrim(rtrim(Label)) As CodeLabel"
        Query = Query & " FROM Ticket"
        Query = Query & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        Query = Query & " AND Type= " & 1
        Query = Query & " ORDER BY Code,MinUnit"
		GetQueryTicket = Query
	End Function
	
	''' <summary>
	''' Binds the first-ticket combo and, when editing, selects the model's current code.
	''' </summary>
	Private Sub LoadTabCreate()
		
		GcmbFirstTicketCode.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbFirstTicketCode.SQL = GetQueryTicket()
		GcmbFirstTicketCode.BoundColumn = "TCode"
		GcmbFirstTicketCode.ListField = "CodeLabel"
		
		If Not Create Then
			' Setting BoundText fires the combo's Change handler, which sets Modify; restoring the
			' saved value keeps this load from counting as a user edit.
			Dim tModify As Boolean
			tModify = Modify
			GcmbFirstTicketCode.BoundText = ManagementModel.FirstTicketCode.Value
			Modify = tModify
		End If
	End Sub
	
	''' <summary>
	''' Binds all special-operation ticket combos to the same query, then selects the model's codes
	''' when editing or the stored defaults when creating, keeping Modify as it was in both cases.
	''' </summary>
	Private Sub LoadTabSpecialOp()
		Dim Query As String
		
		Query = GetQueryTicket()
		
		GcmbDayTicketCode.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbDayTicketCode.SQL = Query
		GcmbDayTicketCode.BoundColumn = "TCode"
		GcmbDayTicketCode.ListField = "CodeLabel"
		
		GcmbHalfDayTicketCode.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbHalfDayTicketCode.SQL = Query
		GcmbHalfDayTicketCode.BoundColumn = "TCode"
		GcmbHalfDayTicketCode.ListField = "CodeLabel"
		
		GcmbNightTicketCode.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbNightTicketCode.SQL = Query
		GcmbNightTicketCode.BoundColumn = "TCode"
		GcmbNightTicketCode.ListField = "CodeLabel"
		
		GcmbAddOnTicketCode.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbAddOnTicketCode.SQL = Query
		GcmbAddOnTicketCode.BoundColumn = "TCode"
		GcmbAddOnTicketCode.ListField = "CodeLabel"
		
		GcmbRepaymentTicketCode.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbRepaymentTicketCode.SQL = Query
		GcmbRepaymentTicketCode.BoundColumn = "TCode"
		GcmbRepaymentTicketCode.ListField = "CodeLabel"
		
		GcmbInsuranceTicketCode.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbInsuranceTicketCode.SQL = Query
		GcmbInsuranceTicketCode.BoundColumn = "TCode"
		GcmbInsuranceTicketCode.ListField = "CodeLabel"
		
		GcmbGuaranteeTicketCode.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
		GcmbGuaranteeTicketCode.SQL = Query
		GcmbGuaranteeTicketCode.BoundColumn = "TCode"
		GcmbGuaranteeTicketCode.ListField = "CodeLabel"
		
		Dim tModify As Boolean
		
		If Not Create Then
			tModify = Modify
			GcmbDayTicketCode.BoundText = ManagementModel.DayTicketCode.Value
			GcmbHalfDayTicketCode.BoundText = ManagementModel.HalfDayTicketCode.Value
			GcmbNightTicketCode.BoundText = ManagementModel.NightTicketCode.Value
			GcmbInsuranceTicketCode.BoundText = ManagementModel.InsuranceTicketCode.Value
			GcmbAddOnTicketCode.BoundText = ManagementModel.AddOnTicketCode.Value
			GcmbRepaymentTicketCode.BoundText = ManagementModel.RepaymentTicketCode.Value
			' The last-year combo was bound in LoadComboPG during Load; only its selection is set
			' here.
			GcmbLastYearPriceGroupCode.BoundText = ManagementModel.LastYearPriceGroupCode.Value
			GcmbGuaranteeTicketCode.BoundText = ManagementModel.GuaranteeTicketCode.Value
			Modify = tModify
		Else
			tModify = Modify
			ReadDefaultValues()
			Modify = tModify
		End If
	End Sub
	
	''' <summary>
	''' Loads each ticket tab the first time it is shown, under a wait cursor, then sets its flag
	''' and revalidates, since loading adds fields to the OK rule.
	''' </summary>
	Private Sub SSTab1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.SelectedIndexChanged
		Static TabIndex As Short = SSTab1.SelectedIndex
		
		Select Case SSTab1.SelectedIndex
			Case TABSPECIALOP
				If Not TabSpecialOpLoaded Then
					Cursor = System.Windows.Forms.Cursors.WaitCursor
					Call LoadTabSpecialOp()
					TabSpecialOpLoaded = True
					UpdateContext()
					Cursor = System.Windows.Forms.Cursors.Default
				End If
			Case TABCREATE 'Création
				If Not TabCreateLoaded Then
					Cursor = System.Windows.Forms.Cursors.WaitCursor
					Call LoadTabCreate()
					TabCreateLoaded = True
					UpdateContext()
					Cursor = System.Windows.Forms.Cursors.Default
				End If
		End Select
		
		TabIndex = SSTab1.SelectedIndex
	End Sub
	
	''' <summary>
	''' Fills the available list with the company's non-reserved price groups, leaving out those
	''' already in the contract list. With an empty contract list the NOT IN filter is skipped,
	''' since an empty IN list would be invalid SQL. The list is not cleared first; only Load calls
	''' it.
	''' </summary>
	Private Sub LoadLstPG(ByVal PGContractList As String)
		Dim Query As String
		Dim rs As GBasic.GMDBResultSet
		Dim result As Boolean
		Dim Code As String
		Dim Label As String
		
		'on charge lstPG
		Query = "SELECT ltrim(rtrim(PG.Code)) as PGCode, ltrim(rtrim(PG.Label)) as PGLabel"
		Query = Query & " FROM PriceGroup as PG"
        Query = Query & " WHERE PG.CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        Query = Query & " AND PG.Code " & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff
		If PGContractList <> "" Then
			Query = Query & " AND PG.Code NOT IN (" & PGContractList & ")"
		End If
		
		Dim rowsAffected As Integer
		result = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Query, rs, rowsAffected)
		If result Then
			While Not rs.EOF
				Code = Trim(rs.rdoColumns("PGCode").Value)
				Label = Trim(rs.rdoColumns("PGLabel").Value)
				lstPG.Items.Add(Formatlst(Code, Label))
				rs.MoveNext()
			End While
		End If
	End Sub
	
	''' <summary>
	''' Fills the contract list with the groups named in PGContractList, sorted by code. Each added
	''' item is checked if it is the model's privileged group or the first item added; these checks
	''' raise ItemCheck, whose handler routes them through MakeExclusive and sets Modify, which Load
	''' clears afterwards.
	''' </summary>
	Private Sub LoadlstPGContract(ByRef PGContractList As String)
		Dim Query As String
		Dim rs As GBasic.GMDBResultSet
		Dim result As Boolean
		Dim Code As String
		Dim Label As String
		Dim Index As Integer
		
		lstPGContract.Items.Clear()
		
		' An empty list, as always for a new model, leaves the contract list empty without
		' querying.
		If PGContractList <> "" Then
			Query = "SELECT ltrim(rtrim(PG.Code)) as PGCode, ltrim(rtrim(PG.Label)) as PGLabel"
			Query = Query & " FROM PriceGroup as PG"
			
			Query = Query & " WHERE PG.CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
			Query = Query & " AND PG.Code " & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff
			Query = Query & " AND PG.Code IN (" & PGContractList & ")"
			Query = Query & " ORDER BY PG.Code ASC"
			Dim rowsAffected As Integer
			result = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Query, rs, rowsAffected)
			If result Then
				While Not rs.EOF
					Code = Trim(rs.rdoColumns("PGCode").Value)
					Label = Trim(rs.rdoColumns("PGLabel").Value)
					Index = lstPGContract.Items.Add(Formatlst(Code, Label))
					If Code = ManagementModel.PrivilegedPriceGroup.Value Or lstPGContract.Items.Count = 1 Then
						lstPGContract.SetItemChecked(Index, True)
					End If
					
					rs.MoveNext()
				End While
			End If
			
			' No matching rows means nothing can be deleted, whatever the permission.
			If rowsAffected = 0 Then
				cmdDeletePG.Enabled = False
			End If
		End If
	End Sub
	
	'UPGRADE_NOTE: PriceGroupList a été mis à niveau vers PriceGroupList_Renamed. Cliquez pour obtenir plus d'informations. 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Private Function MakelstPGContractList() As String
		
		' Returns the existing contract price group codes as a comma-separated list of SQL
		' literals, each trimmed and formed by GBString.VBtoSQL, ready to insert into an IN
		' clause. For a new model no query runs and the result stays empty.
		Dim rs As GBasic.GMDBResultSet
		Dim result As Boolean
		Dim Query As String
		Dim PriceGroupList_Renamed As String
		Dim sPG As New GBasic.GBString
		
		If Not Create Then
			Query = "SELECT ltrim(rtrim(PriceGroup_Code)) as PGCode "
			Query = Query & " FROM ContractPriceGroup B"
			Query = Query & " WHERE B.CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
			Query = Query & " AND B.Code " & ManagementModel.Code.VBtoSQLEgal
			Dim rowsAffected As Integer
			result = GGlobal.MDB.ExecuteQueryWithResult(Query, rs, rowsAffected)
			If result Then
				While Not rs.EOF
					sPG.SQLToVB(rs.rdoColumns("PGCode").Value)
					' A comma is added only after the first entry, so two rows give "first,second"
					' in their SQL form.
					PriceGroupList_Renamed = PriceGroupList_Renamed & IIf(PriceGroupList_Renamed = "", "", ",") & sPG.VBtoSQL()
					rs.MoveNext()
				End While
			End If
		End If
		MakelstPGContractList = PriceGroupList_Renamed
	End Function

	''' <summary>
	''' Moves the selected available group into the contract list and selects it there. The first
	''' group added is checked automatically, so a privileged group exists as soon as the list is
	''' non-empty. Add is disabled again until another available group is selected.
	''' </summary>
	Private Sub cmdAddPG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddPG.Click
		Dim index As Integer
		
		Modify = True
		
		index = lstPGContract.Items.Add(GetItemString(lstPG, lstPG.SelectedIndex))
		lstPG.Items.RemoveAt(lstPG.SelectedIndex)
		
		lstPG.SelectedIndex = -1
		lstPGContract.SelectedIndex = index
		If lstPGContract.Items.Count = 1 Then
			lstPGContract.SetItemChecked(0, True)
		End If
		cmdAddPG.Enabled = False
		cmdDeletePG.Enabled = True
		UpdateContext()
	End Sub
	
	'UPGRADE_WARNING: L'événement cmdDeletePG.Click peuvent se déclencher lorsque le formulaire est initialisé dans InitializeComponent(). Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub cmdDeletePG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeletePG.Click
		' Moves the selected contract group back to the available list after confirmation. If the
		' removed item was the checked one, the first remaining item is checked so a privileged
		' group stays set. Any runtime error, such as having no selected item, jumps to feh and
		' the click does nothing.
		Dim MyMsgBox As New GUI.GMessageBox
		Dim retour As MsgBoxResult
		On Error GoTo feh
		Dim checked As Boolean
		retour = GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm)
		If retour = MsgBoxResult.Yes Then
			Modify = True
			checked = lstPGContract.GetItemChecked(lstPGContract.SelectedIndex)
			lstPG.Items.Add(GetItemString(lstPGContract, lstPGContract.SelectedIndex))
			lstPGContract.Items.RemoveAt(lstPGContract.SelectedIndex)
			If checked And lstPGContract.Items.Count > 0 Then
				lstPGContract.SetItemChecked(0, True)
			End If
			cmdDeletePG.Enabled = (lstPGContract.Items.Count > 0)
			UpdateContext()
		End If
feh: 
	End Sub
	
	'UPGRADE_WARNING: L'événement lstPG.SelectedIndexChanged peuvent se déclencher lorsque le formulaire est initialisé dans InitializeComponent(). Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub lstPG_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPG.SelectedIndexChanged
		' Add is enabled only when an item is actually selected, which is what cmdAddPG_Click
		' relies on for a valid index.
		If lstPG.SelectedIndex <> -1 Then
			cmdAddPG.Enabled = True
			cmdAddPG.Focus()
		End If
	End Sub
	
	''' <summary>
	''' Double-clicking an available group adds it through the same path as the Add button.
	''' </summary>
	Private Sub lstPG_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPG.DoubleClick
		If lstPG.SelectedIndex <> -1 Then
			cmdAddPG.PerformClick()
		End If
	End Sub
	
	'UPGRADE_WARNING: L'événement lstPGContract.SelectedIndexChanged peuvent se déclencher lorsque le formulaire est initialisé dans InitializeComponent(). Cliquez pour plus d'informations : 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub lstPGContract_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPGContract.SelectedIndexChanged
		' Re-enables delete when a contract group is selected, even if Load left it disabled.
		If lstPGContract.Items.Count > 0 Then
			cmdDeletePG.Enabled = True
		End If
	End Sub
	
	''' <summary>
	''' Keeps one checked item at a time by passing each check change to MakeExclusive. The static
	''' InProcess guard stops the handler from running again when MakeExclusive changes other items,
	''' which raises ItemCheck.
	''' </summary>
	Private Sub lstPGContract_ItemCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemCheckEventArgs) Handles lstPGContract.ItemCheck
		Static InProcess As Boolean
		If InProcess Then Return
		
		InProcess = True
		Modify = True
		UpgradeSupport.GUIGUIGlobal_definst.GU.ExclusiveCheckList.MakeExclusive(lstPGContract, eventArgs)
		InProcess = False
	End Sub
End Class
#End Region
