' A Windows form that creates, copies or edits one management model record and saves it through
' the `ManagementModel` object. Load fills the controls from that object, or with defaults for a
' new record. Each edit handler sets `Modify` and calls `UpdateContext`, which turns empty
' mandatory labels red and enables OK only when the code, label and title group are filled and the
' cashier holds the "SElectronicPay" right. OK copies the controls back into the model and adds or
' updates it inside a GD transaction. The caller must set `Cashier`, `ManagementModel`, `Create`
' and `CreateFrom` before the form loads, because Load reads all four.
Option Strict Off
Option Explicit On
Friend Class mdiManagementModel
	Inherits System.Windows.Forms.Form
	
	' <CODE DES ETATS POSSIBLES DE LA FORME>
	
	
	
	Private Enum EmdiManagementModel
		ETitle = 0
		ETitleNew = 1
		ELHelp = 3
		ELCancel = 2
		ELOK = 5
		ELFraId = 4
		ELlblCode = 6
		ELlblLabel = 7
		EChkTermeAll = 8
		ElblCC = 9
		ElblPG = 10
		ElblValidity = 11
		ElblDiscountRate = 12
		ElblDiscountAmount = 13
		ESwallingCard = 15
		EfraQuantity = 16
		EfraValidity = 17
		EchkUnLimited = 18
		ElblRoundRule = 19
	End Enum
	
	'=========================================================================
	'= CODE DE LA FORME
	'=========================================================================
	
	Public Cashier As GData.GCashier
	''' <summary>
	''' The record shown and saved by the form. Its `CompanyCode` filters both combo queries and is
	''' reused for the title group and contract customer keys on save.
	''' </summary>
	Public ManagementModel As GManagementModel
	''' <summary>
	''' `Create` chooses `AddNew` over `Update` on OK, puts the title into "new" mode and focuses
	''' the code field. When `CreateFrom` is set, Load copies the model's values but blanks its
	''' Code, so a new code must be typed.
	''' </summary>
	Public Create As Boolean
	Public CreateFrom As Boolean
	
	
	''' <summary>
	''' Combo texts remembered on Enter, so that Change and Leave mark the form modified only when
	''' the text really differs.
	''' </summary>
	Private GComboCCsav As String
	Private GComboGTsav As String
	''' <summary>
	''' OK writes to the model only when this is True. Load resets it to False at the end, because
	''' filling the controls raises their change handlers.
	''' </summary>
	Private Modify As Boolean
	
	''' <summary>
	''' Set only by Cancel. The Closing handler asks about discarding changes only when the close
	''' came from Cancel.
	''' </summary>
	Private Cal As Boolean
	Private AllowUpd As Boolean
	
	''' <summary>
	''' Set at the start of Load. The check-box handlers ignore events raised before that point,
	''' such as those from designer initialisation.
	''' </summary>
	Private bComponentsLoaded As Boolean
	
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	
	Private Sub CheckSwallingCard_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckSwallingCard.CheckStateChanged
		
		' <CONTROLE DES SAISIES>
		
		' </CONTROLE DES SAISIES>
		
		If Not bComponentsLoaded Then
			' Ignores check changes made before the form has loaded.
			Exit Sub
		End If
		
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		' Flags this close as a user cancel so that Closing can ask to discard pending edits.
		Cal = True
		Me.Close()
	End Sub
	
	Private Sub GComboCC_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Change
		
		' <CONTROLE DES SAISIES>
		Modify = True
		' </CONTROLE DES SAISIES>
		
		UpdateContext()
	End Sub
	
	Private Sub GEComboRound_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GEComboRound.Change
		
		' <CONTROLE DES SAISIES>
		Modify = True
		' </CONTROLE DES SAISIES>
	End Sub
	
	Private Sub GComboGT_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboGT.Change
		' Change counts as an edit only when the text differs from the snapshot. The snapshot is
		' then refreshed, so repeated Change events with the same text do not set `Modify` again.
		If GComboGT.Text <> GComboGTsav Then
			' <CONTROLE DES SAISIES>
			Modify = True
			UpdateContext()
			' </CONTROLE DES SAISIES>
		End If
		' <CONTROLE DES SAISIES>
		GComboGTsav = GComboGT.Text
		' </CONTROLE DES SAISIES>
	End Sub
	
	Private Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		GGlobal.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUICard_MMShareholderCard.htm")
	End Sub
	
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim Done As Boolean
		
		
		Dim ErrorMessage As New GUI.GErrorMessage
		Dim SQLString As New GBasic.GBString
		
		Dim CashDesk As New GData.GCashDesk
		
		' Starts True so that an unmodified form simply closes without touching the database.
		Done = True
		
		'  <MISE A JOURS DE LA OU DES CLES DE LA FORME>
		If Modify Then
			'   <MISE A JOURS DES AUTRES PROPRIETES DE LA FORME>
			
			ManagementModel.Code.Value = mskCode.Text
			ManagementModel.Label.Value = mskLabel.Text
			If CheckSwallingCard.CheckState = CheckState.Checked Then
				ManagementModel.SwallingCard.Value = True
			Else
				ManagementModel.SwallingCard.Value = False
			End If
			
			' Every save marks the record valid, whatever its previous state.
			ManagementModel.Valid.Value = True
			' An empty round-rule selection leaves the model's existing rule unchanged.
			If GEComboRound.BoundText <> "" Then
				ManagementModel.BusinessRoundRule = CShort(GEComboRound.BoundText)
			End If
			
			ManagementModel.Discountrate.Value = CDbl(numDiscountRate.Text)
			' A checked "unlimited" box is stored as 0, and non-numeric text in the amount field
			' is also stored as 0. Load reads 0 back as unlimited.
			If chkMaxDiscountAmount.CheckState = CheckState.Checked Then
				ManagementModel.MaxDiscountAmount.Value = 0
			Else
				If IsNumeric(numMaxDiscountAmount.Text) Then
					ManagementModel.MaxDiscountAmount.Value = CDbl(numMaxDiscountAmount.Text)
				Else
					ManagementModel.MaxDiscountAmount.Value = 0
				End If
			End If
			' The title group and contract customer keys take the model's own company code.
			ManagementModel.TGroup_CompanyCode.Value = ManagementModel.CompanyCode.Value
			ManagementModel.TGroup_Code.Value = GComboGT.Text
			' Empty customer text clears both customer key fields, so the record is saved with no
			' contract customer.
			If Trim(GComboCC.Text <> "") Then
				ManagementModel.ContractCustomer_CompanyCode.Value = ManagementModel.CompanyCode.Value
				ManagementModel.ContractCustomer_Code.Value = GComboCC.Text
			Else
				ManagementModel.ContractCustomer_CompanyCode.Value = ""
				ManagementModel.ContractCustomer_Code.Value = ""
			End If
			
			'   </MISE A JOURS DES AUTRES PROPRIETES DE LA FORME>
			
			'   <AJOUT/MODIFICATION DE L'ENREGISTREMENT>
			Done = GDataGDGlobal_definst.GD.BeginTransaction
			If Create Then
				If Done Then Done = ManagementModel.AddNew(True)
			Else
				If Done Then Done = ManagementModel.Update(True)
			End If
			GDataGDGlobal_definst.GD.EndTransaction(Done)
			'   </AJOUT/MODIFICATION DE L'ENREGISTREMENT>
		End If
		' </MISE A JOURS DE LA OU DES CLES DE LA FORME>
		
		If Done Then
			Me.Close()
		Else
			' On failure the form stays open and shows the card component's error.
			GUI.GErrorMessage.Display(GBCard.GCardComponent.Error, True, "")
		End If
	End Sub
	
	Private Sub mdiManagementModel_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' Focus errors are ignored, for example when a control is not visible.
		On Error Resume Next
		If Create Then
			mskCode.Focus()
		Else
			mskLabel.Focus()
		End If
	End Sub
	
	Private Sub mdiManagementModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		bComponentsLoaded = True
		' The update right is read once here. `UpdateContext` and Closing rely on it.
		AllowUpd = Cashier.Allow("SElectronicPay")
		Dim Done As Boolean
		
		
		Done = True
		With numMaxDiscountAmount
			' Shows the maximum amount in the main currency's format.
			.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
		End With
		GEComboRound.Language = GBasicGBGlobal_definst.GB.Language
		GEComboRound.DatabaseName = GGlobal.GACTI.MDataBaseName
		GEComboRound.Domain = 3
		LoadComboCC()
		LoadComboGT()
		'  <CHARGEMENT DE LA FORME>
		If CreateFrom Or Not Create Then
			If CreateFrom Then
				ManagementModel.Code.Value = ""
			End If
			lblCodeValue.BackColor = System.Drawing.SystemColors.Control
			lblCodeValue.Visible = Not CreateFrom
			mskCode.Visible = CreateFrom
			LoadComboGT()
			GEComboRound.BoundText = ManagementModel.BusinessRoundRule
			lblCodeValue.Text = ManagementModel.Code.Value
			mskCode.Text = ManagementModel.Code.Value
			mskLabel.Text = ManagementModel.Label.Value
			If ManagementModel.SwallingCard.Value Then
				CheckSwallingCard.CheckState = CheckState.Checked
			Else
				CheckSwallingCard.CheckState = CheckState.Unchecked
			End If
			' Codes are trimmed to match the trimmed `CCode` values the combos bind to.
			GComboGT.Text = Trim(ManagementModel.TGroup_Code.Value)
			GComboCC.Text = Trim(ManagementModel.ContractCustomer_Code.Value)
		Else
			lblCodeValue.Visible = False
			mskCode.Visible = True
			LoadComboCC()
			GEComboRound.BoundText = "0"
		End If
		numDiscountRate.Text = ManagementModel.Discountrate.Value
		' A stored maximum of 0 means unlimited: the box is checked and the amount field hidden.
		If ManagementModel.MaxDiscountAmount.Value = 0 Then
			chkMaxDiscountAmount.CheckState = CheckState.Checked
			numMaxDiscountAmount.Visible = False
		Else
			chkMaxDiscountAmount.CheckState = CheckState.Unchecked
			numMaxDiscountAmount.Visible = True
			numMaxDiscountAmount.Text = ManagementModel.MaxDiscountAmount.Value
		End If
		
		'  </CHARGEMENT DE LA FORME>
		LoadMessage()
		UpdateContext()
		
		picBoy.BackColor = System.Drawing.SystemColors.Control
		
		' <CONTROLE DES SAISIES>
		Modify = False
		Cal = False
		' </CONTROLE DES SAISIES>
	End Sub
	
	Private Sub mdiManagementModel_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		
		Dim gmb As New GUI.GMessageBox
		'  <CONTROLE AVANT FERMETURE DE LA FORME>
		If Modify And Cal And Not Create And AllowUpd Then
			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
				e.Cancel = True
				Cal = False
			Else
				
			End If
		Else
			
		End If
		' </CONTROLE AVANT FERMETURE DE LA FORME>
	End Sub
	
	Private Sub mdiManagementModel_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		'  <FERMETURE DE LA FORME>
		On Error Resume Next
		GComboCC.GConnectClose()
		GComboGT.GConnectClose()
		GEComboRound.GConnectClose()
		On Error GoTo 0
		' </FERMETURE DE LA FORME>
	End Sub
	
	Private Sub LoadMessage()
		' <CHARGEMENT DES MESSAGES>
		
		' </CHARGEMENT DES MESSAGES>
		If Create Then
			Me.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ETitleNew) 'Nouveau mode de gestion
		Else
			
			' In edit mode the title ends with the record's code.
			Me.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ETitle) & " " & ManagementModel.Code.Value 'Mode de gestion
		End If
		
		' <AFFICHAGE DES MESSAGES>
		cmdHelp.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ELHelp) '&Aide
		cmdCancel.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ELCancel) '&Annuler
		cmdOK.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ELOK) 'Valider
		
		fraId.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ELFraId) 'Identification
		lblCode.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ELlblCode) '&Code :
		lblLabel.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ELlblLabel) '&Libellé :
		lblGT.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ElblPG) 'Groupe de titre remisable
		lblCC.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ElblCC) 'Client en compte
		
		lblDiscountRate.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ElblDiscountRate) 'Taux de remise
		lblMaxDiscountAmount.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ElblDiscountAmount) 'Montant maximum de remise
		CheckSwallingCard.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ESwallingCard) 'Avalement d'une carte périmée
		chkMaxDiscountAmount.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.EchkUnLimited) 'Illimité
		fraQuantity.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.EfraQuantity) 'Quantité
		fraValidity.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.EfraValidity) 'Validité
		lblRoundRule.Text = GGlobal.MMessage.FindMessage(4, EmdiManagementModel.ElblRoundRule) 'Règle de calcul
		' </AFFICHAGE DES MESSAGES>
	End Sub
	
	''' <summary>
	''' Recomputes which mandatory fields are missing and whether OK can be pressed.
	''' </summary>
	Private Sub UpdateContext()
		
		Dim AccessOK As Boolean
		AccessOK = True
		
		' <PREPARATION DE LA MISE A JOURS DES CONTROLES>
		
		If Me.GComboGT.BoundText = "" Then
			AccessOK = False
		End If
		
		If Trim(Me.mskCode.Text) = "" Then
			AccessOK = False
		End If
		
		If Trim(Me.mskLabel.Text) = "" Then
			AccessOK = False
		End If
		
		' </PREPARATION DE LA MISE A JOURS DES CONTROLES>
		
		' <MISE A JOURS DES CONTROLES>
		Me.lblCode.ForeColor = IIf(Trim(Me.mskCode.Text) = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)
		Me.lblLabel.ForeColor = IIf(Trim(Me.mskLabel.Text) = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)
		Me.lblGT.ForeColor = IIf(Me.GComboGT.BoundText = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)
		' OK needs every mandatory field filled and the update right. For example, a filled form
		' viewed by a cashier without the right keeps OK disabled.
		Me.cmdOK.Enabled = AccessOK And AllowUpd
		' </MISE A JOURS DES CONTROLES>
	End Sub
	
	Private Sub LoadComboCC()
		
		Dim SQL As String
		Dim Done As Boolean
		
		' The list shows the code followed by the name, while the bound value is the trimmed code
		' that is saved.
		SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeName"
		SQL = SQL & " FROM ContractCustomer "
		' `VBtoSQLEgal` supplies the comparison against the model's company code.
		SQL = SQL & " WHERE CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
		
		SQL = SQL & " ORDER BY Code,Name"
		
		GComboCC.DSN = GDataGDGlobal_definst.GD.DSN
		GComboCC.SQL = SQL
		GComboCC.BoundColumn = "CCode"
		GComboCC.ListField = "CodeName"
	End Sub
	
	Private Sub LoadComboGT()
		
		Dim SQL As String
		Dim Done As Boolean
		
		SQL = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+ Label As CodeLabel"
		SQL = SQL & " FROM Tgroup"
		SQL = SQL & " WHERE CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
		' Restricts the list to groups whose type is the core title-group type for the same
		' company.
		SQL = SQL & " AND GroupType_Code" & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.CoreGroupType_TGroup).VBtoSQLEgal
		SQL = SQL & " ORDER BY Code,Label"
		GComboGT.DSN = GDataGDGlobal_definst.GD.DSN
		GComboGT.SQL = SQL
		GComboGT.BoundColumn = "CCode"
		GComboGT.ListField = "CodeLabel"
		
	End Sub
	
	Private Sub GComboCC_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Leave
		' Compares against the text captured on Enter, so entering and leaving without an edit
		' does not mark the form modified.
		If GComboCC.Text <> GComboCCsav Then
			' <CONTROLE DES SAISIES>
			Modify = True
			UpdateContext()
			' </CONTROLE DES SAISIES>
		End If
		
	End Sub
	
	Private Sub GComboCC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Enter
		' <CONTROLE DES SAISIES>
		GComboCCsav = GComboCC.Text
		' </CONTROLE DES SAISIES>
	End Sub
	
	Private Sub GCOMBOGT_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboGT.Enter
		' <CONTROLE DES SAISIES>
		GComboGTsav = GComboGT.Text
		' </CONTROLE DES SAISIES>
	End Sub
	
	Private Sub GCOMBOGT_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboGT.Leave
		If GComboGT.Text <> GComboGTsav Then
			' <CONTROLE DES SAISIES>
			Modify = True
			UpdateContext()
			' </CONTROLE DES SAISIES>
		End If
	End Sub
	
	Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
		' <CONTROLE DES SAISIES>
		Modify = True
		' </CONTROLE DES SAISIES>

		' <VERIFICATION DES SAISIES OBLIGATOIRES>
		' </VERIFICATION DES SAISIES OBLIGATOIRES>
		UpdateContext()
	End Sub
	
	Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
		' <CONTROLE DES SAISIES>
		Modify = True
		' </CONTROLE DES SAISIES>

		' <VERIFICATION DES SAISIES OBLIGATOIRES>
		' </VERIFICATION DES SAISIES OBLIGATOIRES>
		UpdateContext()
	End Sub
	
	Private Sub numMaxDiscountAmount_Change(ByVal eventSender As Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles numMaxDiscountAmount.Change
		Modify = True
		UpdateContext()
	End Sub
	
	Private Sub chkMaxDiscountAmount_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMaxDiscountAmount.CheckStateChanged
		' <CONTROLE DES SAISIES>
		' </CONTROLE DES SAISIES>
		
		If Not bComponentsLoaded Then
			Exit Sub
		End If
		
		' Checking "unlimited" hides the amount field. Unchecking shows it and moves focus there
		' so an amount can be typed.
		If chkMaxDiscountAmount.CheckState = CheckState.Checked Then
			numMaxDiscountAmount.Visible = False
		Else
			numMaxDiscountAmount.Visible = True
			numMaxDiscountAmount.Focus()
		End If
		
		Modify = True
		UpdateContext()
		
	End Sub
	
	Private Sub numDiscountRate_Change(ByVal eventSender As Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles numDiscountRate.Change
		' Empty text or a rate above 100 is forced to 0. For example, "150" becomes 0, while
		' "12.5" and "100" are kept. This keeps the later `CDbl` in OK from failing on an empty
		' field.
		If numDiscountRate.Text <> "" Then
			If CDbl(numDiscountRate.Text) > 100 Then
				numDiscountRate.Text = 0
			End If
		Else
			numDiscountRate.Text = 0
		End If
		Modify = True
		UpdateContext()
	End Sub
End Class
