' Edits one contract in an MDI child window: its code and label, a calendar and a ticket group,
' the discount rows for the main currency, and two sets of linked price groups. The first set has
' one checked, privileged entry; the second is used for invoicing. ShowMe is the entry point and
' must run first. It stores the contract, cashier and company that every loader and handler reads,
' fills the combos, lists and grid, and then clears Modify. Edits stay in the controls and in the
' per-currency arrays held in TC until cmdOk_Click, which saves the contract and rewrites all its
' discounts and price-group links in one transaction. On closing, the form asks before discarding
' changes, removes itself from the main form's registry and may reopen the list form.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class mdiContract
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' These values mirror the second argument that LoadMessage passes to
	''' GGlobal.MMessage.FindMessage for each caption; for example, lblPG uses 12 and the third grid
	''' column uses 8.
	''' </summary>
	Private Enum ELabel
		ETitle = 0
        ELFraId = 4
        ElblCurr = 5
        EdColLabel = 6
        EdColPrice = 7
        EdColRate = 8
        ELlblCode = 11
        ElblPG = 12
        ElblPGCustomer = 13
        ElblCodeCC = 19
        Esstabsale = 20
        Esstabfac = 21
        ElblCalendar = 22
        ElblTicketGroup = 23
        ElblPGI = 24
        ElblPGISelected = 25
        Esstabfac2 = 26
	End Enum
    ''' <summary>
    ''' The contract being edited; ShowMe sets it, and the properties, the loaders and cmdOk_Click
    ''' read it.
    ''' </summary>
    Private Contract As GContract
    Private Cashier As GData.GCashier
	''' <summary>
	''' Set by every edit handler and as a side effect of loading. ShowMe clears it last,
	''' cmdOk_Click saves only when it is True, and the Closing handler prompts on it.
	''' </summary>
	Private Modify As Boolean
	''' <summary>
	''' True when the contract has no code yet or the caller asked to create from it; cmdOk_Click
	''' then calls AddNew with the typed code instead of Update.
	''' </summary>
	Private GCreate As Boolean
	''' <summary>
	''' Update right derived from the cashier; when it is False, UpdateContext keeps OK disabled and
	''' LoadMessage adds a read-only suffix to the title.
	''' </summary>
	Private AllowUpd As Boolean
	Private Title As String
    ''' <summary>
    ''' The currency whose discounts are shown. FindCurrency fills it in GComboCurrency_Change, its
    ''' Code is the TCNbr key in CmdNew and CmdDelete, and List_FormatText uses it to format prices.
    ''' </summary>
    Private CurrentCur As New GData.GCurrency
    Private CurrentCurNbr As Short
	''' <summary>
	''' Currency codes whose arrays cmdOk_Click writes, at indexes 1 to NbrCur; index 0 is not used.
	''' LoadGrid sets only the main currency.
	''' </summary>
	Private Cur() As String
	Private NbrCur As Integer
    ''' <summary>
    ''' Discount rows for each currency code, each held as a GXArray with the four columns defined
    ''' below.
    ''' </summary>
    Private TC As GUI.GCollectionGXArray
	''' <summary>
	''' Row count for each currency code; whenever rows are added or deleted, the count is replaced
	''' with Remove followed by Add.
	''' </summary>
	Private TCNbr As GBasic.GCollectionInteger
	' pour la grille
	Private Const CREF As Short = 0
	Private Const CLABEL As Short = 1
	Private Const CPRICE As Short = 2
	Private Const CRATE As Short = 3
    ''' <summary>
    ''' The array currently bound to the grid; List_AfterColUpdate copies cell edits into it, and
    ''' CmdNew and CmdDelete insert and delete its rows directly.
    ''' </summary>
    Private CURRX As GUI.GXArray
	''' <summary>
	''' Key under which this window is registered in the main form's MDIs collection; the Closing
	''' handler removes it under the same key.
	''' </summary>
	Private MDIKey As Integer
	' hook to main form to show the list and return afterward
	' cannot be done in ShowMe since MDIs cannot contain modal forms
	Private frmList As System.Windows.Forms.Form
	' main form, used only from this form to show the proper frmlist
	Private frmMain As System.Windows.Forms.Form
    Private MyCompany As GData.GCompany
	''' <summary>
	''' Returns an empty string until ShowMe has supplied a contract.
	''' </summary>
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
    ''' Opens the form; call it once. It registers this window in frmMain, loads every list and the
    ''' grid, and then shows the form non-modally as an MDI child.
    ''' </summary>
    Public Sub ShowMe(ByRef pContract As GContract, ByRef frmMain As System.Windows.Forms.Form, ByRef frmList As System.Windows.Forms.Form, ByRef pCashier As GData.GCashier, ByRef GCreateFrom As Boolean, ByRef Company As GData.GCompany)
		Dim MyMDIs As GBasic.GCollectionGCodeAndCompany
		Dim NewMDIs As GBasic.GCollectionGCodeAndCompany
		Dim NoError As Boolean
		
		Me.frmList = frmList
		Me.frmMain = frmMain
		Me.MdiParent = frmMain
        MyCompany = Company
		
		' Takes the main form's next key for this window and then increments it, so each window
		' opened gets a different key. The calls are late-bound through CObj because MDIKey and
		' MDIs are members of the concrete main form type.
		MDIKey = Trim(Str(CObj(frmMain).MDIKey))
		CObj(frmMain).MDIs.Add(Me, MDIKey)
		CObj(frmMain).MDIKey = MDIKey + 1
		
        Contract = pContract
        Cashier = pCashier

        ' An empty code means a brand-new contract. GCreateFrom forces creation even when the
        ' source contract has a code, so the save becomes an AddNew.
        GCreate = Contract.Code.Value = "" Or GCreateFrom

        AllowUpd = GGlobal.GDCBI.IsUpdateAllowed(Cashier)
        Title = GGlobal.GDCBI.GetContractTypeName() & " - "
		
		NoError = True
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        GUI.GTDBGrid.SetFlatStyle(List)
        TC = New GUI.GCollectionGXArray
        TCNbr = New GBasic.GCollectionInteger
		' Construction des différentes grilles
        LoadGcmbTicketGroup()
        LoadGcmbCalendar()
		
		With Contract
			If GCreate Then
                lblCodevalue.Visible = False
                ' The title gets the translated Create or Create-from caption. The code label is
                ' hidden because the code is typed into mskCode instead.
                Title = Title & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(IIf(GCreateFrom, GUI.GDeclaration.EGGUIDglobalMessages.GCreateFrom, GUI.GDeclaration.EGGUIDglobalMessages.EMenuCreate))) & " "
                lblCompanyCode.Visible = False
                lblCompanyCodeValue.Visible = False
			Else
				
                mskCode.Visible = False
                lblCodevalue.Text = Contract.Code.Value
                mskLabel.Text = Contract.Label.Value
                mskCode.Text = Contract.Code.Value
				' A contract owned by another company is shown read-only: every editing control is
				' disabled and the owner's company code is displayed. NoError is always True at
				' this point.
				If NoError And MyCompany.Code.Value <> Contract.CompanyCode.Value Then
					mskLabel.GEnabled = False
					lstPG.Enabled = False
                    lstPG.BackColor = System.Drawing.SystemColors.Control
					lstPGCustomer.Enabled = False
                    lstPGCustomer.BackColor = System.Drawing.SystemColors.Control
					cmdAddPG.Enabled = False
					cmdDeletePG.Enabled = False
                    List.AllowUpdate = False
                    cmdNew.Enabled = False
                    cmdDelete.Enabled = False
					GcmbCalendar.GEnabled = False
                    GcmbTicketGroup.GEnabled = False
					lstPGI.Enabled = False
                    lstPGI.BackColor = System.Drawing.SystemColors.Control
					lstPGICustomer.Enabled = False
                    lstPGICustomer.BackColor = System.Drawing.SystemColors.Control
                    cmdAddPGI.Enabled = False
					cmdDeletePGI.Enabled = False
                    lblCompanyCode.Visible = True
                    lblCompanyCodeValue.Visible = True
                    lblCompanyCodeValue.Text = Contract.CompanyCode.Value
                Else
                    lblCompanyCode.Visible = False
                    lblCompanyCodeValue.Visible = False
				End If
			End If
			
			' Items carry the company code as their suffix, so selecting the stored calendar or
			' group needs both the code and the company code.
			GcmbTicketGroup.SelectItemByCodeAndSuffix(Contract.Group_Code.Value, Contract.Group_CompanyCode.Value)
			GcmbCalendar.SelectItemByCodeAndSuffix(Contract.Calendar_Code.Value, Contract.Calendar_CompanyCode.Value)
			
            LoadCombo()
            LoadGrid()

			' Linked price groups come from ContractPriceGroup. Each pair of loaders fills the
			' chosen list with the linked groups and the available list with the other
			' non-reserved groups, so the two lists do not overlap.
			MyMDIs = MakeLstPGCustomerList("ContractPriceGroup")
            LoadLstPGCustomer(MyMDIs, lstPGCustomer)
            LoadLstPG(MyMDIs, lstPG)
			' The invoicing price groups are split the same way, reading from ContractPGInvoicing.
			NewMDIs = MakeLstPGCustomerList("ContractPGInvoicing")
            LoadLstPGCustomer(NewMDIs, lstPGICustomer)
            LoadLstPG(NewMDIs, lstPGI)
		End With
        LoadMessage()
		
		picContract.BackColor = System.Drawing.SystemColors.Control
        ' Only the main currency can be edited: the combo is fixed on it and disabled, matching
        ' LoadGrid, which loads only main-currency discounts.
        GComboCurrency.BoundText = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value
        GComboCurrency.GEnabled = False
        UpdateContext()
		' Loading text, combos and checked items raises the Change and ItemCheck handlers, which
		' set Modify. Clearing it here lets an untouched form close without a prompt.
		Modify = False
        Me.Cursor = Windows.Forms.Cursors.Default
        MyBase.Show()
	End Sub

    ''' <summary>
    ''' Moves the selected available invoicing group into the chosen list and selects it there. The
    ''' Add button is disabled again until lstPGI_SelectedIndexChanged sees a new selection.
    ''' </summary>
    Private Sub cmdAddPGI_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddPGI.Click
        Dim I As Integer
        Dim AGItem As GBasic.GItem = New GBasic.GItem

        Modify = True

        AGItem = CType(lstPGI.SelectedItem, GBasic.GItem)
        I = lstPGICustomer.Items.Add(AGItem)
        lstPGI.Items.RemoveAt(lstPGI.SelectedIndex)
        lstPGI.SelectedIndex = -1
        lstPGICustomer.SelectedIndex = I
        If lstPGICustomer.Items.Count = 1 Then
            lstPGICustomer.SetSelected(0, True)
        End If
        cmdAddPGI.Enabled = False
        cmdDeletePGI.Enabled = True

    End Sub
    ''' <summary>
    ''' After the user confirms, moves the selected chosen invoicing group back to the available
    ''' list. Any error, for example no selected entry (SelectedIndex -1), jumps to the exit label,
    ''' so the click does nothing.
    ''' </summary>
    Private Sub cmdDeletePGI_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeletePGI.Click
        Dim Selected As Boolean
        Dim AGItem As GBasic.GItem = New GBasic.GItem

        On Error GoTo Err_cmdDeletePG

        If GUI.GMessageBox.Display() = MsgBoxResult.Yes Then
            Modify = True

            Selected = lstPGICustomer.GetSelected(lstPGICustomer.SelectedIndex)
            AGItem = CType(lstPGICustomer.SelectedItem, GBasic.GItem)
            lstPGI.Items.Add(AGItem)
            lstPGICustomer.Items.RemoveAt(lstPGICustomer.SelectedIndex)
            ' Selects the first remaining entry so that the list still has a selection after the
            ' removal.
            If Selected And lstPGICustomer.Items.Count > 0 Then
                lstPGICustomer.SetSelected(0, True)
            End If
            cmdDeletePGI.Enabled = lstPGICustomer.Items.Count > 0
        End If
