' Edits one management model record: its code, label, card-swallowing flag, linked contract
' customer, price group and ticket, and four numeric limits that each have an "unlimited"
' checkbox. The caller sets ManagementModel, Create and CreateFrom before the form loads, because
' Load fills the controls from them. Every edit handler sets Modify and calls UpdateContext, which
' marks empty required fields in red and enables OK. The three combos form a chain: picking a
' contract customer reloads the price group list, and picking a price group reloads the ticket
' list. OK writes the controls back into ManagementModel and adds or updates it inside a
' transaction, while Cancel sets Cal so that Closing can ask whether to discard changes.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class mdiManagementModel
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Used only in Load, to read the "SElectronicPay" permission into AllowUpd.
	''' </summary>
	Public Cashier As New GData.GCashier
	''' <summary>
	''' Record being edited. Load reads it and OK writes into it, so it must be set before the form
	''' is shown.
	''' </summary>
	Public ManagementModel As GARDAVAN.GManagementModel
	''' <summary>
	''' True for a new record. It picks the title, the first focused box and AddNew over Update, and
	''' it turns off the discard prompt.
	''' </summary>
	Public Create As Boolean
	''' <summary>
	''' Copies an existing record: Load fills every control from ManagementModel but blanks the code
	''' and shows the editable code box.
	''' </summary>
	Public CreateFrom As Boolean
	Private MDIKey As String
	''' <summary>
	''' Set by every edit handler. OK writes the record only when this is True, and otherwise just
	''' closes. Load clears it at its end.
	''' </summary>
	Private Modify As Boolean
	''' <summary>
	''' True only after Cancel was clicked, so that Closing prompts just for that path. Load resets
	''' it, and so does a refused discard.
	''' </summary>
	Private Cal As Boolean
	' Ces variables contiennent le contenu de la propriété defText.
	Private m_gComboCCDefTextSave As String
	''' <summary>
	''' Enter stores each combo's defText and Text here. Change compares defText against the stored
	''' value to spot a committed selection, and Leave puts the stored Text back.
	''' </summary>
	Private m_gComboCCTextSave As String
	Private m_gComboPGDefTextSave As String
	Private m_gComboPGTextSave As String
	Private m_gComboTicketDefTextSave As String
	Private m_gComboTicketTextSave As String
	''' <summary>
	''' Gates both the OK button and the discard prompt.
	''' </summary>
	Private AllowUpd As Boolean
	''' <summary>
	''' Message indices passed with group 3 to FindMessage. They are not in declaration order
	''' (ELCancel is 2, ELHelp 3, ELFraId 4, ELOK 5), and EchkUnLimited is shared by all four
	''' "unlimited" checkboxes.
	''' </summary>
	Private Enum EmdiManagementModel
		ETitle = 0
		ETitleNew = ETitle + 1
		ELHelp = ETitle + 3
		ELCancel = ETitle + 2
		ELOK = ETitle + 5
		ELFraId = ETitle + 4
		ELlblCode = ETitle + 6
		ELlblLabel = ETitle + 7
		ElblTicket = ETitle + 8
		ElblCC = ETitle + 9
		ElblPG = ETitle + 10
		ElblValidity = ETitle + 11
		ElblMaxQantity = ETitle + 12
		ElblMinPerOperation = ETitle + 13
		ElblMaxPerDay = ETitle + 14
		ESwallingCard = ETitle + 15
		EfraQuantity = ETitle + 16
		EfraValidity = ETitle + 17
		ElblDay = ETitle + 18
		EchkUnLimited = ETitle + 19
	End Enum
	
    ''' <summary>
    ''' Set at the very start of Load. The checkbox handlers exit while it is False, so state
    ''' changes raised during form initialisation do nothing; the ones Load itself causes still run.
    ''' </summary>
    Private bComponentsLoaded As Boolean
	
	
    Private Sub CheckSwallingCard_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckSwallingCard.CheckStateChanged
        ' Exits early when the event is raised before Load has run.
        If Not bComponentsLoaded Then Exit Sub
        Modify = True
        UpdateContext()
    End Sub


    ''' <summary>
    ''' Checked means unlimited: the number box is hidden and OK saves 0. Unchecking shows the box
    ''' and puts the focus in it.
    ''' </summary>
    Private Sub chkMaxPerDay_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMaxPerDay.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        If chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Checked Then
            mskMaxPerDay.Visible = False
        Else
            mskMaxPerDay.Visible = True
            mskMaxPerDay.Focus()
        End If
        Modify = True
        UpdateContext()
    End Sub


    Private Sub chkMaxQuantity_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMaxQuantity.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        If chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Checked Then
            mskMaxQuantity.Visible = False
        Else
            mskMaxQuantity.Visible = True
            mskMaxQuantity.Focus()
        End If
        Modify = True
        UpdateContext()
    End Sub


    Private Sub chkMinPerOperation_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMinPerOperation.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        If chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Checked Then
            mskMinPerOperation.Visible = False
        Else
            mskMinPerOperation.Visible = True
            mskMinPerOperation.Focus()
        End If
        Modify = True
        UpdateContext()
    End Sub


    ''' <summary>
    ''' Same as the other limits, but the day unit label is hidden and shown together with the box.
    ''' </summary>
    Private Sub chkValidity_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkValidity.CheckStateChanged
        If Not bComponentsLoaded Then Exit Sub
        If chkValidity.CheckState = System.Windows.Forms.CheckState.Checked Then
            mskValidity.Visible = False
            lblDay.Visible = False
        Else
            mskValidity.Visible = True
            lblDay.Visible = True
            mskValidity.Focus()
        End If
        Modify = True
        UpdateContext()
    End Sub


    ''' <summary>
    ''' Marks the close as a cancel so that Closing can offer to keep the changes.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Cal = True
        Close()
    End Sub
	
	
	Private Sub CmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		GGlobal.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUICard_MMExchangeVoucher.htm")
	End Sub
	
	
	''' <summary>
	''' Done starts True, so an unchanged form just closes. On failure the form stays open and shows
	''' the component's error.
	''' </summary>
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim Done As Boolean
        Dim err As New GUI.GErrorMessage
		Dim Str As New GBasic.GBString
        Dim Dummy As New GData.GCashDesk
		
		Done = True
		If Modify Then
			' Runs only when saving, as setting a box fires its Change handler, which sets Modify. Any
			' non-numeric number field becomes 0, so the implicit string-to-number assignments below
			' do not throw a conversion error.
			ZeroQuantity()
			ManagementModel.Code.Value = mskCode.Text
			ManagementModel.Label.Value = mskLabel.Text
			If CheckSwallingCard.CheckState = System.Windows.Forms.CheckState.Checked Then
				ManagementModel.SwallingCard.Value = True
			Else
				ManagementModel.SwallingCard.Value = False
			End If
			' Every saved record is marked valid.
			ManagementModel.Valid.Value = True
			If chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Checked Then
				' Unlimited is stored as 0. Load reads 0 back as a checked box, so a MaxQuantity
				' of 0 reopens with "unlimited" ticked.
				ManagementModel.MaxQuantity = 0
			Else
				ManagementModel.MaxQuantity = mskMaxQuantity.Text
			End If
			If chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Checked Then
				ManagementModel.MinPerOperation = 0
			Else
				ManagementModel.MinPerOperation = mskMinPerOperation.Text
			End If
			If chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Checked Then
				ManagementModel.MaxPerDay = 0
			Else
				ManagementModel.MaxPerDay = mskMaxPerDay.Text
			End If
			If chkValidity.CheckState = System.Windows.Forms.CheckState.Checked Then
				ManagementModel.Validity = 0
			Else
				ManagementModel.Validity = mskValidity.Text
			End If
            ' The ticket combo's text is its bound CCode, the trimmed ticket code joined to its
            ' usage. GTicketCodeUsage turns it, with the model's company, into the company, code
            ' and usage stored here.
            With New GBasic.GTicketCodeUsage(ManagementModel.companycode.Value, GComboTicket.Text)
                ManagementModel.Ticket_CompanyCode.Value = .CompanyCode
                ManagementModel.Ticket_Code.Value = .Code
                ManagementModel.Ticket_MinUnit = .Usage
            End With
			' The customer and the price group always take the model's own company code.
			ManagementModel.ContractCustomer_CompanyCode.Value = ManagementModel.companycode.Value
			ManagementModel.ContractCustomer_Code.Value = GComboCC.Text
			ManagementModel.PriceGroup_CompanyCode.Value = ManagementModel.companycode.Value
			ManagementModel.PriceGroup_Code.Value = GComboPG.Text
			' AddNew or Update runs only if the transaction started. EndTransaction receives the
			' combined outcome.
			Done = GDataGDGlobal_definst.GD.BeginTransaction
            If Create Then
                If Done Then Done = ManagementModel.AddNew(True)
            Else
                If Done Then Done = ManagementModel.Update(True)
            End If
            GDataGDGlobal_definst.GD.EndTransaction(Done)
		End If
		If Done Then
			Close()
		Else
            GUI.GErrorMessage.Display(GBCard.GCardComponent.Error, True, "")
		End If
	End Sub
	
	
	Private Sub mdiManagementModel_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Focus errors are ignored, for example when the target box is hidden.
        On Error Resume Next
		If Create Then
			mskCode.Focus()
		Else
			mskLabel.Focus()
		End If
	End Sub


    ''' <summary>
    ''' Everything set here fires Change handlers, which is why Modify and Cal are cleared only at
    ''' the end.
    ''' </summary>
    Private Sub mdiManagementModel_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Value As Boolean
        bComponentsLoaded = True
        AllowUpd = Cashier.Allow("SElectronicPay")


        Value = True
        If CreateFrom Or (Not Create) Then
            ' Blanked before it is copied into the code label and box, so the copied record has to
            ' get a new code.
            If (CreateFrom) Then ManagementModel.Code.Value = ""
            ' When editing, the code shows in a read-only label. When copying, it goes in the
            ' editable box instead.
            lblCodeValue.BackColor = SystemColors.Control
            lblCodeValue.Visible = Not CreateFrom
            mskCode.Visible = CreateFrom
            lblCodeValue.Text = ManagementModel.Code.Value
            mskCode.Text = ManagementModel.Code.Value
            mskLabel.Text = ManagementModel.Label.Value
            If ManagementModel.SwallingCard.Value Then
                CheckSwallingCard.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                CheckSwallingCard.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If

            ' Each list is loaded before its text is set, in chain order: LoadComboPG reads
            ' GComboCC.Text and LoadComboTicket reads GComboPG.Text, so swapping the steps would
            ' filter by empty values.
            LoadComboCC()
            GComboCC.Text = Trim(ManagementModel.ContractCustomer_Code.Value)
            LoadComboPG()
            GComboPG.Text = Trim(ManagementModel.PriceGroup_Code.Value)
            LoadComboTicket()
            ' Rebuilt as code followed by min unit, matching the CCode column of the ticket query,
            ' so the combo can find the stored ticket.
            GComboTicket.Text = Trim(ManagementModel.Ticket_Code.Value) & Trim(CStr(ManagementModel.Ticket_MinUnit))
        Else
            ' A new record only gets the unfiltered lists. The limits below still read
            ' ManagementModel, so they follow the values it already holds.
            lblCodeValue.Visible = False
            mskCode.Visible = True
            LoadComboCC()
            LoadComboPG()
            LoadComboTicket()
        End If
        ' Zero means unlimited. Str adds a leading space for positive numbers and Trim removes it,
        ' so 12 becomes "12".
        If ManagementModel.MaxQuantity = 0 Then
            chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Checked
            mskMaxQuantity.Visible = False
        Else

            chkMaxQuantity.CheckState = System.Windows.Forms.CheckState.Unchecked
            mskMaxQuantity.Visible = True
            mskMaxQuantity.Text = Trim(Str(ManagementModel.MaxQuantity))
        End If
        If ManagementModel.MinPerOperation = 0 Then
            chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Checked
            mskMinPerOperation.Visible = False
        Else
            chkMinPerOperation.CheckState = System.Windows.Forms.CheckState.Unchecked
            mskMinPerOperation.Visible = True
            mskMinPerOperation.Text = Trim(Str(ManagementModel.MinPerOperation))
        End If
        If ManagementModel.MaxPerDay = 0 Then
            chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Checked
            mskMaxPerDay.Visible = False
        Else
            chkMaxPerDay.CheckState = System.Windows.Forms.CheckState.Unchecked
            mskMaxPerDay.Visible = True
            mskMaxPerDay.Text = Trim(Str(ManagementModel.MaxPerDay))
        End If
        If ManagementModel.Validity = 0 Then
            chkValidity.CheckState = System.Windows.Forms.CheckState.Checked
            mskValidity.Visible = False
            lblDay.Visible = False
        Else
            chkValidity.CheckState = System.Windows.Forms.CheckState.Unchecked
            mskValidity.Visible = True
            lblDay.Visible = True
            mskValidity.Text = Trim(Str(ManagementModel.Validity))
        End If

        ' Texts and the required-field colours are set only after all controls hold their values.
        LoadMessage()
        UpdateContext()
        picBoy.BackColor = System.Drawing.SystemColors.Control
        ' Discards the Modify flags raised by the handlers while the controls were being filled.
        Modify = False
        Cal = False
    End Sub
	
	
	''' <summary>
	''' Prompts only when the form was changed, closed through Cancel, editing an existing record
	''' and allowed to update. Answering No keeps the form open and clears Cal.
	''' </summary>
	Private Sub mdiManagementModel_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        With New GUI.GMessageBox
            If Modify And Cal And (Not Create) And AllowUpd Then
                If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                    e.Cancel = True
                    Cal = False
                End If
            End If
        End With
	End Sub
	
	
	''' <summary>
	''' Releases each combo's connection. Errors are ignored, so a failure on one still lets the
	''' others close.
	''' </summary>
	Private Sub mdiManagementModel_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        On Error Resume Next
        GComboTicket.GConnectClose()
		GComboCC.GConnectClose()
		GComboPG.GConnectClose()
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Every caption comes from message group 3. An existing record's title also shows its code.
    ''' </summary>
    Private Sub LoadMessage()
        If Create Then
            Me.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ETitleNew)
        Else
            Me.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ETitle) & " " & ManagementModel.Code.Value
        End If
        cmdHelp.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ELHelp)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ELCancel)
        cmdOK.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ELOK)
        fraId.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ELFraId)
        lblCode.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ELlblCode)
        lblLabel.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ELlblLabel)
        lblTicket.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ElblTicket)
        lblPG.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ElblPG)
        lblCC.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ElblCC)
        lblValidity.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ElblValidity)
        lblMinPerOperation.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ElblMinPerOperation)
        LblMaxPerDay.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ElblMaxPerDay)
        LblMaxQuantity.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ElblMaxQantity)
        CheckSwallingCard.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ESwallingCard)
        fraQuantity.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.EfraQuantity)
        fraValidity.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.EfraValidity)
        lblDay.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.ElblDay)
        chkValidity.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.EchkUnLimited)
        chkMaxQuantity.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.EchkUnLimited)
        chkMinPerOperation.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.EchkUnLimited)
        chkMaxPerDay.Text = GGlobal.MMessage.FindMessage(3, EmdiManagementModel.EchkUnLimited)
    End Sub


    ''' <summary>
    ''' The required fields are price group, code, label and ticket. The combos are tested on
    ''' BoundText and the boxes on trimmed Text, so a label of only spaces counts as empty. OK is
    ''' enabled only when all four are filled and AllowUpd is True.
    ''' </summary>
    Private Sub UpdateContext()
        Dim Done As Boolean

        Done = True
        ' Help is enabled only when a help object exists.
        cmdHelp.Enabled = Not GGlobal.MHelp Is Nothing

        If GComboPG.BoundText = "" Then Done = False
        lblPG.ForeColor = IIf(GComboPG.BoundText = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)

        If Trim(mskCode.Text) = "" Then Done = False
        lblCode.ForeColor = IIf(Trim(mskCode.Text) = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)

        If Trim(mskLabel.Text) = "" Then Done = False
        lblLabel.ForeColor = IIf(Trim(mskLabel.Text) = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)

        If GComboTicket.BoundText = "" Then Done = False
        lblTicket.ForeColor = IIf(GComboTicket.BoundText = "", System.Drawing.Color.Red, System.Drawing.SystemColors.ControlText)

        cmdOK.Enabled = Done And AllowUpd
        Me.Refresh()
    End Sub


    Private Sub GComboCC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Enter
        ' Avant de donner le focus au contrôle, sauvegarde de la propriété
        ' defText.
        m_gComboCCDefTextSave = GComboCC.defText
        ' Text is saved as well, so that Leave can restore it.
        m_gComboCCTextSave = GComboCC.Text
    End Sub
	
	Private Sub GComboCC_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Change
		' On n'effectue un Change que si la propriété defText a changé,
		' c'est-à-dire si l'utilisateur a quitté le mode saisie de données.
		If GComboCC.defText<>m_gComboCCDefTextSave Then
			' La valeur de la propriété defText a changé : on
			' réinitialise les listes dépendantes.
			GComboPG.Text = ""
			' Clearing the price group before LoadComboTicket runs gives the ticket combo an empty
			' query, so no ticket can be picked until a price group is chosen again.
			GComboTicket.Text = ""
			' Sauvegarde la nouvelle valeur de la propriété defText.
			m_gComboCCDefTextSave = GComboCC.defText
			' An empty selection saves an empty text, so Leave clears the box instead of restoring
			' old text.
			If m_gComboCCDefTextSave="" Then
				m_gComboCCTextSave = ""
			Else
				m_gComboCCTextSave = GComboCC.Text
			End If
			' The price group list is reloaded for the new customer, or for all groups if it was
			' cleared.
			LoadComboPG()
			LoadComboTicket()
			Modify = True
		End If
		UpdateContext()
	End Sub
	
	''' <summary>
	''' The restored text is the one saved in Enter or in the last committed Change.
	''' </summary>
	Private Sub GComboCC_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Leave
        ' Comme la propriété Text est ajustée par le contrôle une fois
        ' que la saisie est terminée, on la réajuste pour avoir son
        ' contenu non ajusté.
        GComboCC.Text = m_gComboCCTextSave
        UpdateContext()
    End Sub

    Private Sub GComboPG_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboPG.Enter
        ' Avant de donner le focus au contrôle, sauvegarde de la propriété
        ' defText.
        m_gComboPGDefTextSave = GComboPG.defText
        m_gComboPGTextSave = GComboPG.Text
    End Sub


    ''' <summary>
    ''' Works like the customer combo one level down: a committed change clears the ticket and
    ''' reloads its list for the new price group.
    ''' </summary>
    Private Sub GComboPG_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboPG.Change
        ' On n'effectue un Change que si la propriété defText a changé,
        ' c'est-à-dire si l'utilisateur a quitté le mode saisie de données.
        If GComboPG.defText <> m_gComboPGDefTextSave Then
            ' La valeur de la propriété defText a changé : on
            ' réinitialise la liste dépendante.
            GComboTicket.Text = ""
            ' Sauvegarde la nouvelle valeur de la propriété defText.
            m_gComboPGDefTextSave = GComboPG.defText
            If m_gComboPGDefTextSave = "" Then
                m_gComboPGTextSave = ""
            Else
                m_gComboPGTextSave = GComboPG.Text
            End If
            LoadComboTicket()
            Modify = True
        End If
        UpdateContext()
    End Sub

    Private Sub GComboPG_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboPG.Leave
        ' Comme la propriété Text est ajustée par le contrôle une fois
        ' que la saisie est terminée, on la réajuste pour avoir son
        ' contenu non ajusté.
        GComboPG.Text = m_gComboPGTextSave
        UpdateContext()
    End Sub
    Private Sub GComboTicket_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboTicket.Enter
        ' Avant de donner le focus au contrôle, sauvegarde de la propriété
        ' defText.
        m_gComboTicketDefTextSave = GComboTicket.defText
        m_gComboTicketTextSave = GComboTicket.Text
    End Sub


    ''' <summary>
    ''' The ticket is the last link of the chain, so a commit only saves its texts and marks the
    ''' form changed.
    ''' </summary>
    Private Sub GComboTicket_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboTicket.Change
        ' On n'effectue un Change que si la propriété defText a changé,
        ' c'est-à-dire si l'utilisateur a quitté le mode saisie de données.
        If GComboTicket.defText <> m_gComboTicketDefTextSave Then
            ' Sauvegarde la nouvelle valeur de la propriété defText.
            m_gComboTicketDefTextSave = GComboTicket.defText
            If m_gComboTicketDefTextSave = "" Then
                m_gComboTicketTextSave = ""
            Else
                m_gComboTicketTextSave = GComboTicket.Text
            End If
            Modify = True
        End If
        UpdateContext()
    End Sub

    Private Sub GComboTicket_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboTicket.Leave
        ' Comme la propriété Text est ajustée par le contrôle une fois
        ' que la saisie est terminée, on la réajuste pour avoir son
        ' contenu non ajusté.
        GComboTicket.Text = m_gComboTicketTextSave
        UpdateContext()
    End Sub
    ''' <summary>
    ''' Any keystroke in the code or label counts as a change.
    ''' </summary>
    Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
        Modify = True
        UpdateContext()
    End Sub
	
	Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
		Modify = True
		UpdateContext()
	End Sub
	
	
	''' <summary>
	''' Three cases. With no price group text, or one that FindPriceGroup cannot find, the query is
	''' empty. A price group with an empty Group_Code lists all of the company's tickets. Otherwise
	''' only tickets joined through GroupTicket to that price group's group are listed.
	''' </summary>
	Private Sub LoadComboTicket()
		Dim MyReq As String
		Dim MyPriceGroup As GData.GPriceGroup
		
		MyPriceGroup = Nothing
		If GComboPG.Text<>"" Then
			MyPriceGroup = New GData.GPriceGroup
			If Not GDataGDGlobal_definst.GD.FindPriceGroup(ManagementModel.companycode, New GBasic.GBString(GComboPG.Text), MyPriceGroup) Then
				MyPriceGroup = Nothing
			End If
		End If
		If MyPriceGroup Is Nothing Then
			MyReq = ""
		ElseIf MyPriceGroup.Group_Code.Value = "" Then
			' CCode is the trimmed ticket code followed by the usage, converted to a string by
			' SQLConverter for the database type in use.
			MyReq = " SELECT ltrim(rtrim(Ticket_Code)) + " & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GDataGDGlobal_definst.GD.BaseType, "Ticket_usage") 
			MyReq = MyReq & " as CCode,Ticket_Label As Tlabel"
			MyReq = MyReq  & " FROM TmpAllTicket "
			MyReq = MyReq  & " WHERE Ticket_CompanyCode " & ManagementModel.companycode.VBtoSQLEgal
			MyReq = MyReq  & " ORDER BY Ticket_Code, Ticket_usage,Ticket_Label "
		Else
			MyReq = " SELECT ltrim(rtrim(TmpAllTicket.Ticket_Code)) + " 
			MyReq = MyReq  & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GDataGDGlobal_definst.GD.BaseType, "TmpAllTicket.Ticket_Usage") 
			MyReq = MyReq  & " as CCode,Ticket_Label As Tlabel"
			MyReq = MyReq  & " FROM TmpAllTicket,GroupTicket,PriceGroup "
			MyReq = MyReq  & " WHERE TmpAllTicket.Ticket_CompanyCode " & ManagementModel.companycode.VBtoSQLEgal
			MyReq = MyReq  & " AND GroupTicket.Group_Type =  PriceGroup.Group_Type "
			MyReq = MyReq  & " AND GroupTicket.Group_Code = PriceGroup.Group_Code "
			MyReq = MyReq  & " AND GroupTicket.Ticket_Code = TmpALlTicket.Ticket_Code "
			' Matching on both the ticket code and the min unit keeps tickets that share a code
			' but differ in unit apart.
			MyReq = MyReq  & " AND GroupTicket.Ticket_MinUnit = TmpAllTicket.Ticket_MinUnit"
			MyReq = MyReq  & " AND GroupTicket.CompanyCode = TmpAllTicket.Ticket_CompanyCode "
			MyReq = MyReq  & " AND PriceGroup.CompanyCode " & MyPriceGroup.CompanyCode.VBtoSQLEgal
			MyReq = MyReq  & " AND PriceGroup.Code " & MyPriceGroup.Code.VBtoSQLEgal
			MyReq = MyReq  & " ORDER BY TmpAllTicket.Ticket_Code, TmpAllTicket.Ticket_Usage,TmpAllTicket.Ticket_Label"
		End If
		' BoundColumn is the value read through Text and BoundText, and ListField is what the user
		' sees.
		GComboTicket.DSN = GDataGDGlobal_definst.GD.DSN
		GComboTicket.SQL = MyReq
		GComboTicket.BoundColumn = "CCode"
		GComboTicket.ListField = "TLabel"
	End Sub
	
	''' <summary>
	''' Lists every contract customer of the model's company. The visible entry is the code followed
	''' by the name.
	''' </summary>
	Private Sub LoadComboCC()
		Dim MyReq As String
		
		MyReq = "SELECT ltrim(rtrim(Code)) as CCode,Code+' '+Name As CodeName"
		MyReq = MyReq & " FROM ContractCustomer"
		MyReq = MyReq & " WHERE CompanyCode" & ManagementModel.companycode.VBtoSQLEgal
		MyReq = MyReq & " ORDER BY Code,Name"

		GComboCC.DSN = GDataGDGlobal_definst.GD.DSN
		GComboCC.SQL = MyReq
		GComboCC.BoundColumn = "CCode"
		GComboCC.ListField = "CodeName"
	End Sub
	
	''' <summary>
	''' With no customer chosen, the list holds the company's price groups of type 1 or 2. Otherwise
	''' GD builds the query for that customer's price groups.
	''' </summary>
	Private Sub LoadComboPG()
		Dim MyReq As String
		
		If GComboCC.Text = "" Then
			MyReq = " Select ltrim(rtrim(Code)) as CCode,Code+' '+Label As CodeLabel"
			MyReq = MyReq & " from PriceGroup "
			MyReq = MyReq & " where CompanyCode " & ManagementModel.companycode.VBtoSQLEgal
			MyReq = MyReq & " and ( type= " & CStr(1)
			MyReq = MyReq & " or type= " & CStr(2)
			MyReq = MyReq & ") order by Code,Label "
		Else
			MyReq = GDataGDGlobal_definst.GD.MakeReqPriceGroupOfContractCustomer(ManagementModel.companycode, New GBasic.GBString(GComboCC.Text))
		End If
		GComboPG.DSN = GDataGDGlobal_definst.GD.DSN
		GComboPG.SQL = MyReq
		GComboPG.BoundColumn = "CCode"
		GComboPG.ListField = "CodeLabel"
	End Sub
	
    ''' <summary>
    ''' Edits to any numeric limit mark the form changed.
    ''' </summary>
    Private Sub mskMaxPerDay_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskMaxPerDay.Change
        Modify = True
        UpdateContext()
    End Sub


    Private Sub mskMaxQuantity_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskMaxQuantity.Change
        Modify = True
        UpdateContext()
    End Sub


    Private Sub mskMinPerOperation_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskMinPerOperation.Change
        Modify = True
        UpdateContext()
    End Sub


    Private Sub mskValidity_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskValidity.Change
        Modify = True
        UpdateContext()
    End Sub


    ''' <summary>
    ''' Non-numeric text, such as an empty box, becomes 0. Boxes hidden by "unlimited" are reset
    ''' too, but OK ignores them.
    ''' </summary>
    Private Sub ZeroQuantity()
        If Not IsNumeric(mskMaxQuantity.Text) Then mskMaxQuantity.Text = 0
        If Not IsNumeric(mskMinPerOperation.Text) Then mskMinPerOperation.Text = 0
        If Not IsNumeric(mskMaxPerDay.Text) Then mskMaxPerDay.Text = 0
        If Not IsNumeric(mskValidity.Text) Then mskValidity.Text = 0
    End Sub
End Class
