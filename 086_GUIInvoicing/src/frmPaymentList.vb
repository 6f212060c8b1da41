' Lists the current company's payments in a grid and lets the user filter, sort, open, create,
' delete, encash and print them. MakeQueryLimit builds one WHERE fragment from the filter
' controls, and three queries reuse it: MakeReq for the grid rows, CountReq for the row count and
' MakeReqTotal for the footer totals. MakeQueryLimitForCR rebuilds the same conditions in
' report-formula syntax for PrintList and PrintVentil, so the printed list matches the grid. When
' Filtered is set, the applied filter values and the sort column are kept in Shared fields, and
' InitFilter puts them back the next time the form is loaded. Load must fill the combos and
' restore the filters before InitGrid, because InitGrid builds its first query from the controls.
Imports GSDControl

Partial Friend Class frmPaymentList
    Inherits GGlobal.GAbstractFormList

    ''' <summary>
    ''' Each value is passed with 28 to MMessage.FindMessage, so the number and not the name selects
    ''' the text; renumbering changes which caption appears on screen.
    ''' </summary>
    Private Enum ELabel
        ETitle = 0
        EStatus = 1
        ELOpen = 2
        ELDelete = 3
        ELClose = 4
        ELColRef = 5
        ELColCust = 6
        ELColDate = 7
        ELColAmount = 8
        ELColAmountRest = 9
        EcmdList = 10
        Elblcc = 11
        EcmdNew = 12
        ElblPaymentType = 13
        ELabelFacture = 14
        EFrameSelection = 15
        ELabelReset = 16
        ElblPaymentTypeInvoice = 17
        EMsgBadDate = 18
        EcmdPrint = 19
        ECPAYMENTTYPE = 20
        ElblStartDate = 21
        ElblEndDate = 22
        EEDFPaymentDate = 23
        EEDFInsertDate = 24
        EEAFAmount = 25
        EEAFAmountRest = 26
        Elbltotal = 27
        EEncashWarning = 28
        EEncashTitle = 29
        EcmdEncash = 30
    End Enum

    ''' <summary>
    ''' Indices passed with 53 to MMessage.FindMessage for the report captions placed in the report
    ''' formulas.
    ''' </summary>
    Private Enum ECARReportLabel
        ECARTitle = 0
        ECARDate = 1
        ECARPaymentCode = 2
        ECARPaymentAmount = 3
        ECARPaymentRest = 4
        ECARContractCustomer = 5
        ECARPaymentTypeCode = 6
        ECARInsertDate = 7
        ECARExternalRef = 8
        ECARComment = 9
        ECARShortCustomer = 10
        ECARVentilTitle = 11
        ECARTotal = 12
        ECARVentil = 13
        EcarEdit = 14
    End Enum

    ''' <summary>
    ''' Values follow the order in which Load adds items to cmbPeriod, so they can be compared
    ''' directly with cmbPeriod.SelectedIndex.
    ''' </summary>
    Private Enum EDateFilter
        EDFPaymentDate = 0
        EDFInsertDate = 1
    End Enum

    ''' <summary>
    ''' Values follow the order in which Load adds items to cmbAmount, so they can be compared
    ''' directly with cmbAmount.SelectedIndex.
    ''' </summary>
    Private Enum EAmountFilter
        EAFAmount = 0
        EAFAmountRest = 1
    End Enum

    'Constantes de colonnes
    Private Const CPTYPE As Short = 0
    ''' <summary>
    ''' Grid column indices. HeadClick stores e.ColIndex in colOrder and both ORDER BY builders
    ''' compare it with these constants, so they must match the column order set up in InitGrid.
    ''' </summary>
    Private Const CRef As Short = 1
    Private Const CCCode As Short = 2
    Private Const CDDATE As Short = 3
    Private Const CPAYMENTTYPE As Short = 4
    Private Const CAMOUNT As Short = 5
    Private Const CAMOUNTREST As Short = 6
    ''' <summary>
    ''' Column count passed to MyList.Init.
    ''' </summary>
    Private Const NBCOL As Short = 7

    ''' <summary>
    ''' MyForm is used only to centre the form. MyList wraps the grid, and TL is set to its List in
    ''' InitGrid.
    ''' </summary>
    Private MyForm As New GUI.GForm()
    Private MyList As New GUI.GTDBGrid()

    ''' <summary>
    ''' Shown in the status bar after the row count, e.g. "12 " followed by this text.
    ''' </summary>
    Private StatusMessage As String

    'Filtres
    Private Shared colOrder As Short = 1
    ''' <summary>
    ''' colOrder and descOrder are Shared, so the sort survives closing and reopening the form; the
    ''' initial state sorts ascending by payment code (CRef = 1).
    ''' </summary>
    Private Shared descOrder As Boolean = False
    ''' <summary>
    ''' The Shared V* fields hold the last applied filter. MakeQueryLimit writes them only while
    ''' Filtered is True, and InitFilter reads them back on Load.
    ''' </summary>
    Private Shared VGComboCC As String
    Private Shared VGcmbPaymentType As String
    ''' <summary>
    ''' Both dates start as NODATE, which UpdateContext accepts as a valid empty date.
    ''' </summary>
    Private Shared VmskStartDate As String = GUIGUIGlobal_definst.GU.NODATE
    Private Shared VmskEndDate As String = GUIGUIGlobal_definst.GU.NODATE
    Private Shared VmskPaymentCode As String
    Private Shared VcmbAmountComparison As Short
    Private Shared VmskAmount As String
    Private Shared VcmbAmount As Short
    Private Shared VcmbPeriod As Short

    ''' <summary>
    ''' Set to True for the whole print routine so that Activated does not reload the list when
    ''' focus comes back from the print dialog or report window.
    ''' </summary>
    Private PrintReport As Boolean
    ''' <summary>
    ''' False until Load has finished, so UpdateContext keeps Encash and Delete disabled while the
    ''' grid is first filled.
    ''' </summary>
    Private FormLoaded As Boolean
    ''' <summary>
    ''' True once the user has listed, so the filter values are written to the Shared fields;
    ''' cmdReset puts it back to False after its own listing.
    ''' </summary>
    Private Filtered As Boolean
    ''' <summary>
    ''' Read from the cashier permission "SFPaymentUpd" in Load; it gates the Delete and Encash
    ''' buttons.
    ''' </summary>
    Private AllowUpd As Boolean

    ''' <summary>
    ''' CR1 is reset and fully reconfigured by each print routine before it runs.
    ''' </summary>
    Private CR1 As New GUI.GReportDoc()
    Private CR2 As New GUI.GReportDoc()
    ''' <summary>
    ''' The base class receives the detail form type mdiPayment. Form_Initialize_Renamed runs after
    ''' InitializeComponent to reset the flags.
    ''' </summary>
    Public Sub New()
        MyBase.New(GetType(mdiPayment))

        ' Cet appel est requis pour le Concepteur Windows Form.
        InitializeComponent()

        ' Ajoutez tout code d'initialisation après l'appel InitializeComponent()
        Form_Initialize_Renamed()

    End Sub
    ''' <summary>
    ''' Builds a detail window preloaded with the code of the current grid row, which is read from
    ''' the CRef column.
    ''' </summary>
    Protected Overrides Function CreateMdi() As GGlobal.GAbstractFormMDI
        Dim NewMdi As New mdiPayment()
        NewMdi.Code.Value = TL.Columns(CRef).Text
        Return NewMdi
    End Function
    ''' <summary>
    ''' Treats an open window as the same one when its trimmed code equals the current row's trimmed
    ''' code; O is assigned to an mdiPayment variable, so it is expected to be that type.
    ''' </summary>
    Protected Overrides Function IsSameMDi(ByVal O As GGlobal.GAbstractFormMDI) As Boolean
        Dim M As mdiPayment

        M = O
        Return Trim(TL.Columns(CRef).Text) = Trim(M.Code.Value)

    End Function

    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click
        ShowMdi()
    End Sub
    ''' <summary>
    ''' Enables buttons from four inputs: whether the grid has rows, whether Load has finished,
    ''' whether IsOpen() returns an open window, and the update permission. It then enables the list
    ''' command only when both date fields are valid.
    ''' </summary>
    Private Sub UpdateContext()
        If Not TL Is Nothing Then
            If TL.VisibleRows > 0 Then
                cmdOpen.Enabled = True
                cmdPrint.Enabled = True
                If FormLoaded Then
                    ' Delete and Encash are offered only while IsOpen() returns Nothing.
                    If IsOpen() Is Nothing Then
                        ' Encash needs the permission, exactly one selected row, and a hidden
                        ' PType cell equal to the text of EPTNoInvoicePayment. With one such row
                        ' selected the button is enabled; selecting a second row disables it.
                        cmdEncash.Enabled = AllowUpd And TL.Columns(CPTYPE).Text = CStr(GData.GDeclaration.EPaymentType.EPTNoInvoicePayment) And MyList.SelBookmarks.Count = 1
                        cmdDelete.Enabled = AllowUpd
                    Else
                        cmdEncash.Enabled = False
                        cmdDelete.Enabled = False
                    End If
                Else
                    cmdEncash.Enabled = False
                    cmdDelete.Enabled = False
                End If
            Else
                cmdPrint.Enabled = False
                cmdEncash.Enabled = False
                cmdDelete.Enabled = False
                cmdOpen.Enabled = False
            End If
        End If

        Dim Ok As Boolean

        Ok = True

        ' Each date must be a valid date or exactly NODATE. VB And does not short-circuit, so
        ' IsFieldValid is called for both labels even when the first date is already invalid.
        Ok = Ok And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(mskStartDate.Text) Or mskStartDate.Text = GUIGUIGlobal_definst.GU.NODATE, lblStartDate)
        Ok = Ok And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(mskEndDate.Text) Or mskEndDate.Text = GUIGUIGlobal_definst.GU.NODATE, lblEndDate)

        cmdList.Enabled = Ok
    End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' After the user confirms, each selected bookmark's payment is looked up and deleted in turn.
    ''' The loop stops at the first lookup or delete failure, and payments already deleted before
    ''' that point are not restored here.
    ''' </summary>
    Private Sub CmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim Payment As New GInvoicing.GPayment
        Dim LineI As Object
        Dim PaymentCode As New GBasic.GBString
        Dim Ok As Boolean

        Ok = True

        If GUI.GMessageBox.Display() = MsgBoxResult.Yes Then
            Cursor = Windows.Forms.Cursors.WaitCursor
            For Each LineI In MyList.SelBookmarks
                ' The same Payment object is filled again by FindPayment for each selected row.
                PaymentCode.Value = TL.Columns(CRef).CellText(LineI)
                Ok = GInvoicingGIGlobal_definst.GI.FindPayment(UI.Company.Code, PaymentCode, Payment)
                If Ok Then
                    Ok = Payment.Delete(True)
                End If
                If Not Ok Then Exit For
            Next
            If Not Ok Then
                GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True)
            Else
                ' Stores the current bookmark under key 28 so that RefreshList can reposition
                ' through GetCurRows(28) after the reload.
                Call ChangeCurRows(28, TL.Bookmark)
                RefreshList()
            End If
            Cursor = Windows.Forms.Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Loads the payment's contract customer, then prepares a detail window in create and encash
    ''' mode that carries the payment code, type and customer. The window is handed over through
    ''' FormToShow and ShowAction, and this list closes. If the customer lookup fails, GD.Error is
    ''' shown and nothing opens.
    ''' </summary>
    Private Sub ShowEncash(ByRef Payment As GInvoicing.GPayment)
        Dim mdi As mdiPayment
        Dim Ok As Boolean
        Dim CC As New GData.GContractCustomer

        Cursor = Windows.Forms.Cursors.WaitCursor
        Ok = GDataGDGlobal_definst.GD.FindContractCustomer(UI.Company.Code, Payment.ContractCustomer_Code, CC)
        If Ok Then
            mdi = New mdiPayment
            mdi.Create = True
            mdi.Encash = True
            mdi.Code.Value = Payment.Code.Value
            mdi.PayType = Payment.PType
            mdi.withinvoice = False
            mdi.cc = CC
            Cursor = Windows.Forms.Cursors.Default
            FormToShow = mdi
            ShowAction = GGlobal.EShowAction.EShowMdi
            Me.Close()
        Else
            Cursor = Windows.Forms.Cursors.Default
            GUI.GErrorMessage.Display(GDataGDGlobal_definst.GD.Error, True)
        End If
    End Sub

    ''' <summary>
    ''' Loads the selected payment, stamps PaymentDate with the current time and switches PType to
    ''' EPTPayment on the loaded object, then passes it to ShowEncash between BeginTransaction and
    ''' EndTransaction(Ok). ShowEncash copies only Code and PType into the new window.
    ''' </summary>
    Private Sub cmdEncash_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEncash.Click
        Dim Ok As Boolean
        Dim P As New GBasic.GBString
        Dim UIObj As GInvoicing.GPayment = New GInvoicing.GPayment

        Ok = True

        P.Value = TL.Columns(CRef).Text
        Ok = GInvoicingGIGlobal_definst.GI.FindPayment(UI.Company.Code, P, UIObj)
        If Ok Then
            GInvoicingGIGlobal_definst.GI.BeginTransaction()
            UIObj.PaymentDate.Value = Now
            If Ok Then
                UIObj.PType = GInvoicing.GDeclaration.EPaymentType.EPTPayment
                Call Me.ShowEncash(UIObj)
            End If
            GInvoicingGIGlobal_definst.GI.EndTransaction(Ok)
        End If
        ' Ok is False here only when FindPayment failed; the error text comes from
        ' GI.Error_Renamed.
        If Not Ok Then
            GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True)
        End If
    End Sub

    ''' <summary>
    ''' Filtered is set before MakeReq so that MakeQueryLimit also saves the current filter values
    ''' into the Shared fields.
    ''' </summary>
    Private Sub CmdList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdList.Click

        Cursor = Windows.Forms.Cursors.WaitCursor

        Filtered = True
        MyList.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())
        RefreshList()

        Cursor = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' The customer is passed to the new-payment form only when the combo has a bound value;
    ''' otherwise an empty code is passed.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
        Dim F As New frmNewPayment()
        If Trim(GComboCC.BoundText) <> "" Then
            F.CodeCC.Value = VGComboCC
        Else
            F.CodeCC.Value = ""
        End If
        GGlobal.FormToShow = F
        ShowAction = GGlobal.EShowAction.EShowNew
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the print dialog modally, then runs the report that matches ReportItem; any other
    ''' value prints nothing. PrintReport stays True while printing so Activated skips its reload.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        Dim Status As New frmPrintList

        Status.ShowButtons = True
        Status.ShowDate1 = False
        Status.PrintList = GDeclaration.EUIInvoicingDomain.EUIIDPaymentList
        Status.ShowDialog()

        PrintReport = True
        Select Case Status.ReportItem
            Case CStr(EPrintItem.EPLPayList)
                Call PrintList(Status.Destination)
            Case CStr(EPrintItem.EPLVentil)
                Call PrintVentil(Status.Destination)
        End Select
        PrintReport = False
    End Sub

    ''' <summary>
    ''' Clears the filter controls and lists again. CmdList_Click sets Filtered to True, so the
    ''' cleared values overwrite the saved filter before Filtered is set back to False. The period
    ''' and amount-field selectors are left unchanged.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReset.Click
        GComboCC.Text = ""
        GcmbPaymentType.Text = ""
        mskPaymentCode.Text = ""
        mskStartDate.Text = GUIGUIGlobal_definst.GU.NODATE
        mskEndDate.Text = GUIGUIGlobal_definst.GU.NODATE
        mskAmount.Text = ""
        cmbAmountComparison.SelectedIndex = -1
        Call CmdList_Click(cmdList, New System.EventArgs())
        Filtered = False
    End Sub

    ''' <summary>
    ''' Reloads the list and the button states on every activation except while printing; On Error
    ''' Resume Next lets errors in this refresh pass silently.
    ''' </summary>
    Private Sub frmPaymentList_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If Not PrintReport Then
            On Error Resume Next
            Cursor = Windows.Forms.Cursors.WaitCursor
            Refresh()
            RefreshList()
            UpdateContext()
            cmdOpen.Focus()
            Cursor = Windows.Forms.Cursors.Default
        End If
    End Sub
    ''' <summary>
    ''' Reloads the grid, takes the row count from CountReq when the wrapper reports -1, shows the
    ''' count in the status bar, and restores the row saved under key 28, or the first row if none
    ''' was saved. The footer totals are recomputed on both exit paths.
    ''' </summary>
    Private Sub RefreshList()
        MyList.Refresh()
        If MyList.RowCount = -1 Then
            MyList.RowCount = CountReq()
        End If

        mdiMainForm.MyStatusBar.State(1, MyList.RowCount & " " & StatusMessage)
        If MyList.RowCount > 0 Then
            If GetCurRows(28) = "" Then
                TL.MoveFirst()
            Else
                ' If moving to the saved bookmark raises an error, control jumps to L0.
                On Error GoTo L0
                Call TL.MoveRelative(0, GetCurRows(28))
            End If
        End If
        RefreshTotal()
        Exit Sub