Exit_cmdDeletePG:

        Exit Sub
Err_cmdDeletePG:

        GoTo Exit_cmdDeletePG

    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		GGlobal.MHelp.DisplayTopic(Me.Handle.ToInt32, "GUIData_ContractDiscount.htm")
	End Sub
	''' <summary>
	''' Saves everything in one database transaction and then closes. NoError is passed to
	''' EndTransaction as the outcome, so a failed step ends the whole save unsuccessfully, shows
	''' the data-layer error and leaves the form open. When nothing was modified, the form simply
	''' closes.
	''' </summary>
	Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Dim NoError As Boolean
		Dim dGBDouble10 As GBasic.GBDouble
        Dim dGBDouble22 As GBasic.GBDouble
		Dim sGBString14 As GBasic.GBString
		Dim I, J, K As Short
		Dim sGBString24 As GBasic.GBString
        Dim sGBString55 As GBasic.GBString
		Dim CurArray As GUI.GXArray
        Dim pg As GData.GPriceGroup
		Dim PGCode As GBasic.GBString
		Dim PGCompany As GBasic.GBString
        Dim PGCodeSelected, PGCompanySelected As String
		Dim Item As GBasic.GItem
		
		
		NoError = True
		dGBDouble10 = New GBasic.GBDouble
        dGBDouble22 = New GBasic.GBDouble
		sGBString14 = New GBasic.GBString
		sGBString24 = New GBasic.GBString
        sGBString55 = New GBasic.GBString
		PGCode = New GBasic.GBString
		PGCompany = New GBasic.GBString
        PGCodeSelected = ""
        PGCompanySelected = ""
        Item = New GBasic.GItem
		
		If Modify Then
            
			' Commits any cell still being edited in the grid, so its value reaches CURRX through
			' List_AfterColUpdate before the arrays are read.
			List.Update()
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            UpgradeSupport.GDataGDGlobal_definst.GD.GDCB.BeginTransaction()
			Contract.Label.Value = mskLabel.Text
			' With no calendar chosen, the calendar fields are cleared and Type becomes 0. A
			' chosen calendar is always stored as the date-range type, which is the only type
			' LoadGcmbCalendar lists.
			If Not GcmbCalendar.SelectedIndex = -1 Then
				Contract.Calendar_CompanyCode.Value = GcmbCalendar.GetSelectedSuffix()
				Contract.Calendar_Code.Value = GcmbCalendar.GetSelectedCode()
                Contract.Calendar_Type.Value = GData.GDeclaration.ECalendarType.ECalendarType_DateRange
            Else
                Contract.Calendar_CompanyCode.Value = ""
                Contract.Calendar_Code.Value = ""
                Contract.Calendar_Type.Value = 0
			End If
			' Likewise, a chosen group always gets the event group type code, which is the only
			' type LoadGcmbTicketGroup lists.
			If Not GcmbTicketGroup.SelectedIndex = -1 Then
				Contract.Group_CompanyCode.Value = GcmbTicketGroup.GetSelectedSuffix()
				Contract.Group_Code.Value = GcmbTicketGroup.GetSelectedCode()
                Contract.Group_Type.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGroupTypeCode_Event).Value
			Else
				Contract.Group_CompanyCode.Value = ""
				Contract.Group_Code.Value = ""
                Contract.Group_Type.Value = ""
			End If
			
			' The privileged price group is the checked entry of lstPGCustomer; if none is found,
			' both fields are saved empty.
			I = UpgradeSupport.GUIGUIGlobal_definst.GU.ExclusiveCheckList.FindSelectedItem(lstPGCustomer)
            If I >= 0 Then
                Item = CType(lstPGCustomer.Items(I), GBasic.GItem)
                PGCodeSelected = Item.Code
                PGCompanySelected = Item.Suffix
            End If
            Contract.PrivilegedPriceGroup.Value = PGCodeSelected
            Contract.PriceGroup_CompanyCode.Value = PGCompanySelected

			' A new contract takes its code from mskCode and belongs to the user's company.
			If GCreate Then
                Contract.Code.Value = mskCode.Text
                Contract.CompanyCode.Value = MyCompany.Code.Value
				NoError = Contract.AddNew()
			Else
				NoError = Contract.Update()
			End If
            ' Discounts are replaced, not merged. All stored rows are deleted and every row held
            ' in memory is inserted again, so rows deleted in the grid disappear from the
            ' database.
            If NoError Then
                NoError = Contract.DeleteAllDiscount()
            End If
			' ecriture des discount
			If NoError Then
				' Loops over each loaded currency. The number of rows written comes from TCNbr,
				' not from the array bounds.
				For J = 1 To CShort(NbrCur)
                    I = TCNbr.Item(Cur(J))
					If I > 0 Then
                        CurArray = TC.Item(Cur(J))
                        ' on remplit la structure
                        sGBString55.Value = Cur(J)
                        For K = 0 To CShort(I - 1)
                            ' A price or rate that is not numeric, including the empty string used
                            ' for null, is written as null. For example, price "" and rate 12.5
                            ' give a null MaximumPrice and a Rate of 12.5. The shared GBDouble
                            ' objects are set on every row, so no value carries over from the
                            ' previous row.
                            If Not IsNumeric(CurArray.Value(K, CPRICE)) Then
                                dGBDouble10.SetNull()
                            Else
                                dGBDouble10.Value = CDbl(CurArray.Value(K, CPRICE))
                            End If
                            If Not IsNumeric(CurArray.Value(K, CRATE)) Then
                                dGBDouble22.SetNull()
                            Else
                                dGBDouble22.Value = CDbl(CurArray.Value(K, CRATE))
                            End If
                            sGBString14.Value = CStr(CurArray.Value(K, CLABEL))
                            NoError = Contract.AddNewDiscount(sGBString14, sGBString55, dGBDouble10, dGBDouble22)
                            If Not NoError Then
                                Exit For
                            End If
                        Next K
                    End If
                    If Not NoError Then
                        Exit For
                    End If
				Next J
			End If
			' Price-group links are rebuilt the same way: all of them are deleted, then each entry
			' of lstPGCustomer is looked up with FindPriceGroup and linked again. The first
			' failure stops the loop.
			If NoError Then
				' ecriture meme boulot pour les labels (PrivilegedPG)
                NoError = Contract.DeleteAllPG()
                If NoError Then
                    For J = 0 To CShort(lstPGCustomer.Items.Count - 1)
                        pg = New GData.GPriceGroup
                        Item = CType(lstPGCustomer.Items(J), GBasic.GItem)
                        PGCode.Value = Item.Code
                        PGCompany.Value = Item.Suffix
                        NoError = UpgradeSupport.GDataGDGlobal_definst.GD.FindPriceGroup(PGCompany, PGCode, pg)
                        If NoError Then
                            NoError = Contract.AddLinkPG(pg.CompanyCode, pg.Code)
                        End If
                        If Not NoError Then
                            Exit For
                        End If
                    Next J
                End If
			End If
            ' Invoicing links from lstPGICustomer follow the same delete-and-relink pattern.
            If NoError Then
                NoError = Contract.DeleteAllPGI()
                If NoError Then
                For J = 0 To CShort(lstPGICustomer.Items.Count - 1)
                    pg = New GData.GPriceGroup
                        Item = CType(lstPGICustomer.Items(J), GBasic.GItem)
                        PGCode.Value = Item.Code
                        PGCompany.Value = Item.Suffix
                        NoError = UpgradeSupport.GDataGDGlobal_definst.GD.FindPriceGroup(PGCompany, PGCode, pg)
                        If NoError Then
                            NoError = Contract.AddLinkPGI(pg.CompanyCode, pg.Code)
                    End If
                    If Not NoError Then
                        Exit For
                    End If
                Next J
                End If
            End If
			UpgradeSupport.GDataGDGlobal_definst.GD.GDCB.EndTransaction(NoError)
            Me.Cursor = Windows.Forms.Cursors.Default
		End If
		' Modify is cleared before Close so that the Closing handler does not ask to discard
		' changes.
		If NoError Then
			Modify = False
			Me.Close()
		Else
			GUI.GErrorMessage.Display(UpgradeSupport.GDataGDGlobal_definst.GD.Error)
		End If
	End Sub
	Private Sub mdiContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Modify = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
	End Sub
	''' <summary>
	''' Sets every caption from translations. The title is the contract type name, then the create
	''' caption for new contracts, then the code, plus a read-only suffix when updates are not
	''' allowed. It relies on Title and Contract having been set by ShowMe.
	''' </summary>
	Private Sub LoadMessage()
		Me.Text = Title & Contract.Code.Value
		If Not AllowUpd Then
			Me.Text = Me.Text & " " & UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EReadOnly)
		End If
		cmdHelp.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EHelp)
		cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
		cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        lblCurrency.Text = GGlobal.MMessage.FindMessage(3, 5)
        List.Columns.Item(1).Caption = GGlobal.MMessage.FindMessage(3, 6)
        List.Columns.Item(2).Caption = GGlobal.MMessage.FindMessage(3, 7)
        List.Columns.Item(3).Caption = GGlobal.MMessage.FindMessage(3, 8)
        cmdNew.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EAdd)
		cmdDelete.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)
		
		fraId.Text = GGlobal.MMessage.FindMessage(3, 4)
		lblCode.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
		lblCompanyCode.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECompanyCode)
        lblLabel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ELabel)
		
		lblPG.Text = GGlobal.MMessage.FindMessage(3, 12)
		lblPGCustomer.Text = GGlobal.MMessage.FindMessage(3, 13)
        lblCalendar.Text = GGlobal.MMessage.FindMessage(3, 22)
        lblTicketGroup.Text = GGlobal.MMessage.FindMessage(3, 23)
		SSTab1.TabPages.Item(0).Text = GGlobal.MMessage.FindMessage(3, 20)
		SSTab1.TabPages.Item(1).Text = GGlobal.MMessage.FindMessage(3, 21)
        SSTab1.TabPages.Item(2).Text = GGlobal.MMessage.FindMessage(3, 26)
        lblPGISelected.Text = GGlobal.MMessage.FindMessage(3, 25)
		lblPGI.Text = GGlobal.MMessage.FindMessage(3, 24)
		'ToolTip
        ToolTip1.SetToolTip(cmdAddPG, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EAdd)))
        ToolTip1.SetToolTip(cmdDeletePG, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)))
        ToolTip1.SetToolTip(cmdAddPGI, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EAdd)))
        ToolTip1.SetToolTip(cmdDeletePGI, UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EDelete)))
	End Sub
	''' <summary>
	''' Enables OK only when updates are allowed, the code, label and currency are all non-empty,
	''' and an existing contract belongs to the user's company. Each IsFieldValid call receives its
	''' check together with the matching label. VB's And does not short-circuit, so every call runs
	''' even after an earlier check fails.
	''' </summary>
	Private Sub UpdateContext()
		Dim NoError As Boolean
		NoError = AllowUpd
		NoError = NoError And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskCode.Text) <> "", lblCode)
		NoError = NoError And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(mskLabel.Text) <> "", lblLabel)
		NoError = NoError And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GComboCurrency.BoundText) <> "", lblCurrency)
        If Not GCreate And MyCompany.Code.Value <> Contract.CompanyCode.Value Then
            NoError = False
        End If
		cmdOK.Enabled = NoError
	End Sub
	''' <summary>
	''' Loads the main currency's discount rows into a new array and registers it in TC, with its
	''' row count in TCNbr, under the main currency code. It then binds the array to the grid. Rows
	''' arrive sorted by MaximumPrice. Null prices and rates become empty strings, which the grid
	''' shows blank and cmdOk_Click writes back as null.
	''' </summary>
	Private Sub LoadGrid()
        Dim SQLQuery As String
        Dim QueryResults1 As GBasic.GMDBResultSet = Nothing
        Dim QueryOK As Boolean
        Dim GTempDouble As New GBasic.GBDouble
        Dim TempInternalRef As Double
        Dim GTempCodeSel As New GBasic.GBString
        Dim GTempComp As New GBasic.GBString
        Dim Discounts As GUI.GXArray
        Dim kountrow As Integer
        Dim J As Short
        Dim sLabel As New GBasic.GBString

        ' Only one currency is tracked: Cur(1) holds the main currency code and index 0 stays
        ' unused.
        NbrCur = 1
        ReDim Cur(NbrCur)

        ' on charge la grille avec les discount en Main
        Discounts = New GUI.GXArray
        GTempCodeSel.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value
        GTempComp.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CompanyCode.Value
        TC.Add(Discounts, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value)
        Cur(1) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value

        SQLQuery = "SELECT InternalRef,Label,MaximumPrice,Rate "
		SQLQuery = SQLQuery & " FROM ContractDiscount"
        SQLQuery = SQLQuery & " WHERE CompanyCode " & Contract.CompanyCode.VBtoSQLEgal
        SQLQuery = SQLQuery & " AND Contract_Code " & Contract.Code.VBtoSQLEgal
        SQLQuery = SQLQuery & " AND TCurrencyCode" & GTempCodeSel.VBtoSQLEgal()
        SQLQuery = SQLQuery & " AND TCurrency_CompanyCode" & GTempComp.VBtoSQLEgal()
		SQLQuery = SQLQuery & " ORDER BY MaximumPrice"
        QueryOK = UpgradeSupport.GDataGDGlobal_definst.GD.GDCB.ExecuteQueryWithResult(SQLQuery, QueryResults1, kountrow)
        ' Sizes the array to one row per result and four columns, CREF to CRATE. kountrow is the
        ' query's row count, so 3 rows give row indexes 0 to 2.
        Discounts.Redim(0, kountrow - 1, 0, 3)
        TCNbr.Add(kountrow, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value)

        ' Reads the result set forward with MoveNext, one record per array row, in query order.
        For J = CShort(Discounts.LowerBound(1)) To CShort(Discounts.UpperBound(1))
            sLabel.SQLToVB(QueryResults1.rdoColumns("Label").Value)
            Discounts.Value(J, CLABEL) = sLabel.Value
            TempInternalRef = CDbl(QueryResults1.rdoColumns("InternalRef").Value)
            Discounts.Value(J, CREF) = TempInternalRef
            GTempDouble.SQLToVB(QueryResults1.rdoColumns("MaximumPrice").Value)
            If GTempDouble.DoubleIsNull Then
                Discounts.Value(J, CPRICE) = ""
            Else
                Discounts.Value(J, CPRICE) = GTempDouble.Value
            End If
            GTempDouble.SQLToVB(QueryResults1.rdoColumns("Rate").Value)
            If GTempDouble.DoubleIsNull Then
                Discounts.Value(J, CRATE) = ""
            Else
                Discounts.Value(J, CRATE) = GTempDouble.Value
            End If
            QueryResults1.MoveNext()
        Next J

        GTempCodeSel.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value
        ' CURRX becomes the main currency's entry in TC, and CurrentCurNbr becomes its row count.
        CURRX = TC.Item(GTempCodeSel.Value)
        CURRX.BindToGrid(List)
        CurrentCurNbr = CType(TCNbr.Item(GTempCodeSel.Value), Short)
		List.Rebind(True)
		List.Refresh()
	End Sub
	Private Sub GComboCC_Change()
		UpdateContext()
	End Sub
	
    Private Sub GcmbCalendar_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbCalendar.Change
        Modify = True
    End Sub
	
	Private Sub GcmbTicketGroup_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbTicketGroup.Change
		Modify = True
	End Sub
	
	Private Sub GComboPriceGroup_Change()
		Modify = True
	End Sub
    ''' <summary>
    ''' Copies an edited label, price or rate into CURRX at the grid's current row. Bookmark serves
    ''' as the array row index because the grid is bound to the array.
    ''' </summary>
    Private Sub List_AfterColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.AfterColUpdate
		Dim TmpSavedLine As Short
        TmpSavedLine = CShort(List.Bookmark)
        If e.ColIndex = CRATE Or e.ColIndex = CPRICE Or e.ColIndex = CLABEL Then
            CURRX.Value(TmpSavedLine, e.ColIndex) = List.Columns.Item(e.ColIndex).Value
        End If
        Modify = True
    End Sub
    ''' <summary>
    ''' Validates prices and rates before the grid accepts them. An empty value is accepted. A rate
    ''' ending in % has the sign stripped, so "12.5%" becomes 12.5. CDbl then raises an error on
    ''' anything that is not a number. Other columns are not checked.
    ''' </summary>
    Private Sub List_BeforeColUpdate(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColUpdateEventArgs) Handles List.BeforeColUpdate
        Dim Ldouble1 As Double
        Dim TmpSavedLine As Short
        Dim TmpVar As String


        On Error GoTo Err_List_BeforeColUpdate
        TmpVar = List.Columns.Item(e.ColIndex).Value

        If TmpVar = "" Then
            Exit Sub
        End If

        Select Case e.ColIndex
            Case CRATE
                If Microsoft.VisualBasic.Right(TmpVar, 1) = "%" Then
                    List.Columns.Item(e.ColIndex).Value = CDbl(Microsoft.VisualBasic.Left(TmpVar, Microsoft.VisualBasic.Len(TmpVar) - 1))
                End If
                Ldouble1 = CDbl(List.Columns.Item(e.ColIndex).Value)

                Exit Sub
            Case CPRICE
                Ldouble1 = CDbl(List.Columns.Item(e.ColIndex).Value)

            Case Else

           
                Exit Sub
        End Select

        Exit Sub
