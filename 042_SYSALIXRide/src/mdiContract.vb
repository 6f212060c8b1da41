' Edits one contract in an MDI child window. The window holds the contract's code and label, the
' price groups attached to it (one of them checked as the privileged group), an invoicing mode,
' and a grid that pairs each attached group with a replacement group. ShowMe is the entry point:
' it registers the window with the main form, loads the invoice modes and the replacement-group
' list, builds the grid array X from the database, then fills both price-group lists and the
' captions. Every edit sets Modify and calls UpdateContext, which enables OK only when all of its
' checks pass. cmdOK_Click writes the contract, its price groups and the grid links inside one
' transaction. Closing the window unregisters it from the main form and may bring the list form
' back.
#Region "Imports Directives"
Imports GSDControl
#End Region

Friend Class mdiContract
	Inherits System.Windows.Forms.Form
#Region "Private properties"
	''' <summary>
	''' Contract being edited, supplied by the caller of ShowMe; in creation mode its code is filled
	''' in from mskCode only when OK is pressed.
	''' </summary>
	Private Contract As GContract
	Private Cashier As GData.GCashier
    ''' <summary>
    ''' Modify is set by every user edit and reset after setup and after a successful save; it
    ''' decides whether OK writes anything and whether closing asks to discard changes. GCreate is
    ''' True for a new contract or a copy, and makes OK call AddNew instead of Update.
    ''' </summary>
    Private Modify, GCreate As Boolean
    ''' <summary>
    ''' Cashier's update right, read once in ShowMe; without it OK stays disabled and the title gets
    ''' a read-only suffix.
    ''' </summary>
    Private AllowUpd As Boolean
	Private Title As String
	Private Const TAB_SALE As Short = 0
    Private Const TAB_INVOICE As Short = 1
    ''' <summary>
    ''' Key under which this window is stored in the main form's MDIs collection; Closing removes it
    ''' with the same key turned into a string.
    ''' </summary>
    Private MDIKey As Integer
    ''' <summary>
    ''' Message numbers passed to GetMessage for captions, invoice mode labels and the grid
    ''' validation error.
    ''' </summary>
    Private Enum ELabel
        ELblPG = 1
        ElblPGCustomer = 2
        ETAB_SALE = 3
        ETAB_INVOICE = 4
        ElblRPriceGroup = 5
        ElblIPriceGroup = 6
        ElblIPGCode = 7
        ElblIPGCompany = 8
        ElblUsed = 9
        ElblRPGCode = 10
        ElblInvByDay = 11
        ElblInvByTicket = 12
        ElblInvoiceMode = 13
        EErrInvalidPGVal = 14
    End Enum
#End Region
#Region "Form references"
    Private frmList As System.Windows.Forms.Form
    Private frmMain As System.Windows.Forms.Form
	Private MyCompany As GData.GCompany
#End Region
#Region "Public Properties"
	''' <summary>
	''' Gives an empty string while no contract has been assigned by ShowMe.
	''' </summary>
	Public ReadOnly Property ContractCode() As String
		Get
			If Not Contract Is Nothing Then
				ContractCode = Contract.Code.Value
			Else
				ContractCode = ""
			End If
		End Get
	End Property
	Public ReadOnly Property ContractCompanyCode() As String
		Get
			If Not Contract Is Nothing Then
				ContractCompanyCode = Contract.CompanyCode.Value
			Else
				ContractCompanyCode = ""
			End If
		End Get
	End Property
