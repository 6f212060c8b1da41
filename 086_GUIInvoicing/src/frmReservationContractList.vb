' Lists the current company's contract customers (ContractCustomer rows of the reservation
' contract type that have a contract code) in a grid, with the codes of their invoices still to be
' validated. Users can filter by client, contract or invoice code, sort by column header, print
' follow-up reports, or start an invoice for the selected customers. Load restores the last filter
' from shared fields, caches pending invoices in ClientFactures and fills the grid through
' InitmyList. Later listings go through RefreshGrid: MakeClientReq builds the SQL, RefreshMyList
' fills X, and RefreshDisplay binds X to the grid. UpdateContext enables the buttons from the
' selection count kept in MyList.SelBookmarks.
Option Strict Off
Option Explicit On
Friend Class frmReservationContractList
	Inherits GGlobal.GAbstractContractList
	
	Const SPACE_Renamed As Short = 5
	''' <summary>
	''' Wrapper whose SelBookmarks holds the selected row bookmarks read by UpdateContext,
	''' cmdFac_Click and cmdPrint_Click; Load replaces this instance and RefreshDisplay points it at
	''' List.
	''' </summary>
	Dim MyList As New GUI.GTDBGrid
	Dim MyForm As New GUI.GForm
	Dim StatusMessage As String
	''' <summary>
	''' Row count of the last successful customer query, shown in the status bar before
	''' StatusMessage, e.g. "12 " followed by the message.
	''' </summary>
	Dim CountReq As Short
	''' <summary>
	''' Grid data: one row per customer and four columns indexed by CCODE to CFAC, bound to List by
	''' RefreshDisplay after every fill.
	''' </summary>
	Dim X As New GUI.GXArray
	
    ''' <summary>
    ''' Indexes into message group 43 for LoadMessage; EColCode and EColLabel (0 and 1) also serve
    ''' MakeClientReq as sort column numbers, matching CCODE and CLABEL.
    ''' </summary>
    Private Enum ELabel
        EColCode = 0
        EColLabel
        ETitle
        EColCtr
        EColFac
        ELOpen
        ELFac
        EStatus
        ELClose
        ELPrint
        ELabelClient
        ELabelContract
        ELabelFacture
        ECommandReset
        ECommandList
        EFrameSelection
    End Enum

    '***Declaration for the ListGrid***
    Const CCODE As Short = 0
	Const CLABEL As Short = 1
	Const CCTR As Short = 2
	Const CFAC As Short = 3

	
	''' <summary>
	''' Pending invoice codes keyed by company code plus customer code, several codes joined with "
	''' - "; filled by InitFactu and read only by InitmyList.
	''' </summary>
	Dim Facs As New GBasic.GCollectionGBString
	''' <summary>
	''' Flat list kept in pairs, customer code then invoice code, so GetCustomerFacture can walk it
	''' in steps of two.
	''' </summary>
	Dim ClientFactures As New GBasic.GCollectionString
	
	''' <summary>
	''' Shared by all instances: MakeClientReq saves the last filter here and Load puts it back, so
	''' a reopened list keeps its filter.
	''' </summary>
	Private Shared VGComboCClient As String
	Private Shared VGComboCContrat As String
	Private Shared VGMaskFacture As String
	
	'** for grid order **
    Private Shared colOrder As Short = 1
    Private Shared descOrder As Boolean = False
	
    Public Sub New()
        MyBase.New(GetType(mdiReservationContract))
        InitializeComponent()

        ' Gives the grid to the inherited TL member.
        TL = List
    End Sub
	
	Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
		ShowMdi()
	End Sub
	
	''' <summary>
	''' Open needs exactly one selected row; Invoice and Print only need visible rows, whatever the
	''' selection count, zero included. The rights check comes last, so a cashier without
	''' "SFInvoiceUpd" never gets Invoice even with rows selected.
	''' </summary>
	Private Sub UpdateContext()
		Dim count As Short
        If List.VisibleRows > 0 Then
            count = MyList.SelBookmarks.Count
            If count <> 1 Then
                cmdOpen.Enabled = False
                cmdFac.Enabled = True
                cmdPrint.Enabled = True
            Else
                cmdOpen.Enabled = True
                cmdFac.Enabled = True
                cmdPrint.Enabled = True
            End If
        Else
            cmdFac.Enabled = False
            cmdOpen.Enabled = False
            cmdPrint.Enabled = False
        End If

        ' security
        If UI.Cashier.Allow("SFInvoiceUpd") = False Then
            cmdFac.Enabled = False
        End If

    End Sub
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdclose.Click
		Close()
	End Sub
	
	''' <summary>
	''' Copies the hidden code of each selected row into frmNewInvoice.Custs, marks the request as a
	''' reservation contract and shows the invoice form modally; with no selection nothing happens.
	''' </summary>
	Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click

		Dim MyCLient As GBasic.GBString
        Dim MyObject As Object
        Dim MyForm As frmNewInvoice
		
        MyForm = New frmNewInvoice()
        If MyList.SelBookmarks.Count <> 0 Then
			Cursor = System.Windows.Forms.Cursors.WaitCursor
			
			For	Each MyObject In MyList.SelBookmarks
                MyCLient = New GBasic.GBString
                ' The bookmark, converted with CInt, serves as the row index for reading the code
                ' cell.
                MyCLient.Value = List.Columns.Item(CCODE).CellText(CInt(MyObject))
                MyForm.Custs.Add(MyCLient)
            Next MyObject
			
            MyForm.CType_Renamed = GData.GDeclaration.EContractCUType.ECUTRContract
			' The cursor is reset before ShowDialog so the modal form is not shown with the wait
			' cursor.
			Cursor = System.Windows.Forms.Cursors.Default
            MyForm.ShowDialog()
            MyForm.Dispose()
            ' When cal is False this list closes after the invoice form; when it is True the list
            ' stays open.
            If MyForm.cal Then
            Else
                Close()
            End If
        End If
    End Sub
	
	''' <summary>
	''' Asks frmPrintList for a report; an empty ReportItem ends without printing, otherwise the
	''' selected codes go to the chosen follow-up report and the status bar text is restored.
	''' </summary>
	Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click

		Dim MyCustomer As GBasic.GBString
        Dim MyObject As Object
		Dim CustomerList As GBasic.GCollectionGBString = New GBasic.GCollectionGBString
		Dim MyReturned As Boolean
		Dim frmPrintList As frmPrintList = New frmPrintList
		Dim MyPrint As GUI.GReportDoc = New GUI.GReportDoc

        If MyList.SelBookmarks.Count <> 0 Then
            frmPrintList.PrintList = GDeclaration.EUIInvoicingDomain.EUIIDReservationContractList
            frmPrintList.ShowDialog()
            If Not (frmPrintList.ReportItem = "") Then
                Cursor = System.Windows.Forms.Cursors.WaitCursor
                For Each MyObject In MyList.SelBookmarks
                    MyCustomer = New GBasic.GBString
                    MyCustomer.Value = List.Columns.Item(CCODE).CellText(CInt(MyObject))
                    CustomerList.Add(MyCustomer)
                Next MyObject
                ' Option Strict Off lets ReportItem be compared with the numbers: item 0 prints
                ' the follow-up summary and item 1 the detail.
                Select Case frmPrintList.ReportItem
                    Case 0
                        MyReturned = UI.PrintContractFollowUp(CustomerList, GData.GDeclaration.EContractCUType.ECUTRContract, MyPrint)
                    Case 1
                        MyReturned = UI.PrintContractFollowUpDetail(CustomerList, GData.GDeclaration.EContractCUType.ECUTRContract, MyPrint)
                End Select
                MyPrint.Action = 1
                Cursor = System.Windows.Forms.Cursors.Default
            End If
            mdiMainForm.MyStatusBar.State(1, CStr(CountReq) & " " & StatusMessage)
        End If
	End Sub
	
	''' <summary>
	''' Moves to the first row, reloads with the current filters and sort, then recomputes the
	''' buttons and makes Enter trigger Open again.
	''' </summary>
	Private Sub CommandList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandList.Click
		Cursor = System.Windows.Forms.Cursors.WaitCursor

		List.MoveFirst()

		RefreshGrid()

		UpdateContext()
		AcceptButton = cmdOpen
		List.Focus()
		List.Refresh()
        mdiMainForm.MyStatusBar.State(1, CStr(CountReq) & " " & StatusMessage)
		Cursor = System.Windows.Forms.Cursors.Default		
	End Sub
	
	''' <summary>
	''' Clearing the three filters before listing also overwrites the saved shared filter, because
	''' MakeClientReq stores the now empty values.
	''' </summary>
	Private Sub CommandReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandReset.Click
		GComboClient.Text = ""
		GComboContract.Text = ""
		GMaskFacture.Text = ""
		CommandList_Click(CommandList, New System.EventArgs())
	End Sub
	
	''' <summary>
	''' Errors in this refresh are ignored; each activation rewrites status bar slot 1, which
	''' Deactivate and Closed clear again.
	''' </summary>
	Private Sub frmReservationContractList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated		
		On Error Resume Next
		Cursor = System.Windows.Forms.Cursors.WaitCursor
		Refresh()
        mdiMainForm.MyStatusBar.State(1, CStr(CountReq) & " " & StatusMessage)
		UpdateContext()
		cmdOpen.Focus()
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	Private Sub frmReservationContractList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate	
        mdiMainForm.MyStatusBar.State(1, "")
	End Sub
	
	''' <summary>
	''' The combos must be loaded before BoundText is set. Errors while restoring a saved value are
	''' ignored so a stale value cannot stop the load. The first fill through InitmyList lists every
	''' customer ordered by Code, without the restored filters.
	''' </summary>
	Private Sub frmReservationContractList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		MyForm.Frm = Me
		MyForm.CenterScreen()

		Cursor = System.Windows.Forms.Cursors.WaitCursor
	
		MyList = New GUI.GTDBGrid

		LoadCombos()

		On Error Resume Next
		GComboClient.BoundText = VGComboCClient
		GComboContract.BoundText = VGComboCContrat
		GMaskFacture.Text = VGMaskFacture
		On Error GoTo 0

        ' the current code select oly code factures with line or contract
        ' change
        SelectCustomerFacture()


		InitList(List, True)
		InitmyList()
		LoadMessage()
		Cursor = System.Windows.Forms.Cursors.Default
	End Sub

    ''' <summary>
    ''' Each caption is message group 43 at the ELabel index of that control.
    ''' </summary>
    Private Sub LoadMessage()

        List.Columns.Item(CCODE).Caption = MMessage.FindMessage(43, ELabel.EColCode)
        List.Columns.Item(CLABEL).Caption = MMessage.FindMessage(43, ELabel.EColLabel)
        List.Columns.Item(CCTR).Caption = MMessage.FindMessage(43, ELabel.EColCtr)
        List.Columns.Item(CFAC).Caption = MMessage.FindMessage(43, ELabel.EColFac)

        Text = MMessage.FindMessage(43, ELabel.ETitle)
        StatusMessage = MMessage.FindMessage(43, ELabel.EStatus)
        cmdOpen.Text = MMessage.FindMessage(43, ELabel.ELOpen)
        cmdFac.Text = MMessage.FindMessage(43, ELabel.ELFac)
        cmdclose.Text = MMessage.FindMessage(43, ELabel.ELClose)
        cmdPrint.Text = MMessage.FindMessage(43, ELabel.ELPrint)
		LabelClient.Text = MMessage.FindMessage(43, ELabel.ELabelClient)
		LabelContract.Text = MMessage.FindMessage(43, ELabel.ELabelContract)
		LabelFacture.Text = MMessage.FindMessage(43, ELabel.ELabelFacture)
		CommandReset.Text = MMessage.FindMessage(43, ELabel.ECommandReset)
		CommandList.Text = MMessage.FindMessage(43, ELabel.ECommandList)
		FrameSelection.Text = MMessage.FindMessage(43, ELabel.EFrameSelection)
		
	End Sub
	Private Sub frmReservationContractList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed		
        mdiMainForm.MyStatusBar.State(1, "")
	End Sub
	
	Private Sub TDBGrid1_DblClick()
		If cmdOpen.Enabled Then
			cmdOpen_Click(cmdOpen, New System.EventArgs())
		End If
	End Sub
	''' <summary>
	''' Fills X with all contract customers of the company, ordered by Code. It calls InitFactu
	''' first because the invoice column comes from Facs. Unlike RefreshMyList, the label column
	''' here holds the code followed by the name.
	''' </summary>
	Private Sub InitmyList()
		Dim SQL As String
        Dim RS As GBasic.GMDBResultSet
        Dim n As Integer
		Dim OK As Boolean
		Dim i As Short
		Dim MyCode As GBasic.GBString
        SQL = " SELECT Code,Name,Contract_Code FROM ContractCustomer "
        SQL = SQL & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        SQL = SQL & " AND  ContractType= " & GData.GDeclaration.EContractCUType.ECUTRContract
		SQL = SQL & " AND  Contract_Code is not NULL "
		SQL = SQL & " ORDER BY Code "
		InitFactu()
        OK = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(SQL, RS, n)
        If OK Then
            ' X gets rows 0 to n-1 and columns 0 to 3; for 3 customers, rows 0, 1 and 2.
            X.Redim(0, n - 1, 0, 3)
            CountReq = n
            For i = 0 To n - 1
                X.Value(i, CCODE) = Trim(RS.rdoColumns("Code").Value)
                X.Value(i, CLABEL) = Trim(RS.rdoColumns("Code").Value) & " " & Trim(RS.rdoColumns("Name").Value)
                X.Value(i, CCTR) = Trim(RS.rdoColumns("Contract_Code").Value)
                ' The key is the company code plus the trimmed customer code, matching the key
                ' InitFactu builds from ContractCustomer_CompanyCode and ContractCustomer_Code.
                ' This limits the column to this company even though InitFactu reads invoices of
                ' every company.
                MyCode = Facs.FindItem(UI.Company.Code.Value & Trim(RS.rdoColumns("Code").Value))
                If Not MyCode Is Nothing Then
                    X.Value(i, CFAC) = MyCode.Value
                End If
                RS.MoveNext()
            Next i
        End If
        RefreshDisplay()
        ' Only the display column is hidden; X still holds the code that the invoice and print
        ' actions read.
        List.Splits(0).DisplayColumns(CCODE).Visible = False

    End Sub
	
	''' <summary>
	''' While a filter field has focus, Enter runs the listing instead of Open; the same holds for
	''' the contract and invoice fields below.
	''' </summary>
	Private Sub GComboClient_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboClient.Enter
		AcceptButton = CommandList
	End Sub
	Private Sub GComboContract_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboContract.Enter
		AcceptButton = CommandList
	End Sub
	Private Sub GMaskFacture_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskFacture.Enter
		AcceptButton = CommandList
	End Sub
	Private Sub List_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		AcceptButton = cmdOpen
	End Sub

    ''' <summary>
    ''' The invoice column cannot be sorted. Clicking the current sort column flips the direction,
    ''' and another column starts ascending; clicking Name twice from the default gives Name DESC.
    ''' </summary>
    Private Sub List_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.HeadClick

        If e.ColIndex = CFAC Then Exit Sub

        ' set cursor
        Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' set the sort order
        If e.ColIndex = colOrder Then
            descOrder = Not descOrder
        Else
            descOrder = False
        End If
        colOrder = e.ColIndex

        ' move to the first
        List.MoveFirst()

        ' refresh grid
        RefreshGrid()

        ' update context
        UpdateContext()

        ' refurbish controls
        AcceptButton = cmdOpen
        List.Focus()

        ' reset cursor
        Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub List_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles List.RowColChange
        ' A move without Ctrl or Shift leaves the current row as the only one selected; with them the
        ' current row is added to the selection. UpdateContext then recounts the selection to decide
        ' which buttons are enabled.
        If ModifierKeys = System.Windows.Forms.Keys.None Then MyList.SelBookmarks.Clear()
        MyList.SelBookmarks.Add(List.Bookmark)
        UpdateContext()
    End Sub

    Private Sub List_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles List.DoubleClick
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Groups every invoice still to be validated by company and customer. The first invoice
    ''' creates the entry through SQLToVB and later ones are appended, so invoices A1 and A2 of one
    ''' customer give "A1 - A2".
    ''' </summary>
    Private Sub InitFactu()
        Dim SQL As String
        Dim RS As GBasic.GMDBResultSet
        Dim n As Integer
        Dim OK As Boolean
        Dim i As Short
        Dim Fac As GBasic.GBString
        SQL = " SELECT Code,ContractCustomer_CompanyCode,ContractCustomer_Code"
        SQL = SQL & " FROM Invoice "
        SQL = SQL & " WHERE Status=" & GData.GDeclaration.EIState.EISToBeValidated
        OK = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(SQL, RS, n)
        If OK Then
            For i = 0 To n - 1
                Fac = Me.Facs.FindItem(Trim(RS.rdoColumns("ContractCustomer_CompanyCode").Value) & Trim(RS.rdoColumns("ContractCustomer_Code").Value))
                If Fac Is Nothing Then
                    Fac = New GBasic.GBString
                    Fac.SQLToVB(RS.rdoColumns("Code").Value)
                    Facs.Add(Fac, Trim(RS.rdoColumns("ContractCustomer_CompanyCode").Value) & Trim(RS.rdoColumns("ContractCustomer_Code").Value))
                Else
                    Fac.Value = Fac.Value & " - " & Trim(RS.rdoColumns("Code").Value)
                End If
                RS.MoveNext()
            Next i
        End If
        RS.Close()
    End Sub
	''' <summary>
	''' The client combo uses the same customer filter as the grid and sorts by Code or Name
	''' according to B2BOrderBy. Both combos bind the trimmed code and show "code label".
	''' </summary>
	Private Sub LoadCombos()
        Dim MyString As String
        MyString = "SELECT ltrim(rtrim(Code)) As CCode,Code+' '+Name As CodeLabel"
        MyString = MyString & " FROM ContractCustomer "
        MyString = MyString & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        MyString = MyString & " AND  ContractType= " & GData.GDeclaration.EContractCUType.ECUTRContract
        MyString = MyString & " AND  Contract_Code is not NULL "
        MyString = MyString & " ORDER BY"
        If UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            MyString = MyString & " Code"
        Else
            MyString = MyString & " Name"
        End If

        GComboClient.DSN = GDataGDGlobal_definst.GD.DSN
        GComboClient.SQL = MyString
        GComboClient.BoundColumn = "CCode"
        GComboClient.ListField = "CodeLabel"

        MyString = "SELECT distinct ltrim(rtrim(Code)) As CCode,Code+' '+Label As CodeLabel FROM Contract"
        MyString = MyString & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        MyString = MyString & " AND  Code is not NULL "

        ' The contract list comes from the DSN of GD.RallaVel, not from the customer connection.
        GComboContract.DSN = GDataGDGlobal_definst.GD.RallaVel.DSN
        GComboContract.SQL = MyString
        GComboContract.BoundColumn = "CCode"
        GComboContract.ListField = "CodeLabel"
    End Sub
	''' <summary>
	''' Rebuilds ClientFactures from this company's invoices still to be validated. Each invoice
	''' adds its customer code and then its own code, so the pairs stay aligned.
	''' </summary>
	Private Sub SelectCustomerFacture()
		Dim SQL As String
        Dim RS As GBasic.GMDBResultSet
        Dim OK As Boolean

		InitList(List, True)

		' Count is converted to Boolean and removal always takes the first item of the 1-based
		' collection, so the loop runs until the collection is empty.
		Do While ClientFactures.Count
			ClientFactures.Remove(1)
		Loop

        SQL = "SELECT Code, ContractCustomer_code FROM Invoice"
        SQL = SQL & " WHERE Status=" & GData.GDeclaration.EIState.EISToBeValidated
        SQL = SQL & " AND ContractCustomer_CompanyCode " & UI.Company.Code.VBtoSQLEgal
        Dim n As Integer
		OK = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(SQL, RS, n)
        If OK Then
            Do While Not RS.EOF
                ClientFactures.Add(Trim(RS.rdoColumns("ContractCustomer_code").Value))
                ClientFactures.Add(Trim(RS.rdoColumns("Code").Value))
                RS.MoveNext()
            Loop
            RS.Close()
        End If

    End Sub
	Private Sub RefreshGrid()
		RefreshMyList()
		RefreshDisplay()
	End Sub
	''' <summary>
	''' Fills X from the filtered, sorted query. The label column holds the name only, and SQLToVB
	''' reads the contract code so a null contract becomes the GBString value. When the query fails,
	''' X and CountReq keep their previous content.
	''' </summary>
	Private Sub RefreshMyList()
		Dim SQL As String
		Dim OK As Boolean
		Dim i As Short
		Dim n As Integer
		Dim RS As GBasic.GMDBResultSet
        Dim MyFacture As String
        Dim TmpString As New GBasic.GBString
		
		
		'***First of all, we refresh the Grid***
		SQL = MakeClientReq
		OK = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(SQL, RS, n)
		
		If OK Then
			X.Redim(0, n - 1, 0, 3)
			CountReq = n
			
			For i = 0 To n - 1
				X.Value(i, CCODE) = Trim(RS.rdoColumns("Code").Value)
				X.Value(i, CLABEL) = Trim(RS.rdoColumns("Name").Value)
                TmpString.SQLToVB(RS.rdoColumns("Contract_Code").Value)
				X.Value(i, CCTR) = TmpString.Value
				' Joins the customer's pending invoices from ClientFactures, so this column
				' reflects the cache loaded on form load.
				MyFacture = GetCustomerFacture(RS.rdoColumns("Code").Value)
				X.Value(i, CFAC) = MyFacture
                RS.MoveNext()
            Next i
            RS.Close()
		End If
	End Sub

	''' <summary>
	''' Each non-empty filter adds an AND clause built by CreateSQLLimitation from the like-criteria
	''' translation of its text. The invoice filter is first turned into customer codes by
	''' GetFactureCustomer.
	''' </summary>
	Private Function MakeClientReq() As String

		Dim MyString As New GBasic.GBString
		Dim i As Short
        Dim SQL As String
		Dim MyCustomerList As New GBasic.GCollectionString
		
		
        SQL = "SELECT Code,Name,Contract_Code FROM ContractCustomer "
        SQL = SQL & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
        SQL = SQL & " AND  ContractType= " & GData.GDeclaration.EContractCUType.ECUTRContract
        SQL = SQL & " AND  Contract_Code is not NULL "

		If Trim(GComboClient.Text) <> "" Then
			MyString.Value = Trim(GComboClient.Text)
			SQL = SQL & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", MyString.TranslateLikeCriteria(False), False)
		End If
		
		If Trim(GComboContract.Text) <> "" Then
			MyString.Value = Trim(GComboContract.Text)
			SQL = SQL & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Contract_Code", MyString.TranslateLikeCriteria(False), False)
		End If
		
		If Trim(GMaskFacture.Text) <> "" Then
            GetFactureCustomer((GMaskFacture.Text), MyCustomerList)
            If MyCustomerList.Count = 0 Then
                ' With no matching customer, the invoice text with "$$$" appended becomes the Code
                ' criterion.
                MyString.Value = GMaskFacture.Text & "$$$"
                SQL = SQL & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", MyString.TranslateLikeCriteria(False), False)
            Else
                i = 1
                ' Customers C1 and C2 give "AND ( <C1 clause> OR <C2 clause>)".
                SQL = SQL & " AND ( "
                Do While i < MyCustomerList.Count + 1
                    MyString.Value = MyCustomerList.Item(i)
                    SQL = SQL & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", MyString.TranslateLikeCriteria(False), False)
                    i = i + 1
                    ' An OR is added only between clauses: with two customers, i becomes 2 and
                    ' gets an OR, then i becomes 3, which equals Count + 1, and no OR follows.
                    If i <> MyCustomerList.Count + 1 Then
                        SQL = SQL & " OR "
                    End If
                Loop
                SQL = SQL & ")"
            End If
        End If

        SQL = SQL & " ORDER BY "
        ' Column 0 sorts by Code, 1 by Name, 2 by Contract_Code, and anything else by Name;
        ' HeadClick never stores column 3.
        Select Case colOrder
            Case ELabel.EColCode
                SQL = SQL & "Code"
            Case ELabel.EColLabel
                SQL = SQL & "Name"
            Case CCTR
                SQL = SQL & "Contract_Code"
            Case Else
                SQL = SQL & "Name"
        End Select

        SQL = SQL & IIf(descOrder, " DESC", " ASC")

        ' The client and contract filters are saved as BoundText, but the query above filtered on
        ' Text.
        VGComboCClient = Trim(GComboClient.BoundText)
		VGComboCContrat = Trim(GComboContract.BoundText)
		VGMaskFacture = Trim(GMaskFacture.Text)
		
		MakeClientReq = SQL
	End Function
	''' <summary>
	''' Clears Customers, then adds the customer code of each of this company's pending invoices
	''' whose code matches Facture. A customer with several matching invoices is added once per
	''' invoice.
	''' </summary>
	Private Sub GetFactureCustomer(ByRef Facture As String, ByRef Customers As GBasic.GCollectionString)
        Dim SQL As String
        Dim n As Integer
        Dim OK As Boolean
        Dim RS As GBasic.GMDBResultSet
        Dim MyFacture As New GBasic.GBString

        Do While Customers.Count
            Customers.Remove(1)
        Loop
        MyFacture.Value = Facture
        SQL = "SELECT ContractCustomer_code FROM Invoice"
        SQL = SQL & " WHERE Status=" & GData.GDeclaration.EIState.EISToBeValidated
        SQL = SQL & " AND ContractCustomer_CompanyCode " & UI.Company.Code.VBtoSQLEgal
        SQL = SQL & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", MyFacture.TranslateLikeCriteria(False), False)
        OK = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(SQL, RS, n)
        If OK Then
            Do While Not RS.EOF
                Customers.Add(Trim(RS.rdoColumns("ContractCustomer_code").Value))
                RS.MoveNext()
            Loop
            RS.Close()
        End If

    End Sub
	''' <summary>
	''' Odd positions of ClientFactures hold customer codes and the next item holds the invoice.
	''' Pairs (C1,F1), (C2,F2), (C1,F3) give "F1-F3" for C1, and a customer with no pairs gets "".
	''' </summary>
	Private Function GetCustomerFacture(ByVal Customer As String) As String

		Dim i As Short
		GetCustomerFacture = ""
		For i = 1 To ClientFactures.Count Step 2
			If Trim(Customer) = Trim(ClientFactures.Item(i)) Then
				If (GetCustomerFacture <> "") Then
					GetCustomerFacture = GetCustomerFacture & "-" & Trim(ClientFactures.Item(i + 1))
				Else
					GetCustomerFacture = Trim(ClientFactures.Item(i + 1))
				End If
			End If
		Next 
	End Function
	''' <summary>
	''' Must follow every change to X, so the grid and MyList's selection work against the current
	''' rows.
	''' </summary>
	Private Sub RefreshDisplay()
		MyList.List = List
		X.BindToGrid(List)
	End Sub
End Class
