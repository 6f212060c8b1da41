' Lists block-contract customers of the current company in a grid, with their contract code and
' their recorded invoice numbers, filtered by customer, contract and invoice pattern. On load the
' filter combos get their queries, earlier filter values are restored, recorded invoices are
' cached as customer/invoice pairs, and RefreshGrid builds the customer query, fills the X array
' and binds it to the grid. Filters and sort column are kept in shared fields, so a later instance
' of the form reopens with the same criteria. Buttons open the selected customer, start invoicing
' or print a follow-up for the selected rows, and UpdateContext keeps them enabled to match the
' selection.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class frmBlockContractList
	Inherits GGlobal.GAbstractContractList
	
	''' <summary>
	''' Message identifiers looked up in message group 36 by LoadMessage; the members take implicit
	''' values from 0 in declaration order, so inserting or reordering members shifts every caption
	''' after that point.
	''' </summary>
	Private Enum ELabel
		EColCode
		EColLabel
		ETitle
		EColCtr
		EColFac
		ELOpen
		ELFac
		EStatus
		ELClose
		ELPrint
		EcmdFill
		EMTitle
		EMLabel
		EExcel
		ETExcel
		EMStatus
		EPrintingExcel
		ENbPrintedExcel
		EUpdatingRecap
        ELister
        ELblClient
        ELblContract
        ELblFactNumber
        ELblControl
        ElbReset
    End Enum
	
	Private Const SPACE_Renamed As Short = 5
	
	''' <summary>
	''' Gives access to the grid's selected bookmarks; RefreshDisplay points it at List each time
	''' the grid is rebound.
	''' </summary>
	Private MyList As GUI.GTDBGrid = New GUI.GTDBGrid
	Private MyForm As GUI.GForm = New GUI.GForm
	''' <summary>
	''' Localized status text, shown after the row count CountReq in the main status bar.
	''' </summary>
	Private StatusMessage As String
    ''' <summary>
    ''' Number of rows returned by the last successful customer query; it keeps its old value if the
    ''' query fails.
    ''' </summary>
    Private CountReq As Short
    ''' <summary>
    ''' Row buffer bound to the grid, with columns code, name, contract code and invoice numbers.
    ''' </summary>
    Private X As GUI.GXArray = New GUI.GXArray
	Private SMStatus As String
    Dim Facs As GBasic.GCollectionGBString = New GBasic.GCollectionGBString
    ''' <summary>
    ''' Flat list of pairs: each customer code is followed by one of its recorded invoice codes, so
    ''' entries 1, 3, 5… are customers and 2, 4, 6… are invoices.
    ''' </summary>
    Dim ClientFactures As GBasic.GCollectionString = New GBasic.GCollectionString
	
    ''' <summary>
    ''' Grid column indexes; they match the column order written into X by RefreshMyList.
    ''' </summary>
    Private Const CCODE As Short = 0

    Private Const CLABEL As Short = 1

    Private Const CCTR As Short = 2

    Private Const CFAC As Short = 3

	
	''' <summary>
	''' Shared so the sort column, sort direction and filter values survive closing the form and
	''' apply to the next instance.
	''' </summary>
	Private Shared colOrder As Short = 0
	Private Shared VGComboCClient As String 
	Private Shared VGComboCContrat As String 
	Private Shared VGMaskFacture As String 
	Private Shared descOrder As Boolean = False 
	
	''' <summary>
	''' Passes mdiBlockContract to the base list class and hands it this form's grid as TL.
	''' </summary>
	Public Sub New()
		MyBase.New(GetType(mdiBlockContract))
		InitializeComponent()
		TL = List
	End Sub
	
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        ShowMdi()
    End Sub

    ''' <summary>
    ''' Open needs exactly one selected row, while invoicing and printing need only a non-empty
    ''' grid; with no visible rows all three are disabled whatever is selected.
    ''' </summary>
    Private Sub UpdateContext()
        Dim nb As Short
        If List.VisibleRows > 0 Then
            nb = MyList.SelBookmarks.Count
            If nb <> 1 Then
                cmdOpen.Enabled = False
                cmdFac.Enabled = True
                cmdPrint.Enabled = True
            Else
                cmdOpen.Enabled = True
                cmdFac.Enabled = True
                cmdPrint.Enabled = True
            End If
        Else
            cmdPrint.Enabled = False
            cmdFac.Enabled = False
            cmdOpen.Enabled = False
        End If
        ' The invoicing permission is checked last, so it overrides the selection-based enabling
        ' above.
        If Not GGlobal.UI.Cashier.Allow("SFInvoiceUpd") Then
            cmdFac.Enabled = False
        End If
    End Sub
	
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdclose.Click
        Me.Close()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Sends the code column of every selected row to a new-invoice dialog as block-contract
    ''' customers.
    ''' </summary>
    Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
        Dim B As GBasic.GBString
        Dim k As Object
        Dim NewInvoice As New frmNewInvoice
        If Not (MyList.SelBookmarks.Count = 0) Then
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            For Each k In MyList.SelBookmarks
                B = New GBasic.GBString
                B.Value = List.Columns(CCODE).CellText(k)
                NewInvoice.Custs.Add(B)
            Next k
            NewInvoice.CType_Renamed = GData.GDeclaration.EContractCUType.iContractBlock
            Me.Cursor = Windows.Forms.Cursors.Default
            NewInvoice.ShowDialog()
            NewInvoice.Dispose()

            ' Reads the dialog's cal flag after it closes; when it is False this list form closes
            ' as well.
            If Not NewInvoice.cal Then
                Me.Close()
            End If
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Re-runs the customer query with the current filters, but the cached invoice pairs are not
    ''' reloaded, so the invoice column still reflects invoices recorded when the form was loaded.
    ''' </summary>
    Private Sub CmdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdList.Click
        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        List.MoveFirst()
        RefreshGrid()
        UpdateContext()
        Me.AcceptButton = Me.cmdOpen
        List.Focus()
        List.Refresh()
        GGlobal.mdiMainForm.MyStatusBar.State(GUI.GStatusText.EState.ESTReady, CStr(CountReq) & " " & StatusMessage)
        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Asks which output to use, then, only for the printer choice, prints a contract follow-up for
    ''' the selected customer codes.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        Dim aString As GBasic.GBString
        Dim i As Object
        Dim CustomerList As New GBasic.GCollectionGBString
        Dim SelectPrint As New frmPrintList
        Dim Rep As New GUI.GReportDoc
        Dim CanPrint As Boolean = True
        CanPrint = True
        If MyList.SelBookmarks.Count <> 0 Then
            SelectPrint.ShowButtons = True
            SelectPrint.ShowDate1 = False
            SelectPrint.PrintList = GDeclaration.EUIInvoicingDomain.EUIIDBlockContractList
            SelectPrint.ShowDialog()
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            ' Any report item other than ePrinter prints nothing and leaves CanPrint True, so no
            ' error is shown.
            Select Case SelectPrint.ReportItem
                Case enumReportItems.ePrinter
                    For Each i In MyList.SelBookmarks
                        aString = New GBasic.GBString
                        aString.Value = List.Columns(CCODE).CellText(i)
                        CustomerList.Add(aString)
                    Next i
                    CanPrint = GGlobal.UI.PrintContractFollowUp(CustomerList, GData.GDeclaration.EContractCUType.iContractBlock, Rep, SelectPrint.Destination)
            End Select
            Me.Cursor = Windows.Forms.Cursors.Default
        End If
        ' A failed follow-up print reports the library's current error; with no selection CanPrint
        ' stays True and nothing is shown.
        If Not CanPrint Then
            GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.Error, True, "")
        End If
        Exit Sub

    End Sub

    ''' <summary>
    ''' Clearing all three filters before listing gives the unfiltered block-contract customer list
    ''' in the current sort order.
    ''' </summary>
    Private Sub CommandReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandReset.Click
        GComboCClient.Text = ""
        GComboCContrat.Text = ""
        GMaskFacture.Text = ""
        CmdList_Click(cmdList, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' Errors are ignored here so that focusing or refreshing during activation cannot interrupt
    ''' the user; the status bar gets the current row count again.
    ''' </summary>
    Private Sub frmBlockContractList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next

        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        Me.Refresh()
        GGlobal.mdiMainForm.MyStatusBar.State(GUI.GStatusText.EState.ESTReady, CStr(CountReq) & " " & StatusMessage)

        UpdateContext()
        cmdOpen.Focus()

        Me.Cursor = Windows.Forms.Cursors.Default
    End Sub

    Private Sub frmBlockContractList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
        GGlobal.mdiMainForm.MyStatusBar.State(GUI.GStatusText.EState.ESTReady, "")
    End Sub

    ''' <summary>
    ''' Order matters: combos need their queries before their values are restored, and the invoice
    ''' pairs must be cached before RefreshGrid, because GetCustomerFacture reads them for every
    ''' row.
    ''' </summary>
    Private Sub frmBlockContractList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        MyForm.Frm = Me
        MyForm.CenterScreen()

        Me.Cursor = Windows.Forms.Cursors.WaitCursor
        ' charge du combo dans le sql
        LoadCombos()

        ' A stored value that the reloaded combo cannot take must not stop the load, so errors are
        ' suppressed only while restoring the shared filter values.
        On Error Resume Next
        GComboCClient.BoundText = VGComboCClient
        GComboCContrat.BoundText = VGComboCContrat
        GMaskFacture.Text = VGMaskFacture
        On Error GoTo 0

        ' Prepares the grid before SelectCustomerFacture and RefreshGrid fill it.
        GGlobal.InitList(List, True)
        ' chargement de la grille
        SelectCustomerFacture()
        RefreshGrid()

        LoadMessage()

        ' The size at load becomes the minimum, so the window can grow but never shrink below its
        ' designed layout.
        Me.MinimumSize = Me.Size

        Me.Cursor = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Loads every caption from message group 36 using the ELabel values as message identifiers.
    ''' </summary>
    Private Sub LoadMessage()
        List.Columns(CCODE).Caption = GGlobal.MMessage.FindMessage(36, ELabel.EColCode)
        List.Columns(CLABEL).Caption = GGlobal.MMessage.FindMessage(36, ELabel.EColLabel)
        List.Columns(CCTR).Caption = GGlobal.MMessage.FindMessage(36, ELabel.EColCtr)
        List.Columns(CFAC).Caption = GGlobal.MMessage.FindMessage(36, ELabel.EColFac)

        Me.Text = GGlobal.MMessage.FindMessage(36, ELabel.ETitle)

        StatusMessage = GGlobal.MMessage.FindMessage(36, ELabel.EStatus)
        cmdOpen.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELOpen)
        cmdFac.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELFac)
        cmdclose.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELClose)
        cmdPrint.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELPrint)
        SMStatus = GGlobal.MMessage.FindMessage(36, ELabel.EMStatus)
        cmdPrint.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELPrint)

        cmdList.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELister)

        LabelFactureNumber.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELblFactNumber)

        LabelClient.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELblClient)
        LabelContract.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELblContract)
        FraList.Text = GGlobal.MMessage.FindMessage(36, ELabel.ELblControl)
        CommandReset.Text = GGlobal.MMessage.FindMessage(36, ELabel.ElbReset)

    End Sub

    Private Sub frmBlockContractList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        GGlobal.mdiMainForm.MyStatusBar.State(GUI.GStatusText.EState.ESTReady, "")
    End Sub

    Private Sub TDBGrid1_DblClick()
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' While typing in a filter field, Enter runs the list instead of opening a customer.
    ''' </summary>
    Private Sub GComboCClient_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCClient.Enter
        Me.AcceptButton = cmdList
    End Sub

    Private Sub GComboCContrat_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCContrat.Enter
        Me.AcceptButton = cmdList
    End Sub

    Private Sub GMaskFacture_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskFacture.Enter
        Me.AcceptButton = cmdList
    End Sub

    Private Sub List_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Me.AcceptButton = cmdOpen
    End Sub

    ''' <summary>
    ''' Clicking a header sorts by that column: a second click on the same column toggles
    ''' descending, and a click on another column restarts in ascending order.
    ''' </summary>
    Private Sub List_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.HeadClick
        ' The invoice column is not sortable, because its text is computed in memory and
        ' MakeClientReq has no ORDER BY for it.
        If e.ColIndex <> 3 Then
            Me.Cursor = Windows.Forms.Cursors.WaitCursor
            If e.ColIndex = colOrder Then
                descOrder = Not descOrder
            Else
                descOrder = False
            End If
            colOrder = e.ColIndex
            List.MoveFirst()
            RefreshGrid()
            UpdateContext()
            Me.AcceptButton = cmdOpen
            List.Focus()
            Me.Cursor = Windows.Forms.Cursors.Default
        End If
    End Sub

    Private Sub List_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles List.RowColChange
        ' The current row is selected, alone unless Ctrl or Shift is held, so moving the cursor is
        ' enough to enable Open.
        If ModifierKeys = System.Windows.Forms.Keys.None Then MyList.SelBookmarks.Clear()
        ' The bookmark of the new current row is added after any clear, so the row under the
        ' cursor is always part of the selection.
        MyList.SelBookmarks.Add(List.Bookmark)
        UpdateContext()
    End Sub

    Private Sub List_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles List.DoubleClick
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub

    Private Sub InitFactu()

        Dim NewRec As GBasic.GMDBResultSet
        Dim CountRdo As Integer
        Dim cr As Boolean
        Dim i As Short
        Dim B As GBasic.GBString
        Dim St As String

        St = "SELECT Code,ContractCustomer_CompanyCode,ContractCustomer_Code"
        St = St & " FROM Invoice "
        St = St & " WHERE Status=" & CStr(GData.GDeclaration.ECustomerFactureStatus.EACFRecorded)
        cr = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(St, NewRec, CountRdo)
        If cr Then
            For i = 0 To CountRdo - 1
                B = Facs.FindItem(Trim(CStr(NewRec.rdoColumns("ContractCustomer_CompanyCode").Value)) & Trim(CStr(NewRec.rdoColumns("ContractCustomer_Code").Value)))
                If B Is Nothing Then
                    B = New GBasic.GBString
                    B.SQLToVB(NewRec.rdoColumns("Code").Value)
                    Facs.Add(B, Trim(CStr(NewRec.rdoColumns("ContractCustomer_CompanyCode").Value)) & Trim(CStr(NewRec.rdoColumns("ContractCustomer_Code").Value)))
                Else
                    B.Value = B.Value & " - " & Trim(CStr(NewRec.rdoColumns("Code").Value))
                End If
                NewRec.MoveNext()
            Next
        End If
        NewRec.Close()

    End Sub

    ' Remplir les combos qui founissent le critère de filtrage
    Private Sub LoadCombos()
        Dim St As String

        ' Customer combo: trimmed code as the bound value and "code name" as the displayed text,
        ' limited to block-contract customers of the current company that have a contract.
        St = "SELECT ltrim(rtrim(Code)) As CCode,Code+' '+Name As CodeLabel"
        St = St & " FROM ContractCustomer "
        St = St & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()
        St = St & " AND  ContractType= " & CStr(GData.GDeclaration.EContractCUType.iContractBlock)
        St = St & " AND  Contract_Code is not NULL "
        St = St & " ORDER BY"
        ' Customers are listed by name unless the company's B2B ordering setting asks for code
        ' order.
        If Not GGlobal.UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            St = St & " Name"
        Else
            St = St & " Code"
        End If

        GComboCClient.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GComboCClient.SQL = St
        GComboCClient.BoundColumn = "CCode"
        GComboCClient.ListField = "CodeLabel"

        St = "SELECT distinct ltrim(rtrim(Code)) As CCode,Code+' '+Label As CodeLabel FROM Contract"
        St = St & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()
        St = St & " AND Code is not NULL "

        ' The contract combo reads through a different DSN from the customer combo.
        GComboCContrat.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.GDCB.DSN
        GComboCContrat.SQL = St
        GComboCContrat.BoundColumn = "CCode"
        GComboCContrat.ListField = "CodeLabel"

    End Sub

    ''' <summary>
    ''' Clears the grid and reloads the customer/invoice pairs for recorded invoices of the current
    ''' company; the collection is emptied by repeatedly removing its first item, since it is
    ''' indexed from 1.
    ''' </summary>
    Private Sub SelectCustomerFacture()

        Dim St As String
        Dim cr As Boolean
        Dim rqHis As GBasic.GMDBResultSet = Nothing

        GGlobal.InitList(List, True)
        While Not (ClientFactures.Count = 0)
            ClientFactures.Remove(1)
        End While

        St = "SELECT Code, ContractCustomer_code FROM Invoice"
        St = St & " WHERE Status=" & CStr(GData.GDeclaration.ECustomerFactureStatus.EACFRecorded)
        St = St & " AND ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()
        cr = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(St, rqHis, 0)

        If cr Then
            ' Each result row adds two entries, customer code then invoice code, which keeps the
            ' pair layout that GetCustomerFacture relies on.
            Do While Not rqHis.EOF
                ClientFactures.Add(Trim(CStr(rqHis.rdoColumns("ContractCustomer_code").Value)))
                ClientFactures.Add(Trim(CStr(rqHis.rdoColumns("Code").Value)))
                rqHis.MoveNext()
            Loop
            rqHis.Close()
        End If

    End Sub

    ''' <summary>
    ''' The query must fill X before RefreshDisplay binds it to the grid.
    ''' </summary>
    Private Sub RefreshGrid()
        RefreshMyList()
        RefreshDisplay()
    End Sub

    ''' <summary>
    ''' Runs the query built by MakeClientReq and copies each row into X; if the query fails, X and
    ''' CountReq keep their previous contents.
    ''' </summary>
    Private Sub RefreshMyList()
        Dim cr As Boolean
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim r As Integer
        Dim St As String
        Dim Fac As String
        Dim B As New GBasic.GBString
        Dim i As Short

        St = MakeClientReq()
        cr = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(St, rs, r)
        If cr Then
            ' X is sized to the returned row count, with four columns numbered 0 to 3.
            X.Redim(0, r - 1, 0, 3)
            CountReq = r
            For i = 0 To r - 1
                X.Value(i, 0) = Trim(CStr(rs.rdoColumns("Code").Value))
                X.Value(i, 1) = Trim(CStr(rs.rdoColumns("Name").Value))
                B.SQLToVB(rs.rdoColumns("Contract_Code").Value)
                X.Value(i, 2) = B.Value
                ' The invoice column is looked up in the cached pairs, not queried per row.
                Fac = GetCustomerFacture(rs.rdoColumns("Code").Value)
                X.Value(i, 3) = Fac
                rs.MoveNext()
            Next
            rs.Close()
        End If

    End Sub

    ''' <summary>
    ''' Builds the customer query from the fixed company and block-contract conditions, adds one
    ''' LIKE-style limitation per non-empty filter, appends the sort, and saves the filters into the
    ''' shared fields.
    ''' </summary>
    Private Function MakeClientReq() As String
        Dim B As New GBasic.GBString
        Dim St As String
        Dim Factures As New GBasic.GCollectionString
        Dim i As Short
        ' Modify the select statement

        St = "SELECT Code,Name,Contract_Code FROM ContractCustomer "
        St = St & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()
        St = St & " AND ContractType= " & CStr(GData.GDeclaration.EContractCUType.iContractBlock)
        St = St & " AND Contract_Code is not NULL "
        If Not Trim(GComboCClient.Text) = "" Then
            B.Value = Trim(GComboCClient.Text)
            St = St & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", B.TranslateLikeCriteria(False), False)
        End If

        If Not Trim(GComboCContrat.Text) = "" Then
            B.Value = Trim(GComboCContrat.Text)
            St = St & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Contract_Code", B.TranslateLikeCriteria(False), False)
        End If

        If Not Trim(GMaskFacture.Text) = "" Then
            ' The invoice pattern is first resolved to the customers whose recorded invoices match
            ' it.
            GetFactureCustomer((GMaskFacture.Text), Factures)
            ' When no recorded invoice matches, the same pattern is applied to the customer code
            ' instead.
            If Factures.Count = 0 Then
                B.Value = GMaskFacture.Text
                St = St & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", B.TranslateLikeCriteria(False), False)
            Else
                i = 1
                St = St & " AND ( "
                ' Joins one limitation per matching customer with OR inside parentheses; for
                ' customers C1 and C2 this gives "AND (limit(C1) OR limit(C2))".
                Do While i < Factures.Count + 1
                    B.Value = Factures(i)
                    St = St & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", B.TranslateLikeCriteria(False), False)
                    i = i + 1
                    If Not i = Factures.Count + 1 Then
                        St = St & " OR "
                    End If
                Loop
                St = St & ")"

            End If

        End If

        ' Sort columns 0, 1 and 2 map to Code, Name and Contract_Code.
        Select Case colOrder
            Case 0
                St = St & " ORDER BY Code"
            Case 1
                St = St & " ORDER BY Name"
            Case 2
                St = St & " ORDER BY Contract_Code"
        End Select
        ' The direction is appended after the ORDER BY chosen above, descending only after a
        ' repeated header click.
        St = St & IIf(descOrder, " DESC", " ASC")

        ' Stored trimmed, so the next form instance restores exactly what was used for this query.
        VGComboCClient = Trim(GComboCClient.BoundText)
        VGComboCContrat = Trim(GComboCContrat.BoundText)
        VGMaskFacture = Trim(GMaskFacture.Text)
        MakeClientReq = St
    End Function

    ''' <summary>
    ''' Empties Customers and refills it with the customer code of every recorded invoice in the
    ''' current company whose code matches the pattern in Facture.
    ''' </summary>
    Private Sub GetFactureCustomer(ByRef Facture As String, ByRef Customers As GBasic.GCollectionString)

        Dim cr As Boolean
        Dim rsFac As GBasic.GMDBResultSet = Nothing
        Dim St As String
        Dim r As Integer
        Dim B As New GBasic.GBString

        While Not Customers.Count = 0
            Customers.Remove(1)
        End While

        B.Value = Facture
        St = "SELECT ContractCustomer_code from invoice"
        St = St & " WHERE Status=" & CStr(GData.GDeclaration.ECustomerFactureStatus.EACFRecorded)
        St = St & " AND ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()
        ' The pattern goes through the same LIKE translation as the other filters.
        St = St & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", B.TranslateLikeCriteria(False), False)
        cr = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(St, rsFac, r)

        If cr Then
            Do While Not rsFac.EOF
                Customers.Add(Trim(CStr(rsFac.rdoColumns("ContractCustomer_code").Value)))
                rsFac.MoveNext()
            Loop
            rsFac.Close()
        End If

    End Sub

    ''' <summary>
    ''' Collects every invoice paired with Customer in ClientFactures and joins them with "-", or
    ''' returns an empty string when there are none.
    ''' </summary>
    Private Function GetCustomerFacture(ByVal Customer As String) As String

        Dim i As Short
        Dim St As String

        St = ""
        i = 1
        ' Steps by two over the pairs; with entries C1, F10, C2, F11, C1, F12 and Customer C1 the
        ' result is "F10-F12".
        Do While i < ClientFactures.Count + 1
            If Trim(Customer) = Trim(ClientFactures(i)) Then
                If Not St = "" Then
                    St = St & "-" & Trim(ClientFactures(i + 1))
                Else
                    St = Trim(ClientFactures(i + 1))
                End If
            End If
            i = i + 2
        Loop
        GetCustomerFacture = St

    End Function

    ''' <summary>
    ''' Points MyList at the grid and binds the X buffer to it as the grid's data.
    ''' </summary>
    Private Sub RefreshDisplay()
        MyList.List = List
        X.BindToGrid(List)

    End Sub
End Class