#End Region
#Region "Private Variables"
    ''' <summary>
    ''' Column indexes of the grid array X: displayed intermediate group, its company, used flag,
    ''' replacement value stored as "code|company", and replacement company. InitXArray,
    ''' cmdAddPG_Click and cmdOK_Click all assume this layout of five columns, 0 to 4.
    ''' </summary>
    Private Const CIPGCODE As Short = 0
    Private Const CIPGCOMPANY As Short = 1
    Private Const CUSED As Short = 2
    Private Const CRPGCODE As Short = 3
    Private Const CRPGCOMPANY As Short = 4
#End Region

    Private X As New GUI.GXArray
    ''' <summary>
    ''' Every selectable price group of the company configuration, filled by LoadGcmbRPriceGroup.
    ''' InitXArray and cmdOK_Click use it to turn group codes into labels and back, so it must be
    ''' loaded before either runs.
    ''' </summary>
    Private RPGList As GBasic.GItemList

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rebuilds X from the database and binds it to TDBGrid1. The UNION returns one row per linked
    ''' group with used = 1 and its replacement group, plus one row for each other price group of
    ''' the contract with used = 0 and a null replacement.
    ''' </summary>
    Private Sub InitXArray()
        Dim SQLCmd As String
        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim bOK As Boolean
        Dim NbLines As Integer
        Dim i As Integer
        Dim IPGCode As GBasic.GBString = New GBasic.GBString
        Dim IPGCompany As GBasic.GBString = New GBasic.GBString
        Dim RPGCode As GBasic.GBString = New GBasic.GBString
        Dim RPGCompany As GBasic.GBString = New GBasic.GBString
        Dim Label As String
        Dim Index As Integer

        X = New GUI.GXArray

        SQLCmd = "SELECT IPriceGroup_Code as IPGCode,IPriceGroup_CompanyCode as IPGCompany,1 as PGUsed,"
        SQLCmd = SQLCmd & "RPriceGroup_Code as RPGCode,RPriceGroup_CompanyCode as RPGCompany"
        SQLCmd = SQLCmd & " FROM ContractPriceGroupLink WHERE CompanyCode" & MyCompany.Code.VBtoSQLEgal
        SQLCmd = SQLCmd & " AND Contract_Code" & Contract.Code.VBtoSQLEgal
        SQLCmd = SQLCmd & " UNION SELECT  PriceGroup_Code,PriceGroup_CompanyCode,0, NULL,NULL"
        SQLCmd = SQLCmd & " FROM ContractPriceGroup"
        SQLCmd = SQLCmd & " WHERE ContractPriceGroup.CompanyCode" & MyCompany.Code.VBtoSQLEgal
        SQLCmd = SQLCmd & " AND ContractPriceGroup.Contract_Code" & Contract.Code.VBtoSQLEgal
        SQLCmd = SQLCmd & " AND PriceGroup_Code NOT IN (SELECT IPriceGroup_Code"
        SQLCmd = SQLCmd & " FROM ContractPriceGroupLink WHERE CompanyCode" & MyCompany.Code.VBtoSQLEgal
        SQLCmd = SQLCmd & " AND Contract_Code" & Contract.Code.VBtoSQLEgal & ")"

        bOK = MDB.ExecuteQueryWithResult(SQLCmd, RS, NbLines)
        ' One array row per result row, with five columns matching the C constants.
        X.Redim(0, NbLines - 1, 0, 4)

        For i = X.LowerBound(1) To X.UpperBound(1)
            IPGCode.SQLToVB(RS.rdoColumns("IPGCode").Value)
            Label = IPGCode.Value

            IPGCompany.SQLToVB(RS.rdoColumns("IPGCompany").Value)
            X.Value(i, CIPGCOMPANY) = IPGCompany.Value
            ' The intermediate group is shown by its label when RPGList knows the code for that
            ' company. For example, code "A" of company "C1" with label "Adults" is stored as
            ' "Adults", and cmdOK_Click maps it back to "A".
            Index = Me.RPGList.SearchItem(Label, IPGCompany.Value)
            If Index > 0 Then
                Label = RPGList.Item(Index).Label
            End If
            X.Value(i, CIPGCODE) = Label
            X.Value(i, CUSED) = RS.rdoColumns("PGUsed").Value
            RPGCode.SQLToVB(RS.rdoColumns("RPGCode").Value)
            ' Only linked rows have a replacement group; for the others the replacement cells stay
            ' unset, and UpdateContext then treats a used row as incomplete.
            If RPGCode.Value <> "" Then
                Label = RPGCode.Value
                RPGCompany.SQLToVB(RS.rdoColumns("RPGCompany").Value)
                X.Value(i, CRPGCOMPANY) = RPGCompany.Value
                ' Stored in the same "code|company" form as the combo values built in
                ' LoadGcmbRPriceGroup, so the grid can show the matching label.
                X.Value(i, CRPGCODE) = Label & "|" & RPGCompany.Value
            End If
            RS.MoveNext()
        Next i
        X.BindToGrid(TDBGrid1)
        Me.TDBGrid1.Refresh()
    End Sub

    ''' <summary>
    ''' Setup order matters here. LoadGcmbRPriceGroup must fill RPGList before InitXArray reads it,
    ''' and the grid columns exist only after InitXArray binds X. Modify is cleared last, because
    ''' filling the controls fires their change handlers.
    ''' </summary>
    Public Sub ShowMe(ByRef pContract As GContract, ByRef frmMain As System.Windows.Forms.Form, ByRef frmList As System.Windows.Forms.Form, ByRef pCashier As GData.GCashier, ByRef GCreateFrom As Boolean, ByVal Company As GData.GCompany)
        Dim PGList As GBasic.GCollectionGCodeAndCompany
        Me.frmList = frmList
        Me.frmMain = frmMain
        Me.MdiParent = frmMain
        Me.MyCompany = Company
        GUI.GTDBGrid.SetFlatStyle((Me.TDBGrid1))
        ' Takes the main form's next free key through late binding, registers this window under
        ' it, then advances the main form's counter so the next child gets a different key.
        Me.MDIKey = CInt(Trim(Str(CObj(frmMain).MDIKey)))

        CObj(frmMain).MDIs.Add(Me, Me.MDIKey)
        CObj(frmMain).MDIKey = Me.MDIKey + 1
        Contract = pContract
        Cashier = pCashier

        ' An empty contract code means a new contract; GCreateFrom marks a copy of an existing
        ' one. Both are saved as new records.
        GCreate = (Contract.Code.Value = "") Or GCreateFrom
        AllowUpd = GDCRI.IsUpdateAllowed(Cashier)
        Title = GDCRI.GetContractTypeName() & " - " 'Return the name of the type
        Dim Okay As Boolean
        Okay = True

        LoadCmbInvoiceMode()
        LoadGcmbRPriceGroup()

        InitXArray()
        Me.TDBGrid1.Columns(CUSED).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.CheckBox
        Me.TDBGrid1.Columns(CRPGCODE).ValueItems.Presentation = C1.Win.C1TrueDBGrid.PresentationEnum.ComboBox
        Me.TDBGrid1.Splits(0).DisplayColumns(0).Width = 250
        Me.TDBGrid1.Splits(0).DisplayColumns(2).Width = 80
        Me.TDBGrid1.Splits(0).DisplayColumns(2).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
        Me.TDBGrid1.Splits(0).DisplayColumns(CRPGCOMPANY).Visible = False
        Me.TDBGrid1.Splits(0).DisplayColumns(CIPGCOMPANY).Visible = False

        Dim Item As GBasic.GItem
        ' Selects the invoice mode whose code matches the one stored on the contract; nothing is
        ' selected when none matches, and UpdateContext then keeps OK disabled.
        For Each Item In Me.cmbInvoiceMode.Items
            If Item.Code = Contract.InvoiceMode Then
                Me.cmbInvoiceMode.SelectedItem = Item
            End If
        Next

        If GCreate Then 'creation mode
            lblCodeValue.Visible = False
            Title = Title & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(CInt(IIf(GCreateFrom, GUI.GDeclaration.EGGUIDglobalMessages.EMenuCopy, GUI.GDeclaration.EGGUIDglobalMessages.EMenuCreate)))) & " "
            lblCompanyCode.Visible = False
            lblCompanyCodeValue.Visible = False
        Else
            mskCode.Visible = False
            Me.lblCodeValue.Text = Contract.Code.Value
            mskLabel.Text = Contract.Label.Value
            mskCode.Text = Contract.Code.Value
            ' A contract owned by another company is shown read-only: the group lists, label and
            ' invoice mode are disabled, and its owner company is displayed.
            If Okay And MyCompany.Code.Value <> Contract.CompanyCode.Value Then
                mskLabel.GEnabled = False
                Me.lstPG.Enabled = False
                Me.lstPG.BackColor = System.Drawing.SystemColors.Control
                Me.lstPGCustomer.Enabled = False
                Me.lstPGCustomer.BackColor = System.Drawing.SystemColors.Control
                cmdAddPG.Enabled = False
                cmdDeletePG.Enabled = False
                lblCompanyCode.Visible = True
                lblCompanyCodeValue.Visible = True
                lblCompanyCodeValue.Text = Contract.CompanyCode.Value
                cmbInvoiceMode.Enabled = False
            Else
                lblCompanyCode.Visible = False
                lblCompanyCodeValue.Visible = False
            End If
        End If

        ' Both lists are built from the same collection of the contract's groups: the customer
        ' list shows those groups and the available list shows every other group.
        PGList = MakeLstPGCustomerList()
        LoadLstPGCustomer(PGList)
        LoadLstPG(PGList)
        LoadMessage()
        UpdateContext()
        Modify = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Show()
    End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		MHelp.DisplayTopic(Me.Handle.ToInt32, "GUIData_RideContract.htm")
	End Sub

	''' <summary>
	''' When nothing was modified, bOK stays True and the window just closes without writing.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim bOK As Boolean
		Dim aCode As Short
		Dim Code As GBasic.GBString = New GBasic.GBString
		Dim Suffix As GBasic.GBString = New GBasic.GBString
		Dim PG As GData.GPriceGroup
		Dim PrivilegedPriceGroup As String = ""
		Dim CashierPG As String = ""
		Dim RPriceGroup As String = ""
		Dim RPG As New GBasic.GItem
		Dim ModeItem As GBasic.GItem

		bOK = True

		If Modify Then
			Cursor = System.Windows.Forms.Cursors.WaitCursor

			' The checked entry of the customer list becomes the privileged price group; with none
			' checked, both values are saved as empty strings.
			aCode = UpgradeSupport.GUIGUIGlobal_definst.GU.ExclusiveCheckList.FindSelectedItem(lstPGCustomer)
			If aCode >= 0 Then
				RPG = lstPGCustomer.Items.Item(aCode)
				PrivilegedPriceGroup = RPG.Code
				CashierPG = RPG.Suffix
			End If

			MDB.BeginTransaction()
			Contract.Label.Value = mskLabel.Text
			Contract.PrivilegedPriceGroup.Value = PrivilegedPriceGroup
			Contract.PriceGroup_CompanyCode.Value = CashierPG


			'Invoice generation mode
			ModeItem = CType(cmbInvoiceMode.SelectedItem, GBasic.GItem)
			Contract.InvoiceMode = CInt(ModeItem.Code)

			' New contracts take their code from the input box and their company from the current
			' company; existing ones keep both.
			If GCreate Then
				Contract.Code.Value = mskCode.Text
				Contract.CompanyCode.Value = MyCompany.Code.Value
				bOK = Contract.AddNew(False)
			Else
				bOK = Contract.Update(False)
			End If

			If bOK Then
				' The contract's price groups are replaced as a whole: all links are removed, then
				' each entry of the customer list is looked up and linked again. The first failure
				' stops the loop with bOK False.
				bOK = Contract.DeleteAllPG(False)
				If bOK Then
					For aCode = 0 To lstPGCustomer.Items.Count - 1
						PG = New GData.GPriceGroup
						RPG = lstPGCustomer.Items.Item(aCode)
						Code.Value = RPG.Code
						Suffix.Value = RPG.Suffix
						bOK = UpgradeSupport.GDataGDGlobal_definst.GD.FindPriceGroup(Suffix, Code, PG)
						If bOK Then
							bOK = Contract.AddLinkPG(PG.CompanyCode, PG.Code, False)
						End If
						If Not bOK Then
							Exit For
						End If
					Next
				End If
			End If
			If bOK Then
				Dim plink As GContractPriceGroupLink
				' Only rows marked as used become link records; rows left unused are not written.
				For aCode = X.LowerBound(1) To X.UpperBound(1)
					If CBool(X.Value(aCode, CUSED)) Then
						plink = New GContractPriceGroupLink
						plink.CompanyCode.Value = Contract.CompanyCode.Value
						plink.ContractCode.Value = Contract.Code.Value
						plink.IPriceGroup_CompanyCode.Value = CStr(X.Value(aCode, CIPGCOMPANY))
                        Dim temp As String = X.Value(aCode, CIPGCODE)
                        Dim tab() As String
                        ' The column shows the group's label: the code is that of the company's group of that label.
                        Dim IPG As GBasic.GItem = RPGList.FirstOrDefault(Function(i) i.Label = temp AndAlso i.Suffix = plink.IPriceGroup_CompanyCode.Value)
                        ' Converts the displayed label back to a code using the label and company.
                        ' When no group of that label exists for the company, the cell text is
                        ' kept as the code.
                        tab = New String() {If(IPG Is Nothing, temp, IPG.Code)}
                        plink.IPriceGroup_Code.Value = tab(0)
						temp = X.Value(aCode, CRPGCODE)
						' Splits the stored "code|company" value, for example "R1|C2" gives code
						' "R1" and company "C2". UpdateContext makes sure that used rows have a
						' value before OK can be pressed.
						tab = temp.Split("|")
                        plink.RPriceGroup_CompanyCode.Value = tab(1)
						plink.RPriceGroup_Code.Value = tab(0)
						bOK = plink.AddNew(False)
						If Not bOK Then
							Exit For
						End If
					End If
				Next aCode
			End If
			' Every write above is passed False, so the final success flag given here settles the
			' whole save.
			MDB.EndTransaction((bOK))
			Me.Cursor = System.Windows.Forms.Cursors.Default
		End If

		If bOK Then
			Modify = False
			Me.Close()
		Else
			GUI.GErrorMessage.Display(UpgradeSupport.GDataGDGlobal_definst.GD.Error, True, "")
		End If
	End Sub

    ''' <summary>
    ''' Rejects a grid row whose replacement group is also one of the contract's own customer
    ''' groups. Keys have the form company-code, so replacement "R1|C2" is looked up as "C2-R1".
    ''' Because UpdateContext calls this, the error message is shown each time the form is
    ''' re-evaluated while such a row exists.
    ''' </summary>
    Private Function AreDataValid() As Boolean
        Dim i As Integer
        Dim IPG As New GBasic.GItem
        Dim names As Hashtable

        ' create lookup table for lstPGCustomer list
        names = New Hashtable
        For i = 0 To Me.lstPGCustomer.Items.Count - 1
            IPG = CType(Me.lstPGCustomer.Items.Item(i), GBasic.GItem)
            names.Add(IPG.Suffix & "-" & IPG.Code, IPG)
        Next

        ' check that no used rpg value is present in lstPGCustomer
        For i = X.LowerBound(1) To X.UpperBound(1)
            ' Only used rows that have an intermediate group are checked; rows whose value does
            ' not split into exactly two parts are skipped.
            If CBool(Me.X.Value(i, CUSED)) AndAlso (Me.X.Value(i, CIPGCODE) <> "") Then
                Dim tab As String() = Me.X.Value(i, CRPGCODE).Split("|"c)
                If tab.Length = 2 AndAlso names.ContainsKey(tab(1) & "-" & tab(0)) Then
                    Dim err As GBasic.GError = UpgradeSupport.GBasicGBGlobal_definst.GB.Error
                    err.InitWithString(GetMessage(ELabel.EErrInvalidPGVal), GBasic.GDeclaration.EErrorLevel.EError, "", "", tab(1) & "-" & tab(0), "", 0, "")
                    GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
                    Return False
                End If
            End If
        Next
        Return True
    End Function


    ''' <summary>
    ''' Clears Modify again when the form first loads, so values set during setup don't count as
    ''' user edits.
    ''' </summary>
    Private Sub mdiContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Modify = False
    End Sub

    ''' <summary>
    ''' Looks up a contract-screen message by its ELabel number.
    ''' </summary>
    Private Function GetMessage(ByVal code As ELabel) As String
        Return MMessage.FindMessage(EGContractMMessage._EMGContractLabel, CShort(code))
    End Function

	Private Sub LoadMessage()
        ' Title already ends with " - " and, when creating, the create or copy word, so the
        ' caption becomes type name, action and code.
        Me.Text = Title & Contract.Code.Value
        If Not AllowUpd Then
            Me.Text = Me.Text & " " & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EReadOnly)
        End If

        Dim Translator As GUI.GTranslator
        Translator = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator

        cmdHelp.Text = Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EHelp)
        Me.cmdOK.Text = Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        Me.cmdCancel.Text = Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        lblLabel.Text = Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
        fraId.Text = Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EIdentification)
        Me.lblCode.Text = Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
        Me.lblCompanyCode.Text = Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECompanyCode)
        Me.lblLabel.Text = Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
        Me.ToolTip1.SetToolTip(Me.cmdAddPG, Translator.GetCleanMessage(Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EAdd)))
        Me.ToolTip1.SetToolTip(Me.cmdDeletePG, Translator.GetCleanMessage(Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)))
        Translator = Nothing

        Me.lblPG.Text = GetMessage(ELabel.ELblPG)
        Me.lblPGCustomer.Text = GetMessage(ELabel.ElblPGCustomer)
        Me.SSTab1.TabPages(TAB_SALE).Text = GetMessage(ELabel.ETAB_SALE)
        Me.SSTab1.TabPages(TAB_INVOICE).Text = GetMessage(ELabel.ETAB_INVOICE)
        Me.TDBGrid1.Columns(CIPGCODE).Caption = GetMessage(ELabel.ElblIPGCode)
        Me.TDBGrid1.Columns(CIPGCOMPANY).Caption = GetMessage(ELabel.ElblIPGCompany)
        Me.TDBGrid1.Columns(CUSED).Caption = GetMessage(ELabel.ElblUsed)
        Me.TDBGrid1.Columns(CRPGCODE).Caption = GetMessage(ELabel.ElblRPGCode)

        Me.lblInvoiceMode.Text = GetMessage(ELabel.ElblInvoiceMode)

    End Sub

    ''' <summary>
    ''' Enables OK only when all of these hold: the cashier may update; code and label are not
    ''' blank; every used grid row has a replacement; at least one row is used; an invoice mode is
    ''' chosen; AreDataValid passes; and the contract is not owned by another company. For example,
    ''' two used rows with one lacking a replacement keeps OK disabled.
    ''' </summary>
    Private Sub UpdateContext()
        Dim bOK As Boolean
        Dim aPrice As Short = 0
        Dim Index As Integer

        bOK = AllowUpd
        ' And does not short-circuit, so IsFieldValid runs for both fields even after an earlier
        ' check failed, and each field's label gets checked.
        bOK = bOK And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskCode.Text) <> "", lblCode)
        bOK = bOK And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskLabel.Text) <> "", lblLabel)
        For Index = X.LowerBound(1) To X.UpperBound(1)
            ' Column 2 is the used flag, the same column as CUSED.
            If CBool(X.Value(Index, 2)) Then
                bOK = bOK And Not IsDBNull(X.Value(Index, CRPGCODE))
                aPrice = aPrice + 1
            End If
        Next Index

        bOK = bOK And aPrice > 0

        bOK = bOK And cmbInvoiceMode.Text <> ""

        ' AndAlso runs AreDataValid, and so its error message, only when every earlier check
        ' passed.
        bOK = bOK AndAlso AreDataValid()

        If Not GCreate And MyCompany.Code.Value <> Contract.CompanyCode.Value Then
            bOK = False
        End If

        cmdOK.Enabled = bOK

    End Sub

    ''' <summary>
    ''' Each of these change handlers marks the form modified and re-evaluates the OK button.
    ''' </summary>
    Private Sub GcmbIPriceGroup_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Modify = True
        UpdateContext()
    End Sub

    Private Sub GcmbTicket_Change()
        Modify = True
        UpdateContext()
    End Sub

    Private Sub GcmbRPriceGroup_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Deleting needs a selected customer group, so selection re-enables the delete button.
    ''' </summary>
    Private Sub lstPGCustomer_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPGCustomer.SelectedIndexChanged
        If lstPGCustomer.Items.Count > 0 Then
            cmdDeletePG.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The static flag stops this handler from running again while MakeExclusiveNotMandatory
    ''' changes check states. A nested ItemCheck it causes sees False and does nothing, so at most
    ''' one group stays checked while none at all is also allowed.
    ''' </summary>
    Private Sub lstPGCustomer_ItemCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemCheckEventArgs) Handles lstPGCustomer.ItemCheck
        Static InCheckMode As Boolean = True
        If InCheckMode Then
            Modify = True
            InCheckMode = False
            UpgradeSupport.GUIGUIGlobal_definst.GU.ExclusiveCheckList.MakeExclusiveNotMandatory(lstPGCustomer, eventArgs)
            InCheckMode = True
        End If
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
    ''' Moves the selected available group into the customer list and adds a matching unused grid
    ''' row. The first group added is checked automatically, so it becomes the privileged group.
    ''' </summary>
    Private Sub cmdAddPG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddPG.Click
        Dim IndexInList As Integer
        Dim PG As New GBasic.GItem
        Dim aLine As Integer

        Modify = True
        PG = CType(lstPG.SelectedItem, GBasic.GItem)
        IndexInList = Me.lstPGCustomer.Items.Add(PG)
        lstPG.Items.RemoveAt(lstPG.SelectedIndex)
        lstPG.SelectedIndex = -1
        lstPGCustomer.SelectedIndex = IndexInList
        If lstPGCustomer.Items.Count = 1 Then
            lstPGCustomer.SetItemChecked(0, True)
        End If
        cmdAddPG.Enabled = False
        Me.cmdDeletePG.Enabled = True

        ' Appends one row after the current last one, for example upper bound 3 gives row 4. The
        ' row holds the group's label and company, matching the form InitXArray uses.
        aLine = X.UpperBound(1) + 1
        X.Redim(0, aLine, 0, 4)
        X.Value(aLine, CIPGCOMPANY) = PG.Suffix
        X.Value(aLine, CIPGCODE) = PG.Label
        X.Value(aLine, CUSED) = 0
        TDBGrid1.Refresh()

        UpdateContext()
    End Sub

    ''' <summary>
    ''' After confirmation, moves the selected customer group back to the available list and drops
    ''' its grid rows. Any runtime error jumps to ErrLbl, which ends the handler without further
    ''' action.
    ''' </summary>
    Private Sub cmdDeletePG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeletePG.Click
        Dim bChecked As Boolean
        Dim PG As New GBasic.GItem

        On Error GoTo ErrLbl

        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.EDeleteConfirm) = MsgBoxResult.Yes Then
            Modify = True
            bChecked = lstPGCustomer.GetItemChecked(lstPGCustomer.SelectedIndex)
            PG = CType(lstPGCustomer.SelectedItem, GBasic.GItem)
            lstPG.Items.Add(PG)
            lstPGCustomer.Items.RemoveAt(lstPGCustomer.SelectedIndex)
            ' If the removed group was the checked one, the first remaining group is checked, so a
            ' privileged group stays selected while any group is left.
            If bChecked And lstPGCustomer.Items.Count > 0 Then
                lstPGCustomer.SetItemChecked(0, True)
            End If
            cmdDeletePG.Enabled = lstPGCustomer.Items.Count > 0

            ' Walks the rows backwards so that deleting a row does not shift rows not yet visited;
            ' rows match on both label and company.
            For i As Integer = X.UpperBound(1) To X.LowerBound(1) Step -1
                If X.Value(i, CIPGCODE) = PG.Label Then
                    If X.Value(i, CIPGCOMPANY) = PG.Suffix Then
                        X.Delete(1, i)
                    End If
                End If
            Next
            TDBGrid1.Refresh()
        End If

        UpdateContext()
        Exit Sub

