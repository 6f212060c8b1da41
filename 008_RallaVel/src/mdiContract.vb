' Lets the user create or edit one contract record in an MDI child window. ShowMe must run first:
' it registers the form with the main window under a counter key, fills the price group and tax
' combos, copies the contract into the controls and shows the form. Load then sets mdiLoaded and
' calls UpdateContext. Every later control change sets Modify and runs UpdateContext again, which
' enables OK only when the required fields for the chosen contract type are valid. OK writes the
' fields back inside a database transaction. Closing asks before discarding edits, unregisters the
' key and may reopen the list form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class mdiContract
	Inherits System.Windows.Forms.Form

    Private Contract As GContract
    Dim Cashier As GData.GCashier
    ''' <summary>
    ''' Set by every change handler and cleared after loading and after a successful save; it
    ''' decides whether OK writes anything and whether Closing asks before discarding.
    ''' </summary>
    Private Modify As Boolean
    ''' <summary>
    ''' True when the contract has no code yet or the caller asked to create from it; it chooses
    ''' AddNew over Update and shows the editable code box.
    ''' </summary>
    Dim GCreate As Boolean
    Dim AllowUpd As Boolean
    Dim Title As String
    Dim CTYPE_Renamed As GDeclaration.EContractType
    ''' <summary>
    ''' Stays False until Load runs, so UpdateContext does nothing while ShowMe is still filling the
    ''' controls.
    ''' </summary>
    Dim mdiLoaded As Boolean
    ''' <summary>
    ''' Key under which this form sits in the main form's MDIs collection; Closing removes the form
    ''' under the same key.
    ''' </summary>
    Dim MDIKey As Integer
    Dim frmList As Form
    Dim frmMain As Form

	Dim MyCompany As GData.GCompany

	Public ReadOnly Property ContractCode() As String
		Get
			If Contract Is Nothing Then
				ContractCode = ""
			Else
				ContractCode = Contract.Code.Value
			End If
		End Get
	End Property

	Public ReadOnly Property ContractCompanyCode() As String
		Get
			If Contract Is Nothing Then
				ContractCompanyCode = ""
			Else
				ContractCompanyCode = Contract.CompanyCode.Value
			End If
		End Get
	End Property

	''' <summary>
	''' Message numbers that LoadMessage passes with group 4 to MMessage.FindMessage to get the
	''' translated captions.
	''' </summary>
	Private Enum ELabel
		ELTitle = 0
		ELlblCode = 6
        ELlblCodeCC = 7
		ELlblSalePG = 8
		ELssTab0 = 9
		ELssTab1 = 10
		ELoptResourceNumber = 11
		ELoptGroupNumber = 12
		ElblPrice = 13
		ElblUnitTime = 14
		ElblInvoicePG = 15
		elbltax = 16
	End Enum

    ''' <summary>
    ''' Needs non-null pContract and Company, because both are read directly, and must run before
    ''' Load, which relies on GCreate, Contract and MyCompany set here.
    ''' </summary>
    Public Sub ShowMe(ByRef pContract As GContract, ByRef frmMain As Form, ByRef frmList As Form, ByRef pCashier As GData.GCashier, ByRef GCreateFrom As Boolean, ByRef Company As GData.GCompany)
		Dim Currency As New GData.GCurrency
		Dim I As Boolean
		Me.frmList = frmList
		Me.frmMain = frmMain
		Me.MdiParent = frmMain
		MyCompany = Company
		' Takes the main form's running counter as this form's key and then increments it, so each
		' child gets a distinct key: with a counter of 5 this form is stored under 5 and the next
		' one gets 6.
		MDIKey = Trim(Str(CObj(frmMain).MDIKey))
		CObj(frmMain).MDIs.Add(Me, MDIKey)
		CObj(frmMain).MDIKey = MDIKey + 1
		mdiLoaded = False

		Contract = pContract
		Cashier = pCashier

		' An empty code means a new contract. A filled code with GCreateFrom True also creates,
		' saving a copy under the code typed into mskCode.
		GCreate = (Contract.Code.Value = "") Or GCreateFrom
		AllowUpd = GDCGRI.IsUpdateAllowed(Cashier)

        Title = GDCGRI.GetContractTypeName & " - "
		I = True
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

		' The combos must be filled before the SelectItemByCodeAndSuffix calls below can find the
		' contract's current entries.
		Call LoadComboPG()
		Call LoadComboTax()

		GEComboDurationUnit.Language = GBasicGBGlobal_definst.GB.Language
		GEComboDurationUnit.DatabaseName = GDataGDGlobal_definst.GD.MMessage.Source
		GEComboDurationUnit.Domain = GUI.GDeclaration.EGGUIDglobalMessages.GGUIDrefUnit

		If GCreate Then
			lblCodevalue.Visible = False
            Title = Title & GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(IIf(GCreateFrom, GUI.GDeclaration.EGGUIDglobalMessages.GCreateFrom, GUI.GDeclaration.EGGUIDglobalMessages.EMenuCreate))) & " "
            lblCompanyCode.Visible = False
            lblCompanyCodeValue.Visible = False
        Else
            mskCode.Visible = False
			lblCodevalue.Text = Contract.Code.Value
			mskLabel.Text = Contract.Label.Value
			mskCode.Text = Contract.Code.Value
			If I And MyCompany.Code.Value <> Contract.CompanyCode.Value Then
				mskLabel.GEnabled = False
				GComboSalePG.GEnabled = False
				GComboInvoicePG.GEnabled = False
				mskPrice.GEnabled = False
				GComboTax.GEnabled = False
				mskDuration.GEnabled = False
				GEComboDurationUnit.GEnabled = False
                lblCompanyCode.Visible = True
                lblCompanyCodeValue.Visible = True
                lblCompanyCodeValue.Text = Contract.CompanyCode.Value
            Else
                lblCompanyCode.Visible = False
                lblCompanyCodeValue.Visible = False
            End If
		End If

		' Checking an option fires its CheckedChanged handler, which sets Modify; that flag is
		' cleared again further down.
		If Contract.CTYPE_Renamed = GDeclaration.EContractType.ECTGroupNumber Then
			fraResource.Visible = False
			fraGroup.Visible = True
			optGroupNumber.Checked = True
		Else
			fraResource.Visible = True
			fraGroup.Visible = False
			optResourceNumber.Checked = True
		End If

		Call GComboSalePG.SelectItemByCodeAndSuffix(Contract.PriceGroup_Code.Value, Contract.PriceGroup_CompanyCode.Value)
		' A null or zero price is shown as an empty box, so for a group contract OK stays disabled
		' until a price is typed.
		If Contract.Price.DoubleIsNull Or Contract.Price.Value = 0 Then
			mskPrice.Text = ""
		Else
			mskPrice.Text = CStr(Contract.Price.Value)
		End If

		Call GComboTax.SelectItemByCodeAndSuffix(Contract.TaxCode.Value, Contract.Tax_CompanyCode.Value)

		Call GComboInvoicePG.SelectItemByCodeAndSuffix(Contract.IPriceGroup_Code.Value, Contract.IPriceGroup_CompanyCode.Value)

		If Contract.Duration.DoubleIsNull Or Contract.Duration.Value = 0 Then
			mskDuration.Text = ""
		Else
			mskDuration.Text = CStr(Contract.Duration.Value)
		End If
		GEComboDurationUnit.BoundText = CStr(Contract.DurationUnit)

		Call LoadMessage()

		I = GDataGDGlobal_definst.GD.FindCurrency((GDataGDGlobal_definst.GD.MainCurrency.CompanyCode), (GDataGDGlobal_definst.GD.MainCurrency.Code), Currency)

		If I Then
			mskPrice.ViewFormat = Currency.GetFormatCurr(True)
		End If

		' Filling the controls above raised change events that set Modify, so it is reset to make
		' the freshly loaded form count as unchanged.
		Modify = False

		Me.Cursor = System.Windows.Forms.Cursors.Default

		Me.Show()

	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Call Me.Close()
	End Sub

	''' <summary>
	''' When nothing was modified, bsuccess stays True and the form just closes without writing.
	''' </summary>
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim bsuccess As Boolean

        bsuccess = True
        If Modify Then
            Me.Cursor = Windows.Forms.Cursors.WaitCursor

            ' UpdateContext keeps OK disabled unless one option is checked, so one of these two
            ' assignments sets the type.
            If optGroupNumber.Checked Then
                CTYPE_Renamed = GDeclaration.EContractType.ECTGroupNumber
            End If
            If optResourceNumber.Checked Then
                CTYPE_Renamed = GDeclaration.EContractType.ECTResourceNumber
            End If

            ' All field writes and the AddNew or Update call run inside this transaction, which
            ' EndTransaction commits or ends according to bsuccess.
            MDB.BeginTransaction()

            Contract.Label.Value = mskLabel.Text
            Contract.CTYPE_Renamed = CTYPE_Renamed
            ' A group contract keeps price, tax, duration and unit and clears the invoice price
            ' group. A resource contract clears price, tax, duration and unit and takes the
            ' invoice price group instead.
            Select Case Contract.CTYPE_Renamed
                Case GDeclaration.EContractType.ECTGroupNumber
                    If mskPrice.Text <> "" Then
                        Contract.Price.Value = CDbl(mskPrice.Text)
                    Else
                        Contract.Price.SetNull()
                    End If
                    If GComboTax.SelectedIndex <> -1 Then
                        Contract.TaxCode.Value = GComboTax.GetSelectedCode()
                        Contract.Tax_CompanyCode.Value = GComboTax.GetSelectedSuffix()
                    End If
                    If mskDuration.Text <> "" Then Contract.Duration.Value = CDbl(mskDuration.Text)
                    ' The unit code is read from the combo's bound text, so "3" becomes 3;
                    ' UpdateContext requires that text to be non-empty for a group contract.
                    Contract.DurationUnit = Int(CDbl(GEComboDurationUnit.BoundText))
                    Contract.IPriceGroup_CompanyCode.Value = ""
                    Contract.IPriceGroup_Code.Value = ""
                Case GDeclaration.EContractType.ECTResourceNumber
                    Contract.Price.SetNull()
                    Contract.TaxCode.Value = ""
                    Contract.Tax_CompanyCode.Value = ""
                    Contract.Duration.SetNull()
                    Contract.DurationUnit = GDeclaration.ERefUnit.ERUNone
                    Contract.IPriceGroup_CompanyCode.Value = GComboInvoicePG.GetSelectedSuffix()
                    Contract.IPriceGroup_Code.Value = GComboInvoicePG.GetSelectedCode()
            End Select

            Contract.PriceGroup_CompanyCode.Value = GComboSalePG.GetSelectedSuffix()
            Contract.PriceGroup_Code.Value = GComboSalePG.GetSelectedCode()

            ' Code and owning company are set only on creation; an existing contract keeps both.
            If GCreate Then
                Contract.Code.Value = mskCode.Text
                Contract.CompanyCode.Value = MyCompany.Code.Value
                bsuccess = Contract.AddNew(False)
            Else
                bsuccess = Contract.Update(False)
            End If

            MDB.EndTransaction(bsuccess)

            Me.Cursor = Windows.Forms.Cursors.Default
        End If
        ' On failure the form stays open with Modify still True, and the error is shown.
        If bsuccess Then
            Modify = False
            Me.Close()
        Else
            GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True, "")
        End If
    End Sub

	''' <summary>
	''' Runs when ShowMe calls Show; it finds the contract's owning company, or uses the current
	''' company when creating, for the tax rule below.
	''' </summary>
	Private Sub mdiContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Company As GData.GCompany = New GData.GCompany()
		Dim Found As Boolean
		If GCreate Then
			Company = MyCompany
			Found = True
		Else
			Found = GDataGDGlobal_definst.GD.FindCompany((Contract.CompanyCode), Company)
		End If
		' Cleared again because the combo selections made in ShowMe can raise change events that
		' set Modify.
		Modify = False
        mdiLoaded = True

        ' Without tax, the tax is forced to the EXO entry of MyCompany and, for an existing
        ' contract, written at once with Update(True), outside the OK transaction.
        If Found And Not (Company.UseTax.Value) And (GCreate Or MyCompany.Code.Value = Contract.CompanyCode.Value) Then
            GComboTax.SelectItemByCodeAndSuffix("EXO", MyCompany.Code.Value)
            GComboTax.GEnabled = False
            Contract.TaxCode.Value = GComboTax.GetSelectedCode()
            Contract.Tax_CompanyCode.Value = GComboTax.GetSelectedSuffix()
            If Not GCreate Then Contract.Update(True)
        End If

        ' First validation pass, now that mdiLoaded allows it.
        Call UpdateContext()

    End Sub

	''' <summary>
	''' Sets the window title to the prefix built in ShowMe plus the contract code, which is empty
	''' when creating, and appends the read-only message when updates are not allowed.
	''' </summary>
	Private Sub LoadMessage()
		Text = Title & Contract.Code.Value
        If Not AllowUpd Then
            Text = Text & " " & GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EReadOnly)
        End If

        cmdHelp.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EHelp)
        cmdOK.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)

        lblLabel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
        lblCode.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
        lblCompanyCode.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECompanyCode)
        lblSalePG.Text = MMessage.FindMessage(4, ELabel.ELlblSalePG)
		SSTab1.TabPages(0).Text = MMessage.FindMessage(4, ELabel.ELssTab0)
		SSTab1.TabPages(1).Text = MMessage.FindMessage(4, ELabel.ELssTab1)
		optResourceNumber.Text = MMessage.FindMessage(4, ELabel.ELoptResourceNumber)
		optGroupNumber.Text = MMessage.FindMessage(4, ELabel.ELoptGroupNumber)
		lblPrice.Text = MMessage.FindMessage(4, ELabel.ElblPrice)
		lblTax.Text = MMessage.FindMessage(4, ELabel.elbltax)
		lblUnitTime.Text = MMessage.FindMessage(4, ELabel.ElblUnitTime)
		lblInvoicePG.Text = MMessage.FindMessage(4, ELabel.ElblInvoicePG)

        fraId.Text = GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EIdentification))

    End Sub

    ''' <summary>
    ''' Every check is combined with a non-short-circuit And, so IsFieldValid runs for each field
    ''' even after one fails. Example: a resource contract with code, label and both price groups
    ''' set, updates allowed and owned by the current company enables OK; a group contract with an
    ''' empty price does not.
    ''' </summary>
    Private Sub UpdateContext()
        Dim OkEnabled As Boolean
        If Not mdiLoaded Then Exit Sub

        OkEnabled = AllowUpd
        ' When editing, mskCode is hidden but still holds the contract code, so this check passes.
        OkEnabled = OkEnabled And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskCode.Text) <> "", lblCode)
        OkEnabled = OkEnabled And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskLabel.Text) <> "", lblLabel)
        OkEnabled = OkEnabled And GUIGUIGlobal_definst.GU.IsFieldValid(GComboSalePG.SelectedIndex <> -1, lblSalePG)
        If optResourceNumber.Checked Then
            OkEnabled = OkEnabled And GUIGUIGlobal_definst.GU.IsFieldValid(GComboInvoicePG.SelectedIndex <> -1, lblInvoicePG)
        Else
            If optGroupNumber.Checked Then
                OkEnabled = OkEnabled And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GEComboDurationUnit.BoundText) <> "" And Trim(mskDuration.Text) <> "", lblUnitTime)
                OkEnabled = OkEnabled And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskPrice.Text) <> "", lblPrice)
                OkEnabled = OkEnabled And GUIGUIGlobal_definst.GU.IsFieldValid((GComboTax.SelectedIndex <> -1), lblTax)
            End If
        End If
        OkEnabled = OkEnabled And GUIGUIGlobal_definst.GU.IsFieldValid((optResourceNumber.Checked Or optGroupNumber.Checked), optResourceNumber)
        OkEnabled = OkEnabled And GUIGUIGlobal_definst.GU.IsFieldValid((optResourceNumber.Checked Or optGroupNumber.Checked), optGroupNumber)
        ' A contract owned by another company can never be saved from this form.
        If Not GCreate And MyCompany.Code.Value <> Contract.CompanyCode.Value Then OkEnabled = False
        cmdOK.Enabled = OkEnabled

    End Sub

    ''' <summary>
    ''' Each change handler below follows the same pattern: it marks the form modified and
    ''' recomputes whether OK is enabled.
    ''' </summary>
    Private Sub GComboInvoicePG_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboInvoicePG.Change
		Modify = True
		Call UpdateContext()
	End Sub

	Private Sub GComboSalePG_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboSalePG.Change
		Modify = True
		Call UpdateContext()
	End Sub

	Private Sub GComboTax_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboTax.Change
		Modify = True
		Call UpdateContext()
	End Sub

	Private Sub GEComboDurationUnit_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GEComboDurationUnit.Change
		Modify = True
		Call UpdateContext()
	End Sub

	Private Sub mskCode_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskCode.Change
		Modify = True
        Call UpdateContext()
    End Sub

    Private Sub mskDuration_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskDuration.Change
        Modify = True
        Call UpdateContext()
    End Sub

    Private Sub mskLabel_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskLabel.Change
		Modify = True
		Call UpdateContext()
	End Sub

    Private Sub mskPrice_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskPrice.Change
        Modify = True
        Call UpdateContext()
    End Sub

    Private Sub optGroupNumber_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optGroupNumber.CheckedChanged
        ' CheckedChanged fires for the button being unchecked as well as the one being checked;
        ' only the checked one switches the frames.
        If eventSender.Checked Then
            Modify = True
            fraResource.Visible = False
            fraGroup.Visible = True
            Call UpdateContext()
        End If

	End Sub

	Private Sub optResourceNumber_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optResourceNumber.CheckedChanged
		If eventSender.Checked Then
			Modify = True
			fraGroup.Visible = False
			fraResource.Visible = True
            Call UpdateContext()
        End If
	End Sub

	''' <summary>
	''' One query, limited to the current company's configuration and leaving out the reserved price
	''' group code, fills both the sale and the invoice price group combos. Each combo gets its own
	''' item list built from a separate MakeItemList call.
	''' </summary>
	Private Sub LoadComboPG()

        Dim SqlRequest As String

        SqlRequest = "SELECT Code, CompanyCode, Label "
        SqlRequest = SqlRequest & " FROM PriceGroup WHERE CompanyCode " & MyCompany.ConfigCodeToSQLEgal(True)
        SqlRequest = SqlRequest & " AND Code " & GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff()
        SqlRequest = SqlRequest & " ORDER BY Code, CompanyCode "

        GComboSalePG.SetItemList(
          GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers, SqlRequest, "Code", "CompanyCode", "Label"))

        GComboInvoicePG.SetItemList(
          GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers, SqlRequest, "Code", "CompanyCode", "Label"))
    End Sub

	''' <summary>
	''' Fills the tax combo with the tax entries visible to the current company, ordered by code and
	''' company.
	''' </summary>
	Private Sub LoadComboTax()
		Dim SQLRequest As String

		SQLRequest = " SELECT Code, CompanyCode, Label"
		SQLRequest = SQLRequest & " FROM Tax WHERE CompanyCode " & MyCompany.ConfigCodeToSQLEgal(True)
		SQLRequest = SQLRequest & " ORDER BY Code, CompanyCode"
		GComboTax.SetItemList(GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers, SQLRequest, "Code", "CompanyCode", "Label"))


	End Sub

	Private Sub mdiContract_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

		' Read-only forms, and forms with no changes, close without asking; answering No cancels
		' the close and keeps the form open.
		If Modify And AllowUpd Then

            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Errors during cleanup are ignored so the form can still close.
        On Error Resume Next
		GComboSalePG.Dispose()
		GComboInvoicePG.Dispose()
		Call GEComboDurationUnit.GConnectClose()
		GComboTax.Dispose()

		'UPGRADE_WARNING: Couldn't resolve default property of object frmMain.MDIs. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Not frmMain Is Nothing Then
			'UPGRADE_WARNING: Couldn't resolve default property of object frmMain.MDIs. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			CObj(frmMain).MDIs.Remove(CStr(MDIKey))
			'UPGRADE_WARNING: Couldn't resolve default property of object frmMain.IsOpen(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If Not CObj(frmMain).IsOpen(Me.GetType) And Not frmList Is Nothing Then
				' Once no other form of this type is open in the main window, this form is hidden
				' and the list form is shown modally.
				Call Me.Hide()
				frmList.ShowDialog()
			End If
		End If
	End Sub
End Class