' Reached when CDbl fails, for example on the price "abc". The old value is restored both in the
' cell and in the CURRX row at the current bookmark.
Err_List_BeforeColUpdate:
        TmpSavedLine = CShort(List.Bookmark)

        List.Columns.Item(e.ColIndex).Value = e.OldValue
        CURRX.Value(TmpSavedLine, e.ColIndex) = e.OldValue

    End Sub
    ''' <summary>
    ''' Affects display only. A non-empty rate is shown with two decimals and a percent sign, so
    ''' 12.5 appears as "12.50 %". Prices use the current currency's own format.
    ''' </summary>
    Private Sub List_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles List.FormatText
        Select Case e.ColIndex
            Case CRATE
                If e.Value <> "" Then
                    e.Value = VB6.Format(e.Value, "##0.00 \%")
                End If
            Case CPRICE
                e.Value = CurrentCur.FormatCurr(e.Value)
        End Select

    End Sub
    ''' <summary>
    ''' After the user confirms, removes the current grid row from CURRX and lowers the count for
    ''' the current currency in TCNbr.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim N, Y As Short

        Modify = True
        N = CType(TCNbr.Item(CurrentCur.Code.Value), Short)
        If GUI.GMessageBox.Display() = MsgBoxResult.Yes Then
            Y = CShort(List.Bookmark)
            ' Example: with 3 rows and row 2 current, N becomes 2, row 2 is deleted and the
            ' bookmark moves to row 1. Deleting row 0 leaves the bookmark at 0.
            N = CShort(N - 1)
            ' Pending cell edits are committed only when rows remain after the delete.
            If N Then
                List.Update()
            End If
            CURRX.Delete(1, Y)
            If N > 0 Then
                If Y > 0 Then
                    List.Bookmark = Y - 1
                Else
                    List.Bookmark = 0
                End If
            End If
            List.Rebind(True)
            List.Refresh()
            Modify = True
            If N = 0 Then
                cmdDelete.Enabled = False
            End If
            ' The count is replaced with Remove followed by Add under the same currency code key.
            TCNbr.Remove(CurrentCur.Code.Value)
            TCNbr.Add(N, CurrentCur.Code.Value)
        End If
        UpdateContext()
    End Sub
    ''' <summary>
    ''' Appends an empty row to CURRX and moves the grid to it. Example: with 2 rows, N becomes 3
    ''' and a row is inserted at index 2. With no rows, the array is redimensioned to one row
    ''' instead of inserting.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
        Dim N As Short
        Modify = True
        N = CType(TCNbr.Item(CurrentCur.Code.Value), Short)
        N = CShort(N + 1)
        If N <> 1 Then
            List.Update()
            CURRX.Insert(1, CShort(N - 1))
        Else
            CURRX.Redim(0, CShort(N - 1), 0, 3)
        End If
        ' A new row has InternalRef 0, an empty price and label, and a rate of 0; cmdOk_Click
        ' saves the empty price as null.
        CURRX.Value(CShort(N - 1), CREF) = 0
        CURRX.Value(CShort(N - 1), CPRICE) = ""
        CURRX.Value(CShort(N - 1), CLABEL) = ""
        CURRX.Value(CShort(N - 1), CRATE) = 0
        List.Bookmark = N - 1
        Modify = True
        List.Rebind(True)
        List.Refresh()
        cmdDelete.Enabled = True
        ' Stores the new count for the current currency. CurrentCur.Code has to match the key
        ' LoadGrid used for that currency's array.
        TCNbr.Remove(CurrentCur.Code.Value)
        TCNbr.Add(N, CurrentCur.Code.Value)
        UpdateContext()
    End Sub
    ''' <summary>
    ''' Switches the grid to another currency's discount array. The currency is looked up under the
    ''' main currency's company code. On success, pending edits are committed to the old array
    ''' first, then the new array is bound and the Delete button follows its row count. The OK state
    ''' is refreshed in every case.
    ''' </summary>
    Private Sub GComboCurrency_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCurrency.Change

        Dim GTempCodeSel As GBasic.GBString
        Dim GTempComp As GBasic.GBString
        Dim noerror As Boolean

        If GComboCurrency.BoundText <> "" Then
            GTempCodeSel = New GBasic.GBString
            GTempComp = New GBasic.GBString
            GTempCodeSel.Value = GComboCurrency.BoundText
            GTempComp.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CompanyCode.Value

            noerror = UpgradeSupport.GDataGDGlobal_definst.GD.FindCurrency(GTempComp, GTempCodeSel, CurrentCur)
            If noerror Then
                List.Update()

                CURRX = TC.Item(GTempCodeSel.Value)

                CURRX.BindToGrid(List)


                CurrentCurNbr = CType(TCNbr.Item(GTempCodeSel.Value), Short)


                List.Rebind(True)

                If CurrentCurNbr > 0 Then
                    cmdDelete.Enabled = True
                Else
                    cmdDelete.Enabled = False
                End If

            End If

        End If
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
    ''' Moves focus to the first useful control of the selected tab: the available price groups on
    ''' tab 0 and the currency combo on tab 1. Errors from setting focus are ignored.
    ''' </summary>
    Private Sub SSTab1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SSTab1.Enter

        On Error Resume Next
        If SSTab1.SelectedIndex = 0 Then
            lstPG.Focus()
        End If
        If SSTab1.SelectedIndex = 1 Then
            GComboCurrency.Focus()

        End If
    End Sub

    ''' <summary>
    ''' Fills the calendar combo with the date-range calendars of the configured companies, sorted
    ''' by code and then company. Each item keeps Code, CompanyCode as its suffix, and Label.
    ''' </summary>
    Private Sub LoadGcmbCalendar()
        Dim SQLQuery As String

        SQLQuery = "SELECT Code, CompanyCode, Label"
        SQLQuery = SQLQuery & " FROM Calendar"
        SQLQuery = SQLQuery & " WHERE CompanyCode " & MyCompany.ConfigCodeToSQLEgal(True)
        SQLQuery = SQLQuery & " AND Type=" & GData.GDeclaration.ECalendarType.ECalendarType_DateRange
        SQLQuery = SQLQuery & " ORDER BY Code, CompanyCode"

        GcmbCalendar.SetItemList(GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers(), SQLQuery, "Code", "CompanyCode", "Label"))

    End Sub
    ''' <summary>
    ''' Fills the ticket-group combo the same way, limited to the event group type.
    ''' </summary>
    Private Sub LoadGcmbTicketGroup()
        Dim SQLQuery As String

        SQLQuery = "SELECT Code, CompanyCode, Label"
        SQLQuery = SQLQuery & " FROM TGroup"
        SQLQuery = SQLQuery & " WHERE CompanyCode " & MyCompany.ConfigCodeToSQLEgal(True)
        SQLQuery = SQLQuery & " AND GroupType_Code " & UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGroupTypeCode_Event).VBtoSQLEgal()
        SQLQuery = SQLQuery & " ORDER BY Code, CompanyCode"

        GcmbTicketGroup.SetItemList(GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers(), SQLQuery, "Code", "CompanyCode", "Label"))

    End Sub

    ''' <summary>
    ''' Only configures the currency combo, which runs the query itself through the DSN. It binds
    ''' the trimmed currency code and displays CodeAlpha followed by the label.
    ''' </summary>
    Private Sub LoadCombo()
        Dim SQLQuery As String

        ' On charge le GCombo Currency
        SQLQuery = "SELECT ltrim(rtrim(Code)) as CurCode,CodeAlpha+' '+Label As CodeLabel"
        SQLQuery = SQLQuery & " FROM TCurrency "
        SQLQuery = SQLQuery & " ORDER BY CodeAlpha"

        GComboCurrency.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GComboCurrency.SQL = SQLQuery
        GComboCurrency.BoundColumn = "CurCode"
        GComboCurrency.ListField = "CodeLabel"

    End Sub
    ''' <summary>
    ''' Reads the trimmed price-group code and company pairs linked to this contract from the given
    ''' link table (ShowMe passes ContractPriceGroup or ContractPGInvoicing). A failed query returns
    ''' an empty collection, so the loaders then treat the contract as having no links.
    ''' </summary>
    Private Function MakeLstPGCustomerList(ByVal Table As String) As GBasic.GCollectionGCodeAndCompany
        Dim SQLQuery As String
        Dim QueryResults As GBasic.GMDBResultSet = Nothing
        Dim QueryOK As Boolean
        Dim PG As GBasic.GBString
        Dim MyMDIs As GBasic.GCodeAndCompany
        Dim Newcol As GBasic.GCollectionGCodeAndCompany

        Newcol = New GBasic.GCollectionGCodeAndCompany
        PG = New GBasic.GBString

        SQLQuery = "SELECT ltrim(rtrim(PriceGroup_Code)) as PGCode, ltrim(rtrim(PriceGroup_CompanyCode)) as PGCompanyCode"
        SQLQuery = SQLQuery & " FROM " & Table
        SQLQuery = SQLQuery & " WHERE CompanyCode " & Contract.CompanyCode.VBtoSQLEgal
        SQLQuery = SQLQuery & " AND Contract_Code " & Contract.Code.VBtoSQLEgal
        QueryOK = UpgradeSupport.GDataGDGlobal_definst.GD.GDCB.ExecuteQueryWithResult(SQLQuery, QueryResults)

        If QueryOK Then
            Do While Not QueryResults.EOF
                MyMDIs = New GBasic.GCodeAndCompany
                PG.SQLToVB(QueryResults.rdoColumns("PGCode").Value)
                MyMDIs.Code = PG.Value
                PG.SQLToVB(QueryResults.rdoColumns("PGCompanyCode").Value)
                MyMDIs.CompanyCode = PG.Value
                Newcol.Add(MyMDIs)
                QueryResults.MoveNext()
            Loop
        End If
        MakeLstPGCustomerList = Newcol
    End Function
    ''' <summary>
    ''' Fills a chosen list with the items of the linked price groups, limited to the configured
    ''' companies and excluding the reserved group. With no links, the list is only cleared.
    ''' </summary>
    Private Sub LoadLstPGCustomer(ByVal PGcol As GBasic.GCollectionGCodeAndCompany, ByRef List As System.Windows.Forms.ListBox)
        Dim SQLQuery As String
        Dim I As Integer
        Dim MyMDI As GBasic.GItem
        Dim ilist As GBasic.GItemList

        ilist = New GBasic.GItemList(True, True)
        MyMDI = New GBasic.GItem
        List.Items.Clear()

        If PGcol.Count > 0 Then
            SQLQuery = "SELECT Code, CompanyCode, Label"
            SQLQuery = SQLQuery & " FROM PriceGroup"
            SQLQuery = SQLQuery & " WHERE CompanyCode" & MyCompany.ConfigCodeToSQLEgal(True)
            SQLQuery = SQLQuery & " AND Code " & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff()
            SQLQuery = SQLQuery & PGcol.MakeSQLLimitEgal("Code", "CompanyCode")
            SQLQuery = SQLQuery & " ORDER BY Code, CompanyCode"
            ilist = GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers(), SQLQuery, "Code", "CompanyCode", "Label")
            List.Items.Clear()
            List.Items.AddRange(ilist.ToArray)


            ' coche par défaut
            I = 0
            For Each MyMDI In ilist
                ' In VB, And binds tighter than Or, so an item is checked when it matches the
                ' stored privileged code and company, or when the list holds a single item.
                ' Checking happens only for a CheckedListBox target and is applied to
                ' lstPGCustomer. Checking raises ItemCheck, which sets Modify before ShowMe clears
                ' it.
                If (MyMDI.Code = Contract.PrivilegedPriceGroup.Value And MyMDI.Suffix = Contract.PriceGroup_CompanyCode.Value Or List.Items.Count = 1) And TypeOf List Is CheckedListBox Then
                    lstPGCustomer.SetItemChecked(I, True)
                End If
                I = I + 1
            Next MyMDI

            If ilist.Count = 0 Then
                cmdDeletePG.Enabled = False
            End If

        End If

    End Sub
    ''' <summary>
    ''' Fills an available list with every non-reserved price group of the configured companies,
    ''' except the linked pairs. The list is not cleared first, so this must be called only once per
    ''' list.
    ''' </summary>
    Private Sub LoadLstPG(ByVal PGcol As GBasic.GCollectionGCodeAndCompany, ByRef List As System.Windows.Forms.ListBox)
        Dim SQLQuery As String
        Dim ilist As GBasic.GItemList

        ilist = New GBasic.GItemList(True, True)

        SQLQuery = "SELECT Code, CompanyCode, Label"

        SQLQuery = SQLQuery & " FROM PriceGroup "
        SQLQuery = SQLQuery & " WHERE CompanyCode" & MyCompany.ConfigCodeToSQLEgal(True)
        SQLQuery = SQLQuery & " AND Code " & UpgradeSupport.GDataGDGlobal_definst.GD.ReservedPriceGroup.VBtoSQLDiff()

        If PGcol.Count > 0 Then
            SQLQuery = SQLQuery & PGcol.MakeSQLLimitDiff("Code", "CompanyCode")
        End If
        SQLQuery = SQLQuery & " ORDER BY Code, CompanyCode "
        ilist = GData.GGData.MakeItemList(True, MyCompany.IsOtherConfigSuppliers(), SQLQuery, "Code", "CompanyCode", "Label")

        List.Items.AddRange(ilist.ToArray)

    End Sub

    Private Sub lstPGCustomer_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPGCustomer.SelectedIndexChanged
        If lstPGCustomer.Items.Count > 0 Then
            cmdDeletePG.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Passes each check change to MakeExclusiveNotMandatory. The static DontLoop flag prevents
    ''' re-entry from ItemCheck events that the helper's own changes to other items may raise.
    ''' </summary>
    Private Sub lstPGCustomer_ItemCheck(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemCheckEventArgs) Handles lstPGCustomer.ItemCheck
        Static DontLoop As Boolean = False
        If Not DontLoop Then
            Modify = True
            DontLoop = True
            UpgradeSupport.GUIGUIGlobal_definst.GU.ExclusiveCheckList.MakeExclusiveNotMandatory(lstPGCustomer, eventArgs)
            DontLoop = False
        End If
    End Sub
    ''' <summary>
    ''' Moves the selected available group into the chosen list. When it is the only entry there, it
    ''' is checked, so a single linked group becomes privileged by default.
    ''' </summary>
    Private Sub cmdAddPG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddPG.Click
        Dim I As Integer
        Dim AGItem As New GBasic.GItem
        Modify = True
        AGItem = CType(lstPG.SelectedItem, GBasic.GItem)
        I = lstPGCustomer.Items.Add(AGItem)
        lstPG.Items.RemoveAt(lstPG.SelectedIndex)
        lstPG.SelectedIndex = -1
        lstPGCustomer.SelectedIndex = I
        If lstPGCustomer.Items.Count = 1 Then
            lstPGCustomer.SetItemChecked(0, True)
        End If
        cmdAddPG.Enabled = False
        cmdDeletePG.Enabled = True
    End Sub
    ''' <summary>
    ''' After the user confirms, moves the selected chosen group back to the available list. If it
    ''' was the checked entry, the first remaining entry is checked instead, so a privileged group
    ''' stays set while any remain. Errors, such as no selection, simply end the handler.
    ''' </summary>
    Private Sub cmdDeletePG_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeletePG.Click
        Dim Selected As Boolean
        Dim AGItem As GBasic.GItem

        On Error GoTo Err_cmdDeletePG

        If GUI.GMessageBox.Display() = MsgBoxResult.Yes Then
            Modify = True

            Selected = lstPGCustomer.GetItemChecked(lstPGCustomer.SelectedIndex)
            AGItem = CType(lstPGCustomer.SelectedItem, GBasic.GItem)
            lstPG.Items.Add(AGItem)
            lstPGCustomer.Items.RemoveAt(lstPGCustomer.SelectedIndex)
            If Selected And lstPGCustomer.Items.Count > 0 Then
                lstPGCustomer.SetItemChecked(0, True)
            End If
            cmdDeletePG.Enabled = lstPGCustomer.Items.Count > 0
        End If
