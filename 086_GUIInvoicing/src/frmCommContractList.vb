' Lists the current company's commission-type contract customers in a grid, filtered by customer,
' contract and invoice text, and starts invoice creation or an extra-commission run for the
' selected rows. On load the combos are configured, filter values kept in shared fields are
' restored, and active invoices are cached as customer/invoice pairs in ClientFactures.
' RefreshGrid then runs the query from MakeClientReq and fills each row's invoice column from that
' cache. MyList.SelBookmarks, maintained by List_RowColChange, drives UpdateContext's button
' states. Header clicks change the shared sort column and direction, and all captions come from
' FindMessage by ELabel index.
Option Strict Off
Option Explicit On
Imports GUI
Friend Class frmCommContractList
    Inherits GGlobal.GAbstractContractList

    Private Const SPACE_Renamed As Short = 5
    '-- message strings
    Private SMoreCom As String
    ''' <summary>
    ''' The values are the second argument to FindMessage and are implicit from zero, so inserting a
    ''' member anywhere but the end shifts every later index and mislabels the form.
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
        EError
        EErrorTitle
        ESMoreCom
        ELabelClient
        ELabelContract
        ELabelFacture
        ECommandReset
        ECommandList
        EFrameSelection
        EcmdMoreCom
        EFinalMoreComm
    End Enum
    Private MyList As New GTDBGrid
    Private MyForm As New GForm

    ''' <summary>
    ''' CountReq and StatusMessage are always shown together as "count text" in the status bar.
    ''' CountReq is only updated when a query succeeds, so a failed query leaves the previous count
    ''' showing.
    ''' </summary>
    Private StatusMessage As String
    Private CountReq As Short
    Private X As New GXArray

    ''' <summary>
    ''' Column positions shared by the grid captions, the bound data and the sort logic; CFAC is the
    ''' invoice column, which is built in code rather than read from the database and so is excluded
    ''' from header sorting.
    ''' </summary>
    Private Const CCODE As Short = 0
    Private Const CLABEL As Short = 1
    Private Const CCTR As Short = 2
    Private Const CFAC As Short = 3
    ''' <summary>
    ''' Keyed by company code followed by customer code, and filled by InitFactu with the active
    ''' invoice codes for that customer.
    ''' </summary>
    Private Facs As New GBasic.GCollectionGBString

    ''' <summary>
    ''' Flat 1-based list of pairs: a customer code at each odd position, followed by one of that
    ''' customer's active invoice codes.
    ''' </summary>
    Private ClientFactures As New GBasic.GCollectionString

    ''' <summary>
    ''' Shared, so the sort column and direction outlive one form instance; the start state is the
    ''' name column ascending.
    ''' </summary>
    Private Shared colOrder As Short = 1
    Private Shared descOrder As Boolean = False
    ''' <summary>
    ''' Filter values saved by MakeClientReq on every query and written back to the controls in the
    ''' Load handler, so reopening the form repeats the last search.
    ''' </summary>
    Private Shared VGComboCClient As String
    Private Shared VGComboCContrat As String
    Private Shared VGMaskFacture As String


    Public Sub New()
        MyBase.New(GetType(GUIInvoicing.mdiCommContract))
        InitializeComponent()
        TL = List
    End Sub


    '-- this method is executed when the users wants to either open a record
    '-- or create a new one. The method is also used if the user double-clicks
    '-- on the grid
    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        ShowMdi()
    End Sub

    ''' <summary>
    ''' Open needs exactly one selected row, while Invoice and More-commission accept any selection
    ''' count as long as the grid shows rows. The permission check runs last, so without
    ''' "SFInvoiceUpd" the Invoice button stays disabled whatever the selection.
    ''' </summary>
    Private Sub UpdateContext()

        If List.VisibleRows > 0 Then
            Select Case MyList.SelBookmarks.Count
                Case 1
                    cmdOpen.Enabled = True
                    cmdFac.Enabled = True
                    cmdMoreCom.Enabled = True
                Case Else
                    cmdOpen.Enabled = False
                    cmdFac.Enabled = True
                    cmdMoreCom.Enabled = True
            End Select
        Else
            cmdFac.Enabled = False
            cmdOpen.Enabled = False
            cmdMoreCom.Enabled = False
        End If

        If Not GGlobal.UI.Cashier.Allow("SFInvoiceUpd") Then
            cmdFac.Enabled = False
        End If

    End Sub

    '-- this method is executed when the user clicks on exit command
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdclose.Click
        Close()
    End Sub

    ''' <summary>
    ''' Collects the trimmed customer code from the hidden CCODE column of each selected row and
    ''' hands the set to a modal new-invoice dialog for commission contracts. If the dialog ends
    ''' with cal False, this list form closes as well.
    ''' </summary>
    Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
        Dim Cust As GBasic.GBString
        Dim Bkm As Object
        Dim NewFactu As New frmNewInvoice

        If MyList.SelBookmarks.Count = 0 Then Exit Sub


        Cursor = System.Windows.Forms.Cursors.WaitCursor
        For Each Bkm In MyList.SelBookmarks
            Cust = New GBasic.GBString
            Cust.Value = List.Columns.Item(CCODE).CellText(CInt(Bkm))

            NewFactu.Custs.Add(Cust)

        Next Bkm
        NewFactu.CType_Renamed = GData.GDeclaration.EContractCUType.iContractComm
        ' The cursor is restored before ShowDialog, because the dialog is modal and would
        ' otherwise run under the wait cursor.
        Cursor = System.Windows.Forms.Cursors.Default
        NewFactu.ShowDialog()
        If NewFactu.cal = False Then
            Me.Close()
        End If
        NewFactu.Dispose()
    End Sub

    ''' <summary>
    ''' Runs in two passes over the selected customers. The first pass keeps only customers whose
    ''' contract follow-up is found, keyed by their position as text. The second pass computes extra
    ''' commission for each kept customer and counts the successes. Example: with three rows
    ''' selected, follow-ups found for rows 1 and 3, and only row 3 succeeding, the message shows 1.
    ''' </summary>
    Private Sub cmdMoreCom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMoreCom.Click
        Dim ColFollowUp As New Collection
        Dim CustomerMoreComm As New GBasic.GCollectionGBString
        Dim NoMoreComm As Short

        Dim CurrentDate As New GBasic.GBDate
        Dim Cust As GBasic.GBString
        Dim Bkm As Object
        Dim Row As Short

        Dim Followup As GICComm.GContractFollowup

        Dim C As GBasic.GBString
        Dim Recal As Boolean

        Recal = True
        NoMoreComm = 0
        CurrentDate.Value = Now

        Cursor = System.Windows.Forms.Cursors.WaitCursor


        If MyList.SelBookmarks.Count <> 0 Then
            For Each Bkm In MyList.SelBookmarks
                Cust = New GBasic.GBString
                Cust.Value = List.Columns.Item(CCODE).CellText(CInt(Bkm))

                CustomerMoreComm.Add(Cust)
            Next Bkm
        End If


        If CustomerMoreComm.Count > 0 Then
            For Row = 1 To CustomerMoreComm.Count
                Followup = New GICComm.GContractFollowup
                ' Recal is overwritten here and again in the second loop, so after this method it
                ' reflects only the last call; only NoMoreComm decides which message is shown.
                Recal = GGlobal.UI.GICC.FindContractFollowup(GGlobal.UI.Company.Code, CustomerMoreComm.Item(Row), Followup)
                If Recal Then
                    Followup.WithComm = True
                    ' The key is the position in CustomerMoreComm, so the second loop can match
                    ' each follow-up back to the same customer with Contains.
                    ColFollowUp.Add(Followup, CStr(Row))
                End If

            Next Row

            For Row = 1 To CustomerMoreComm.Count
                C = CustomerMoreComm.Item(Row)
                GGlobal.mdiMainForm.MyStatusBar.State(1, SMoreCom & " " & C.Value)
                If ColFollowUp.Contains(CStr(Row)) Then
                    Recal = CType(ColFollowUp(CStr(Row)), GICComm.GContractFollowup).CalculateMoreCommission(C)
                    If Recal Then
                        NoMoreComm = NoMoreComm + 1
                    End If
                End If

            Next Row
        Else
            Recal = False
        End If


        ' A count of zero covers both an empty selection and a selection where no calculation
        ' succeeded.
        If NoMoreComm = 0 Then
            MsgBox(GGlobal.MMessage.FindMessage(45, ELabel.EError), MsgBoxStyle.Exclamation, GGlobal.MMessage.FindMessage(45, ELabel.EErrorTitle))
        Else
            MsgBox(CStr(NoMoreComm) & GGlobal.MMessage.FindMessage(45, ELabel.EFinalMoreComm), MsgBoxStyle.Information, GGlobal.MMessage.FindMessage(45, ELabel.EErrorTitle))
        End If


        ' The status bar is cleared here because the loop left the last customer's progress text
        ' in it.
        GGlobal.mdiMainForm.MyStatusBar.State(1, "")
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    '-- this method is executed when the command list is clicked

    Private Sub CommandList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandList.Click

        Cursor = System.Windows.Forms.Cursors.WaitCursor

        ' The grid goes back to the first row before the data is replaced, and UpdateContext runs
        ' after the refresh so the buttons match the new row count.
        List.MoveFirst()
        RefreshGrid()
        UpdateContext()

        AcceptButton = cmdOpen

        List.Focus()
        List.Refresh()
        GGlobal.mdiMainForm.MyStatusBar.State(1, CountReq & " " & StatusMessage)

        Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    '-- this method is executed whnen the command reset is clicked
    Private Sub CommandReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CommandReset.Click
        ' Clearing the controls empties the criteria MakeClientReq reads; it also saves these
        ' empty values to the shared fields, so the reset carries over to the next opening.
        GComboClient.Text = ""
        GComboContract.Text = ""
        GMaskFacture.Text = ""
        CommandList_Click(CommandList, New System.EventArgs())
    End Sub

    '-- this method is executed when the form is activated

    Private Sub frmCommContractList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Any error in this handler is ignored, so activation never interrupts the user. It only
        ' repaints and restates the count and buttons; it does not requery the database.
        On Error Resume Next
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        Refresh()

        GGlobal.mdiMainForm.MyStatusBar.State(1, CountReq & " " & StatusMessage)
        UpdateContext()
        cmdOpen.Focus()
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    '-- this method is executed when the form is deactivated
    Private Sub frmCommContractList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate

        GGlobal.mdiMainForm.MyStatusBar.State(1, "")

    End Sub

    '-- this method is executed when the form is loaded
    Private Sub frmCommContractList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Order matters here. LoadCombos must set each combo's data source before the saved
        ' BoundText values can be applied, and SelectCustomerFacture must fill ClientFactures
        ' before RefreshGrid reads it for the invoice column.
        MyForm.Frm = Me
        MyForm.CenterScreen()

        Cursor = System.Windows.Forms.Cursors.WaitCursor
        LoadCombos()

        ' Errors while restoring the saved filter values are ignored, so load continues with
        ' whatever values were accepted.
        On Error Resume Next
        GComboClient.BoundText = VGComboCClient
        GComboContract.BoundText = VGComboCContrat
        GMaskFacture.Text = VGMaskFacture
        On Error GoTo 0
        SelectCustomerFacture()
        GGlobal.InitList(List, True)

        RefreshGrid()
        LoadMessage()
        ' The size reached after loading becomes the minimum, so the user can enlarge the form but
        ' not shrink it below its designed layout.
        MinimumSize = Me.Size
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    '-- this method is executed when the form is loaded. It reads
    Private Sub LoadMessage()
        ' Every text on the form comes from the same FindMessage group, indexed by ELabel, so
        ' translations need no code change.
        Text = GGlobal.MMessage.FindMessage(45, ELabel.ETitle)

        'Display grid headings
        List.Columns.Item(CCODE).Caption = GGlobal.MMessage.FindMessage(45, ELabel.EColCode)
        List.Columns.Item(CLABEL).Caption = GGlobal.MMessage.FindMessage(45, ELabel.EColLabel)
        List.Columns.Item(CCTR).Caption = GGlobal.MMessage.FindMessage(45, ELabel.EColCtr)
        List.Columns.Item(CFAC).Caption = GGlobal.MMessage.FindMessage(45, ELabel.EColFac)

        StatusMessage = GGlobal.MMessage.FindMessage(45, ELabel.EStatus)
        SMoreCom = GGlobal.MMessage.FindMessage(45, ELabel.ESMoreCom)

        cmdOpen.Text = GGlobal.MMessage.FindMessage(45, ELabel.ELOpen)
        cmdFac.Text = GGlobal.MMessage.FindMessage(45, ELabel.ELFac)

        cmdclose.Text = GGlobal.MMessage.FindMessage(45, ELabel.ELClose)

        LabelClient.Text = GGlobal.MMessage.FindMessage(45, ELabel.ELabelClient)
        LabelContract.Text = GGlobal.MMessage.FindMessage(45, ELabel.ELabelContract)
        LabelFacture.Text = GGlobal.MMessage.FindMessage(45, ELabel.ELabelFacture)
        CommandReset.Text = GGlobal.MMessage.FindMessage(45, ELabel.ECommandReset)
        CommandList.Text = GGlobal.MMessage.FindMessage(45, ELabel.ECommandList)
        FrameSelection.Text = GGlobal.MMessage.FindMessage(45, ELabel.EFrameSelection)
        cmdMoreCom.Text = GGlobal.MMessage.FindMessage(45, ELabel.EcmdMoreCom)
    End Sub

    '-- this method is executed when the form is closed
    Private Sub frmCommContractList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        GGlobal.mdiMainForm.MyStatusBar.State(1, "")
    End Sub

    '-- this method initializes the mylist object, set the columns
    '-- in the grid
    Private Sub InitmyList()
        Dim Count As Integer
        Dim Req As String
        Dim rslt As Boolean
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim Row As Short
        Dim FTot As New GBasic.GBString
        Dim F As GBasic.GBString

        ' The label column here combines code and name, while RefreshMyList fills it with the name
        ' alone.
        Req = " SELECT Code,Name,Contract_Code" _
            & " FROM ContractCustomer "

        Req = Req & " WHERE CompanyCode " _
                & GGlobal.UI.Company.Code.VBtoSQLEgal

        Req = Req & " AND ContractType=" & GData.GDeclaration.EContractCUType.iContractComm

        Req = Req & " AND " & " Contract_Code is not NULL "

        Req = Req & " ORDER BY Code "
        InitFactu()

        rslt = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Req, rs, Count)
        If rslt Then
            X.Redim(0, Count - 1, 0, 3)
            CountReq = Count

            For Row = 0 To Count - 1
                X.Value(Row, CCODE) = Trim(rs.rdoColumns("Code").Value)
                X.Value(Row, CLABEL) = Trim(rs.rdoColumns("Code").Value) & " " & Trim(rs.rdoColumns("Name").Value)
                FTot.SQLToVB(rs.rdoColumns("Contract_Code").Value)
                X.Value(Row, CCTR) = FTot.Value
                F = Facs.FindItem(GGlobal.UI.Company.Code.Value & Trim(rs.rdoColumns("Code").Value))
                If Not F Is Nothing Then
                    X.Value(Row, CFAC) = F.Value
                End If
                rs.MoveNext()

            Next Row
        End If
        X.BindToGrid(List)
        List.Splits(0).DisplayColumns(CCODE).Visible = False
    End Sub

    ''' <summary>
    ''' While a filter field has focus, Enter runs the list query; List_Enter switches Enter back to
    ''' opening the selected row.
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
    ''' Clicking the current sort column flips the direction, and clicking another column restarts
    ''' in ascending order. Example: from the start state, clicking the name header gives Name DESC,
    ''' then clicking the contract header gives Contract_Code ASC.
    ''' </summary>
    Private Sub List_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.HeadClick
        If e.ColIndex = 3 Then
            Exit Sub
        End If
        Cursor = System.Windows.Forms.Cursors.WaitCursor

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
        List.Refresh()
        GGlobal.mdiMainForm.MyStatusBar.State(1, CountReq & " " & StatusMessage)

        Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub List_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles List.RowColChange
        ' The row the cursor lands on is put in MyList.SelBookmarks, alone unless Ctrl or Shift is
        ' held, and UpdateContext bases the button state on that count.
        If ModifierKeys = System.Windows.Forms.Keys.None Then MyList.SelBookmarks.Clear()
        MyList.SelBookmarks.Add(List.Bookmark)
        UpdateContext()
    End Sub

    Private Sub List_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles List.DoubleClick
        ' The double-click is gated on cmdOpen.Enabled, so it opens a row only when UpdateContext
        ' found exactly one row selected.
        If cmdOpen.Enabled Then
            cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Groups active invoices by company code plus customer code in Facs. The first invoice for a
    ''' key creates the entry, and later ones are appended with " - ", so invoices A1 then A2 for
    ''' one customer give "A1 - A2".
    ''' </summary>
    Private Sub InitFactu()
        Dim rdoFact As GBasic.GMDBResultSet = Nothing
        Dim InvCount As Integer
        Dim rslt As Boolean
        Dim Exit_Renamed As Short

        Dim F As GBasic.GBString

        Dim req As String

        req = " SELECT Code,ContractCustomer_CompanyCode,ContractCustomer_Code"
        req = req & " FROM Invoice "
        req = req & " WHERE Status=" & CShort(GData.GDeclaration.EInvoiceStatus.EInvoiceActive)

        rslt = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(req, rdoFact, InvCount)
        If rslt Then
            For Exit_Renamed = 0 To InvCount - 1
                F = Facs.FindItem(Trim(rdoFact.rdoColumns("ContractCustomer_CompanyCode").Value) & Trim(rdoFact.rdoColumns("ContractCustomer_Code").Value))
                If F Is Nothing Then
                    F = New GBasic.GBString
                    F.SQLToVB(rdoFact.rdoColumns("Code").Value)
                    Facs.Add(F, Trim(rdoFact.rdoColumns("ContractCustomer_CompanyCode").Value) & Trim(rdoFact.rdoColumns("ContractCustomer_Code").Value))
                Else
                    F.Value = F.Value & " - " & Trim(rdoFact.rdoColumns("Code").Value)
                End If

                rdoFact.MoveNext()
            Next Exit_Renamed
        End If
        rdoFact.Close()

    End Sub

    '-- this method takes care of the combo boxes
    Private Sub LoadCombos()

        Dim Req As String

        ' The bound column is the trimmed code, so BoundText holds a clean customer code while the
        ' list shows "code name".
        Req = "SELECT ltrim(rtrim(Code)) As CCode,Code+' '+Name As CodeLabel"
        Req = Req & " FROM ContractCustomer "

        Req = Req & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal

        Req = Req & " and " & " ContractType= " & CShort(GData.GDeclaration.EContractCUType.iContractComm)

        Req = Req & " and " & " Contract_Code is not NULL "

        Req = Req & " ORDER BY"

        ' The company setting B2BOrderBy chooses whether customers appear in code or name order;
        ' any value other than EOCCCode sorts by name.
        If GGlobal.UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            Req = Req & " Code"
        Else
            Req = Req & " Name"
        End If

        GComboClient.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.DSN
        GComboClient.SQL = Req
        GComboClient.BoundColumn = "CCode"
        GComboClient.ListField = "CodeLabel"
        ' DISTINCT keeps one entry per contract code and label.
        Req = "SELECT distinct ltrim(rtrim(Code)) AS CCode,Code+' '+Label AS CodeLabel FROM Contract"
        Req = Req & " WHERE CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        Req = Req & " AND " & " Code is not NULL "
        ' The contract combo reads from the SYSALIXComm data source, not from the customer one.
        GComboContract.DSN = UpgradeSupport.GDataGDGlobal_definst.GD.SYSALIXComm.DSN
        GComboContract.SQL = Req
        GComboContract.BoundColumn = "CCode"
        GComboContract.ListField = "CodeLabel"

    End Sub

    ''' <summary>
    ''' Rebuilds ClientFactures from scratch on each call, so no pairs from an earlier load remain.
    ''' It adds customer first, then invoice, because GetCustomerFacture steps two at a time and
    ''' reads the invoice just after each matching customer.
    ''' </summary>
    Private Sub SelectCustomerFacture()
        Dim Req As String
        Dim rslt As Boolean
        Dim rdoInv As GBasic.GMDBResultSet = Nothing
        Dim Count As Integer
        Dim F As New GBasic.GBString

        GGlobal.InitList(List, True)

        While ClientFactures.Count <> 0
            ClientFactures.Remove(1)
        End While

        Req = "SELECT Code, ContractCustomer_code FROM Invoice"
        Req = Req & " WHERE Status=" & CShort(GData.GDeclaration.EInvoiceStatus.EInvoiceActive)
        Req = Req & " AND ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        rslt = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Req, rdoInv, Count)
        If rslt Then
            Do While Not rdoInv.EOF
                ClientFactures.Add(Trim(rdoInv.rdoColumns("ContractCustomer_code").Value))
                ClientFactures.Add(Trim(rdoInv.rdoColumns("Code").Value))
                rdoInv.MoveNext()
            Loop
            rdoInv.Close()
        End If
    End Sub
    ''' <summary>
    ''' RefreshMyList must come first, so the data exists before RefreshDisplay binds it to the
    ''' grid.
    ''' </summary>
    Private Sub RefreshGrid()
        RefreshMyList()
        RefreshDisplay()
    End Sub


    ''' <summary>
    ''' Fills one row per returned customer with code, name, contract code and the joined invoice
    ''' codes. If the query fails, the bound data and CountReq keep their previous values.
    ''' </summary>
    Private Sub RefreshMyList()
        Dim Count As Integer
        Dim Req As String
        Dim rslt As Boolean
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim Row As Short
        Dim Client As String
        Dim F As New GBasic.GBString

        Req = MakeClientReq()

        rslt = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(Req, rs, Count)
        If rslt Then

            X.Redim(0, Count - 1, 0, 3)
            CountReq = Count

            For Row = 0 To Count - 1
                X.Value(Row, CCODE) = Trim(rs.rdoColumns("Code").Value)
                X.Value(Row, CLABEL) = Trim(rs.rdoColumns("Name").Value)
                F.SQLToVB(rs.rdoColumns("Contract_Code").Value)
                X.Value(Row, CCTR) = F.Value
                Client = GetCustomerFacture(rs.rdoColumns("Code").Value)
                X.Value(Row, CFAC) = Client
                rs.MoveNext()

            Next Row
            rs.Close()

        End If
    End Sub


    ''' <summary>
    ''' Builds the customer query for the current company and commission contract type from three
    ''' optional filters, each added only when its trimmed text is not empty. The filters are
    ''' combined with AND. It also saves the current filter values to the shared fields.
    ''' </summary>
    Private Function MakeClientReq() As String
        Dim C As New GBasic.GBString
        Dim Req As String
        Dim Ncust As Short
        Dim InvCustomers As New GBasic.GCollectionString

        Req = " SELECT Code,Name,Contract_Code FROM ContractCustomer "
        Req = Req & " WHERE CompanyCode " _
                    & GGlobal.UI.Company.Code.VBtoSQLEgal
        Req = Req & " AND ContractType= " & CShort(GData.GDeclaration.EContractCUType.iContractComm)
        Req = Req & " AND Contract_Code is not NULL "

        If Trim(GComboClient.Text) <> "" Then
            C.Value = Trim(GComboClient.Text)
            Req = Req & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", C.TranslateLikeCriteria(False), False)
        End If

        If Trim(GComboContract.Text) <> "" Then
            C.Value = Trim(GComboContract.Text)
            Req = Req & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Contract_Code", C.TranslateLikeCriteria(False), False)
        End If

        ' The invoice filter works through customers: each active invoice matching the text gives
        ' its customer code, and the grid is then limited to those customers.
        If Trim(GMaskFacture.Text) <> "" Then


            GetFactureCustomer((GMaskFacture.Text), InvCustomers)
            If InvCustomers.Count = 0 Then
                ' When no invoice matches, a Code limitation is still added, built from the typed
                ' text with a fixed suffix, rather than the filter being dropped.
                C.Value = GMaskFacture.Text & "$$$"
                Req = Req & " and " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", C.TranslateLikeCriteria(False), False)
            Else
                ' Builds one parenthesised group of Code limitations joined by OR. With three
                ' customers, OR follows the first and second but not the third.
                Ncust = 1
                Req = Req & " AND ( "
                Do While Ncust < InvCustomers.Count + 1
                    C.Value = InvCustomers.Item(Ncust)
                    Req = Req & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", C.TranslateLikeCriteria(False), False)

                    Ncust = Ncust + 1
                    If Ncust <> InvCustomers.Count + 1 Then
                        Req = Req & " OR "
                    End If
                Loop
                Req = Req & ")"
            End If
        End If

        ' The invoice column never reaches this point because List_HeadClick returns early for it.
        ' The direction suffix applies to whichever column was chosen.
        Select Case colOrder
            Case CCODE
                Req = Req & " ORDER BY Code"
            Case CLABEL
                Req = Req & " ORDER BY Name"
            Case CCTR
                Req = Req & " ORDER BY Contract_Code"
        End Select

        Req = Req & IIf(descOrder, " DESC", " ASC")

        VGComboCClient = Trim(GComboClient.BoundText)
        VGComboCContrat = Trim(GComboContract.BoundText)
        VGMaskFacture = Trim(GMaskFacture.Text)

        Return Req
    End Function

    ''' <summary>
    ''' Clears Customers first, so the caller always gets only the customers of active invoices of
    ''' this company whose code matches the given text. If the query fails, the collection stays
    ''' empty.
    ''' </summary>
    Private Sub GetFactureCustomer(ByRef Facture As String, ByRef Customers As GBasic.GCollectionString)
        Dim Req As String
        Dim rslt As Boolean
        Dim rdoInv As GBasic.GMDBResultSet = Nothing
        Dim Count As Integer
        Dim F As New GBasic.GBString
        While Customers.Count <> 0
            Customers.Remove(1)
        End While

        F.Value = Facture
        Req = "SELECT ContractCustomer_code FROM invoice"
        Req = Req & " WHERE Status=" & CShort(GData.GDeclaration.EInvoiceStatus.EInvoiceActive)

        Req = Req & " AND ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        Req = Req & " AND " & UpgradeSupport.GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Code", F.TranslateLikeCriteria(False), False)
        rslt = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(Req, rdoInv, Count)
        If rslt Then
            Do While Not rdoInv.EOF
                Customers.Add(Trim(rdoInv.rdoColumns("ContractCustomer_code").Value))
                rdoInv.MoveNext()
            Loop
            rdoInv.Close()
        End If
    End Sub

    ''' <summary>
    ''' Joins, in list order, every cached invoice of the given customer with "-", comparing trimmed
    ''' codes. Example: pairs C1/I1, C2/I2, C1/I3 give "I1-I3" for C1 and an empty string for a
    ''' customer with no active invoice.
    ''' </summary>
    Private Function GetCustomerFacture(ByVal Customer As String) As String
        Dim R As Short
        Dim Facture As String

        Facture = ""
        R = 1
        ' ClientFactures is 1-based and holds pairs, so R visits only the customer positions.
        Do While R < ClientFactures.Count + 1
            If Trim(Customer) = Trim(ClientFactures.Item(R)) Then
                If Facture <> "" Then
                    Facture = Facture & "-" & Trim(ClientFactures.Item(R + 1))
                Else
                    Facture = Trim(ClientFactures.Item(R + 1))
                End If
            End If
            R = R + 2
        Loop
        Return Facture

    End Function

    '-- this method refresh the list box
    '-- this is based on a trick to avoid having to reselect the records
    Private Sub RefreshDisplay()
        MyList.List = List
        X.BindToGrid(List)
    End Sub

End Class