ErrLbl:
    End Sub

    ''' <summary>
    ''' Reads the contract's price groups as trimmed code and company pairs, for the contract's own
    ''' company. If the query fails, an empty collection is returned, so the customer list stays
    ''' empty and every group appears as available.
    ''' </summary>
    Private Function MakeLstPGCustomerList() As GBasic.GCollectionGCodeAndCompany
        Dim SQLCmd As String
        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim NbLines As Integer
        Dim bOK As Boolean
        Dim Col As GBasic.GCollectionGCodeAndCompany = New GBasic.GCollectionGCodeAndCompany
        Dim OneCode As GBasic.GBString = New GBasic.GBString
        SQLCmd = "SELECT ltrim(rtrim(PriceGroup_Code)) as PGCode,ltrim(rtrim(PriceGroup_CompanyCode)) as PGCompanyCode"
        SQLCmd = SQLCmd & " FROM ContractPriceGroup"
        SQLCmd = SQLCmd & " WHERE CompanyCode " & Contract.CompanyCode.VBtoSQLEgal
        SQLCmd = SQLCmd & " AND Contract_Code " & Contract.Code.VBtoSQLEgal
        bOK = MDB.ExecuteQueryWithResult(SQLCmd, RS, NbLines)
        If bOK Then
            Dim Item As GBasic.GCodeAndCompany
            While Not RS.EOF
                Item = New GBasic.GCodeAndCompany
                OneCode.SQLToVB(RS.rdoColumns("PGCode").Value)
                Item.Code = OneCode.Value

                OneCode.SQLToVB(RS.rdoColumns("PGCompanyCode").Value)
                Item.CompanyCode = OneCode.Value
                Col.Add(Item, Nothing, Nothing, Nothing)

                RS.MoveNext()
            End While
        End If
        Return Col
    End Function

    ''' <summary>
    ''' Fills the customer list with the PriceGroup entries whose code and company appear in PGCol,
    ''' excluding the reserved group. An empty collection leaves the list cleared.
    ''' </summary>
    Private Sub LoadLstPGCustomer(ByVal PGCol As GBasic.GCollectionGCodeAndCompany)
        Dim SQLCmd As String
        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim aCode As Integer
        Dim ListOfPG As GBasic.GItemList
        Dim IPG As GBasic.GItem
        ListOfPG = New GBasic.GItemList(True, True)
        IPG = New GBasic.GItem

        lstPGCustomer.Items.Clear()
        If PGCol.Count <= 0 Then
            Exit Sub
        End If

        SQLCmd = "SELECT Code, CompanyCode, Label"
        SQLCmd = SQLCmd & " FROM PriceGroup" &
        " WHERE CompanyCode" & MyCompany.ConfigCodeToSQLEgal(True) &
        " AND Code " & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff
        SQLCmd = SQLCmd & PGCol.MakeSQLLimitEgal("Code", "CompanyCode", False)
        SQLCmd = SQLCmd & " ORDER BY Code, CompanyCode"

        ListOfPG = GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers, SQLCmd, "Code", "CompanyCode", "Label")
        lstPGCustomer.Items.Clear()
        lstPGCustomer.Items.AddRange(ListOfPG.ToArray)

        aCode = 0
        For Each IPG In ListOfPG
            ' Checks the group saved as the contract's privileged group. When the list holds a
            ' single group, that group is checked whatever was saved.
            If (IPG.Code = Contract.PrivilegedPriceGroup.Value And IPG.Suffix = Contract.PriceGroup_CompanyCode.Value) Or lstPGCustomer.Items.Count = 1 Then
                lstPGCustomer.SetItemChecked(aCode, True)
            End If
            aCode = aCode + 1
        Next

        If ListOfPG.Count = 0 Then
            cmdDeletePG.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the available list with the groups of the company configuration that are not in PGCol,
    ''' excluding the reserved group. Entries are added to the list without clearing it first.
    ''' </summary>
    Private Sub LoadLstPG(ByVal PGCol As GBasic.GCollectionGCodeAndCompany)
        Dim ListOfPG As GBasic.GItemList
        Dim SQLCmd As String
        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim bOK As Boolean
        Dim NbLines As Integer

        ListOfPG = New GBasic.GItemList(True, True)

        SQLCmd = "SELECT Code, CompanyCode, Label"
        SQLCmd = SQLCmd & " FROM PriceGroup" &
        " WHERE CompanyCode" & MyCompany.ConfigCodeToSQLEgal(True) &
        " AND Code " & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff
        If PGCol.Count > 0 Then
            SQLCmd = SQLCmd & PGCol.MakeSQLLimitDiff("Code", "CompanyCode", False)
        End If
        bOK = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(SQLCmd, RS, NbLines)

        SQLCmd = SQLCmd + " ORDER BY Code, CompanyCode "
        ListOfPG = GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers, SQLCmd, "Code", "CompanyCode", "Label")
        lstPG.Items.AddRange(ListOfPG.ToArray)

    End Sub

    ''' <summary>
    ''' Enables adding once something is selected and moves focus to the add button.
    ''' </summary>
    Private Sub lstPG_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPG.SelectedIndexChanged
        If lstPG.SelectedIndex <> -1 Then
            cmdAddPG.Enabled = True
            cmdAddPG.Focus()
        End If
    End Sub

    ''' <summary>
    ''' A double click adds the selected group in the same way as the add button.
    ''' </summary>
    Private Sub lstPG_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPG.DoubleClick
        If lstPG.SelectedIndex <> -1 Then
            cmdAddPG.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Loads RPGList and the replacement column's combo. Each value is "code|company" and is shown
    ''' by its label; Translate makes the grid display that label in place of the stored value.
    ''' </summary>
    Private Sub LoadGcmbRPriceGroup()
        Dim SQLCmd As String
        Dim item As C1.Win.C1TrueDBGrid.ValueItem
        Dim litem As GBasic.GItem
        'Raz
        Me.TDBGrid1.Columns(CRPGCODE).ValueItems.Values.Clear()
        SQLCmd = "SELECT Code, CompanyCode, Label"
        SQLCmd = SQLCmd & " FROM PriceGroup" &
        " WHERE CompanyCode" & MyCompany.ConfigCodeToSQLEgal(True) &
        " AND Code" & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff
        SQLCmd = SQLCmd + " ORDER BY Code, CompanyCode"
        Me.RPGList = GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers,
                                              SQLCmd, "Code", "CompanyCode", "Label")
        For Each litem In Me.RPGList
            item = New C1.Win.C1TrueDBGrid.ValueItem
            item.Value = litem.Code & "|" & litem.Suffix
            item.DisplayValue = litem.Label
            Me.TDBGrid1.Columns(CRPGCODE).ValueItems.Values.Add(item)
        Next
        Me.TDBGrid1.Columns(CRPGCODE).ValueItems.Translate = True
        Me.TDBGrid1.Columns(CRPGCODE).ValueItems.MaxComboItems = 15

        TDBGrid1.Refresh()

    End Sub



    ''' <summary>
    ''' When there are unsaved edits and the cashier may update, answering No keeps the window open.
    ''' Otherwise the window unregisters from the main form, and the list form is shown modally
    ''' again once no window of this type is left open.
    ''' </summary>
    Private Sub mdiContract_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Modify And AllowUpd Then
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        ' Errors during this cleanup are ignored, so closing always completes.
        On Error Resume Next
        Me.TDBGrid1.Dispose()
        Me.X = Nothing
        If frmMain IsNot Nothing Then
            CObj(frmMain).MDIs.Remove(CStr(Me.MDIKey))
            If Not CObj(frmMain).IsOpen(Me.GetType) And frmList IsNot Nothing Then
                Me.Hide()
                frmList.ShowDialog()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The grid's bookmark is used as the row index into X. Only the used flag and the replacement
    ''' value are copied back, but any column edit marks the form modified and re-checks OK.
    ''' </summary>
    Private Sub TDBGrid1_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.AfterColUpdate
        Dim i As Integer

        i = Me.TDBGrid1.Bookmark
        If e.ColIndex = CUSED Then
            X.Value(i, e.ColIndex) = TDBGrid1.Columns(e.ColIndex).Value
        End If

        If e.ColIndex = CRPGCODE Then
            X.Value(i, e.ColIndex) = TDBGrid1.Columns(e.ColIndex).Value
        End If
        Modify = True
        UpdateContext()

        Me.TDBGrid1.Refresh()

    End Sub

    ''' <summary>
    ''' Offers the two invoicing modes. Each item's code is the enum value as text, which ShowMe
    ''' compares with Contract.InvoiceMode and cmdOK_Click turns back into an integer.
    ''' </summary>
    Private Sub LoadCmbInvoiceMode()
        Dim EAi As GBasic.GItem

        EAi = New GBasic.GItem
        EAi.Code = CStr(GSDControl.IRide.RideForInvoicingModeEnum.RideForInvoicingModeDay)
        EAi.Label = MMessage.FindMessage(EGContractMMessage._EMGContractLabel, ELabel.ElblInvByDay)
        Me.cmbInvoiceMode.Items.Add(EAi)

        EAi = New GBasic.GItem
        EAi.Code = CStr(GSDControl.IRide.RideForInvoicingModeEnum.RideForInvoicingModeTicket)
        EAi.Label = MMessage.FindMessage(EGContractMMessage._EMGContractLabel, ELabel.ElblInvByTicket)
        Me.cmbInvoiceMode.Items.Add(EAi)
    End Sub

    Private Sub cmbInvoiceMode_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbInvoiceMode.SelectedIndexChanged
        Modify = True
        UpdateContext()
    End Sub
End Class