Exit_cmdDeletePG:

        Exit Sub
Err_cmdDeletePG:

        GoTo Exit_cmdDeletePG

    End Sub
    ''' <summary>
    ''' Selecting an available group enables Add and gives it focus; a double-click goes through the
    ''' same Add click handler.
    ''' </summary>
    Private Sub lstPG_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPG.SelectedIndexChanged
        If lstPG.SelectedIndex <> -1 Then
            cmdAddPG.Enabled = True
            cmdAddPG.Focus()
        End If

    End Sub
    Private Sub lstPG_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPG.DoubleClick

        If lstPG.SelectedIndex <> -1 Then
            cmdAddPG.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' The invoicing lists behave the same way.
    ''' </summary>
    Private Sub lstPGI_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPGI.SelectedIndexChanged
        If lstPGI.SelectedIndex <> -1 Then
            cmdAddPGI.Enabled = True
            cmdAddPGI.Focus()
        End If

    End Sub
    Private Sub lstPGI_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPGI.DoubleClick

        If lstPGI.SelectedIndex <> -1 Then
            cmdAddPGI.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Asks only when there are changes and updates are allowed; answering No keeps the form open.
    ''' Otherwise it releases the currency combo's connection, disposes the two combos and removes
    ''' this window from the main form's MDIs. When no other window of this type is still open, it
    ''' hides itself and shows the list form modally. On Error Resume Next lets each cleanup step
    ''' run even if an earlier one fails.
    ''' </summary>
    Private Sub mdiContract_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        If Modify And AllowUpd Then
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        On Error Resume Next

        GComboCurrency.GConnectClose()

        GcmbCalendar.Dispose()
        GcmbTicketGroup.Dispose()

        If Not frmMain Is Nothing Then
            CObj(frmMain).MDIs.Remove(CStr(MDIKey))

            ' The window is hidden before ShowDialog so it does not stay visible behind the modal
            ' list form.
            If Not CObj(frmMain).IsOpen(Me.GetType()) And frmList IsNot Nothing Then

                Me.Hide()

                frmList.ShowDialog()

            End If
        End If
    End Sub

End Class
