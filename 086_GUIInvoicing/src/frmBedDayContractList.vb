' Lists the current company's bed-day contract customers that have a contract code, filtered by
' customer, contract and invoice-code mask, and lets the user open one, start invoicing for the
' selection, or print follow-up reports. Load configures the combos, restores the last filters
' from shared fields, caches customer/invoice pairs with SelectCustomerFacture, then calls
' RefreshGrid. RefreshGrid builds the SQL in MakeClientReq, fills the four-column array X in
' RefreshMyList and binds it to the grid in RefreshDisplay. Sort column, sort direction and filter
' values live in Shared fields, so they carry over to the next instance of the form. UpdateContext
' enables buttons from the selection count and the "SFInvoiceUpd" permission.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmBedDayContractList
    Inherits GGlobal.GAbstractContractList
	''' <summary>
	''' Message ids within message group 14, read by LoadMessage for the column captions, the title,
	''' the status text and the control labels.
	''' </summary>
	Private Enum ELabel
		EColCode = 0
		EColLabel = 1
		ETitle = 2
		EColCtr = 3
		EColFac = 4
		ELOpen = 5
		ELFac = 6
		EStatus = 7
		ELClose = 8
        ELPrint = 9
		ELabelClient = 10
		ELabelContract = 11
		ELabelFacture = 12
		ECommandReset = 13
		ECommandList = 14
        EFrameSelection = 15
    End Enum
	Private Const SPACE_Renamed As Short = 5
	''' <summary>
	''' Wrapper over the List grid; its SelBookmarks collection is the selection that the invoice,
	''' print and open buttons act on.
	''' </summary>
	Private MyList As New GUI.GTDBGrid
	Private MyForm As New GUI.GForm
	Private StatusMessage As String
    ''' <summary>
    ''' Row count of the last grid query, shown in the status bar before StatusMessage; CShort
    ''' throws an overflow error above 32767 rows.
    ''' </summary>
    Private CountReq As Short
    ''' <summary>
    ''' Grid data with one row per customer and four columns indexed by CCODE, CLABEL, CCTR and
    ''' CFAC.
    ''' </summary>
    Private X As New GUI.GXArray
    Private Const CCODE As Short = 0
    Private Const CLABEL As Short = 1
    Private Const CCTR As Short = 2
    Private Const CFAC As Short = 3
    ''' <summary>
    ''' Invoice codes keyed by company code followed by customer code, filled by InitFactu and read
    ''' by InitmyList.
    ''' </summary>
    Private Facs As New GBasic.GCollectionGBString
    ''' <summary>
    ''' Flat list of pairs: customer code at odd 1-based positions, followed by one of its invoice
    ''' codes; GetCustomerFacture walks it two items at a time.
    ''' </summary>
    Private ClientFactures As New GBasic.GCollectionString
	''' <summary>
	''' Sort column used by MakeClientReq (0 code, 1 name, 2 contract); being Shared, it survives
	''' closing and reopening the form.
	''' </summary>
	Private Shared colOrder As Short = 0
	Private Shared descOrder As Boolean = False 'Indicates ascending order
	''' <summary>
	''' Last filter values, saved by MakeClientReq and put back into the controls by Load.
	''' </summary>
	Private Shared VGComboCClient As String
	Private Shared VGComboCContrat As String
	Private Shared VGMaskFacture As String
    Public Sub New()
        ' The base class receives the MDI form type used for opening a contract.
        MyBase.New(GetType(mdiBedDayContract))

		' This call is required by the Windows Form Designer.
        InitializeComponent()

        TL = List 'initialisation obligatoire en cas d'héritage d'un formulaire
    End Sub
	Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        ' Opening the selected contract is left to the base class.
        ShowMdi()
	End Sub
    ''' <summary>
    ''' Open needs exactly one selected row, while invoicing and printing only need the grid to show
    ''' rows; with no visible rows all three are disabled. Invoicing is disabled in every case when
    ''' the cashier lacks "SFInvoiceUpd".
    ''' </summary>
    Private Sub UpdateContext()
        Dim iCount As Short
        If List.VisibleRows > 0 Then
            iCount = MyList.SelBookmarks.Count
            If iCount = 1 Then
                cmdOpen.Enabled = True
                cmdFac.Enabled = True
                cmdPrint.Enabled = True
            Else
                cmdOpen.Enabled = False
                cmdFac.Enabled = True
                cmdPrint.Enabled = True
            End If
        Else
            cmdFac.Enabled = False
            cmdOpen.Enabled = False
            cmdPrint.Enabled = False
        End If
        If Not GGlobal.UI.Cashier.Allow("SFInvoiceUpd") Then
            cmdFac.Enabled = False
        End If
    End Sub
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdclose.Click
        Me.Close()
	End Sub
	''' <summary>
	''' Passes the code (grid column 0) of every selected customer to a new invoice form set to the
	''' bed-day contract type. If the dialog's cal flag is set, this list stays open; otherwise it
	''' closes after the dialog.
	''' </summary>
	Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
		Dim idx As Object
		Dim Customer As GBasic.GBString
		Dim InvoiceForm As New frmNewInvoice

        ' UpdateContext can leave this button enabled with an empty selection, so an empty
        ' selection is handled here.
        If MyList.SelBookmarks.Count = 0 Then
            Exit Sub
        End If
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		For Each idx In MyList.SelBookmarks
			Customer = New GBasic.GBString
            Customer.Value = List.Columns(0).CellText(idx)
			InvoiceForm.Custs.Add(Customer, Nothing, Nothing, Nothing)
		Next idx
        InvoiceForm.CType_Renamed = GData.GDeclaration.EContractCUType.ECCBedDay
        Cursor = System.Windows.Forms.Cursors.Default
		InvoiceForm.ShowDialog()
		InvoiceForm.Dispose()
		' cal is read after Dispose, so only the value the dialog set before closing is used.
		If InvoiceForm.cal Then
			Exit Sub
		End If
		Me.Close()

	End Sub
	''' <summary>
	''' Asks frmPrintList which report to print and its destination, then prints the follow-up or
	''' detail report for all selected customer codes.
	''' </summary>
	Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
		Dim idx As Object
		Dim Customer As GBasic.GBString
		Dim CustomerList As New GBasic.GCollectionGBString
		Dim Success As Boolean
		Dim SelectPrint As New frmPrintList
		Dim Report As New GUI.GReportDoc

		' Success starts True, so an empty report choice or one matching neither case reports no
		' error.
		Success = True
		If MyList.SelBookmarks.Count = 0 Then
			Exit Sub
		End If
        SelectPrint.PrintList = GDeclaration.EUIInvoicingDomain.EUIIDBedDayContractList
        SelectPrint.ShowDate1 = False
        SelectPrint.ShowButtons = True
		SelectPrint.ShowDialog()

		If SelectPrint.ReportItem <> "" Then
            Cursor = System.Windows.Forms.Cursors.WaitCursor

		    For Each idx In MyList.SelBookmarks
                Customer = New GBasic.GBString
                Customer.Value = List.Columns(0).CellText(idx)
                CustomerList.Add(Customer, Nothing, Nothing, Nothing)
		    Next idx
		    Select Case SelectPrint.ReportItem
			    Case CStr(EPrintFactureList.EFLContractFollowUp)
                    Success = UI.PrintContractFollowUp(CustomerList, GData.GDeclaration.EContractCUType.ECCBedDay, Report, SelectPrint.Destination)
			    Case CStr(EPrintFactureList.EFLContractDetail)
                    Success = UI.PrintContractFollowUpDetail(CustomerList, GData.GDeclaration.EContractCUType.ECCBedDay, Report, SelectPrint.Destination)
		    End Select
		    Cursor = System.Windows.Forms.Cursors.Default
		End If
		' The status bar is rewritten whether or not anything was printed.
		mdiMainForm.MyStatusBar.State(1, CountReq & " " & StatusMessage)
		If Not Success Then
			GUI.GErrorMessage.Display(GBasicGBGlobal_definst.GB.Error, True, "")
		End If

	End Sub
	''' <summary>
	''' Reruns the query with the current filters and sort, then moves focus to the grid and makes
	''' Enter press Open.
	''' </summary>
	Private Sub CommandList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandList.Click

		Cursor = System.Windows.Forms.Cursors.WaitCursor
		List.MoveFirst()
		RefreshGrid()
        UpdateContext()
        Me.AcceptButton = cmdOpen
		List.Focus()
		List.Refresh()
		mdiMainForm.MyStatusBar.State(1, CountReq & " " & StatusMessage)
        Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	Private Sub CommandReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandReset.Click
		GComboClient.Text = ""
		GComboContract.Text = ""
        GMaskFacture.Text = ""
        ' Reusing the list handler also stores the emptied filters in the shared fields through
        ' MakeClientReq.
        CommandList_Click(CommandList, New System.EventArgs())
    End Sub
	Private Sub frmBedDayContractList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

		' Any error in the remaining steps is ignored, so a failed focus or status update never
		' interrupts activation.
		On Error Resume Next
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        Refresh()
        mdiMainForm.MyStatusBar.State(1, CountReq & " " & StatusMessage)
		UpdateContext()
        cmdOpen.Focus()
        Cursor = System.Windows.Forms.Cursors.Default

	End Sub
	Private Sub frmBedDayContractList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		mdiMainForm.MyStatusBar.State(1, "")
	End Sub
    ''' <summary>
    ''' LoadCombos runs first so the combos have their queries before the saved bound values are
    ''' assigned; errors while restoring those values are ignored. SelectCustomerFacture must run
    ''' before RefreshGrid because the invoice column is read from ClientFactures.
    ''' </summary>
    Private Sub frmBedDayContractList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        MyForm.Frm = Me
        MyForm.CenterScreen()
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        LoadCombos()
        On Error Resume Next
        GComboClient.BoundText = VGComboCClient
        GComboContract.BoundText = VGComboCContrat
        GMaskFacture.Text = VGMaskFacture
        On Error GoTo 0
        SelectCustomerFacture()
        RefreshGrid()
        LoadMessage()
        ' The size after loading becomes the smallest size the user can shrink the window to.
        MinimumSize = Size
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub LoadMessage()

        List.Columns(CCODE).Caption = MMessage.FindMessage(14, ELabel.EColCode)
        List.Columns(CLABEL).Caption = MMessage.FindMessage(14, ELabel.EColLabel)
        List.Columns(CCTR).Caption = MMessage.FindMessage(14, ELabel.EColCtr)
        List.Columns(CFAC).Caption = MMessage.FindMessage(14, ELabel.EColFac)
        Text = MMessage.FindMessage(14, ELabel.ETitle)
        StatusMessage = MMessage.FindMessage(14, ELabel.EStatus)
        cmdOpen.Text = MMessage.FindMessage(14, ELabel.ELOpen)
        cmdFac.Text = MMessage.FindMessage(14, ELabel.ELFac)
        cmdclose.Text = MMessage.FindMessage(14, ELabel.ELClose)
        cmdPrint.Text = MMessage.FindMessage(14, ELabel.ELPrint)
        LabelClient.Text = MMessage.FindMessage(14, ELabel.ELabelClient)
        LabelContract.Text = MMessage.FindMessage(14, ELabel.ELabelContract)
        LabelFacture.Text = MMessage.FindMessage(14, ELabel.ELabelFacture)
        CommandList.Text = MMessage.FindMessage(14, ELabel.ECommandList)
        CommandReset.Text = MMessage.FindMessage(14, ELabel.ECommandReset)
        FrameSelection.Text = MMessage.FindMessage(14, ELabel.EFrameSelection)

    End Sub
	Private Sub frmBedDayContractList_Closed(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed

        mdiMainForm.MyStatusBar.State(1, "")
        ' Each combo's database connection is closed with the form.
        GComboClient.GConnectClose()
        GComboContract.GConnectClose()
	End Sub
    ''' <summary>
    ''' Fills X with every bed-day contract customer of the company, sorted by code, taking the
    ''' invoice column from Facs; InitFactu runs first so Facs is filled before the rows are read.
    ''' </summary>
    Private Sub InitmyList()
        Dim cmd As String
        Dim RowCount As Integer
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim result As Boolean
        Dim i As Short
        Dim FactCode As GBasic.GBString

        GGlobal.InitList(List, True)
        cmd = "SELECT Code,Name,Contract_Code FROM ContractCustomer "
        cmd = cmd & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        cmd = cmd & " AND  ContractType = " & CStr(GData.GDeclaration.EContractCUType.ECCBedDay)
        cmd = cmd & " AND  Contract_Code is not NULL "
        cmd = cmd & " ORDER BY Code "
        InitFactu()
        result = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(cmd, rs, RowCount)
        If result Then
            X.Redim(0, RowCount - 1, 0, 3)
            CountReq = CShort(RowCount)
            For i = 0 To RowCount - 1
                X.Value(i, CCODE) = Trim(CStr(rs.rdoColumns("Code").Value))
                X.Value(i, CLABEL) = Trim(CStr(rs.rdoColumns("Name").Value))
                X.Value(i, CCTR) = Trim(CStr(rs.rdoColumns("Contract_Code").Value))
                ' The lookup key is company code plus trimmed customer code, which is how
                ' InitFactu keys Facs.
                FactCode = Facs.FindItem(UI.Company.Code.Value & Trim(CStr(rs.rdoColumns("Code").Value)))
                If Not FactCode Is Nothing Then
                    X.Value(i, CFAC) = FactCode.Value
                End If
                rs.MoveNext()
            Next i
        End If
        X.BindToGrid(List)
    End Sub
	Private Sub GComboClient_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboClient.Enter
        Me.AcceptButton = CommandList
	End Sub
	Private Sub GComboContract_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboContract.Enter
        Me.AcceptButton = CommandList
	End Sub
	Private Sub GMaskFacture_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskFacture.Enter
        Me.AcceptButton = CommandList
	End Sub
	Private Sub List_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles List.DoubleClick

		If cmdOpen.Enabled Then
			cmdOpen_Click(cmdOpen, New System.EventArgs())
		End If
	End Sub
	Private Sub List_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.AcceptButton = cmdOpen
	End Sub
    Private Sub List_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.HeadClick
        If e.ColIndex = CFAC Then Exit Sub
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		If e.ColIndex = colOrder Then
			descOrder = Not descOrder
		Else
			descOrder = False
		End If
		colOrder = e.ColIndex
		RefreshGrid()
        UpdateContext()
        Me.AcceptButton = cmdOpen
		List.Focus()
		List.Refresh()
		mdiMainForm.MyStatusBar.State(1, CountReq & " " & StatusMessage)
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	Private Sub List_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles List.RowColChange
		' A row move without Ctrl or Shift leaves the current bookmark as the only one selected;
		' with them it is added. UpdateContext then counts the selection.
		If ModifierKeys = System.Windows.Forms.Keys.None Then MyList.SelBookmarks.Clear()
		MyList.SelBookmarks.Add(List.Bookmark, Nothing, Nothing, Nothing)
		UpdateContext()
	End Sub
	''' <summary>
	''' Loads every invoice in state EIvVState into Facs, one entry per company and customer. A
	''' second invoice for the same key is appended to the existing value, for example "F1" then "F1
	''' - F2".
	''' </summary>
	Private Sub InitFactu()

		Dim Req As String
		Dim rs As GBasic.GMDBResultSet = Nothing
		Dim RowCount As Integer
		Dim Success As Boolean
		Dim i As Short
        Dim Factu As GBasic.GBString

        Req = "SELECT Code,ContractCustomer_CompanyCode,ContractCustomer_Code"
		Req = Req & " FROM Invoice "
		Req = Req & " WHERE Status=" & CStr(GData.GDeclaration.EInvoiceStatus.EIvVState)

		Success = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Req, rs, RowCount)
		If Success Then
			For i = 0 To RowCount - 1
				Factu = Facs.FindItem(Trim(CStr(rs.rdoColumns("ContractCustomer_CompanyCode").Value)) & Trim(CStr(rs.rdoColumns("ContractCustomer_Code").Value)))
				If Factu Is Nothing Then
					Factu = New GBasic.GBString
					Factu.SQLToVB(rs.rdoColumns("Code").Value)
                    Facs.Add(Factu, Trim(CStr(rs.rdoColumns("ContractCustomer_CompanyCode").Value)) & Trim(CStr(rs.rdoColumns("ContractCustomer_Code").Value)), Nothing, Nothing)
				Else
					Factu.Value = Factu.Value & " - " & Trim(CStr(rs.rdoColumns("Code").Value))
				End If
				rs.MoveNext()
			Next i
		End If
		' Close is called even when the query failed.
		rs.Close()

	End Sub
	''' <summary>
	''' Customer combo lists bed-day customers with a contract code, sorted by code or by name
	''' according to the company's B2BOrderBy setting; contract combo lists distinct contract codes
	''' of the company from a separate DSN. Both bind the trimmed code and show code plus label.
	''' </summary>
	Private Sub LoadCombos()

		Dim req As String

		req = "SELECT ltrim(rtrim(Code)) As CCode,Code+' '+Name As CodeLabel"
		req = req & " FROM ContractCustomer "
		req = req & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
		req = req & " AND  ContractType = " & CStr(GData.GDeclaration.EContractCUType.ECCBedDay)
		req = req & " AND  Contract_Code IS NOT NULL"
		req = req & " ORDER BY"
		If UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
			req = req & " Code"
		Else
			req = req & " Name"
		End If
		GComboClient.DSN = GDataGDGlobal_definst.GD.DSN
		GComboClient.SQL = req
		GComboClient.BoundColumn = "CCode"
		GComboClient.ListField = "CodeLabel"

		req = "SELECT distinct ltrim(rtrim(Code)) As CCode,Code+' '+Label As CodeLabel FROM Contract"
		req = req & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        req = req & " AND  Code is not NULL "
        GComboContract.DSN = GDataGDGlobal_definst.GD.BraleDor.DSN
		GComboContract.SQL = req
		GComboContract.BoundColumn = "CCode"
		GComboContract.ListField = "CodeLabel"

	End Sub
    ''' <summary>
    ''' Caches every EIvVState invoice of the company as customer/invoice pairs in ClientFactures,
    ''' so the grid refresh does not query invoices per row. It is called only from Load, so later
    ''' list refreshes show the invoices cached at load time.
    ''' </summary>
    Private Sub SelectCustomerFacture()
        Dim SQLSelect As String
        Dim Success As Boolean
        Dim Rs As GBasic.GMDBResultSet = Nothing
        Dim RowCount As Integer
        Dim Customer As GBasic.GBString

        Customer = New GBasic.GBString
        GGlobal.InitList(List, True)
        ' The collection is emptied from index 1 until Count is 0, so the pairs never accumulate
        ' over repeated calls.
        While ClientFactures.Count
            ClientFactures.Remove(1)
        End While
        SQLSelect = "SELECT Code, ContractCustomer_code FROM Invoice"
        SQLSelect = SQLSelect & " WHERE Status=" & CStr(GData.GDeclaration.EInvoiceStatus.EIvVState)
        SQLSelect = SQLSelect & " AND ContractCustomer_CompanyCode " & UI.Company.Code.VBtoSQLEgal

        Success = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(SQLSelect, Rs, RowCount)
        If Success Then
            Do While Not Rs.EOF
                ' Both adds happen together for each row, keeping customer and invoice adjacent,
                ' as GetCustomerFacture requires.
                ClientFactures.Add(Trim(CStr(Rs.rdoColumns("ContractCustomer_code").Value)), Nothing, Nothing, Nothing)
                ClientFactures.Add(Trim(CStr(Rs.rdoColumns("Code").Value)), Nothing, Nothing, Nothing)
                Rs.MoveNext()
            Loop
            Rs.Close()
        End If
    End Sub
	''' <summary>
	''' MakeClientReq and the query come first, then the filled array is bound to the grid.
	''' </summary>
	Private Sub RefreshGrid()
		RefreshMyList()
        RefreshDisplay()
	End Sub
    ''' <summary>
    ''' Runs MakeClientReq's query and rebuilds X with one row per customer; when the query fails, X
    ''' and CountReq keep their previous contents.
    ''' </summary>
    Private Sub RefreshMyList()
        Dim cmd As String
        Dim RowCount As Integer
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim result As Boolean
        Dim i As Short
        Dim Facture As String
        Dim Contract As GBasic.GBString

        Contract = New GBasic.GBString
        cmd = MakeClientReq()
        result = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(cmd, rs, RowCount)
        If result Then
            X.Redim(0, RowCount - 1, 0, 3)
            CountReq = CShort(RowCount)
            For i = 0 To RowCount - 1
                X.Value(i, CCODE) = Trim(CStr(rs.rdoColumns("Code").Value))
                X.Value(i, CLABEL) = Trim(CStr(rs.rdoColumns("Name").Value))
                Contract.SQLToVB(rs.rdoColumns("Contract_Code").Value)
                X.Value(i, CCTR) = Contract.Value
                ' GetCustomerFacture trims both sides, so the untrimmed code still matches.
                Facture = GetCustomerFacture(CStr(rs.rdoColumns("Code").Value))
                X.Value(i, CFAC) = Facture
                rs.MoveNext()
            Next i
            rs.Close()
        End If
    End Sub
	''' <summary>
	''' Builds the grid query: bed-day customers of the company with a contract code, limited by
	''' each non-blank filter and ordered by colOrder and descOrder. It also saves the filters into
	''' the shared fields used by the next Load.
	''' </summary>
	Private Function MakeClientReq() As String

		Dim Criteria As New GBasic.GBString
		Dim i As Short
		Dim FactureCustomers As New GBasic.GCollectionString

		MakeClientReq = "SELECT Code,Name,Contract_Code FROM ContractCustomer "
		MakeClientReq = MakeClientReq & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        MakeClientReq = MakeClientReq & " AND ContractType= " & CStr(GData.GDeclaration.EContractCUType.ECCBedDay)
        MakeClientReq = MakeClientReq & " AND Contract_Code is not NULL "

		' Customer and contract filters go through TranslateLikeCriteria, so the typed text is
		' treated as a like pattern rather than an exact code.
		If Trim(GComboClient.Text) <> "" Then
			Criteria.Value = Trim(GComboClient.Text)
			MakeClientReq = MakeClientReq & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Criteria.TranslateLikeCriteria(False), False)
		End If

		If Trim(GComboContract.Text) <> "" Then
			Criteria.Value = Trim(GComboContract.Text)
			MakeClientReq = MakeClientReq & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Contract_Code", Criteria.TranslateLikeCriteria(False), False)
		End If

		' The invoice mask is turned into customer codes through GetFactureCustomer. When it finds
		' none, the mask with "$$$" appended is used as a Code criterion instead.
		If Trim(GMaskFacture.Text) <> "" Then
			GetFactureCustomer((GMaskFacture.Text), FactureCustomers)
			If FactureCustomers.Count() = 0 Then
				Criteria.Value = GMaskFacture.Text & "$$$"
				MakeClientReq = MakeClientReq & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Criteria.TranslateLikeCriteria(False), False)
			Else
				' One Code limitation per matching customer, joined by OR inside parentheses; with
				' customers A and B the clause is "AND ( limA OR limB)". The separator is skipped
				' after the last item because i has then reached Count + 1.
				i = 1
				MakeClientReq = MakeClientReq & " AND ( "
				While i < FactureCustomers.Count() + 1
					Criteria.Value = FactureCustomers.Item(i)
					MakeClientReq = MakeClientReq & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Criteria.TranslateLikeCriteria(False), False)
					i = i + 1
					If i <> FactureCustomers.Count + 1 Then
						MakeClientReq = MakeClientReq & " OR "
					End If
				End While
				MakeClientReq = MakeClientReq & ")"
			End If
		End If

		' List_HeadClick returns early for the invoice column, so colOrder stays within these
		' three cases.
		Select Case colOrder
			Case 0
                MakeClientReq = MakeClientReq & "ORDER BY Code"
			Case 1
                MakeClientReq = MakeClientReq & "ORDER BY Name"
			Case 2
                MakeClientReq = MakeClientReq & "ORDER BY Contract_Code"
        End Select
        ' The direction is appended after the ORDER BY clause, giving for example "ORDER BY Name
        ' DESC" on the second click of the name header.
        MakeClientReq = MakeClientReq & IIf(descOrder, " DESC", " ASC")
		VGComboCClient = Trim(GComboClient.BoundText)
		VGComboCContrat = Trim(GComboContract.BoundText)
		VGMaskFacture = Trim(GMaskFacture.Text)


	End Function
	''' <summary>
	''' Replaces the contents of Customers with the customer code of each EIvVState invoice of the
	''' company whose code matches Facture as a like pattern. A customer with several matching
	''' invoices is added once per invoice.
	''' </summary>
	Private Sub GetFactureCustomer(ByRef Facture As String, ByRef Customers As GBasic.GCollectionString)
        Dim Request As String
        Dim RowCount As Integer
        Dim result As Boolean
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim Criteria As New GBasic.GBString

        While Customers.Count()
            Customers.Remove(1)
        End While
        Criteria.Value = Facture
        Request = "SELECT ContractCustomer_code FROM invoice"
        Request = Request & " WHERE Status=" & CStr(GData.GDeclaration.EInvoiceStatus.EIvVState)
        Request = Request & " AND ContractCustomer_CompanyCode " & UI.Company.Code.VBtoSQLEgal
        Request = Request & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Criteria.TranslateLikeCriteria(False), False)
        result = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Request, rs, RowCount)
        If result Then
            Do While Not rs.EOF
                Customers.Add(Trim(CStr(rs.rdoColumns("ContractCustomer_code").Value)), Nothing, Nothing, Nothing)
                rs.MoveNext()
            Loop
            rs.Close()
        End If

    End Sub
	''' <summary>
	''' Joins with "-" the invoice codes paired with Customer in ClientFactures. With pairs C1/F10,
	''' C2/F11, C1/F12, customer C1 gives "F10-F12"; a customer with no pair gives "".
	''' </summary>
	Private Function GetCustomerFacture(ByVal Customer As String) As String
		Dim i As Short

		GetCustomerFacture = ""
		i = 1
		While i < ClientFactures.Count() + 1
			If Trim(Customer) = Trim(ClientFactures.Item(i)) Then
				If GetCustomerFacture <> "" Then
					GetCustomerFacture = GetCustomerFacture & "-" & Trim(ClientFactures.Item(i + 1))
				Else
					GetCustomerFacture = Trim(ClientFactures.Item(i + 1))
				End If
			End If
			' Moving by two keeps i on customer positions and skips their invoice codes.
			i = i + 2
		End While

	End Function
    Private Sub RefreshDisplay()
        ' MyList is pointed at the grid again before binding, so its selection works on the grid
        ' that has just been refilled.
        MyList.List = List
        X.BindToGrid(List)
    End Sub

End Class
