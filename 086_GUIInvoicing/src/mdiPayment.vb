' Edits one customer payment, refund or guarantee deposit in an MDI child window and spreads its
' amount over the customer's open invoices. Load reads the stored payment (for an edit or an
' encashment) and its customer, fills the two combos, builds the in-memory table X from two
' invoice queries and binds X to the List grid. Amount holds the payment converted to the main
' currency. The grid handlers, cmdRepart and cmdUnrepart move money between each row's remaining
' amount and its allocated amount, and RefreshAmountRest, RefreshFooter and UpdateContext redraw
' totals and the OK state after each change. cmdOK copies the controls into Payment and, in one
' transaction, saves it, adds the offsetting guarantee when encashing and rebuilds the invoice
' links from the grid rows.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Friend Class mdiPayment
    Inherits GGlobal.GAbstractFormMDI
    ''' <summary>
    ''' Code of the payment that Load looks up when editing an existing payment or encashing a
    ''' guarantee. Callers set it before the form loads.
    ''' </summary>
    Public Code As New GBasic.GBString
    ''' <summary>
    ''' When set, the loaded record is a guarantee being encashed. Load turns it into a new payment
    ''' capped at the guarantee amount, and cmdOK also writes an offsetting negative guarantee.
    ''' </summary>
    Public Encash As Boolean
    ''' <summary>
    ''' True for a new payment. False edits the payment found by Code.
    ''' </summary>
    Public Create As Boolean
    ''' <summary>
    ''' Customer the payment belongs to. For a plain new payment the caller must supply it before
    ''' Load; for an edit or an encashment Load replaces it with the stored payment's customer.
    ''' </summary>
    Public cc As GData.GContractCustomer
    ''' <summary>
    ''' Invoice the new payment was opened from when withinvoice is set. LoadInvoice pre-allocates
    ''' its row and Load prefills the amount from its open amount.
    ''' </summary>
    Public Invoice As GInvoicing.GInvoice
    Public withinvoice As Boolean
    ''' <summary>
    ''' Kind of payment. Refunds are typed as positive numbers but stored negated, and guarantees
    ''' hide the invoice allocation. On an edit, Load overwrites it from the stored payment.
    ''' </summary>
    Public PayType As GInvoicing.GDeclaration.EPaymentType
    ''' <summary>
    ''' Payment amount in the main currency, signed like the stored value (negative for a refund).
    ''' Allocations and the remaining-amount label are computed against it.
    ''' </summary>
    Private Amount As New GBasic.GBDouble
    ''' <summary>
    ''' Record being edited. It is filled from the controls only in cmdOK.
    ''' </summary>
    Private Payment As New GInvoicing.GPayment
    Private MDIKey As String
    ''' <summary>
    ''' Set by the edit handlers. While False, cmdOK saves nothing and just closes. Load resets it
    ''' to Encash Or Create after its own control updates.
    ''' </summary>
    Private Modify As Boolean
    ''' <summary>
    ''' Set only by Cancel. Together with Modify, it makes Closing ask before discarding edits to an
    ''' existing payment.
    ''' </summary>
    Private cal As Boolean
    ''' <summary>
    ''' Table bound to List, with one row per invoice and one column per constant below, indexed 0
    ''' to NbrInvoice - 1.
    ''' </summary>
    Private X As New GUI.GXArray
    ''' <summary>
    ''' Currency the typed amount is in. mskAmount_Change converts from it to the main currency when
    ''' the two differ.
    ''' </summary>
    Private PaymentCur As GData.GCurrency
    ''' <summary>
    ''' Column indexes into X and List. CAMOUNTRESTINVOICE is the invoice's open amount ignoring
    ''' this payment, CAMOUNTREST what stays open after it, and CAMOUNTREPART the part of this
    ''' payment given to the invoice; the handlers keep CAMOUNTRESTINVOICE - CAMOUNTREST equal to
    ''' CAMOUNTREPART.
    ''' </summary>
    Private Const CCHECK As Short = 0
    Private Const CCODE As Short = 1
    Private Const CGRP As Short = 2
    Private Const CIDATE As Short = 3
    Private Const CAMOUNT As Short = 4
    Private Const CAMOUNTREST As Short = 5
    Private Const CAMOUNTRESTINVOICE As Short = 6
    Private Const CAMOUNTREPART As Integer = 7
    Private Const NBCOL As Short = 8
    ''' <summary>
    ''' Grid column last sorted by List_HeadClick, and whether that sort was descending. Starting at
    ''' column 1 with descOrder True makes the first click on the code header sort ascending.
    ''' </summary>
    Private colOrder As Short
    Private descOrder As Boolean
    ''' <summary>
    ''' Number of rows in X. It is grown only by AddInvoiceRow and is the loop bound for every pass
    ''' over X.
    ''' </summary>
    Private NbrInvoice As Integer
    ''' <summary>
    ''' Exchange difference stored with the payment. It is reset to 0 whenever the amount changes
    ''' and is loaded from the record on an edit.
    ''' </summary>
    Private Diff As Double
    ''' <summary>
    ''' Upper limit for the typed amount while encashing, taken from the guarantee's amount.
    ''' </summary>
    Private maxEncashAmount As Double
    ''' <summary>
    ''' Stays False until Load finishes, so UpdateContext ignores change events raised while the
    ''' controls are being filled.
    ''' </summary>
    Private frmLoaded As Boolean

    ''' <summary>
    ''' Message ids looked up in the payment message file. ElblInsertDate is pinned to 29, so the
    ''' two messages after it take 30 and 31, and ids 26 to 28 are not named here.
    ''' </summary>
    Private Enum ELabel
        Etitle
        ETitleNew
        ELHelp
        ELCancel
        ELOK
        ElblCust
        ECCode
        ECCCode
        ECGrp
        ECAmount
        ECAmountRest
        ECPer
        ElblAmount
        ElblPay
        ElblCur
        EfraPay
        ElblAmountrest
        ElblDate
        Elblref
        Elblcomment
        EcmdUnrepart
        ElblCode
        EcmdRepart
        ElblRepay
        ECAmountRepart
        ElblGuarantee
        ElblInsertDate = 29
        EmsgIsAmountExist
        EmsgConfirmAmount
    End Enum

    ''' <summary>
    ''' Marks the close as a cancel, so Closing can offer to keep unsaved edits.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        cal = True
        Close()
    End Sub

    ''' <summary>
    ''' Reports whether the customer already has a payment of this type with the same signed amount,
    ''' so cmdOK can warn about a likely duplicate. The typed amount, negated for refunds, is
    ''' compared with the stored Amount column. A failed query counts as no match.
    ''' </summary>
    Private Function IsAmountExist() As Boolean
        Dim sSQL As String
        Dim Ok As Boolean
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim Nb As Integer
        Dim lAmount As New GBasic.GBDouble

        If PayType = GInvoicing.GDeclaration.EPaymentType.EPTRefund Then
            lAmount.Value = -CDbl(mskAmount.Text)
        Else
            lAmount.Value = CDbl(mskAmount.Text)
        End If

        sSQL = "SELECT Code"
        sSQL = sSQL & " FROM Payment"
        sSQL = sSQL & " WHERE CompanyCode" & cc.CompanyCode.VBtoSQLEgal
        sSQL = sSQL & " AND ContractCustomer_CompanyCode" & cc.CompanyCode.VBtoSQLEgal
        sSQL = sSQL & " AND ContractCustomer_Code" & cc.Code.VBtoSQLEgal
        sSQL = sSQL & " AND Amount=" & lAmount.VBtoSQL
        sSQL = sSQL & " AND PType=" & CInt(PayType)
        Ok = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(sSQL, rs, Nb)
        ' The result set is closed at once because only the row count is used.
        If Not rs Is Nothing Then rs.Close()
        Ok = Ok And Nb > 0

        Return Ok
    End Function

    ''' <summary>
    ''' Saves only when Modify is set; otherwise Ok stays True and the form just closes. If any step
    ''' fails, the transaction ends with Ok False, the error is shown and the form stays open.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim i As Short
        Dim Repart As New GBasic.GBDouble
        Dim InvCode As New GBasic.GBString
        Dim Invoice As New GInvoicing.GInvoice
        Dim DateV As New GBasic.GBDate
        Dim Ok As Boolean
        Ok = True
        If Modify = False Then
        Else
            If Create Then
                ' Only new payments are checked for a duplicate. Answering No leaves the form open
                ' with nothing written.
                If IsAmountExist() Then
                    If MsgBox(GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.EmsgIsAmountExist) & vbCrLf & GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.EmsgConfirmAmount), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then

                    Else
                        Return
                    End If
                End If
            End If


            GGlobal.mdiMainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
            List.Update()

            ' Every field is copied from the controls here, so what the form shows is what gets
            ' saved.
            Payment.CompanyCode.Value = GGlobal.UI.Company.Code.Value
            Payment.PType = PayType
            Payment.Comment.Value = mskComment.Text
            Payment.ExternalRef.Value = mskRef.Text
            DateV.Value = CDate(mskdate.Text)
            Payment.PaymentDate.Value = DateV.Value
            Payment.ContractCustomer_CompanyCode.Value = cc.CompanyCode.Value
            Payment.ContractCustomer_Code.Value = cc.Code.Value
            Payment.PayCurrencyCode.Value = GComboCur.BoundText
            ' Refunds are typed positive and stored negative, which matches Load showing
            ' -PayAmount on an edit.
            If PayType = GInvoicing.GDeclaration.EPaymentType.EPTRefund Then
                Payment.PayAmount.Value = -CDbl(mskAmount.Text)
            Else
                Payment.PayAmount.Value = CDbl(mskAmount.Text)
            End If
            Payment.CurrencyCode.Value = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
            Payment.Difference.Value = Diff
            Payment.Amount.Value = Amount.Value
            ' AmountRest is the part of Amount not allocated to any row. For example, 1000 with
            ' 700 allocated stores 300.
            Payment.AmountRest.Value = Amount.Value - GetTotalRepart()
            Payment.PaymentType_Code.Value = GComboPT.BoundText

            ' The save, the encash counter-entry and the invoice links share one transaction,
            ' which EndTransaction closes with the final Ok.
            GInvoicingGIGlobal_definst.GI.BeginTransaction()

            If Create Then
                Ok = Payment.AddNew
            Else
                If Ok Then Ok = Payment.Update
            End If
            ' Encashing writes a second record from the same object: a guarantee with every amount
            ' negated, so a 1000 payment adds a -1000 guarantee. From here on, Payment holds those
            ' negated values and the guarantee type.
            If Ok And Encash Then
                Payment.PType = GInvoicing.GDeclaration.EPaymentType.EPTGuarantee
                Payment.Amount.Value = -Payment.Amount.Value
                Payment.PayAmount.Value = -Payment.PayAmount.Value
                Payment.Difference.Value = -Payment.Difference.Value
                Payment.AmountRest.Value = -Payment.AmountRest.Value
                Ok = Payment.AddNew
            End If
            ' Guarantees carry no invoice links. For other types, all links are dropped and
            ' rebuilt from the grid, so a row unchecked in the grid loses its link.
            If PayType <> GInvoicing.GDeclaration.EPaymentType.EPTGuarantee And Ok Then
                Ok = Payment.DeleteAllLinkInvoice

                If Ok Then
                    For i = 0 To CShort(NbrInvoice - 1)
                        ' A row is linked only when it is checked and its open amount has moved.
                        ' The linked amount is before minus after: 500 before and 200 after links
                        ' 300.
                        If X.Value(i, 0) = True And CDbl(X.Value(i, CAMOUNTREST)) <> CDbl(X.Value(i, CAMOUNTRESTINVOICE)) Then
                            InvCode.Value = X.Value(i, 1)
                            ' Fills the local Invoice, which shadows the field of the same name.
                            Ok = GInvoicingGIGlobal_definst.GI.FindInvoice(GGlobal.UI.Company.Code, InvCode, Invoice)
                            If Ok Then
                                Repart.Value = CDbl(X.Value(i, CAMOUNTRESTINVOICE)) - CDbl(X.Value(i, CAMOUNTREST))
                                Ok = Payment.LinkInvoice(Invoice, Repart)
                            End If
                        End If
                    Next
                End If
            End If
            GInvoicingGIGlobal_definst.GI.EndTransaction(Ok)
            GGlobal.mdiMainForm.Cursor = System.Windows.Forms.Cursors.Default
        End If

        If Ok Then
            Close()
        Else
            GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True)
        End If
    End Sub

    ''' <summary>
    ''' Makes the form a child of the main MDI window, shows that window and registers the form
    ''' under a fresh key before Load runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.MdiParent = GGlobal.mdiMainForm
        GGlobal.mdiMainForm.Show()

        Form_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Each time the form is activated, focus goes to the comment box. On Error Resume Next drops
    ''' any failure to set it.
    ''' </summary>
    Private Sub mdiPayment_Activated(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        mskComment.Focus()
    End Sub
    ''' <summary>
    ''' Str puts a leading space before positive numbers, hence the Trim. The counter is bumped
    ''' after registering so the next form gets a different key, and Closing removes the form by
    ''' this same key.
    ''' </summary>
    Private Sub Form_Initialize_Renamed()
        MDIKey = Trim(Str(GGlobal.mdiMainForm.MDIKey))
        GGlobal.mdiMainForm.MDIs.Add(Me, MDIKey)
        GGlobal.mdiMainForm.MDIKey = GGlobal.mdiMainForm.MDIKey + 1

    End Sub
    ''' <summary>
    ''' Order matters here. The payment and customer are loaded before LoadInvoice, which queries by
    ''' Payment.Code and cc.Code. Modify and frmLoaded are set only after all controls are filled.
    ''' </summary>
    Private Sub mdiPayment_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim DServer As New GBasic.GBDate(Now)
        Dim Ok As Boolean
        PaymentCur = GDataGDGlobal_definst.GD.MainCurrency
        mskAmount.ViewFormat = PaymentCur.GetFormatCurr
        frmLoaded = False
        colOrder = 1
        descOrder = True
        Ok = True
        InitGrid()
        mskAmount.Text = 0

        GGlobal.mdiMainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
        GGlobal.mdiMainForm.CenterMDI(Me)
        ' Editing and encashing both start from a stored payment. If it cannot be found, the error
        ' is shown and the form closes before anything else is filled.
        If (Create = False) Or Encash Then
            Ok = GInvoicingGIGlobal_definst.GI.FindPayment(GGlobal.UI.Company.Code, Code, Payment)
            If Ok Then
                ' Here the customer always comes from the stored payment, replacing anything the
                ' caller set.
                cc = New GData.GContractCustomer
                If Ok Then Ok = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, Payment.ContractCustomer_Code, cc)
            Else
                GGlobal.mdiMainForm.Cursor = System.Windows.Forms.Cursors.Default
                GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True)
                Close()
                Return
            End If
        End If

        lblVCust.Text = cc.Name.Value & " (" & cc.Code.Value & ")"

        LoadCombo()

        LoadInvoice()

        GUI.GTDBGrid.SetStandardStyle(List, False)
        If Create Then
            ' Encashing reuses the loaded guarantee as a new payment dated now, prefilled with and
            ' capped at its amount.
            If Encash Then
                Payment.PaymentDate.Value = Now
                Payment.PType = GInvoicing.GDeclaration.EPaymentType.EPTPayment
                mskAmount.Text = Payment.Amount.Value
                maxEncashAmount = Payment.Amount.Value
            End If
            ' The new code depends on the type: the configured credit code for guarantees, and the
            ' configured payment code otherwise.
            Payment.Code.Value = IIf(PayType = GInvoicing.GDeclaration.EPaymentType.EPTGuarantee, GInvoicingGIGlobal_definst.GI.IConfig.ICreditCode.Value, GInvoicingGIGlobal_definst.GI.IConfig.IPaymentCode.Value)
            GComboPT.BoundText = cc.DefaultPayment.Value
            Diff = 0
            ' When the customer has no default payment type, the currency falls back to the main
            ' currency.
            If GComboPT.BoundText = "" Then GComboCur.BoundText = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
            ' PaymentCur was set to the main currency at the top of Load, so on create this
            ' prefill depends only on withinvoice. The invoice's open amount becomes Amount; for a
            ' refund the field shows it negated, so an Amount of -120 displays as 120.
            If withinvoice And (PaymentCur.Code.Value = GDataGDGlobal_definst.GD.MainCurrency.Code.Value) Then
                mskAmount.ViewFormat = PaymentCur.GetFormatCurr
                Amount.Value = Invoice.PaymentAmountRest.Value
                If PayType = GInvoicing.GDeclaration.EPaymentType.EPTRefund Then
                    mskAmount.Text = -Amount.Value
                Else
                    mskAmount.Text = Amount.Value
                End If
            End If
            mskdate.Text = DServer.DateFormatString
            If PayType = GInvoicing.GDeclaration.EPaymentType.EPTRefund Then
                lblAmountMainCur.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(-Amount.Value)
            Else
                lblAmountMainCur.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Amount.Value)
            End If
            lblVAmountRest.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(0)
        Else
            ' Edit: the controls are restored from the record, and PaymentCur from its pay
            ' currency, so mskAmount_Change converts from the right currency.
            GComboPT.BoundText = Payment.PaymentType_Code.Value
            GComboCur.BoundText = Payment.PayCurrencyCode.Value
            Ok = GDataGDGlobal_definst.GD.FindCurrency(Payment.CompanyCode, Payment.PayCurrencyCode, PaymentCur)
            PayType = Payment.PType
            mskdate.Text = Payment.PaymentDate.DateFormatString
            mskRef.Text = Payment.ExternalRef.Value
            mskComment.Text = Payment.Comment.Value
            ' Refund amounts are stored negative and shown positive, while Amount keeps the stored
            ' sign.
            If PayType = GInvoicing.GDeclaration.EPaymentType.EPTRefund Then
                mskAmount.Text = -Payment.PayAmount.Value
                Amount.Value = Payment.Amount.Value
                lblAmountMainCur.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(-Amount.Value)
            Else
                mskAmount.Text = Payment.PayAmount.Value
                Amount.Value = Payment.Amount.Value
                lblAmountMainCur.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Amount.Value)
            End If
            Diff = Payment.Difference.Value
        End If
        lblInsertDateValue.Text = Payment.InsertDate.DateFormatString
        lblCodeValue.Text = Payment.Code.Value
        ' With no invoice rows loaded, there is nothing to allocate.
        If NbrInvoice = 0 Then cmdRepart.Enabled = False

        RefreshFooter()

        LoadMessage()

        cal = False

        ' Any change handlers fired while filling the controls have set Modify. Resetting it here
        ' means OK does not rewrite an untouched existing payment, while new and encashed payments
        ' always save.
        Modify = Encash Or Create
        frmLoaded = True

        ' First effective run of UpdateContext, now that frmLoaded is True.
        UpdateContext()

        Me.MinimumSize = Me.Size
        GGlobal.mdiMainForm.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' The title is the new or edit title, plus a suffix for the payment type and, on an edit, the
    ''' payment code and customer name. Column captions are set for columns 1 to 5 and 7; the check
    ''' column and CAMOUNTRESTINVOICE get none here.
    ''' </summary>
    Private Sub LoadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, IIf(Create, ELabel.ETitleNew, ELabel.Etitle))
        Select Case PayType
            Case GInvoicing.GDeclaration.EPaymentType.EPTPayment
                Me.Text = Me.Text & " - " & GInvoicingGIGlobal_definst.GI.MMessage.FindMessage(GInvoicing.EFile.EFInvoicing, GInvoicing.EInvoicingMessage.ETitlreNew)
            Case GInvoicing.GDeclaration.EPaymentType.EPTRefund
                Me.Text = Me.Text & " - " & GInvoicingGIGlobal_definst.GI.MMessage.FindMessage(GInvoicing.EFile.EFInvoicing, GInvoicing.EInvoicingMessage.ETitreExtract)
            Case GInvoicing.GDeclaration.EPaymentType.EPTGuarantee
                Me.Text = Me.Text & " - " & GInvoicingGIGlobal_definst.GI.MMessage.FindMessage(GInvoicing.EFile.EFInvoicing, GInvoicing.EInvoicingMessage.EtitleCredit)
        End Select
        If Create = False Then Me.Text = Me.Text & " " & Payment.Code.Value & " / " & cc.Name.Value
        cmdCancel.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ELCancel)
        cmdOK.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ELOK)
        lblCust.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ElblCust)
        lblPay.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ElblPay)
        lblCur.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ElblCur)
        Select Case PayType
            Case GInvoicing.GDeclaration.EPaymentType.EPTPayment
                lblAmount.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ElblAmount)
            Case GInvoicing.GDeclaration.EPaymentType.EPTRefund
                lblAmount.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ElblRepay)
            Case GInvoicing.GDeclaration.EPaymentType.EPTGuarantee
                lblAmount.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ElblGuarantee)
        End Select
        lblAmountRest.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ElblAmountrest)
        List.Columns.Item(1).Caption = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ECCode)
        List.Columns.Item(2).Caption = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ECGrp)
        List.Columns.Item(4).Caption = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ECAmount)
        List.Columns.Item(5).Caption = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ECAmountRest)
        List.Columns.Item(3).Caption = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ECPer)
        List.Columns.Item(7).Caption = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ECAmountRepart)
        fraPay.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.EfraPay)
        lblDate.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ElblDate)
        lblRef.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.Elblref)
        lblComment.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.Elblcomment)
        cmdRepart.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.EcmdRepart)
        cmdUnrepart.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.EcmdUnrepart)
        lblInsertDate.Text = GGlobal.MMessage.FindMessage(GInvoicing.EFile.EPayment, ELabel.ElblInsertDate) & " :"
        lblCode.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECode)
    End Sub

    ''' <summary>
    ''' Recomputes which controls are enabled and visible from the current state. It is called after
    ''' every change and does nothing until Load has finished.
    ''' </summary>
    Private Sub UpdateContext()

        If Not frmLoaded Then Return

        lblAmountRest.ForeColor = lblAmount.ForeColor
        lblVAmountRest.ForeColor = lblAmount.ForeColor


        Dim Ok As Boolean
        Dim IsPrinc As Boolean
        ' OK needs the cashier's SFPaymentUpd right, a valid date and a chosen payment type. When
        ' encashing, the typed amount (before any currency conversion) may not exceed the
        ' guarantee, so 1200 against 1000 disables OK.
        Ok = GGlobal.UI.Cashier.Allow("SFPaymentUpd")
        Ok = Ok And GUIGUIGlobal_definst.GU.IsFieldValid(GUIGUIGlobal_definst.GU.IsDateFieldValid(mskdate.Text), lblDate)
        Ok = Ok And GUIGUIGlobal_definst.GU.IsFieldValid(Trim(GComboPT.BoundText) <> "", lblPay)
        If Encash Then
            Ok = Ok And CDbl(mskAmount.Text) <= maxEncashAmount
        End If
        cmdOK.Enabled = Ok

        ' Guarantees are not allocated to invoices, so the allocation button, the grid, the
        ' remaining labels and the check and allocation columns are disabled or hidden for them.
        cmdRepart.Enabled = PayType <> GInvoicing.GDeclaration.EPaymentType.EPTGuarantee
        List.Enabled = PayType <> GInvoicing.GDeclaration.EPaymentType.EPTGuarantee
        lblAmountRest.Visible = PayType <> GInvoicing.GDeclaration.EPaymentType.EPTGuarantee
        lblVAmountRest.Visible = PayType <> GInvoicing.GDeclaration.EPaymentType.EPTGuarantee
        List.Splits.Item(0).DisplayColumns(0).Visible = PayType <> GInvoicing.GDeclaration.EPaymentType.EPTGuarantee
        List.Splits.Item(0).DisplayColumns(7).Visible = PayType <> GInvoicing.GDeclaration.EPaymentType.EPTGuarantee


        ' The main-currency amount label and the adjust buttons are shown only when paying in
        ' another currency.
        IsPrinc = (GComboCur.BoundText = GDataGDGlobal_definst.GD.MainCurrency.Code.Value)
        lblAmountMainCur.Visible = Not IsPrinc
        cmdPlus.Visible = Not IsPrinc
        cmdMinus.Visible = Not IsPrinc


    End Sub

    Private Sub mskCode_Change()
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' A payment type may fix the currency. Principal-currency types force the main currency, and
    ''' types with a default currency force that one; both lock the currency combo. Otherwise the
    ''' main currency is proposed and the combo stays free. A failed lookup leaves the currency
    ''' unchanged.
    ''' </summary>
    Private Sub GComboPT_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GComboPT.Change
        Dim lPTC As New GBasic.GBString
        Dim PT As New GData.GPaymentType
        Dim Ok As Boolean
        Ok = True
        ' The branch runs only when a payment type code is bound.
        If Trim(GComboPT.BoundText <> "") Then
            lPTC.Value = GComboPT.BoundText

            Ok = GDataGDGlobal_definst.GD.FindPaymentType(cc.CompanyCode, lPTC, PT)
            If Ok Then
                If PT.PrincipalCurrency.Value Then
                    GComboCur.BoundText = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
                    GComboCur.GEnabled = False
                Else
                    If PT.DefaultCurrency.Value <> "" Then
                        GComboCur.BoundText = PT.DefaultCurrency.Value
                        GComboCur.GEnabled = False
                    Else
                        GComboCur.BoundText = GDataGDGlobal_definst.GD.MainCurrency.Code.Value
                        GComboCur.GEnabled = True
                    End If

                End If
            End If
        End If

        Modify = True
        UpdateContext()

    End Sub

    ''' <summary>
    ''' Bookmark serves as the X row index. Only the check column is copied back into X here; the
    ''' labels, footer and OK state are then recomputed from X.
    ''' </summary>
    Private Sub List_AfterColUpdate(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.AfterColUpdate
        Dim i As Short


        i = CShort(List.Bookmark)
        If e.ColIndex = CCHECK Then
            X.Value(i, e.ColIndex) = List.Columns(e.ColIndex).Value
        End If
        RefreshAmountRest()
        RefreshFooter()
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Spreads the unallocated part of the payment over rows in their current grid order. Only rows
    ''' with nothing allocated yet whose open amount has the payment's sign take part. Each is fully
    ''' paid until one would reach the payment amount; that row gets only the remainder and ends the
    ''' loop.
    ''' </summary>
    Private Sub cmdRepart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRepart.Click
        Dim i As Integer
        Dim MontantRest As Double
        Dim AmountRestInvoice As Double
        Dim AmountRest As Double
        Dim Ok As Boolean
        ' Starts from what is already allocated, so a second click spreads only the remainder.
        MontantRest = GetTotalRepart()
        Ok = False
        For i = 0 To NbrInvoice - 1
            AmountRestInvoice = X.Value(i, CAMOUNTRESTINVOICE)
            AmountRest = X.Value(i, CAMOUNTREST)
            ' With Amount 0, only rows whose open amount is exactly 0 pass the sign test, since
            ' Math.Sign(0) is 0.
            If (System.Math.Sign(Amount.Value) = System.Math.Sign(AmountRest)) And X.Value(i, CAMOUNTREPART) = 0 Then
                Modify = True

                ' Worked example: Amount 1000, nothing allocated, rows open 400, 300 and 500. Rows
                ' one and two are fully paid, bringing the running total to 400 and then 700. For
                ' the third, |700+500| >= 1000, so its rest becomes 500 - (1000 - 700) = 200, it
                ' gets 300 and the loop stops.
                If System.Math.Abs(MontantRest + AmountRestInvoice) >= System.Math.Abs(Amount.Value) Then
                    X.Value(i, CAMOUNTREST) = AmountRestInvoice - (Amount.Value - MontantRest)
                    Ok = True
                Else
                    MontantRest = MontantRest + AmountRestInvoice
                    X.Value(i, CAMOUNTREST) = 0
                End If
                X.Value(i, CCHECK) = True
                ' Keeps allocation equal to open-before minus open-after on every touched row.
                X.Value(i, CAMOUNTREPART) = CDbl(X.Value(i, CAMOUNTRESTINVOICE)) - CDbl(X.Value(i, CAMOUNTREST))
                If Ok Then Exit For
            End If
        Next

        RefreshAmountRest()

        RefreshFooter()

        UpdateContext()
    End Sub

    ''' <summary>
    ''' Returns every checked allocation to its invoice's open amount and unchecks the row;
    ''' unchecked rows are left as they are. Modify is set whenever there is at least one row.
    ''' </summary>
    Private Sub cmdUnrepart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUnrepart.Click
        Dim i As Integer
        For i = 0 To NbrInvoice - 1
            If X.Value(i, CAMOUNTREPART) <> 0 And X.Value(i, CCHECK) = True Then
                X.Value(i, CAMOUNTREST) += CDbl(X.Value(i, CAMOUNTREPART))
                X.Value(i, CAMOUNTREPART) = 0
                X.Value(i, CCHECK) = False
            End If
            Modify = True
        Next

        RefreshAmountRest()
        RefreshFooter()

        UpdateContext()
    End Sub

    ''' <summary>
    ''' Keeps a row's three amounts consistent while a cell is committed. Typing an allocation sets
    ''' rest = open - allocation (open 500, typed 120 gives 380) and checks the row when the
    ''' allocation is non-zero. Non-numeric input restores the old value.
    ''' </summary>
    Private Sub List_BeforeColUpdate(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.BeforeColUpdateEventArgs) Handles List.BeforeColUpdate
        Dim Repart As Double
        Dim MontantRest As Double
        Dim IMontant As Double
        If e.ColIndex = CAMOUNTREPART Then
            If Not Double.TryParse(CStr(List.Columns(CAMOUNTREPART).Value), IMontant) Then
                List.Columns(CAMOUNTREPART).Value = e.OldValue
            Else
                List.Columns(CAMOUNTREST).Value = CDbl(List.Columns(CAMOUNTRESTINVOICE).Value) - CDbl(List.Columns(CAMOUNTREPART).Value)
            End If
            List.Columns(CCHECK).Value = CDbl(List.Columns(CAMOUNTREPART).Value) <> 0
        End If
        ' Ticking a row gives it as much of the payment as is left. Its full open amount is added
        ' to the total allocated, and if that passes Amount, only the overflow stays open: Amount
        ' 1000, 700 allocated, open 500 gives a total of 1200, leaving 200 open and allocating
        ' 300. A row of the opposite sign is closed fully. Unticking restores the open amount,
        ' which clears the allocation.
        If e.ColIndex = CCHECK Then
            Repart = GetTotalRepart()
            MontantRest = List.Columns(CAMOUNTRESTINVOICE).Value
            If List.Columns(CCHECK).Value = True Then
                If System.Math.Sign(Amount.Value) = System.Math.Sign(MontantRest) Then
                    Repart = Repart + MontantRest
                    If System.Math.Abs(Repart) > System.Math.Abs(Amount.Value) Then
                        List.Columns(CAMOUNTREST).Text = Repart - Amount.Value
                    Else
                        List.Columns(CAMOUNTREST).Text = 0
                    End If
                Else
                    List.Columns(CAMOUNTREST).Text = 0
                End If
            Else
                List.Columns(CAMOUNTREST).Text = MontantRest
            End If
            ' The allocation is derived last, from the rest set above.
            List.Columns(CAMOUNTREPART).Text = CDbl(List.Columns(CAMOUNTRESTINVOICE).Value) - CDbl(List.Columns(CAMOUNTREST).Value)
        End If
        Modify = True
    End Sub

    ''' <summary>
    ''' Turns the typed text into Amount: negated for a refund, then converted from PaymentCur to
    ''' the main currency when they differ, before the labels and OK state are refreshed. Any error,
    ''' such as text CDbl cannot read, jumps to L0, which zeroes Amount and both labels.
    ''' </summary>
    Private Sub mskAmount_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskAmount.Change
        Dim MainValue As Double
        On Error GoTo L0
        Dim Value As Double
        ' A new amount discards any previous exchange difference.
        Diff = 0
        Value = CDbl(mskAmount.Text)

        If PayType = GInvoicing.GDeclaration.EPaymentType.EPTRefund Then
            Value = -Value
        End If
        If PaymentCur.Code.Value <> GDataGDGlobal_definst.GD.MainCurrency.Code.Value Then
            Dim Ok As Boolean
            Ok = PaymentCur.Convert(Value, GDataGDGlobal_definst.GD.MainCurrency, MainValue)
            Amount.Value = MainValue
            ' Format with "0" rounds to a whole number, so the adjust buttons are enabled only
            ' when the converted value has a fractional part: 10.5 enables them, 10 does not.
            If CDbl(VB6.Format(MainValue, "0")) <> MainValue Then
                cmdPlus.Enabled = True
                cmdMinus.Enabled = True
            Else
                cmdPlus.Enabled = False
                cmdMinus.Enabled = False
            End If
        Else
            Amount.Value = Value
        End If

        RefreshAmountRest()

        Modify = True
        UpdateContext()
        Return
L0:
        Amount.Value = 0
        lblVAmountRest.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(0)
        lblAmountMainCur.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(0)
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' The comment is not among UpdateContext's checks, so only Modify is set.
    ''' </summary>
    Private Sub mskComment_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskComment.Change
        Modify = True
    End Sub

    Private Sub mskdate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskdate.Change
        Modify = True
        UpdateContext()

    End Sub

    ''' <summary>
    ''' Keeps focus in the date box until it holds a date.
    ''' </summary>
    Private Sub mskdate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskdate.Leave
        If Not IsDate(mskdate.Text) Then mskdate.Focus()
    End Sub

    Private Sub mskLabel_Change()
        Modify = True
        UpdateContext()
    End Sub

    Private Sub mskRef_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskRef.Change
        Modify = True
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Both combos bind the trimmed code and display a label. Payment types are filtered against
    ''' the configured TermPayment_Code and ordered by code; currencies are ordered by label.
    ''' </summary>
    Private Sub LoadCombo()
        Dim sSQL As String
        sSQL = "SELECT ltrim(rtrim(Code)) As CCode,Code+' '+Label As CodeLabel"
        sSQL = sSQL & " FROM PaymentType"
        sSQL = sSQL & " WHERE Code " & GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.VBtoSQLDiff
        sSQL = sSQL & " ORDER BY Code,Label"
        GComboPT.DSN = GDataGDGlobal_definst.GD.DSN
        GComboPT.SQL = sSQL
        GComboPT.BoundColumn = "CCode"
        GComboPT.ListField = "CodeLabel"

        sSQL = "SELECT ltrim(rtrim(Code)) As CCode,Label As CodeLabel"
        sSQL = sSQL & " FROM TCurrency"
        sSQL = sSQL & " ORDER BY Label"
        GComboCur.DSN = GDataGDGlobal_definst.GD.DSN
        GComboCur.SQL = sSQL
        GComboCur.BoundColumn = "CCode"
        GComboCur.ListField = "CodeLabel"

    End Sub
    ''' <summary>
    ''' Builds X in two passes. The first takes the invoices already linked to this payment,
    ''' rebuilding the open amount before this payment as current rest plus linked amount (rest 200
    ''' and linked 300 give 500), with the linked amount as the allocation. The second adds the
    ''' customer's other valid invoices with a non-zero rest and amount, unallocated. If a query
    ''' fails, the error is shown and the grid is not bound.
    ''' </summary>
    Private Sub LoadInvoice()
        Dim sSQL As String
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim L As New Dictionary(Of String, String)
        Dim Ok As Boolean
        Ok = True
        Dim Nb As Integer
        Nb = 0

        ' Load is the only caller and NbrInvoice is still 0 then, so X starts with no rows.
        X.Redim(0, NbrInvoice - 1, CCHECK, CAMOUNTREPART)

        sSQL = "SELECT Code, Group_Code as Grp, InvoiceDate, InvoiceAmount as Amount"
        sSQL = sSQL & ",I.PaymentAmountRest as AmountRest,(I.PaymentAmountRest+PI.Amount) as AmountRestInvoice, PI.Amount as AmountRepart"
        sSQL = sSQL & " FROM Invoice I,PaymentInvoice PI"
        sSQL = sSQL & " WHERE I.CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        sSQL = sSQL & " AND I.Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISValid
        sSQL = sSQL & " AND I.CompanyCode=PI.CompanyCode"
        sSQL = sSQL & " AND I.Code=PI.Invoice_Code"
        sSQL = sSQL & " AND PI.CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        ' The first query is keyed on the payment code, not on the customer.
        sSQL = sSQL & " AND PI.Payment_Code " & Payment.Code.VBtoSQLEgal

        Ok = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(sSQL, rs)
        If Ok = False Then
            GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True)
            Return
        End If

        While Not rs.EOF
            ' Codes from the first pass are remembered so the second pass does not list them
            ' twice. A code returned twice by this query makes Dictionary.Add throw.
            L.Add(rs.rdoColumns("Code").Value.ToString, "")
            AddInvoiceRow(Nb, rs)
            Nb = Nb + 1
            rs.MoveNext()
        End While
        If Not rs Is Nothing Then rs.Close()

        sSQL = "SELECT Code, Group_Code as Grp, InvoiceDate, InvoiceAmount as Amount"
        sSQL = sSQL & ", I.PaymentAmountRest as AmountRest,I.PaymentAmountRest as AmountRestInvoice, 0 as AmountRepart"
        sSQL = sSQL & " FROM Invoice I"
        sSQL = sSQL & " WHERE I.CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
        sSQL = sSQL & " AND I.Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISValid
        sSQL = sSQL & " AND I.PaymentAmountRest<>0"
        sSQL = sSQL & " AND I.InvoiceAmount<>0"
        sSQL = sSQL & " AND ContractCustomer_Code " & cc.Code.VBtoSQLEgal

        Ok = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(sSQL, rs)

        If Ok = False Then
            GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True)
            Return
        End If


        While Not rs.EOF
            If Not L.ContainsKey(rs.rdoColumns("Code").Value.ToString) Then
                AddInvoiceRow(Nb, rs)
                ' A payment opened from an invoice starts with that invoice fully allocated: rest
                ' 0, and an allocation equal to its open amount.
                If Create And withinvoice Then
                    If Invoice.Code.Value = X.Value(Nb, 1) Then
                        X.Value(Nb, CCHECK) = True
                        X.Value(Nb, CAMOUNTREST) = 0
                        X.Value(Nb, CAMOUNTREPART) = CDbl(X.Value(Nb, CAMOUNTRESTINVOICE)) - CDbl(X.Value(Nb, CAMOUNTREST))
                        Modify = True
                    End If
                End If
                Nb = Nb + 1
            End If
            rs.MoveNext()
        End While

        If Not rs Is Nothing Then rs.Close()

        ' Binding happens once, after both passes.
        X.BindToGrid(List)
    End Sub

    ''' <summary>
    ''' Grows X by one row and fills it from the current record. Callers pass row equal to
    ''' NbrInvoice before the call, so the row just added is the one written. The check column is
    ''' set when the allocation is non-zero.
    ''' </summary>
    Private Sub AddInvoiceRow(ByVal row As Integer, ByVal result As GBasic.GMDBResultSet)
        Dim IDate As New GBasic.GBDate
        Dim ICode As New GBasic.GBString
        Dim IAmount As New GBasic.GBDouble

        NbrInvoice += 1
        X.Redim(0, NbrInvoice - 1, CCHECK, CAMOUNTREPART)
        ICode.SQLToVB(result.rdoColumns("Code").Value)
        X.Value(row, CCODE) = ICode.Value
        ICode.SQLToVB(result.rdoColumns("Grp").Value)
        X.Value(row, CGRP) = ICode.Value
        IDate.Value = result.rdoColumns("InvoiceDate").Value
        X.Value(row, CIDATE) = IDate.DateFormatString
        IAmount.Value = result.rdoColumns("Amount").Value
        X.Value(row, CAMOUNT) = IAmount.Value
        IAmount.Value = result.rdoColumns("AmountRest").Value
        X.Value(row, CAMOUNTREST) = IAmount.Value
        IAmount.Value = result.rdoColumns("AmountRestInvoice").Value
        X.Value(row, CAMOUNTRESTINVOICE) = IAmount.Value
        X.Value(row, CAMOUNTREPART) = CDbl(result.rdoColumns("AmountRepart").Value)
        X.Value(row, 0) = X.Value(row, CAMOUNTREPART) <> 0
    End Sub

    ''' <summary>
    ''' Sorts the rows by the clicked column. Clicking the current column flips the direction, and a
    ''' new column starts ascending. Rows are copied out of X, sorted, written back in place and
    ''' rebound.
    ''' </summary>
    Private Sub List_HeadClick(ByVal sender As System.Object, ByVal e As C1.Win.C1TrueDBGrid.ColEventArgs) Handles List.HeadClick
        List.Update()

        If e.ColIndex = colOrder Then
            descOrder = Not descOrder
        Else
            descOrder = False
        End If
        colOrder = CShort(e.ColIndex)

        ' The date column holds a formatted string. With Option Strict Off it is converted to Date
        ' in TmpRepart, so dates compare chronologically.
        Dim l As New System.Collections.Generic.List(Of TmpRepart)
        Dim i As Integer
        For i = 0 To NbrInvoice - 1
            Dim tmp As New TmpRepart
            With tmp
                .Code = X.Value(i, CCODE)
                .IDate = X.Value(i, CIDATE)
                .Amount = X.Value(i, CAMOUNT)
                .AmountRest = X.Value(i, CAMOUNTREST)
                .AmountRepart = X.Value(i, CAMOUNTREPART)
                .AmountRestInvoice = X.Value(i, CAMOUNTRESTINVOICE)
                .Group = X.Value(i, CGRP)
                .Checked = X.Value(i, CCHECK)
            End With
            l.Add(tmp)
        Next

        ' List.Sort is not stable, so rows with equal keys may change order between clicks.
        l.Sort(New TmpRepartComparer(colOrder, descOrder))

        For i = 0 To l.Count - 1
            With l.Item(i)
                X.Value(i, CCODE) = .Code
                X.Value(i, CIDATE) = .IDate
                X.Value(i, CAMOUNT) = .Amount
                X.Value(i, CAMOUNTREST) = .AmountRest
                X.Value(i, CAMOUNTRESTINVOICE) = .AmountRestInvoice
                X.Value(i, CCHECK) = .Checked
                X.Value(i, CGRP) = .Group
                X.Value(i, CAMOUNTREPART) = .AmountRepart
            End With
        Next
        X.BindToGrid(List)
    End Sub

    Private Sub mdiPayment_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim Fra As frmPaymentList

        ' Asks before discarding only when an existing payment was changed, the close came from
        ' Cancel and the cashier may update payments. Answering No cancels the close and clears
        ' cal.
        If Modify And cal And Create = False And (GGlobal.UI.Cashier.Allow("SFPaymentUpd")) Then
            If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
                e.Cancel = True
                cal = False
                Return
            End If
        End If
        ' Closing the combo connections ignores errors. Afterwards the form leaves the MDI
        ' registry by its key, and if no other mdiPayment is open, the payment list is shown.
        On Error Resume Next
        GComboPT.GConnectClose()
        GComboCur.GConnectClose()
        On Error GoTo 0
        GGlobal.mdiMainForm.MDIs.Remove(MDIKey)
        If GGlobal.mdiMainForm.IsOpen("mdiPayment") = False Then
            Fra = New frmPaymentList
            Hide()
            GGlobal.ShowFormList(Fra)
        End If

    End Sub
    ''' <summary>
    ''' Shows the unallocated part of the payment (1000 with 700 allocated shows 300) and Amount
    ''' itself, both in the main currency.
    ''' </summary>
    Private Sub RefreshAmountRest()
        lblVAmountRest.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Amount.Value - GetTotalRepart())
        lblAmountMainCur.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Amount.Value)
    End Sub
    ''' <summary>
    ''' Footer totals. The variable names don't match their content: TRepart sums the remaining
    ''' amounts, TAmountRest the allocations, and TAmount the open amounts before this payment,
    ''' which are shown under the invoice amount column.
    ''' </summary>
    Private Sub RefreshFooter()
        Dim i As Integer
        Dim TRepart As Double
        Dim TAmountRest As Double
        Dim TAmount As Double
        TRepart = 0
        TAmountRest = 0
        TAmount = 0
        For i = 0 To NbrInvoice - 1
            TRepart = TRepart + CDbl(X.Value(i, CAMOUNTREST))
            TAmountRest = TAmountRest + CDbl(X.Value(i, CAMOUNTREPART))
            TAmount = TAmount + CDbl(X.Value(i, CAMOUNTRESTINVOICE))
        Next
        List.Columns(CAMOUNTREST).FooterText = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(TRepart)
        List.Columns(CAMOUNT).FooterText = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(TAmount)
        List.Columns(CAMOUNTREPART).FooterText = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(TAmountRest)
    End Sub

    ''' <summary>
    ''' Allocation cells use the format without the alphabetic currency code; every other cell goes
    ''' through FormatCurr.
    ''' </summary>
    Private Sub List_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles List.FormatText
        If e.ColIndex = CAMOUNTREPART Then
            e.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithoutCodeAlpha(e.Value)
        Else
            e.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(e.Value)
        End If
    End Sub

    ''' <summary>
    ''' Right-aligns the amount columns and their footers, sets a monospaced footer font and greys
    ''' the code, group, date, amount and rest columns. The check and allocation columns keep the
    ''' default background.
    ''' </summary>
    Private Sub InitGrid()
        List.Splits.Item(0).DisplayColumns(CAMOUNTREPART).FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        List.Splits.Item(0).DisplayColumns(CAMOUNT).FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        List.Splits.Item(0).DisplayColumns(CAMOUNTREST).FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        List.Splits.Item(0).DisplayColumns(CAMOUNTREPART).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        List.FooterStyle.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        List.Splits.Item(0).DisplayColumns(7).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
        List.Splits.Item(0).DisplayColumns(CIDATE).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
        List.Splits.Item(0).DisplayColumns(CIDATE).Width = 100
        List.Splits.Item(0).DisplayColumns(CAMOUNTREST).Width = 130
        List.Splits.Item(0).DisplayColumns(CAMOUNT).Width = 130
        List.Splits.Item(0).DisplayColumns(CAMOUNT).Style.BackColor = GUIGUIGlobal_definst.GU.GGrey
        List.Splits.Item(0).DisplayColumns(CIDATE).Style.BackColor = GUIGUIGlobal_definst.GU.GGrey
        List.Splits.Item(0).DisplayColumns(CAMOUNTREST).Style.BackColor = GUIGUIGlobal_definst.GU.GGrey
        List.Splits.Item(0).DisplayColumns(CGRP).Style.BackColor = GUIGUIGlobal_definst.GU.GGrey
        List.Splits.Item(0).DisplayColumns(CCODE).Style.BackColor = GUIGUIGlobal_definst.GU.GGrey
    End Sub

    ''' <summary>
    ''' Total of this payment given to invoices: the allocation column summed over all rows, so 400
    ''' + 300 + 0 gives 700.
    ''' </summary>
    Private Function GetTotalRepart() As Double
        Dim i As Integer
        Dim Repart As Double
        Repart = 0
        For i = 0 To NbrInvoice - 1
            Repart = Repart + CDbl(X.Value(i, CAMOUNTREPART))
        Next

        Return Repart
    End Function

    ''' <summary>
    ''' Snapshot of one X row, used only to sort rows in List_HeadClick.
    ''' </summary>
    Private Class TmpRepart
        Public Code As String
        Public IDate As Date
        Public Amount As Double
        Public AmountRest As Double
        Public AmountRepart As Double
        Public AmountRestInvoice As Double
        Public Group As String
        Public Checked As Boolean
    End Class

    ''' <summary>
    ''' Orders TmpRepart rows by the grid column index given at construction, negating the result
    ''' for descending order. Every column constant from 0 to 7 has a case.
    ''' </summary>
    Private Class TmpRepartComparer
        Implements IComparer(Of TmpRepart)

        Private colOrder As Integer
        Private descOrder As Boolean

        Public Sub New(ByVal colOrder As Integer, ByVal descOrder As Boolean)
            Me.colOrder = colOrder
            Me.descOrder = descOrder
        End Sub

        Public Function Compare(ByVal x As TmpRepart, ByVal y As TmpRepart) As Integer Implements IComparer(Of TmpRepart).Compare
            Dim ret As Integer
            Select Case colOrder
                Case CCODE
                    ret = x.Code.CompareTo(y.Code)
                Case CAMOUNT
                    ret = x.Amount.CompareTo(y.Amount)
                Case CAMOUNTREPART
                    ret = x.AmountRepart.CompareTo(y.AmountRepart)
                Case CAMOUNTRESTINVOICE
                    ret = x.AmountRestInvoice.CompareTo(y.AmountRestInvoice)
                Case CAMOUNTREST
                    ret = x.AmountRest.CompareTo(y.AmountRest)
                Case CIDATE
                    ret = x.IDate.CompareTo(y.IDate)
                Case CGRP
                    ret = x.Group.CompareTo(y.Group)
                Case CCHECK
                    ret = x.Checked.CompareTo(y.Checked)
            End Select

            If descOrder Then
                ret = -ret
            End If

            Return ret
        End Function
    End Class
End Class
