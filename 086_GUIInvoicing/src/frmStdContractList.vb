' Shows the contract customers of the current company on standard or PCONTRAT contracts in a grid,
' and filters them by customer, contract and invoice number. From the selected rows it opens a
' record, creates invoices or prints reports. Load builds the combo queries, restores the last
' filters, caches every invoiced (customer, invoice) pair in ClientFactures, then fills the grid.
' RefreshGrid builds SQL from the filters and the shared sort state, copies each row into the
' array X and binds X to List. The filter values and sort order live in Shared fields, so a new
' instance of the form starts where the last one stopped.
Option Strict Off
Option Explicit On

Friend Class frmStdContractList
    Inherits GGlobal.GAbstractContractList
    ''' <summary>
    ''' The integer value of each member is passed to FindMessage as the message key, so reordering
    ''' or inserting members changes the text each control gets.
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
        ELLister
        ELblClient
        ELblContract
        ELblFactNumber
        ELblControl
        ELblReset
    End Enum
    Private Const SPACE_Renamed As Short = 5

    ''' <summary>
    ''' Wraps List so the selected rows can be read as SelBookmarks; RefreshDisplay points it at
    ''' List.
    ''' </summary>
    Private MyList As New GUI.GTDBGrid
    Private MyForm As New GUI.GForm
    Private StatusMessage As String
    Private CountReq As Short
    ''' <summary>
    ''' In-memory row store with four columns (code, name, contract code, invoices), filled by
    ''' RefreshMyList and bound to List.
    ''' </summary>
    Private X As New GUI.GXArray
    Private Facs As New GBasic.GCollectionGBString

    Private Const CCODE As Short = 0
    Private Const CLABEL As Short = 1
    Private Const CCTR As Short = 2
    Private Const CFAC As Short = 3

    ''' <summary>
    ''' Flat list of pairs: odd positions hold a customer code and the next position holds one of
    ''' that customer's invoice codes.
    ''' </summary>
    Private ClientFactures As New GBasic.GCollectionString
    ''' <summary>
    ''' Filter values saved by MakeQueryLimit and restored in Load, so they are shared by every
    ''' instance.
    ''' </summary>
    Private Shared VGComboCClient As String
    Private Shared VGComboCContrat As String
    Private Shared VGMaskFacture As String

    ''' <summary>
    ''' Sort column index (0 code, 1 name, 2 contract) and direction, shared across instances; the
    ''' default sorts by name ascending.
    ''' </summary>
    Private Shared colOrder As Short = 1
    Private Shared descOrder As Boolean = False

    Public Sub New()
        MyBase.New(GetType(mdiStdContract))

        InitializeComponent()
        TL = List
    End Sub
'=========================================================
'Open
'=========================================================
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click

        ShowMdi()

    End Sub

    ''' <summary>
    ''' Open needs exactly one selected row; invoicing and printing only need visible rows, because
    ''' their handlers do nothing when no row is selected.
    ''' </summary>
    Private Sub UpdateContext()

        '----- Update the state of drilling commands

        Dim LCount As Short

        If List.VisibleRows > 0 Then
            LCount = MyList.SelBookmarks.Count
            Select Case LCount
                Case 1
                    cmdOpen.Enabled = True
                    cmdFac.Enabled = True
                    cmdPrint.Enabled = True
                Case Else
                    cmdOpen.Enabled = False
                    cmdFac.Enabled = True
                    cmdPrint.Enabled = True
            End Select
        Else
            cmdFac.Enabled = False
            cmdOpen.Enabled = False
            cmdPrint.Enabled = False
        End If


        ' Without the SFInvoiceUpd right, invoicing stays disabled whatever the selection.
        If Not GGlobal.UI.Cashier.Allow("SFInvoiceUpd") Then
            cmdFac.Enabled = False
        End If

    End Sub
'=========================================================
'CLose
'=========================================================
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdclose.Click
        Me.Close()

    End Sub
'=========================================================
'Create Facture
'=========================================================
    Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click

        Dim Item As Object
        Dim Cust As GBasic.GBString

        ' Passes the customer code (grid column 0) of each selected row to the invoice dialog as a
        ' standard contract type.
        Dim f As New frmNewInvoice

        If MyList.SelBookmarks.Count Then
            Cursor = Cursors.WaitCursor
            For Each Item In MyList.SelBookmarks
                Cust = New GBasic.GBString
                Cust.Value = List.Columns(0).CellText(Item)
                f.Custs.Add(Cust)

            Next Item
            f.CType_Renamed = GData.GDeclaration.EContractCUType.GCTStandard
            Cursor = Cursors.Default
            f.ShowDialog()
            ' The list closes when the dialog's cal flag is False; otherwise the list stays open
            ' and only the dialog is disposed.
            If Not f.cal Then
                Me.Close()
            End If
            f.Dispose()
        End If
    End Sub

    Private Sub CmdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdList.Click

        Cursor = Cursors.WaitCursor
        ' Moves to the first row before rebuilding, so the grid is not left positioned on a row
        ' that the new filter may drop.
        List.MoveFirst()
        RefreshGrid()
        UpdateContext()
        AcceptButton = cmdOpen
        List.Focus()
        List.Refresh()
        ' CountReq comes from the last successful query, so the status text reads, for example,
        ' "12 " followed by the status message.
        GGlobal.mdiMainForm.MyStatusBar.State(1, CStr(CountReq) & " " & StatusMessage)
        Cursor = Cursors.Default

    End Sub

    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        Dim item As Object
        Dim Cust As GBasic.GBString
        Dim CustList As New GBasic.GCollectionGBString

        Dim Ret As Boolean

        Dim Ret1 As Boolean

        Dim d As New GBasic.GBDate
        Dim p As New frmPrintList
        Dim Report As New GUI.GReportDoc

        Ret = True
        ' Today's date is offered in the print dialog and is later passed to the control report.
        d.Value = CDate(Now)

        ' The report choice is asked for before the selection is collected; the selected customer
        ' codes are taken from grid column 0.
        If MyList.SelBookmarks.Count Then
            p.d = d
            p.ShowButtons = True
            p.ShowDate1 = True
            p.PrintList = GDeclaration.EUIInvoicingDomain.EUIIDStdContractList
            p.ShowDialog()
            Cursor = Cursors.WaitCursor
            For Each item In MyList.SelBookmarks
                Cust = New GBasic.GBString
                Cust.Value = List.Columns(0).CellText(item)
                CustList.Add(Cust)

            Next item
            ' Report item 0 prints the contract follow-up and 1 prints the control report for date
            ' d; any other value prints nothing and shows no error, since Ret stays True.
            Select Case p.ReportItem
                Case 0
                    Ret1 = GGlobal.UI.PrintContractFollowUp(CustList, GData.GDeclaration.EContractCUType.GCTStandard, Report, p.Destination)
                    Ret = Ret1
                Case 1
                    Ret1 = GGlobal.UI.PrintControl(CustList, d, GData.GDeclaration.EContractCUType.GCTStandard, Report, p.Destination)
                    Ret = Ret1
            End Select
            ' The report is started only when the print call succeeded.
            If Ret1 Then
                Report.Action = 1
            End If

            Cursor = Cursors.Default
        End If
        ' A failed print call shows the error text held by the global GB object.
        If Not Ret Then
            GUI.GErrorMessage.Display(UpgradeSupport.GBasicGBGlobal_definst.GB.[Error], True, "")
            Exit Sub
        End If
    End Sub


    Private Sub CommandReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandReset.Click

        ' Clearing the three filters and relisting also resets the saved Shared filter values,
        ' because MakeQueryLimit stores them on every run.
        GComboCClient.Text = ""
        GComboCContrat.Text = ""
        GMaskFacture.Text = ""
        CmdList_Click(cmdList, New System.EventArgs())

    End Sub

    Private Sub frmStdContractList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        '----- Update the drilling commands
        Cursor = Cursors.WaitCursor
        Refresh()
        ' Restores this form's count and message on the shared status bar, which Deactivate and
        ' Closed clear.
        GGlobal.mdiMainForm.MyStatusBar.State(1, CStr(CountReq) & " " & StatusMessage)

        UpdateContext()
        cmdOpen.Focus()
        Cursor = Cursors.Default

    End Sub

    Private Sub frmStdContractList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate

        GGlobal.mdiMainForm.MyStatusBar.State(1, "")

    End Sub

    Private Sub frmStdContractList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        MyForm.Frm = Me
        MyForm.CenterScreen()

        Cursor = Cursors.WaitCursor
        ' The combos get their DSN and SQL before their saved BoundText is restored; errors from
        ' stale saved values are ignored so Load still finishes.
        LoadCombos()
        On Error Resume Next
        GComboCClient.BoundText = VGComboCClient
        GComboCContrat.BoundText = VGComboCContrat
        GMaskFacture.Text = VGMaskFacture
        On Error GoTo 0
        ' The invoice cache must be filled before RefreshGrid, since GetCustomerFacture reads it
        ' for each row. The cache is loaded only here, so later relists reuse it.
        SelectCustomerFacture()
        RefreshGrid()
        LoadMessage()
        '---- Set the form standard size
        Me.MinimumSize = Me.Size

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Loads captions and texts from the invoicing resource file; the four column captions follow
    ''' the X column order.
    ''' </summary>
    Private Sub LoadMessage()
        List.Columns(0).Caption = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.EColCode)
        List.Columns(1).Caption = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.EColLabel)
        List.Columns(2).Caption = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.EColCtr)
        List.Columns(3).Caption = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.EColFac)
        Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ETitle)
        StatusMessage = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.EStatus)
        cmdOpen.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELOpen)
        cmdFac.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELFac)
        cmdclose.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELClose)
        cmdPrint.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELPrint)
        cmdList.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELLister)
        LabelClient.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELblClient)
        LabelContract.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELblContract)
        LabelFactureNumber.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELblFactNumber)
        FraList.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELblControl)
        CommandReset.Text = GGlobal.MMessage.FindMessage(GData.GDeclaration.ERessourcesFiles.EUIInvoicing, ELabel.ELblReset)
    End Sub

    Private Sub frmStdContractList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed


        ' Errors while closing the combo connections are ignored so the status bar is still
        ' cleared.
        On Error Resume Next

        GComboCClient.GConnectClose()
        GComboCContrat.GConnectClose()

        On Error GoTo 0

        GGlobal.mdiMainForm.MyStatusBar.State(1, "")
    End Sub

    Private Sub TDBGrid1_DblClick()

        cmdOpen.PerformClick()

    End Sub

    Private Sub GComboCClient_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCClient.Enter

        AcceptButton = cmdList
    End Sub

    Private Sub GComboCContrat_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCContrat.Enter

        AcceptButton = cmdList
    End Sub

    Private Sub GMaskFacture_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskFacture.Enter

        AcceptButton = cmdList
    End Sub

    Private Sub List_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        AcceptButton = cmdOpen
    End Sub

    Private Sub List_HeadClick(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.HeadClick
        ' Column 3 holds invoice codes built in memory, not a database column, so it cannot be
        ' sorted by SQL and clicks on it are ignored.
        If e.ColIndex <> 3 Then
            Cursor = Cursors.WaitCursor
            ' Clicking the current sort column flips the direction; clicking another column sorts
            ' it ascending.
            If e.ColIndex = colOrder Then
                descOrder = Not descOrder
            Else
                descOrder = False
            End If
            colOrder = e.ColIndex
            List.MoveFirst()
            RefreshGrid()
            UpdateContext()
            AcceptButton = cmdOpen
            List.Focus()
            Cursor = Cursors.Default
        End If
    End Sub

    Private Sub List_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles List.RowColChange
        ' The current row is selected, alone unless Ctrl or Shift is held, so moving through the
        ' grid can enable Open.
        If ModifierKeys = System.Windows.Forms.Keys.None Then MyList.SelBookmarks.Clear()
        MyList.SelBookmarks.Add(List.Bookmark)
        UpdateContext()
    End Sub

    Private Sub List_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List.DoubleClick
        ' A double-click only opens a record when exactly one row is selected, as UpdateContext
        ' enables Open only then.
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub

    Private Sub LoadCombos()

        Dim LocalSQL As String

        ' Customer combo: the trimmed code is the bound value, and the code with the name is the
        ' displayed text.
        LocalSQL = "SELECT ltrim(rtrim(Code)) As CCode,Code+' '+Name As CodeLabel"
        LocalSQL = LocalSQL & " FROM ContractCustomer "
        LocalSQL = LocalSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()
        LocalSQL = LocalSQL & " AND ( ContractType= " & GData.GDeclaration.EContractCUType.PCONTRAT
        LocalSQL = LocalSQL & " OR ContractType= " & GData.GDeclaration.EContractCUType.GCTStandard
        LocalSQL = LocalSQL & " ) "
        LocalSQL = LocalSQL & " ORDER BY"

        ' The company setting chooses whether customers are listed by code or, in any other case,
        ' by name.
        Select Case GGlobal.UI.Company.B2BOrderBy

            Case GData.GDeclaration.EOrderContractCustomer.EOCCInternalCode

                LocalSQL = LocalSQL & " Code"

            Case Else
                LocalSQL = LocalSQL & " Name"
        End Select


        GComboCClient.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GComboCClient.SQL = LocalSQL
        GComboCClient.BoundColumn = "CCode"
        GComboCClient.ListField = "CodeLabel"

        LocalSQL = "SELECT ltrim(rtrim(Code)) as CCode, Code+' '+Label as CodeLabel"
        LocalSQL = LocalSQL & " FROM Contract where CompanyCode "
        LocalSQL = LocalSQL & GGlobal.UI.Company.Code.VBtoSQLEgal()
        LocalSQL = LocalSQL & " ORDER BY Code "
        GComboCContrat.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GComboCContrat.SQL = LocalSQL
        GComboCContrat.BoundColumn = "CCode"
        GComboCContrat.ListField = "CodeLabel"

    End Sub

    ''' <summary>
    ''' Builds the " AND ..." conditions for the filters, with each text turned into a LIKE-style
    ''' criterion; empty or blank filters add nothing, so the result is "" when no filter is set.
    ''' </summary>
    Private Function MakeQueryLimit() As String
        Dim Criteria As New GBasic.GCollectionString
        Dim i As Short
        Dim Str As New GBasic.GBString
        Dim QueryLimit As String
        QueryLimit = ""

        '---- Get Fiter Information into Query language

        '----- Customer
        If Trim(GComboCClient.Text) <> "" Then
            Str.Value = Trim(GComboCClient.Text)
            QueryLimit = QueryLimit & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Str.TranslateLikeCriteria(False), False)
        End If
        '----- Contract
        If Trim(GComboCContrat.Text) <> "" Then

            Str.Value = Trim(GComboCContrat.Text)
            QueryLimit = QueryLimit & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Contract_Code", Str.TranslateLikeCriteria(False), False)
        End If

        '----- Facture
        If Trim(GMaskFacture.Text) <> "" Then
            ' Finds the customers who own invoiced invoices matching the invoice filter; the
            ' parentheses pass a copy of the text, not the control property.
            GetFactureCustomer((GMaskFacture.Text), Criteria)
            ' When no invoice matches, the invoice text is instead applied to the customer Code,
            ' which usually yields no rows.
            If Criteria.Count = 0 Then

                Str.Value = GMaskFacture.Text
                '----- Append it
                QueryLimit = QueryLimit & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Str.TranslateLikeCriteria(False), False)


            Else
                '---- Many Factures Of One Customer
                i = 1
                ' With customers A and B found this yields " AND ( <Code like A> OR <Code like
                ' B>)"; no OR follows the last term.
                QueryLimit = QueryLimit & " AND ( "
                Do While i < Criteria.Count + 1

                    Str.Value = Criteria.Item(i)
                    '----- Append it
                    QueryLimit = QueryLimit & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Str.TranslateLikeCriteria(False), False)
                    i = i + 1
                    If Not i = Criteria.Count + 1 Then
                        QueryLimit = QueryLimit & " OR "
                    End If


                Loop

                QueryLimit = QueryLimit & ")"
            End If
        End If

        '--- For Context saving
        VGComboCClient = Trim(GComboCClient.BoundText)
        VGComboCContrat = Trim(GComboCContrat.BoundText)
        VGMaskFacture = Trim(GMaskFacture.Text)

        MakeQueryLimit = QueryLimit


    End Function

    ''' <summary>
    ''' Selects the same customer set as the combo, narrowed by MakeQueryLimit and ordered by
    ''' colOrder, then followed by the direction.
    ''' </summary>
    Private Function MakeReq() As String
        Dim LocalSQL As String

        LocalSQL = "SELECT Code,Name,Contract_Code"
        LocalSQL = LocalSQL & " FROM ContractCustomer"
        LocalSQL = LocalSQL & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()
        LocalSQL = LocalSQL & " AND ( ContractType= " & GData.GDeclaration.EContractCUType.PCONTRAT
        LocalSQL = LocalSQL & " OR ContractType= " & GData.GDeclaration.EContractCUType.GCTStandard
        LocalSQL = LocalSQL & " ) "
        LocalSQL = LocalSQL & MakeQueryLimit()

        ' colOrder can only be 0 to 2 here, because List_HeadClick never stores column 3.
        Select Case colOrder


            Case 0
                LocalSQL = LocalSQL & " ORDER BY Code"

            Case 1
                LocalSQL = LocalSQL & " ORDER BY Name"

            Case 2

                LocalSQL = LocalSQL & " ORDER BY Contract_Code"

        End Select
        LocalSQL = LocalSQL & IIf(descOrder, " DESC", " ASC")

        MakeReq = LocalSQL

    End Function

    ''' <summary>
    ''' Query and fill X first, then bind X to the grid.
    ''' </summary>
    Private Sub RefreshGrid()

        RefreshMyList()
        RefreshDisplay()

    End Sub

    Private Sub RefreshMyList()

        Dim LocalSQL As String
        Dim rdoSel As GBasic.GMDBResultSet
        Dim Result As Boolean
        Dim Count As Integer
        Dim i As Short
        Dim Str As New GBasic.GBString
        Dim Fac As String

        rdoSel = Nothing
        LocalSQL = MakeReq()
        ' Count is the row count returned by the query and sets the X size and the loop length.
        Result = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(LocalSQL, rdoSel, Count)

        ' On failure X, CountReq and the grid keep their previous contents.
        If Not Result Then Exit Sub

        ' Rows 0 to Count-1 and columns 0 to 3 match the grid columns code, name, contract and
        ' invoices.
        X.Redim(0, Count - 1, 0, 3)
        CountReq = Count
        For i = 0 To Count - 1

            X.set_Value(i, 0, Trim(CStr(rdoSel.rdoColumns("Code").Value)))
            X.set_Value(i, 1, Trim(CStr(rdoSel.rdoColumns("Name").Value)))
            Str.SQLToVB(rdoSel.rdoColumns("Contract_Code").Value)
            X.set_Value(i, 2, Str.Value)
            ' Uses the untrimmed code here, but GetCustomerFacture trims both sides before
            ' comparing.
            Fac = GetCustomerFacture(CStr(rdoSel.rdoColumns("Code").Value))
            X.set_Value(i, 3, Fac)

            rdoSel.MoveNext()

        Next i

        rdoSel.Close()


    End Sub

    Private Sub SelectCustomerFacture()

        Dim LocalSQL As String
        Dim Result As Boolean
        Dim rdoSel As GBasic.GMDBResultSet
        Dim Count As Integer

        rdoSel = Nothing

        ' The list is initialised and the cache is emptied, since it is refilled from scratch.
        GGlobal.InitList(List, True)
        Do While ClientFactures.Count
            ClientFactures.Remove(1)
        Loop

        ' Only invoices with the factured status of the current company are cached.
        LocalSQL = "SELECT Code, ContractCustomer_code"
        LocalSQL = LocalSQL & " FROM Invoice"
        LocalSQL = LocalSQL & " WHERE Status=" & CStr(GData.GDeclaration.EFactureStatus.EFacFactured)
        LocalSQL = LocalSQL & " AND ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()

        Result = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(LocalSQL, rdoSel, Count)

        If Result Then

            Do While Not rdoSel.EOF

                ' Adds the customer before the invoice, keeping the pair order that
                ' GetCustomerFacture relies on.
                ClientFactures.Add(Trim(CStr(rdoSel.rdoColumns("ContractCustomer_code").Value)))
                ClientFactures.Add(Trim(CStr(rdoSel.rdoColumns("Code").Value)))
                rdoSel.MoveNext()

            Loop

            rdoSel.Close()

        End If

    End Sub

    Private Sub RefreshDisplay()


        ' MyList is pointed at List again before X is bound, so the selection reads the refreshed
        ' grid.
        MyList.List = List
        X.BindToGrid(List)

    End Sub

    ''' <summary>
    ''' Joins all cached invoice codes of a customer with "-" in cache order, or returns "" if there
    ''' are none.
    ''' </summary>
    Private Function GetCustomerFacture(ByVal Customer As String) As String

        Dim i As Short
        GetCustomerFacture = ""
        i = 1

        ' Steps by two over the pairs, e.g. with (C1,F10),(C2,F11),(C1,F12) and customer "C1" the
        ' result is "F10-F12".
        Do While i < ClientFactures.Count + 1

            If Trim(Customer) = Trim(CStr(ClientFactures.Item(i))) Then

                If GetCustomerFacture <> "" Then
                    GetCustomerFacture = GetCustomerFacture & "-" & Trim(CStr(ClientFactures.Item(i + 1)))
                Else
                    GetCustomerFacture = Trim(CStr(ClientFactures.Item(i + 1)))
                End If
            End If
            '----- Entries are (customer, invoice) pairs
            i = i + 2
        Loop

    End Function

    ''' <summary>
    ''' Fills Customers with the customer code of each factured invoice of the company whose code
    ''' matches the pattern in Facture.
    ''' </summary>
    Private Sub GetFactureCustomer(ByRef Facture As String, ByRef Customers As GBasic.GCollectionString)

        Dim LocalSQL As String
        Dim rdoSel As GBasic.GMDBResultSet
        Dim Result As Boolean
        Dim Count As Integer
        Dim Str As New GBasic.GBString

        rdoSel = Nothing
        ' Empties the caller's collection first, so a result never carries entries from an earlier
        ' search.
        Do While Customers.Count
            Customers.Remove(1)
        Loop
        Str.Value = Facture
        LocalSQL = "SELECT ContractCustomer_code"
        LocalSQL = LocalSQL & " FROM Invoice"
        LocalSQL = LocalSQL & " WHERE Status=" & CStr(GData.GDeclaration.EFactureStatus.EFacFactured)
        LocalSQL = LocalSQL & " AND ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal()
        ' The invoice text goes through the same LIKE translation as the other filters.
        LocalSQL = LocalSQL & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", Str.TranslateLikeCriteria(False), False)
        Result = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(LocalSQL, rdoSel, Count)
        If Result Then
            Do While Not rdoSel.EOF

                ' A customer appears once per matching invoice, so it can occur more than once,
                ' which only repeats a term in the OR list.
                Customers.Add(Trim(CStr(rdoSel.rdoColumns("ContractCustomer_code").Value)))
                rdoSel.MoveNext()
            Loop

            rdoSel.Close()

        End If

    End Sub
End Class
