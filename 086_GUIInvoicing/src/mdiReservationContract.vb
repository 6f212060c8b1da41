' Shows a modal-less MDI child that summarises one reservation contract's follow-up: turnover by
' date, turnover by accounting date, ordinary payments and term payments. On load it fetches the
' follow-up for the company and the code in CCCode, generates its details, fills four grids
' through GXArray buffers and shows totals in the main and, if defined, second currency. The flag
' AuMoinsUn, shared by the turnover loaders, records whether any line still has an uninvoiced
' amount and drives the invoice button. The form registers itself with the main window on first
' activation and removes itself on close.
Option Strict Off
Option Explicit On
Friend Class mdiReservationContract
    Inherits GGlobal.GAbstractContractMDI

    ''' <summary>
    ''' Each member's position is passed to FindMessage as the message number within group 44, so
    ''' inserting or reordering members changes which text every control receives.
    ''' </summary>
    Private Enum ELabel
        ETitle
        EcmdClose
        EcmdPrint
        EcmdFac
        ETab1
        ETab2
        ECTOACC
        ECTOGRP
        ECTOAMO
        ECTOFAC
        ECSPACC
        ECSPAMO
        ElblTO
        Elblsp
        EfraFac
        ETab3
        Efraterm
        ETab4
        ECTODDAT
        ECTODQTE
        ECTODAMO
        ECTODFAC
        Efratod
        ECTODGROUP
    End Enum
    ''' <summary>
    ''' Column indexes of the dated turnover grid ListTOD; its buffer is sized from CTODDAT to
    ''' CTODFAC, so these must stay contiguous with CTODFAC last.
    ''' </summary>
    Private Const CTODDAT As Short = 0
    Private Const CTODAMO As Short = 1
    Private Const CTODFAC As Short = 2
    ''' <summary>
    ''' Key under which this form is stored in the main window's MDIs collection; empty until the
    ''' first Activated event assigns it.
    ''' </summary>
    Private MDIKey As String
    ''' <summary>
    ''' Column indexes of the term payment grid ListTerm.
    ''' </summary>
    Private Const CTERMACC As Short = 0
    Private Const CTERMAMO As Short = 1
    ''' <summary>
    ''' Column indexes of the turnover grid ListTO, sized from CTOACC to CTOFAC.
    ''' </summary>
    Private Const CTOACC As Short = 0
    Private Const CTOAMO As Short = 1
    Private Const CTOFAC As Short = 2
    ''' <summary>
    ''' Column indexes of the payment grid ListSP.
    ''' </summary>
    Private Const CSPACC As Short = 0
    Private Const CSPAMO As Short = 1
    ''' <summary>
    ''' Row and column buffers that are filled and then bound to ListTO, ListTOD, ListSP and
    ''' ListTerm.
    ''' </summary>
    Private XTO As New GUI.GXArray
    Private XTOD As New GUI.GXArray
    Private XSP As New GUI.GXArray
    Private XTERM As New GUI.GXArray
    Private ContractFollowUp As GICReservation.GContractFollowup
    ''' <summary>
    ''' Set when any turnover line has Amount above AmountInvoice; reset to False at each load
    ''' before the loaders run.
    ''' </summary>
    Private AuMoinsUn As Boolean
    ''' <summary>
    ''' Contract code shown in the title, copied from the found follow-up; it stays empty if no
    ''' follow-up is found.
    ''' </summary>
    Private CCODE As New GBasic.GBString
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call

        'MDI
        Me.MdiParent = GGlobal.mdiMainForm
        ' The parent is shown as well so this child is visible even when the main window was not
        ' yet on screen.
        GGlobal.mdiMainForm.Show()

    End Sub
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the new invoice dialog preset to a contract invoice for this contract's customer, and
    ''' closes this summary unless the dialog's cal flag comes back True.
    ''' </summary>
    Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
        Dim TmpCustCode As New GBasic.GBString
        Dim FNewInvoice As New frmNewInvoice
        ' Only the customer code value is placed in a fresh GBString, and that object is what goes
        ' into the dialog's customer list.
        TmpCustCode.Value = Me.ContractFollowUp.ContractCustomer.Code.Value
        FNewInvoice.CType_Renamed = GData.GDeclaration.EContractCUType.ECUTRContract
        FNewInvoice.Custs.Add((TmpCustCode))
        FNewInvoice.ShowDialog()
        If FNewInvoice.cal = False Then
            Me.Close()
        End If
        ' Disposed only after cal has been read, since the dialog's fields are still needed after
        ' ShowDialog returns.
        FNewInvoice.Dispose()
    End Sub

    Private Sub mdiReservationContract_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Registration happens once: later activations find MDIKey set and skip it, so the form is
        ' never added twice.
        If MDIKey = "" Then
            MDIKey = Trim(Str(GGlobal.mdiMainForm.MDIKey))
            GGlobal.mdiMainForm.MDIs.Add((Me), MDIKey)
            ' The shared counter is advanced after use so the next child gets a different key; for
            ' example a counter of 7 gives this form key "7" and leaves 8.
            GGlobal.mdiMainForm.MDIKey = GGlobal.mdiMainForm.MDIKey + 1
        End If
    End Sub

    Private Sub mdiReservationContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Found As Boolean
        Dim FoundContract As GData.GContract
        FoundContract = New GData.GContract
        GGlobal.mdiMainForm.Cursor = Cursors.WaitCursor

        GGlobal.mdiMainForm.CenterMDI((Me))

        GGlobal.InitList(Me.ListTOD, False)
        GGlobal.InitList(Me.ListTO, False)
        GGlobal.InitList(Me.ListSP, False)
        GGlobal.InitList(Me.ListTerm, False)
        Me.AuMoinsUn = False
        Me.ContractFollowUp = New GICReservation.GContractFollowup
        ' Fills ContractFollowUp in place; Found tells whether the contract exists before Generate
        ' is asked to compute its details.
        Found = GGlobal.UI.GICR.FindContractFollowup(GGlobal.UI.Company.Code, CCCode, Me.ContractFollowUp)
        If Found Then
            Me.CCODE.Value = Me.ContractFollowUp.Contract.Code.Value
            Found = Me.ContractFollowUp.Generate()
            ' Grids and totals are filled only when both the lookup and Generate succeed;
            ' otherwise the grids stay as InitList left them.
            If Found Then
            ' ON CHARGE LE CA TOTAUX
            Me.LoadTurnOverD()
            ' ON CHARGE LE CA TOTAUX
            Me.LoadTurnOver()
            ' ON CHARGE LES RÈGLEMENTS AUTRES QUE ACOMPTES
            Me.LoadSalePayment()
            ' ON CHARGE LES RÈGLEMENTS SUR ACOMPTES
            Me.LoadTermPayment()
            ' lblFac shows the rest still to invoice; when a second currency exists, that amount
            ' is appended in brackets, e.g. "1 200,00 (183,00)".
            Me.lblTOMainD.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.DTurnOver.Value)
            Me.lblFac.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.InvoiceRest.Value)
            If Not UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
                Me.lblTOEURD.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(Me.ContractFollowUp.DTurnOverEUR.Value)
                Me.lblTOEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(Me.ContractFollowUp.TurnOverEUR.Value)
                Me.lblTermEuro.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(Me.ContractFollowUp.TermPaymentEUR.Value)
                Me.lblSPEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(Me.ContractFollowUp.SalePaymentEUR.Value)
                Me.lblFac.Text = Me.lblFac.Text & " (" & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(Me.ContractFollowUp.InvoiceRestEUR.Value) & ")"
            End If
            Me.lblTOMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.TurnOver.Value)
            Me.lblSPMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.SalePayment.Value)
            Me.lblTerm.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.TermPayment.Value)

            End If
            ' Runs after the loaders so a cashier without the SFInvoiceUpd right ends with the
            ' button disabled whatever the turnover lines set.
            Me.InitFac()
        End If
        Me.LoadMessage()
        ' The size after layout and captions becomes the floor, so the user can enlarge the window
        ' but not shrink it below this.
        Me.MinimumSize = Me.Size
        GGlobal.mdiMainForm.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Sets the title and all captions from message group 44; it runs even when no follow-up was
    ''' found, using the customer held by ContractFollowUp at that point.
    ''' </summary>
    Private Sub LoadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(44, ELabel.ETitle) & " " & Me.CCODE.Value & " - " & Me.ContractFollowUp.ContractCustomer.Name.Value & " (" & Me.ContractFollowUp.ContractCustomer.Code.Value & ")"
        Me.SSTab1.TabPages(1).Text = GGlobal.MMessage.FindMessage(44, ELabel.ETab1)
        Me.SSTab1.TabPages(2).Text = GGlobal.MMessage.FindMessage(44, ELabel.ETab2)
        Me.SSTab1.TabPages(3).Text = GGlobal.MMessage.FindMessage(44, ELabel.ETab3)
        ' Tab page 0 takes the ETab4 text, so the dated turnover tab is first even though its
        ' label member is defined last.
        Me.SSTab1.TabPages(0).Text = GGlobal.MMessage.FindMessage(44, ELabel.ETab4)
        Me.cmdClose.Text = GGlobal.MMessage.FindMessage(44, ELabel.EcmdClose)
        Me.cmdFac.Text = GGlobal.MMessage.FindMessage(44, ELabel.EcmdFac)
        Me.ListTO.Columns(CTOACC).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECTOACC)
        Me.ListTO.Columns(CTOAMO).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECTOAMO)
        Me.ListTO.Columns(CTOFAC).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECTOFAC)
        ' The payment grids reuse the turnover date caption and the ECSPAMO amount caption instead
        ' of labels of their own.
        Me.ListSP.Columns(CSPACC).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECTOACC)
        Me.ListSP.Columns(CSPAMO).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECSPAMO)
        Me.ListTerm.Columns(CTERMACC).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECTOACC)
        Me.ListTerm.Columns(CTERMAMO).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECSPAMO)
        Me.Frato.Text = GGlobal.MMessage.FindMessage(44, ELabel.ElblTO)
        Me.Frasp.Text = GGlobal.MMessage.FindMessage(44, ELabel.Elblsp)
        Me.fraFac.Text = GGlobal.MMessage.FindMessage(44, ELabel.EfraFac)
        Me.fraTerm.Text = GGlobal.MMessage.FindMessage(44, ELabel.Efraterm)
        Me.ListTOD.Columns(CTODDAT).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECTODDAT)
        Me.ListTOD.Columns(CTODAMO).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECTODAMO)
        Me.ListTOD.Columns(CTODFAC).Caption = GGlobal.MMessage.FindMessage(44, ELabel.ECTODFAC)
        Me.FratoD.Text = GGlobal.MMessage.FindMessage(44, ELabel.Efratod)
    End Sub
    Private Sub mdiReservationContract_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        GGlobal.mdiMainForm.MDIs.Remove((MDIKey))
        ' When no other instance of this form is open after this one closes, the contract list is
        ' shown again.
        If GGlobal.mdiMainForm.IsOpen("mdiReservationContract") = False Then
            Dim sForm As New frmReservationContractList()
            Me.Hide()
            GGlobal.ShowFormList(sForm)
        End If
    End Sub
    ''' <summary>
    ''' Fills ListTOD from DTurnOverDetails, which is indexed from 1, into buffer rows indexed from
    ''' 0; the third column is Amount minus AmountInvoice, e.g. 150 minus 100 gives 50 and sets
    ''' AuMoinsUn, while 100 minus 100 gives 0 and leaves it.
    ''' </summary>
    Private Sub LoadTurnOverD()
        Dim i As Short
        Dim sTmp As New GBasic.GBDouble
        XTOD.Redim(0, Me.ContractFollowUp.DTurnOverDetails.Count - 1, CTODDAT, CTODFAC)
        For i = 1 To Me.ContractFollowUp.DTurnOverDetails.Count
            XTOD.set_Value(i - 1, CTODDAT, Me.ContractFollowUp.DTurnOverDetails.Item(i).OpDate.DateFormatString)
            XTOD.set_Value(i - 1, CTODAMO, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.DTurnOverDetails.Item(i).Amount.Value))
            sTmp.Value = Me.ContractFollowUp.DTurnOverDetails.Item(i).Amount.Value - Me.ContractFollowUp.DTurnOverDetails.Item(i).AmountInvoice.Value
            If (sTmp.Value > 0) Then
                AuMoinsUn = True
            End If
            XTOD.set_Value(i - 1, CTODFAC, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(sTmp.Value))
        Next
        XTOD.BindToGrid(Me.ListTOD)
        ' The invoice button is switched here from the flag as it stands after the dated lines.
        If (AuMoinsUn = True) Then
            Me.cmdFac.Enabled = True
        Else
            Me.cmdFac.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Same layout as the dated loader but on TurnOverDetails keyed by accounting date; it can also
    ''' set AuMoinsUn but does not touch the button.
    ''' </summary>
    Private Sub LoadTurnOver()
        Dim i As Short
        Dim sTmp As New GBasic.GBDouble
        XTO.Redim(0, Me.ContractFollowUp.TurnOverDetails.Count - 1, CTOACC, CTOFAC)
        For i = 1 To Me.ContractFollowUp.TurnOverDetails.Count
            XTO.set_Value(i - 1, CTOACC, Me.ContractFollowUp.TurnOverDetails.Item(i).AccountingDate.DateFormatString)
            XTO.set_Value(i - 1, CTOAMO, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.TurnOverDetails.Item(i).Amount.Value))
            sTmp.Value = Me.ContractFollowUp.TurnOverDetails.Item(i).Amount.Value - Me.ContractFollowUp.TurnOverDetails.Item(i).AmountInvoice.Value
            If (sTmp.Value > 0) Then
                AuMoinsUn = True
            End If
            XTO.set_Value(i - 1, CTOFAC, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(sTmp.Value))
        Next
        XTO.BindToGrid(Me.ListTO)
    End Sub
    ''' <summary>
    ''' Lists PaymentDetails as accounting date and amount in the main currency; no remaining amount
    ''' is computed for payments.
    ''' </summary>
    Private Sub LoadSalePayment()
        Dim i As Short
        XSP.Redim(0, Me.ContractFollowUp.PaymentDetails.Count - 1, CSPACC, CSPAMO)
        For i = 1 To Me.ContractFollowUp.PaymentDetails.Count
            XSP.set_Value(i - 1, CSPACC, Me.ContractFollowUp.PaymentDetails.Item(i).AccountingDate.DateFormatString)
            XSP.set_Value(i - 1, CSPAMO, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.PaymentDetails.Item(i).Amount.Value))
        Next
        XSP.BindToGrid(Me.ListSP)
    End Sub
    ''' <summary>
    ''' Lists TermPaymentDetails in the same two-column form as the payment grid.
    ''' </summary>
    Private Sub LoadTermPayment()
        Dim i As Short
        XTERM.Redim(0, Me.ContractFollowUp.TermPaymentDetails.Count - 1, CTERMACC, CTERMAMO)
        For i = 1 To Me.ContractFollowUp.TermPaymentDetails.Count
            XTERM.set_Value(i - 1, CTERMACC, Me.ContractFollowUp.TermPaymentDetails.Item(i).AccountingDate.DateFormatString)
            XTERM.set_Value(i - 1, CTERMAMO, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.TermPaymentDetails.Item(i).Amount.Value))
        Next
        XTERM.BindToGrid(Me.ListTerm)
    End Sub
    ''' <summary>
    ''' Can only disable the invoice button; enabling is left to LoadTurnOverD.
    ''' </summary>
    Private Sub InitFac()
        If GGlobal.UI.Cashier.Allow("SFInvoiceUpd") = False Then
            Me.cmdFac.Enabled = False
        End If
    End Sub

End Class