' Falls back to the previous row and still refreshes the totals.
L0:
        TL.MovePrevious()
        RefreshTotal()
    End Sub

    ''' <summary>
    ''' Runs the Sum query with the same filters as the grid. SQL SUM over zero rows yields NULL, so
    ''' when nothing matches, the IsDBNull check leaves both footers blank. AndAlso keeps rec from
    ''' being read when the query failed.
    ''' </summary>
    Private Sub RefreshTotal()
        Dim req As String
        Dim rec As GBasic.GMDBResultSet = Nothing
        Dim Ok As Boolean
        Dim AmountRest As String = ""
        Dim Amount As String = ""

        req = MakeReqTotal()
        Ok = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(req, rec)
        Ok = Ok AndAlso Not IsDBNull(rec.rdoColumns("TotalAmount").Value)
        If Ok Then
            AmountRest = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(rec.rdoColumns("TotalAmountRest").Value, True)
            Amount = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(rec.rdoColumns("TotalAmount").Value, True)
        End If
        TL.Columns(CAMOUNTREST).FooterText = AmountRest
        TL.Columns(CAMOUNT).FooterText = Amount
    End Sub

    ''' <summary>
    ''' Called from the constructor so that both flags start False before Load runs.
    ''' </summary>
    Private Sub Form_Initialize_Renamed()
        Filtered = False
        PrintReport = False
    End Sub

    ''' <summary>
    ''' A plain Delete key (46) runs the Delete button when it is enabled. The modifier bits sit
    ''' above the low 16 bits of KeyData, so for Shift+Delete, KeyData is &amp;H10000 Or 46 and
    ''' Shift is 1, which means the key is ignored.
    ''' </summary>
    Private Sub frmPaymentList_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        If Shift = 0 And KeyCode = 46 Then   'Suppr
            If cmdDelete.Enabled Then
                cmdDelete.PerformClick()
                Shift = 0
                KeyCode = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves the row count and bookmark under key 28 so the position can be restored later, and
    ''' clears the status bar field.
    ''' </summary>
    Private Sub frmPaymentList_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
        Call SaveCurRows(28, MyList.RowCount, TL.Bookmark)
        mdiMainForm.MyStatusBar.State(1, "")
    End Sub

    ''' <summary>
    ''' Order matters here. The combo sources are set before the customer is restored, the period
    ''' and amount items are added before InitFilter selects their indices, InitFilter runs before
    ''' InitGrid because InitGrid queries with the control values, and FormLoaded is set last.
    ''' </summary>
    Private Sub frmPaymentList_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        FormLoaded = False
        AllowUpd = UI.Cashier.Allow("SFPaymentUpd")
        MyForm.Frm = Me
        MyForm.CenterScreen()
        Cursor = Windows.Forms.Cursors.WaitCursor
        LoadCombo()
        loadCmbAmountComparison()
        ' CCPayment holds the customer that was selected when the form last closed; see
        ' frmPaymentList_Closing.
        GComboCC.BoundText = CCPayment.Value

        ' InitFilter later overwrites this with the saved end date.
        mskEndDate.Text = GUIGUIGlobal_definst.GU.NODATE
        cmbPeriod.Items.Add(MMessage.FindMessage(28, ELabel.EEDFPaymentDate))
        cmbPeriod.Items.Add(MMessage.FindMessage(28, ELabel.EEDFInsertDate))

        cmbAmount.Items.Add(MMessage.FindMessage(28, ELabel.EEAFAmount))
        cmbAmount.Items.Add(MMessage.FindMessage(28, ELabel.EEAFAmountRest))
        mskAmount.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value

        InitFilter()
        InitGrid()
        LoadMessage()
        PrintReport = False
        FormLoaded = True

        ' The designed size becomes the minimum size, so the form cannot be shrunk below its
        ' layout.
        MinimumSize = Size
        Cursor = Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Restores the saved filters. On Error Resume Next keeps a rejected value or index from
    ''' stopping the load. On first use the Shared Short fields are 0, so the period is payment
    ''' date, the amount field is Amount and the operator is the empty first entry, which means no
    ''' amount filter.
    ''' </summary>
    Private Sub InitFilter()
        On Error Resume Next
        GComboCC.Text = VGComboCC
        GcmbPaymentType.Text = VGcmbPaymentType
        cmbPeriod.SelectedIndex = VcmbPeriod
        mskStartDate.Text = VmskStartDate
        mskEndDate.Text = VmskEndDate
        mskPaymentCode.Text = VmskPaymentCode
        cmbAmount.SelectedIndex = VcmbAmount
        mskAmount.Text = VmskAmount
        cmbAmountComparison.SelectedIndex = VcmbAmountComparison
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Binds the wrapper to TDBGrid1 with multiple selection, sets the first query, and maps each
    ''' column index to a field alias from MakeReq's select list. The PType column is hidden but is
    ''' still read by UpdateContext.
    ''' </summary>
    Private Sub InitGrid()
        MyList.List = TDBGrid1
        TL = MyList.List
        MyList.MultipleSelect = True
        MyList.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())
        MyList.Init(GInvoicingGIGlobal_definst.GI.DSN, NBCOL, 0.18)
        '---- cpType
        TL.Columns(CPTYPE).DataField = "PType"
        TL.Splits(0).DisplayColumns(CPTYPE).Visible = False
        '---- cpRef
        TL.Columns(CRef).DataField = "Code"
        '---- cpCCCode
        TL.Columns(CCCode).DataField = "CCCode"
        TL.Splits(0).DisplayColumns(CCCode).Width = 250
        TL.Splits(0).DisplayColumns(CCCode).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near
        '---- cpDate
        TL.Columns(CDDATE).DataField = "PaymentDate"
        TL.Splits(0).DisplayColumns(CDDATE).Width = 100
        TL.Splits(0).DisplayColumns(CDDATE).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
        '---- cpPayment type
        TL.Columns(CPAYMENTTYPE).DataField = "PaymentType_Code"
        TL.Splits(0).DisplayColumns(CPAYMENTTYPE).Width = 65
        '---- cpAmount
        TL.Columns(CAMOUNT).DataField = "Amount"
        TL.Splits(0).DisplayColumns(CAMOUNT).Width = 140
        '---- cpAmount Rest
        TL.Columns(CAMOUNTREST).DataField = "AmountRest"
        '---- change number format for cpAmount,cpAmountRest
        TL.Columns(CAMOUNT).NumberFormat = "FormatText Event"
        TL.Splits(0).DisplayColumns(CAMOUNT).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.Columns(CAMOUNTREST).NumberFormat = "FormatText Event"
        TL.Splits(0).DisplayColumns(CAMOUNTREST).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

        ' The footers show the totals written by RefreshTotal.
        TL.ColumnFooters = True
        TL.FooterStyle.ForeColor = System.Drawing.Color.Green
        TL.FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        TL.FooterStyle.Font = TL.Splits(0).Style.Font
    End Sub
    ''' <summary>
    ''' Fills the form title, status text, buttons, labels and column captions from message set 28,
    ''' indexed by ELabel.
    ''' </summary>
    Private Sub LoadMessage()
        Text = MMessage.FindMessage(28, ELabel.ETitle)
        StatusMessage = MMessage.FindMessage(28, ELabel.EStatus)

        cmdOpen.Text = MMessage.FindMessage(28, ELabel.ELOpen)
        cmdDelete.Text = MMessage.FindMessage(28, ELabel.ELDelete)
        cmdClose.Text = MMessage.FindMessage(28, ELabel.ELClose)
        cmdList.Text = MMessage.FindMessage(28, ELabel.EcmdList)
        cmdNew.Text = MMessage.FindMessage(28, ELabel.EcmdNew)
        cmdPrint.Text = MMessage.FindMessage(28, ELabel.EcmdPrint)
        cmdEncash.Text = MMessage.FindMessage(28, ELabel.EcmdEncash)

        lblCust.Text = MMessage.FindMessage(28, ELabel.Elblcc)
        TL.Columns(CDDATE).Caption = MMessage.FindMessage(28, ELabel.ELColDate)
        TL.Columns(CCCode).Caption = MMessage.FindMessage(28, ELabel.ELColCust)
        TL.Columns(CRef).Caption = MMessage.FindMessage(28, ELabel.ELColRef)
        TL.Columns(CAMOUNT).Caption = MMessage.FindMessage(28, ELabel.ELColAmount)
        TL.Columns(CAMOUNTREST).Caption = MMessage.FindMessage(28, ELabel.ELColAmountRest)
        TL.Columns(CPAYMENTTYPE).Caption = MMessage.FindMessage(28, ELabel.ECPAYMENTTYPE)

        lblPaymentType.Text = MMessage.FindMessage(28, ELabel.ElblPaymentType)

        FrameSelection.Text = MMessage.FindMessage(28, ELabel.EFrameSelection)
        lblPaymentCode.Text = MMessage.FindMessage(28, ELabel.ElblPaymentTypeInvoice)

        cmdReset.Text = MMessage.FindMessage(28, ELabel.ELabelReset)
        lblStartDate.Text = MMessage.FindMessage(28, ELabel.ElblStartDate)
        lblEndDate.Text = MMessage.FindMessage(28, ELabel.ElblEndDate)
    End Sub

    ''' <summary>
    ''' Joins Payment to B2BLabel on the customer code and company so the grid shows the customer
    ''' label in the CCCode column. The filter fragments and the ORDER BY are then appended.
    ''' </summary>
    Private Function MakeReq() As String
        Dim req As String

        req = "SELECT Payment.Code,Payment.PType,B2BLabel.Label AS CCCode,Payment.PaymentDate,Payment.PaymentType_Code,Payment.Amount,Payment.AmountRest"
        req = req & " FROM Payment, B2BLabel"
        req = req & " WHERE Payment.CompanyCode " & UI.Company.Code.VBtoSQLEgal()
        req = req & "AND Payment.ContractCustomer_Code = B2BLabel.Code AND Payment.ContractCustomer_CompanyCode = B2BLabel.CompanyCode"
        req = req & MakeQueryLimit()
        req = req & MakeQueryOrderBy()
        MakeReq = req
    End Function
    ''' <summary>
    ''' Uses only the Payment table. The Payment-qualified fragments from MakeQueryLimit still
    ''' resolve, and no ORDER BY is needed because the query returns a single row.
    ''' </summary>
    Private Function MakeReqTotal() As String
        Dim req As String

        req = "SELECT Sum(Amount) as TotalAmount, Sum(AmountRest) as TotalAmountRest"
        req = req & " FROM Payment"
        req = req & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal()
        req = req & MakeQueryLimit()
        MakeReqTotal = req
    End Function
    ''' <summary>
    ''' Builds the ORDER BY for colOrder and appends the direction at the end. For CRef, codes are
    ''' sorted by their first two characters and then by the rest converted to a number, so with
    ''' "AB9" and "AB10" the equal prefixes give 9 &lt; 10, and "AB9" comes first ascending.
    ''' </summary>
    Private Function MakeQueryOrderBy() As String
        Dim req As String

        req = ""
        Select Case colOrder
            Case CRef
                req = req & " ORDER BY LEFT(Payment.Code,2)" & IIf(descOrder, " DESC", " ASC")
                req = req & ", " & GBasicGBGlobal_definst.GB.SQLConverter.GCLng(GInvoicingGIGlobal_definst.GI.BaseType, "right(rtrim(Payment.Code),len(rtrim(Payment.Code)) - 2)")
            Case CCCode
                req = req & " ORDER BY Payment.ContractCustomer_Code"
            Case CDDATE
                req = req & " ORDER BY Payment.PaymentDate"
            Case CAMOUNT
                req = req & " ORDER BY Payment.Amount"
            Case CAMOUNTREST
                req = req & " ORDER BY Payment.AmountRest"
            Case CPAYMENTTYPE
                req = req & " ORDER BY Payment.PaymentType_Code"
        End Select
        req = req & (IIf(descOrder, " DESC", " ASC"))
        MakeQueryOrderBy = req
    End Function
    ''' <summary>
    ''' Applies the same ordering to the report as report sort fields, with "+" for ascending and
    ''' "-" for descending. CRef uses the two report formulas FPaymentLetter and FPaymentNum.
    ''' </summary>
    Private Sub MakeQueryOrderByForCR(ByVal CR As GUI.GReportDoc)
        Dim sens As String
        sens = IIf(descOrder, "-", "+")
        Select Case colOrder
            Case CRef
                CR.SortFields(0) = "{@FPaymentLetter}" & sens
                CR.SortFields(1) = "{@FPaymentNum}" & sens
            Case CCCode
                CR.SortFields(0) = "{Payment.ContractCustomer_Code}" & sens
            Case CDDATE
                CR.SortFields(0) = "{Payment.PaymentDate}" & sens
            Case CAMOUNT
                CR.SortFields(0) = "{Payment.Amount}" & sens
            Case CAMOUNTREST
                CR.SortFields(0) = "{Payment.AmountRest}" & sens
            Case CPAYMENTTYPE
                CR.SortFields(0) = "{Payment.PaymentType_Code}" & sens
        End Select
    End Sub
    ''' <summary>
    ''' Returns a string of " AND ..." conditions that callers append after their company condition.
    ''' Customer and code use like-criteria through CreateSQLLimitation, payment type uses equality,
    ''' and the amount operator text from the combo is inserted as it stands. The dates bound the
    ''' column chosen by cmbPeriod. While Filtered is True, the call also saves every filter value.
    ''' </summary>
    Private Function MakeQueryLimit() As String
        Dim req As String
        Dim d As New GBasic.GBDate
        Dim s As New GBasic.GBString

        req = ""
        If Trim(GComboCC.Text) <> "" Then
            s.Value = Trim(GComboCC.Text)
            req = req & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Payment.ContractCustomer_Code", s.TranslateLikeCriteria(False), False)
        End If
        If Trim(GcmbPaymentType.Text) <> "" Then
            s.Value = Trim(GcmbPaymentType.Text)
            req = req & " AND " & "Payment.PaymentType_Code" & s.VBtoSQLEgal()
        End If
        If Trim(mskPaymentCode.Text) <> "" Then
            s.Value = Trim(mskPaymentCode.Text)
            req = req & " AND " & GBasicGBGlobal_definst.GB.CreateSQLLimitation(True, "Payment.Code", s.TranslateLikeCriteria(False), False)
        End If
        ' Both an operator and an amount are needed; CDbl parses the amount text. When cmbAmount
        ' has no selection (-1), no amount condition is added.
        If cmbAmountComparison.Text <> "" And mskAmount.Text <> "" Then
            Dim Amount As New GBasic.GBDouble(CDbl(mskAmount.Text))
            Select Case cmbAmount.SelectedIndex
                Case EAmountFilter.EAFAmount
                    req = req & " AND " & "Payment.Amount" & cmbAmountComparison.Text & Amount.VBtoSQL()
                Case EAmountFilter.EAFAmountRest
                    req = req & " AND " & "Payment.AmountRest" & cmbAmountComparison.Text & Amount.VBtoSQL()
            End Select
        End If
        ' The start date is inclusive from midnight of that day.
        If Trim(mskStartDate.Text) <> "" And IsDate(mskStartDate.Text) Then
            d.Value = CDate(mskStartDate.Text)
            Select Case cmbPeriod.SelectedIndex
                Case EDateFilter.EDFPaymentDate
                    req = req & " AND " & "Payment.PaymentDate >= " & d.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
                Case EDateFilter.EDFInsertDate
                    req = req & " AND " & "Payment.InsertDate >= " & d.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            End Select
        End If
        If Trim(mskEndDate.Text) <> "" And IsDate(mskEndDate.Text) Then
            ' Day D becomes D+1 at 00:00:00 minus one second, which is D 23:59:59, so <= keeps
            ' payments made at any time on the end day.
            d.Value = CDate(mskEndDate.Text) 'car comparaison <= au jour d'aprés à Zéro heures
            d.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, d.Value)
            d.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, d.Value)

            ' When cmbPeriod has no selection, no date condition is added even though a date was
            ' entered.
            Select Case cmbPeriod.SelectedIndex
                Case EDateFilter.EDFPaymentDate
                    req = req & " AND " & "Payment.PaymentDate <= " & d.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
                Case EDateFilter.EDFInsertDate
                    req = req & " AND " & "Payment.InsertDate <= " & d.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            End Select
        End If
        If Filtered Then
            VGComboCC = Trim(GComboCC.Text)
            VGcmbPaymentType = Trim(GcmbPaymentType.Text)
            VcmbPeriod = cmbPeriod.SelectedIndex
            VmskStartDate = mskStartDate.Text
            VmskEndDate = mskEndDate.Text
            VmskPaymentCode = Trim(mskPaymentCode.Text)
            VcmbAmountComparison = cmbAmountComparison.SelectedIndex
            VcmbAmount = cmbAmount.SelectedIndex
            VmskAmount = mskAmount.Text
        End If
        MakeQueryLimit = req
    End Function
    ''' <summary>
    ''' Mirrors MakeQueryLimit in report selection syntax, using {Payment.Field} names and the CR
    ''' variants of the limitation helpers, so the printed rows match the grid. Unlike
    ''' MakeQueryLimit, it does not save any filter values.
    ''' </summary>
    Private Function MakeQueryLimitForCR() As String
        Dim req As String
        Dim d As New GBasic.GBDate
        Dim s As New GBasic.GBString

        req = ""
        If Trim(GComboCC.Text) <> "" Then
            s.Value = Trim(GComboCC.Text)
            req = req & " AND " & GBasicGBGlobal_definst.GB.CreateCRLimitation(True, "{Payment.ContractCustomer_Code}", s.TranslateLikeCRCriteria(False), False)
        End If
        If Trim(GcmbPaymentType.Text) <> "" Then
            s.Value = Trim(GcmbPaymentType.Text)
            req = req & " AND " & "{Payment.PaymentType_Code}" & s.VBtoSQLEgal()
        End If
        If Trim(mskPaymentCode.Text) <> "" Then
            s.Value = Trim(mskPaymentCode.Text)
            req = req & " AND " & GBasicGBGlobal_definst.GB.CreateCRLimitation(True, "{Payment.Code}", s.TranslateLikeCRCriteria(False), False)
        End If
        If cmbAmountComparison.Text <> "" And mskAmount.Text <> "" Then
            Dim Amount As New GBasic.GBDouble(CDbl(mskAmount.Text))
            Select Case cmbAmount.SelectedIndex
                Case EAmountFilter.EAFAmount
                    req = req & " AND " & "{Payment.Amount}" & cmbAmountComparison.Text & Amount.VBtoSQL()
                Case EAmountFilter.EAFAmountRest
                    req = req & " AND " & "{Payment.AmountRest}" & cmbAmountComparison.Text & Amount.VBtoSQL()
            End Select
        End If
        If Trim(mskStartDate.Text) <> "" And IsDate(mskStartDate.Text) Then
            d.Value = CDate(mskStartDate.Text)
            Select Case cmbPeriod.SelectedIndex
                Case EDateFilter.EDFPaymentDate
                    req = req & " AND " & "{Payment.PaymentDate} >= " & d.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
                Case EDateFilter.EDFInsertDate
                    req = req & " AND " & "{Payment.InsertDate} >= " & d.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            End Select
        End If
        If Trim(mskEndDate.Text) <> "" And IsDate(mskEndDate.Text) Then
            d.Value = CDate(mskEndDate.Text) 'car comparaison <= au jour d'aprés à Zéro heures
            d.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, d.Value)
            d.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Second, -1, d.Value)

            Select Case cmbPeriod.SelectedIndex
                Case EDateFilter.EDFPaymentDate
                    req = req & " AND " & "{Payment.PaymentDate} <= " & d.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
                Case EDateFilter.EDFInsertDate
                    req = req & " AND " & "{Payment.InsertDate} <= " & d.DateTimeVBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
            End Select
        End If
        MakeQueryLimitForCR = req
    End Function
    ''' <summary>
    ''' Counts the rows matching the same filters for RefreshList; it returns 0 when the query
    ''' fails.
    ''' </summary>
    Private Function CountReq() As Integer
        Dim rec As GBasic.GMDBResultSet = Nothing
        Dim Nbr As Integer
        Dim Ok As Boolean = True
        Dim req As String

        req = "SELECT count(*) as Nbr"
        req = req & " FROM Payment"
        req = req & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal()
        req = req & MakeQueryLimit()
        Ok = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(req, rec, Nbr)
        If Ok Then
            Return rec.rdoColumns("Nbr").Value
        End If
        Return 0
    End Function
    ''' <summary>
    ''' Saves the grid position and remembers the selected customer in CCPayment for the next Load.
    ''' </summary>
    Private Sub frmPaymentList_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Call SaveCurRows(28, MyList.RowCount, TL.Bookmark)
        CCPayment.Value = Trim(GComboCC.BoundText)
    End Sub
    ''' <summary>
    ''' Closes the data connections of both combos and clears the status bar field.
    ''' </summary>
    Private Sub frmPaymentList_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        GComboCC.GConnectClose()
        GcmbPaymentType.GConnectClose()
        mdiMainForm.MyStatusBar.State(1, "")
    End Sub

    ''' <summary>
    ''' Keeps VGComboCC in step with a non-empty customer choice; clearing the combo does not clear
    ''' it, which is why cmdNew checks BoundText first.
    ''' </summary>
    Private Sub GComboCC_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Change
        If GComboCC.BoundText <> "" And GComboCC.BoundText <> VGComboCC Then
            VGComboCC = GComboCC.BoundText
        End If
    End Sub

    ''' <summary>
    ''' Makes Enter in a filter field run the list command.
    ''' </summary>
    Private Sub GComboCC_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboCC.Enter
        AcceptButton = Me.cmdList
    End Sub

    Private Sub GcmbPaymentType_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbPaymentType.Enter
        AcceptButton = Me.cmdList
    End Sub

    Private Sub mskEndDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskEndDate.Change
        AcceptButton = Me.cmdList
        UpdateContext()
    End Sub

    Private Sub mskStartDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskStartDate.Change
        AcceptButton = Me.cmdList
        UpdateContext()
    End Sub

    Private Sub mskStartDate_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskStartDate.Enter
        AcceptButton = Me.cmdList
    End Sub

    Private Sub mskPaymentCode_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskPaymentCode.Enter
        AcceptButton = Me.cmdList
    End Sub

    Private Sub cmbAmount_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAmount.TextChanged
        AcceptButton = Me.cmdList
    End Sub

    ''' <summary>
    ''' A double-click opens the row only when Open is enabled, that is, when the grid has rows.
    ''' </summary>
    Private Sub TDBGrid1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TDBGrid1.DoubleClick
        If cmdOpen.Enabled Then
            Call cmdOpen_Click(cmdOpen, New System.EventArgs())
        End If
    End Sub

    Private Sub TDBGrid1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        AcceptButton = Me.cmdOpen
    End Sub

    ''' <summary>
    ''' Clicking the current sort column toggles the direction; clicking another column sorts it
    ''' ascending. For example, Amount twice gives ASC then DESC, and clicking Date next gives ASC.
    ''' </summary>
    Private Sub TDBGrid1_HeadClick(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles TDBGrid1.HeadClick
        Cursor = Windows.Forms.Cursors.WaitCursor

        If e.ColIndex = colOrder Then
            descOrder = Not descOrder
        Else
            descOrder = False
        End If

        colOrder = e.ColIndex
        MyList.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReq())
        RefreshList()

        Cursor = Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds the current row to the selection, so moving the cursor to a row counts it in
    ''' SelBookmarks, which the single-selection check for Encash reads.
    ''' </summary>
    Private Sub TDBGrid1_RowColChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.RowColChangeEventArgs) Handles TDBGrid1.RowColChange
        MyList.SelBookmarks.Add(TL.Bookmark)
        UpdateContext()
    End Sub
    Private Sub TDBGrid1_SelChange(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.CancelEventArgs) Handles TDBGrid1.SelChange
        UpdateContext()
    End Sub
    ''' <summary>
    ''' Formats each cell of the amount columns, which are routed here by their NumberFormat, using
    ''' the main currency.
    ''' </summary>
    Private Sub TDBGrid1_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles TDBGrid1.FormatText
        e.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(e.Value)
    End Sub
    ''' <summary>
    ''' Sets the customer combo to the company's contract customers, ordered by code or by name
    ''' according to the company setting, with the trimmed code as bound value and "code name" as
    ''' display text. The payment type combo lists every type, ordered by code.
    ''' </summary>
    Private Sub LoadCombo()

        Dim req As String

        req = "SELECT LTRIM(rtrim(Code)) AS CCode,Code+' '+Name AS CodeLabel"
        req = req & " FROM ContractCustomer"
        req = req & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal()
        req = req & " ORDER BY "

        If UI.Company.B2BOrderBy = GData.GDeclaration.EOrderContractCustomer.EOCCCode Then
            req = req & " Code"
        Else
            req = req & " Name"
        End If

        GComboCC.DSN = GDataGDGlobal_definst.GD.DSN
        GComboCC.SQL = req
        GComboCC.BoundColumn = "CCode"
        GComboCC.ListField = "CodeLabel"

        req = "SELECT ltrim(rtrim(Code)) As CCode, Code+' '+Label As CodeLabel"
        req = req & " FROM PaymentType"
        req = req & " ORDER BY Code"

        GcmbPaymentType.DSN = GDataGDGlobal_definst.GD.DSN
        GcmbPaymentType.SQL = req
        GcmbPaymentType.BoundColumn = "CCode"
        GcmbPaymentType.ListField = "CodeLabel"

    End Sub

    ''' <summary>
    ''' Rows with a negative amount are drawn in blue on grey.
    ''' </summary>
    Private Sub TDBGrid1_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchRowStyleEventArgs) Handles TDBGrid1.FetchRowStyle
        If TL.Columns(CAMOUNT).CellValue(e.Row) < 0 Then
            e.CellStyle.ForeColor = Color.Blue
            e.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
        End If
    End Sub

    ''' <summary>
    ''' The first, empty entry means no amount filter. The selected text is concatenated into both
    ''' the SQL query and the report selection formula, so each operator must be valid in both.
    ''' </summary>
    Private Sub loadCmbAmountComparison()
        cmbAmountComparison.Items.Add("")
        cmbAmountComparison.Items.Add("<")
        cmbAmountComparison.Items.Add("<=")
        cmbAmountComparison.Items.Add(">")
        cmbAmountComparison.Items.Add(">=")
        cmbAmountComparison.Items.Add("=")
        cmbAmountComparison.Items.Add("<>")
    End Sub

    ''' <summary>
    ''' Prepares CR1 for the breakdown report. It sets message-set-53 captions into numbered formula
    ''' slots, each escaped with VBtoCR and quoted, filters by company plus the grid filters, and
    ''' applies the grid sort. It reads the report file name from the config key ReportVentil under
    ''' G7Path, connects with the GI DSN, and runs the report with Action = 1.
    ''' </summary>
    Private Sub PrintVentil(ByRef dest As GUI.GReportViewer.DestinationEnum)

        Dim d1 As New GBasic.GBDate
        Dim d2 As New GBasic.GBDate
        Dim PathName As String = ""

        Cursor = Windows.Forms.Cursors.WaitCursor

        CR1.Reset()
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.Destination = dest
        CR1.ReportTitle = MMessage.FindMessage(53, ECARReportLabel.ECARVentilTitle) 'ventilation paiements
        CR1.WindowTitle = CR1.ReportTitle
        ' Each formula slot carries one caption for the report; the slot number and the formula
        ' name go together.
        CR1.Formulas(0) = "FPHContractCustomerLbl = '" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARShortCustomer)) & "'"
        CR1.Formulas(1) = "FPHDateLbl = '" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARDate)) & "'"
        CR1.Formulas(6) = "FPHPayAmountLbl = '" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARPaymentAmount)) & "'"
        CR1.Formulas(7) = "FPHPayCodeLbl = '" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARPaymentCode)) & "'"
        CR1.Formulas(9) = "FHRCompany = '" & GBasicGBGlobal_definst.GB.VBtoCR(UI.Company.Name.Value & "(" & UI.Company.Code.Value & ")") & "'"
        CR1.Formulas(10) = "FPHPayTypeCode='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARPaymentTypeCode)) & "'"
        CR1.Formulas(11) = "FPHComment='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARComment)) & "'"
        CR1.Formulas(12) = "FPHRemain='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARPaymentRest)) & "'"
        CR1.Formulas(13) = "FPHVentil='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARVentil)) & "'"
        CR1.Formulas(14) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.EcarEdit)) & " " & Now & "'"
        CR1.Formulas(15) = "FRFTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARTotal)) & "'"

        ' The company condition followed by the same filters that the grid uses.
        CR1.SelectionFormula = "{Payment.CompanyCode}" & UI.Company.Code.VBtoSQLEgal() & MakeQueryLimitForCR()

        Call MakeQueryOrderByForCR(CR1)

        ' The report file name is read from section InvoicePaymentList and joined to G7Path.
        Config.ReadString("InvoicePaymentList", "ReportVentil", "", PathName, False)
        CR1.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & PathName
        CR1.Connect = "DSN=" & GInvoicingGIGlobal_definst.GI.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        CR1.Action = 1

        Cursor = Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Prepares CR1 for the payment list report the same way as PrintVentil, with more captions and
    ''' a currency formula. It uses the config key Report and connects the main report to the GI DSN
    ''' and the CUSTOMER subreport to the GD DSN.
    ''' </summary>
    Private Sub PrintList(ByRef dest As GUI.GReportViewer.DestinationEnum)
        Dim PathName As String = ""
        Dim d1 As New GBasic.GBDate

        Cursor = Windows.Forms.Cursors.WaitCursor
        CR1.Reset()
        CR1.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CR1.WindowTitle = CR1.ReportTitle
        CR1.Destination = dest
        CR1.WindowTitle = MMessage.FindMessage(53, ECARReportLabel.ECARTitle) 'liste annexe paiements
        CR1.ReportTitle = CR1.WindowTitle

        CR1.Formulas(0) = "FPHContractCustomerLbl = '" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARContractCustomer)) & "'"
        CR1.Formulas(1) = "FPHDateLbl = '" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARDate)) & "'"
        CR1.Formulas(6) = "FPHPayAmountLbl = '" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARPaymentAmount)) & "'"
        CR1.Formulas(7) = "FPHPayCodeLbl = '" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARPaymentCode)) & "'"
        CR1.Formulas(8) = "FPHPayRestLbl = '" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARPaymentRest)) & "'"
        CR1.Formulas(9) = "FHRCompany = '" & GBasicGBGlobal_definst.GB.VBtoCR(UI.Company.Name.Value & "(" & UI.Company.Code.Value & ")") & "'"
        CR1.Formulas(10) = "FPHInsertDate='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARInsertDate)) & "'"
        CR1.Formulas(11) = "FPHPayTypeCode='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARPaymentTypeCode)) & "'"
        CR1.Formulas(12) = "FPHExternalRef='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARExternalRef)) & "'"
        CR1.Formulas(13) = "FPHComment='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARComment)) & "'"
        CR1.Formulas(14) = "FRFTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.ECARTotal)) & "'"
        ' When the main currency's WithBlank is set, a space is placed before the alphabetic code,
        ' giving "' " followed by the code and a closing quote; otherwise the code follows the
        ' quote directly.
        CR1.Formulas(15) = "FCurrency='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value, " ", "") & GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR & "'"
        CR1.Formulas(16) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(53, ECARReportLabel.EcarEdit)) & " " & Now & "'"

        Config.ReadString("InvoicePaymentList", "Report", "", PathName, False)
        CR1.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & PathName
        CR1.Connect = "DSN=" & GInvoicingGIGlobal_definst.GI.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        CR1.SelectionFormula = "{Payment.CompanyCode}" & UI.Company.Code.VBtoSQLEgal() & MakeQueryLimitForCR()
        MakeQueryOrderByForCR(CR1)

        ' The next Connect applies only to the CUSTOMER subreport. SubreportToChange is then reset
        ' to "" so that later settings target the main report again.
        CR1.SubreportToChange = "CUSTOMER"
        CR1.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        CR1.SubreportToChange = ""

        CR1.Action = 1

        Cursor = Windows.Forms.Cursors.Default

    End Sub
End Class
