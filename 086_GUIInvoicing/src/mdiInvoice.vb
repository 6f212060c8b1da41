' Provides an MDI child window for viewing and editing one invoice, looked up by the public Code
' field, whose detail lines and sale payments appear in two read-only grids. Load fetches the
' invoice and its contract follow-up (CF), fills the controls and grids, and then clears the state
' flags. Each edit handler raises Modify, and NeedRecalculate too when the change affects amounts;
' UpdateContext turns those flags into enabled buttons. Refresh, OK and Validate all first copy
' the controls back into Invoice through Update_Renamed, then recalculate, save or validate
' through CF and Invoice. On closing, the form leaves the main window's MDI list and reopens the
' invoice list when no other invoice window remains.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports C1.Win.C1TrueDBGrid
Imports GSDControl.GSDControl
Imports Torvozo.Ide.Extensions.GSystem

Imports Torvozo.Ide.Extensions.GIDateExtensions

Friend Class mdiInvoice
	Inherits GGlobal.GAbstractFormMDI
	
	''' <summary>
	''' Invoice code to open; it must be set before the form loads, because Load passes it to
	''' FindInvoice and LoadMessage puts it in the title.
	''' </summary>
	Public Code As New GBasic.GBString

	''' <summary>
	''' Key under which this window is registered in mdiMainForm.MDIs; it stays empty until the
	''' first activation and is used again on closing to remove the entry.
	''' </summary>
	Dim MDIKey As String
	''' <summary>
	''' Invoice being edited; Load fills it, Update_Renamed writes the control values into it, and
	''' CF recalculates or validates it.
	''' </summary>
	Dim Invoice As New GInvoicing.GInvoice
	''' <summary>
	''' Contract follow-up for the invoice's customer, resolved in Load through
	''' GGlobal.FindFollowup; it is set only when the contract customer is found.
	''' </summary>
	Dim CF As GInvoicing.GAbstractContractFollowup
	
	''' <summary>
	''' Typed aliases for the two grid controls, taken back from the GTDBGrid wrappers in InitListID
	''' and InitListSP, so they are Nothing until those run.
	''' </summary>
	Dim TLID As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Dim TLSP As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Dim MyListID As New GUI.GTDBGrid
	Dim MyListSP As New GUI.GTDBGrid
	''' <summary>
	''' True after an amount-affecting edit and false again after a successful Refresh; while true,
	''' OK, Validate and Print stay disabled.
	''' </summary>
	Private NeedRecalculate As Boolean
	''' <summary>
	''' Set once Refresh has recalculated and saved the invoice; from then on Cancel stays disabled,
	''' because the stored invoice has already changed.
	''' </summary>
	Private Recalculated As Boolean
	''' <summary>
	''' Any user edit since loading; together with cal it decides whether closing asks to discard
	''' changes.
	''' </summary>
	Dim Modify As Boolean
	''' <summary>
	''' Set only by the Cancel button, so only a close started by Cancel checks for unsaved edits.
	''' </summary>
	Dim cal As Boolean


    ''' <summary>
    ''' Message indexes passed to FindMessage for every caption on the form; the values run on
    ''' implicitly from 0, so inserting or reordering an entry shifts every later index and
    ''' mislabels controls.
    ''' </summary>
    Private Enum ELabel
        ETiTLIDe = 0
        ElblCode
        ElblCust
        elblgrp
        Efraid
        ETab0
        ETab1
        ETab2
        ETab3
        Elblref
        EfraTo
        EchkTotal
        ElblInvoiceTotal
        ElblPaymentTotal
        Elblcomment
        ElblFacDate
        ElblcreateDate
        Elbledit
        EFraDetail
        eOptVoucher
        eoptDate
        eoptRef
        ecmdOK
        ecmdcancel
        elbldeb
        elblend
        ecmdrefresh
        efraamount
        EfraPer
        eCIDVOU
        eCIDNUM
        eCIDACC
        eCIDOPE
        eCIDREF
        eCIDLAB
        eCIDQTE
        eCIDPRI
        eCIDTAX
        eCIDAMO
        ElblTH
        ElblTVA
        ElblTTC
        eCSPNUM
        eCSPVOU
        ECSPACC
        eCSPOPE
        eCSPPT
        ECSPAMO
        Elblsalepay
        ElblTTSP
        ElblextraD
        echkSaveSaleAmount
        ecmdValid
        EMessageValid
        ETitleValid
        edate
        EcmdPrint
        Efradate
        ElblPaydate
        ElblTermPay
        EfraExtra
        ElblExtraCom
        EFraPartialPay
        ElblPartialPay
        ElblPartialPayCom
        EchkMoreinfo
        EchkPriceGroup
        EfraLabel
        EcmdValidTTT
        eOptVoucherNoTax
        eoptDateNoTax
        eoptRefNoTax
    End Enum

    ''' <summary>
    ''' Column indexes of the invoice detail grid; Num is column 0 even though it is declared after
    ''' Voucher, and ListID_FormatText tests the literal indexes 7, 8 and 9 that equal CIDPRI,
    ''' CIDTAX and CIDAMO.
    ''' </summary>
    Private Const CIDVOU As Short = 1
	Private Const CIDNUM As Short = 0
	Private Const CIDACC As Short = 2
	Private Const CIDOPE As Short = 3 
	Private Const CIDREF As Short = 4
	Private Const CIDLAB As Short = 5
	Private Const CIDQTE As Short = 6
	Private Const CIDPRI As Short = 7
	Private Const CIDTAX As Short = 8
	Private Const CIDAMO As Short = 9

    ''' <summary>
    ''' Column indexes of the sale payment grid, in the same order as the columns of the MakeReqSP
    ''' query.
    ''' </summary>
    Private Const CSPNUM As Short = 0
	Private Const CSPVOU As Short = 1
	Private Const CSPACC As Short = 2
	Private Const CSPOPE As Short = 3
	Private Const CSPPT As Short = 4
	Private Const CSPAMO As Short = 5

	''' <summary>
	''' Attaches the form to the main MDI window and shows that window, so the invoice opens inside
	''' it.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		Me.MdiParent = mdiMainForm
		mdiMainForm.Show()
	End Sub

	''' <summary>
	''' Copies the controls into Invoice, saves it, and closes on success; on failure the window
	''' stays open and the invoicing error is displayed. UpdateContext leaves this button enabled
	''' only when no recalculation is pending.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		Dim Found As Boolean
		Found = True
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor 
		Found = Update_Renamed()
		If Found Then
			Found = Invoice.Update(True)
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default 
		If Found Then
			Me.Close()
		Else
			GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True, "")
		End If
		
	End Sub
	
	''' <summary>
	''' Prints the invoice to a window; Modify is saved and put back afterwards, so printing leaves
	''' the discard-changes check on close unaffected.
	''' </summary>
	Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
		
		Dim sauve As Boolean
		sauve = Modify
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor 
		Invoice.Edition((GUI.GReportViewer.DestinationEnum.crptToWindow), False)
		Me.Cursor = System.Windows.Forms.Cursors.Default 
		Modify = sauve
		
	End Sub
	
	''' <summary>
	''' Recalculates the invoice in three steps, each run only if the one before succeeded: copy the
	''' controls into Invoice, let CF recalculate it, then save it. The duration of the whole
	''' sequence is traced. On success every amount label is redisplayed, the end and invoice dates
	''' are reloaded because the calculation may change them, the grids are requeried, and the flags
	''' are updated so OK and Print become available and Cancel is disabled.
	''' </summary>
	Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
		
		Dim Min As New GBasic.GBDate
		Dim Found As Boolean
        Dim Error_Message As New GUI.GErrorMessage
		Dim Euro As Double
		Found = True
		Dim Chrono As Date
		Chrono = VB.Now
		GInvoicing.Trace.WriteSectionSeparator()
        GInvoicing.Trace.WriteArgs("Recalculate", GBasicCS.TraceLevel.COMPONENT_ID, "{0} ({1}), [Invoice {2}]", CF.ContractCustomer.Name, CF.ContractCustomer.Code, Invoice.Code.Value)
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor 
		Found = Update_Renamed()
		If Found Then
			Found = CF.CalculateInvoice(Invoice, True, False)
		End If
		If Found Then
			Found = Invoice.Update(True)
		End If
		GInvoicing.Trace.WriteDuration("Recalculate", GBasicCS.TraceLevel.COMPONENT_ID, Chrono)
		If Found Then
			lblAmount.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.InvoiceAmount.Value, True)
			If Not GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
				
				' The second-currency amount is shown only when a second currency is configured.
				Found = GDataGDGlobal_definst.GD.MainCurrency.Convert(Invoice.InvoiceAmount.Value, GDataGDGlobal_definst.GD.SecondCurrency, Euro)
				lblAmountEuro.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurrency(Euro, True)
			End If
			lblInvoiceTotal.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.InvoiceAmountTotal.Value, True)
			lblPaymentTotal.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.PaymentAmountTotal.Value, True)
			lblTaxValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.TaxAmount.Value, True)
			lblTTCValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.DetailAmount.Value, True)
			' The tax-excluded total is derived rather than stored, for example DetailAmount 120
			' and TaxAmount 20 display as 100.
			lblTHValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.DetailAmount.Value - Invoice.TaxAmount.Value, True)
			lblSalePayValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Invoice.SalePayDetailAmount.Value)
			lblTermValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Invoice.TermPayDetailAmount.Value)
			
			mskSalePay.Text = Invoice.SaleAmount.Value
			mskDateEnd.Text = Invoice.EndDate.DateFormatString()
			mskFacDate.Text = Invoice.InvoiceDate.DateFormatString()
			MyListID.Refresh()
			MyListSP.Refresh()
			Recalculated = True
			NeedRecalculate = False
			UpdateContext()
		End If
		Me.Cursor = System.Windows.Forms.Cursors.Default 
		
	End Sub
	
	''' <summary>
	''' Validates the invoice after a confirmation prompt, holding the accounting database lock
	''' around copying the controls into Invoice and the CF.ValidateInvoice call. The lock is
	''' released only when it was obtained. The window closes on success; otherwise the invoicing
	''' error is shown.
	''' </summary>
	Private Sub cmdvalid_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdValid.Click
		
		Dim T As String
		Dim M As String
		Dim Msg_Style As Microsoft.VisualBasic.MsgBoxStyle
		Dim Ans As Microsoft.VisualBasic.MsgBoxResult
		Dim Found As Boolean
		Found = True
		T = GGlobal.MMessage.FindMessage(8, ELabel.EMessageValid)
		M = GGlobal.MMessage.FindMessage(8, ELabel.ETitleValid)
		Msg_Style = MsgBoxStyle.OkOnly
		Ans = GUI.GMessageBox.Question(T, M, Msg_Style)
		If Ans = MsgBoxResult.Yes Then
			Found = GAccountGAGlobal_definst.GA.LockDatabase()
			If Found Then
				Me.Cursor = System.Windows.Forms.Cursors.WaitCursor 
				Found = Update_Renamed()
				If Found Then
					Found = CF.ValidateInvoice(Invoice, True)
				End If
				Me.Cursor = System.Windows.Forms.Cursors.Default 
				GAccountGAGlobal_definst.GA.UnLockDatabase()
			End If
			If Found Then
				Me.Close()
			Else
                GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True, "")
			End If
		End If
		
	End Sub
	
	''' <summary>
	''' On the first activation only, registers the window in mdiMainForm.MDIs under the current
	''' counter value as text and advances the counter, so each invoice window gets its own key.
	''' Both grids are requeried on every activation.
	''' </summary>
	Private Sub mdiInvoice_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		
		If MDIKey = "" Then
			MDIKey = VB.Trim(Str(mdiMainForm.MDIKey))
			mdiMainForm.MDIs.Add((Me), MDIKey, Nothing, Nothing)
			mdiMainForm.MDIKey = mdiMainForm.MDIKey + 1
		End If
		MyListSP.Refresh()
		MyListID.Refresh()
		
	End Sub
	
	''' <summary>
	''' Loads the invoice named by Code and fills every control from it; if the invoice is not
	''' found, the controls and grids are left unfilled and only the type-dependent hiding, captions
	''' and permissions are applied.
	''' </summary>
	Private Sub mdiInvoice_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Dim Found As Boolean
		Dim Cont As New GData.GContract
		Dim Pers As New GData.GContractCustomer
		
		Dim Euro As Double
		mdiMainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor 
		
        mdiMainForm.CenterMDI(Me)
        Found = GInvoicingGIGlobal_definst.GI.FindInvoice((GGlobal.UI.Company.Code), Code, Invoice)
		If Found Then
			' The invoice date can be edited only when the invoice uses a fixed invoice date.
			mskFacDate.GEnabled = Invoice.IDateMode = GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate
			lblCodeValue.Text = Invoice.Code.Value
			If Invoice.Group_Code.Value <> "" Then
				lblGroupValue.Text = Invoice.Group_Code.Value
			Else
				lblGroupValue.Visible = False
				lblGroup.Visible = False
			End If
			mskRef.Text = Invoice.ExternalRef.Value
			mskComment.Text = Invoice.Comment.Value
			lblCreatedatevalue.Text = Invoice.CreationDate.DateFormatString()
			If Invoice.Edit.Value Then
				lblEdit.Visible = True
			Else
				lblEdit.Visible = False
			End If
			' TotalsPresentation is treated as flags, so the box is checked whenever the totals
			' bit is set, whatever other bits are present.
			If (Invoice.TotalsPresentation And GInvoicing.GDeclaration.EITotalsPresentation.eitptotals) = GInvoicing.GDeclaration.EITotalsPresentation.eitptotals Then
				chkTotal.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkTotal.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			If Invoice.MoreInfo.Value Then
				chkMoreInfo.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkMoreInfo.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			If Invoice.PriceGroup.Value Then
				chkPriceGroup.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkPriceGroup.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
            ' Each detail presentation value selects one of the three option buttons;
            ' Update_Renamed maps the buttons back to the same three values.
            If Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice1 Then
                OptVoucher.Checked = True
            End If
            If Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice2 Then
                optDate.Checked = True
            End If
            If Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice3 Then
                optRef.Checked = True
            End If

            If Invoice.SaveSaleAmount.Value Then
				chkSaveSaleAmount.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				chkSaveSaleAmount.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If
			mskDateDeb.Text = Invoice.StartDate.DateFormatString()
			mskDateEnd.Text = Invoice.EndDate.DateFormatString()
			' CF is resolved from the contract customer's type and code; it stays unset when the
			' customer is not found.
			Found = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, Invoice.ContractCustomer_Code, Pers)
			If Found Then
				GGlobal.FindFollowup(Pers.ContractType, Pers.Code, CF)
			End If
			If Not Invoice.InvoiceDate.DateIsNull() Then
				mskFacDate.Text = Invoice.InvoiceDate.DateFormatString()
			End If
			' Pers is a new empty object when the lookup fails, so the label then shows only its
			' default values.
			lblCustvalue.Text = Pers.Code.Value & " " & Pers.Name.Value

			lblAmount.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.InvoiceAmount.Value, True)
			lblAmountEuro.Text = ""
			If Not GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
				
				Found = GDataGDGlobal_definst.GD.MainCurrency.Convert(Invoice.InvoiceAmount.Value, GDataGDGlobal_definst.GD.SecondCurrency, Euro)
				lblAmountEuro.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurrency(Euro, True)
			End If
			lblInvoiceTotal.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.InvoiceAmountTotal.Value, True)
			lblPaymentTotal.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.PaymentAmountTotal.Value, True)
			lblTaxValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.TaxAmount.Value, True)
			lblTTCValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.DetailAmount.Value, True)
			lblTHValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.DetailAmount.Value - Invoice.TaxAmount.Value, True)
			lblSalePayValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Invoice.SalePayDetailAmount.Value)
			lblTermValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Invoice.TermPayDetailAmount.Value)
			
			mskSalePay.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
			mskSalePay.Text = Invoice.SaleAmount.Value
				
			mskExtraD.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
			mskExtraD.Text = Invoice.ExtraDiscount.Value
			mskExtraCom.Text = Invoice.EDComment.Value
			
			mskPartialPay.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
			mskPartialPay.Text = Invoice.PartialPayment.Value
			mskPartialPayCom.Text = Invoice.PPComment.Value
			' The payment date row is hidden entirely when the invoice has no payment date.
			If Not Invoice.PaymentDate.DateIsNull() Then
				lblPayDateV.Text = Invoice.PaymentDate.DateFormatString()
			Else
				lblPayDate.Visible = False
				lblPayDateV.Visible = False
			End If
			' The grids are set up only after Invoice is loaded, because their queries filter on
			' the invoice's company and code.
			InitListID()
			MyListID.Refresh()
			InitListSP()
			MyListSP.Refresh()
			
		End If
		
		' Contract discount, extra discount and contract creation invoices hide the presentation
		' options; InitListID also hides the voucher column for these types.
		Select Case Invoice.IType
			Case GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount, GInvoicing.GDeclaration.EInvoiceType.EITExtraDiscount, GInvoicing.GDeclaration.EInvoiceType.EITContractCreation
				chkMoreInfo.Visible = False
				chkPriceGroup.Visible = False
				OptVoucher.Visible = False
				fraLabel.Visible = False
		End Select
		LoadMessage()
        ' Without the SFInvoiceUpd right, OK and Validate are disabled here and UpdateContext
        ' keeps them disabled.
        If Not GGlobal.UI.Cashier.Allow("SFInvoiceUpd") Then
            cmdValid.Enabled = False
            cmdOK.Enabled = False
        End If
		
		' Filling the controls above fires their change handlers, which raise Modify and
		' NeedRecalculate, so the flags are reset only after all loading is done.
		cal = False
		NeedRecalculate = False
		Recalculated = False
		Modify = False
		UpdateContext()
		' The loaded size becomes the smallest size the window can be given.
		Me.MinimumSize = Me.Size
		mdiMainForm.Cursor = System.Windows.Forms.Cursors.Default 
		
	End Sub
	
	''' <summary>
	''' Sets every caption, tab title, grid column heading and tooltip from the message table, using
	''' the ELabel indexes. The three presentation options take different texts depending on whether
	''' the company uses tax.
	''' </summary>
	Private Sub LoadMessage()
		
		Me.Text = GGlobal.MMessage.FindMessage(8, ELabel.ETiTLIDe) & " " & Code.Value
        SSTab1.TabPages(0).Text = GGlobal.MMessage.FindMessage(8, ELabel.ETab0)
		SSTab1.TabPages(1).Text = GGlobal.MMessage.FindMessage(8, ELabel.ETab1)
		SSTab1.TabPages(2).Text = GGlobal.MMessage.FindMessage(8, ELabel.ETab2)
		SSTab1.TabPages(3).Text = GGlobal.MMessage.FindMessage(8, ELabel.ETab3)
		fraId.Text = GGlobal.MMessage.FindMessage(8, ELabel.Efraid)
		lblGroup.Text = GGlobal.MMessage.FindMessage(8, ELabel.elblgrp)
		lblCode.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblCode)
		lblCustomer.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblCust)
		lblRef.Text = GGlobal.MMessage.FindMessage(8, ELabel.Elblref)
		Frato.Text = GGlobal.MMessage.FindMessage(8, ELabel.EfraTo)
		chkTotal.Text = GGlobal.MMessage.FindMessage(8, ELabel.EchkTotal)
		lblInvoiceTotalLbl.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblInvoiceTotal)
		lblPaymentTotalLbl.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblPaymentTotal)
		lblComment.Text = GGlobal.MMessage.FindMessage(8, ELabel.Elblcomment)
		lblFacDate.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblFacDate)
		lblCreatedate.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblcreateDate)
		lblEdit.Text = GGlobal.MMessage.FindMessage(8, ELabel.Elbledit)
		FraDetail.Text = GGlobal.MMessage.FindMessage(8, ELabel.EFraDetail)
        If GGlobal.UI.Company.UseTax.Value Then
            OptVoucher.Text = GGlobal.MMessage.FindMessage(8, ELabel.eOptVoucher)
            optDate.Text = GGlobal.MMessage.FindMessage(8, ELabel.eoptDate)
            optRef.Text = GGlobal.MMessage.FindMessage(8, ELabel.eoptRef)
        Else
            OptVoucher.Text = GGlobal.MMessage.FindMessage(8, ELabel.eOptVoucherNoTax)
            optDate.Text = GGlobal.MMessage.FindMessage(8, ELabel.eoptDateNoTax)
            optRef.Text = GGlobal.MMessage.FindMessage(8, ELabel.eoptRefNoTax)
        End If
		cmdOK.Text = GGlobal.MMessage.FindMessage(8, ELabel.ecmdOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(8, ELabel.ecmdcancel)
		lblDeb.Text = GGlobal.MMessage.FindMessage(8, ELabel.elbldeb)
		lblEnd.Text = GGlobal.MMessage.FindMessage(8, ELabel.elblend)
		cmdRefresh.Text = GGlobal.MMessage.FindMessage(8, ELabel.ecmdrefresh)
		FraAmount.Text = GGlobal.MMessage.FindMessage(8, ELabel.efraamount)
		FraPer.Text = GGlobal.MMessage.FindMessage(8, ELabel.EfraPer)
		ListID.Columns(CIDVOU).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDVOU)
		ListID.Columns(CIDNUM).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDNUM)
		ListID.Columns(CIDACC).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDACC)
		ListID.Columns(CIDOPE).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDOPE)
		ListID.Columns(CIDREF).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDREF)
		ListID.Columns(CIDLAB).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDLAB)
		ListID.Columns(CIDQTE).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDQTE)
		ListID.Columns(CIDPRI).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDPRI)
		ListID.Columns(CIDTAX).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDTAX)
		ListID.Columns(CIDAMO).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCIDAMO)
		lblTH.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblTH)
		lblTVA.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblTVA)
		lblTTC.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblTTC)
		ListSP.Columns(CSPNUM).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCSPNUM)
		ListSP.Columns(CSPVOU).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCSPVOU)
		ListSP.Columns(CSPACC).Caption = GGlobal.MMessage.FindMessage(8, ELabel.ECSPACC)
		ListSP.Columns(CSPOPE).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCSPOPE)
		ListSP.Columns(CSPPT).Caption = GGlobal.MMessage.FindMessage(8, ELabel.eCSPPT)
		ListSP.Columns(CSPAMO).Caption = GGlobal.MMessage.FindMessage(8, ELabel.ECSPAMO)
		lblTTSP.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblTTSP)
		lblSalePay.Text = GGlobal.MMessage.FindMessage(8, ELabel.Elblsalepay)
		lblExtraD.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblextraD)
		chkSaveSaleAmount.Text = GGlobal.MMessage.FindMessage(8, ELabel.echkSaveSaleAmount)
		ToolTip1.SetToolTip((Me.cmdValid), GGlobal.MMessage.FindMessage(8, ELabel.EcmdValidTTT))
		cmdPrint.Text = GGlobal.MMessage.FindMessage(8, ELabel.EcmdPrint)
		FraDate.Text = GGlobal.MMessage.FindMessage(8, ELabel.Efradate)
		lblPayDate.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblPaydate)
		lblTerm.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblTermPay)
		FraExtraD.Text = GGlobal.MMessage.FindMessage(8, ELabel.EfraExtra)
		lblExtraCom.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblExtraCom)
		FraPartialPay.Text = GGlobal.MMessage.FindMessage(8, ELabel.EFraPartialPay)
		lblPartialPay.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblPartialPay)
		lblPartialPayCom.Text = GGlobal.MMessage.FindMessage(8, ELabel.ElblPartialPayCom)
		chkMoreInfo.Text = GGlobal.MMessage.FindMessage(8, ELabel.EchkMoreinfo)
		chkPriceGroup.Text = GGlobal.MMessage.FindMessage(8, ELabel.EchkPriceGroup)
		fraLabel.Text = GGlobal.MMessage.FindMessage(8, ELabel.EfraLabel)
		
	End Sub
	''' <summary>
	''' Binds the detail grid wrapper to ListID, gives it the query from MakeReqID and the invoicing
	''' data source, then maps columns to query fields and sets formats, fonts and widths. Columns
	''' whose NumberFormat is "FormatText Event" are formatted by ListID_FormatText. Num is always
	''' hidden. Invoice types without vouchers also hide the voucher column and share the extra
	''' width among reference, label and quantity.
	''' </summary>
	Private Sub InitListID()

        MyListID.List = ListID
		TLID = MyListID.List
        MyListID.MultipleSelect = False
        MyListID.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReqID())

        MyListID.Init(GInvoicingGIGlobal_definst.GI.DSN, 10, 0.1)
		
		TLID.Columns(CIDNUM).DataField = "Num"
		TLID.Columns(CIDVOU).DataField = "Voucher"
		TLID.Columns(CIDACC).DataField = "AccountingDate"
		TLID.Columns(CIDOPE).DataField = "OperationDate"
		TLID.Columns(CIDREF).DataField = "Reference"
		TLID.Columns(CIDLAB).DataField = "Label"
		TLID.Columns(CIDQTE).DataField = "Quantity"
		TLID.Columns(CIDPRI).DataField = "UnitPrice"
		TLID.Columns(CIDTAX).DataField = "TaxRate"
		TLID.Columns(CIDAMO).DataField = "Amount"
		TLID.Splits(0).DisplayColumns(CIDAMO).Style.HorizontalAlignment = AlignHorzEnum.Far
		TLID.Columns(CIDAMO).NumberFormat = "FormatText Event"
		TLID.Splits(0).DisplayColumns(CIDPRI).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
		TLID.Columns(CIDPRI).NumberFormat = "FormatText Event"
		TLID.Splits(0).DisplayColumns(CIDTAX).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
		TLID.Columns(CIDTAX).NumberFormat = "FormatText Event"
		TLID.Splits(0).DisplayColumns(CIDQTE).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
		TLID.Splits(0).DisplayColumns(CIDACC).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
		TLID.Splits(0).DisplayColumns(CIDOPE).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
		TLID.Columns(CIDACC).NumberFormat = "Short Date"
		TLID.Columns(CIDOPE).NumberFormat = "Short Date"

        TLID.Styles("Selected").Font = New System.Drawing.Font(TLID.Styles("Selected").Font.FontFamily.Name, 8)
        TLID.Styles("HighlightRow").Font = New System.Drawing.Font(TLID.Styles("HighlightRow").Font.FontFamily.Name, 8)
        TLID.Font = New System.Drawing.Font(TLID.Font.FontFamily.Name, 8)
        TLID.HeadingStyle.Font = New System.Drawing.Font(TLID.HeadingStyle.Font.FontFamily.Name, 8)

        TLID.Splits(0).DisplayColumns(CIDNUM).Visible = False
		
		Select Case Invoice.IType
        Case GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount, GInvoicing.GDeclaration.EInvoiceType.EITExtraDiscount, GInvoicing.GDeclaration.EInvoiceType.EITContractCreation
            TLID.Splits(0).DisplayColumns(CIDVOU).Visible = False
            TLID.Splits(0).DisplayColumns(CIDACC).Width = 100
            TLID.Splits(0).DisplayColumns(CIDOPE).Width = 80
            TLID.Splits(0).DisplayColumns(CIDREF).Width = 80
            TLID.Splits(0).DisplayColumns(CIDLAB).Width = 200
            TLID.Splits(0).DisplayColumns(CIDQTE).Width = 33
            TLID.Splits(0).DisplayColumns(CIDPRI).Width = 90
            TLID.Splits(0).DisplayColumns(CIDTAX).Width = 60
            TLID.Splits(0).DisplayColumns(CIDAMO).Width = 100
        Case Else
            TLID.Splits(0).DisplayColumns(CIDACC).Width = 100
            TLID.Splits(0).DisplayColumns(CIDOPE).Width = 80
            TLID.Splits(0).DisplayColumns(CIDREF).Width = 40
            TLID.Splits(0).DisplayColumns(CIDLAB).Width = 166
            TLID.Splits(0).DisplayColumns(CIDQTE).Width = 26
            TLID.Splits(0).DisplayColumns(CIDPRI).Width = 90
            TLID.Splits(0).DisplayColumns(CIDTAX).Width = 60
            TLID.Splits(0).DisplayColumns(CIDAMO).Width = 100
        End Select
		
		TLID.Splits(0).DisplayColumns(CIDNUM).Width = 25
		TLID.Splits(0).DisplayColumns(CIDVOU).Width = 65
		' A row height of 30 applies when extra information is shown, and 0 otherwise; for an
		' EAcompt invoice the contract type below decides instead.
		If Invoice.MoreInfo.Value Then
            TLID.RowHeight = 30
		Else
            TLID.RowHeight = 0
		End If
        If Invoice.IType = GInvoicing.GDeclaration.EInvoiceType.EAcompt Then
            ' For an EAcompt invoice, CF is treated as a reservation contract follow-up, and
            ' group-number contracts get 40 high rows.
            If CType(CF, GICReservation.GContractFollowup).Contract.CTYPE_Renamed = RallaVel.GDeclaration.EContractType.ECTGroupNumber Then
                TLID.RowHeight = 40
            Else
                TLID.RowHeight = 0
            End If
        End If

    End Sub
	''' <summary>
	''' Builds the detail line query for this invoice. The text from VBtoSQLEgal is appended
	''' straight after the column name, so it has to supply the comparison operator as well as the
	''' value. Rows are sorted by accounting date, then voucher, operation date, type and reference.
	''' </summary>
	Private Function MakeReqID() As String

        Dim Request As String

        Request = "SELECT Num, Voucher, AccountingDate, OperationDate, Reference, Label, Quantity, UnitPrice, TaxRate, Amount"
        Request = Request & " FROM InvoiceDetail"
        Request = Request & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal()
        Request = Request & " AND Invoice_Code" & Invoice.Code.VBtoSQLEgal()
        Request = Request & " ORDER BY AccountingDate, Voucher, OperationDate, IDType, Reference "

        MakeReqID = Request

    End Function
	''' <summary>
	''' Formats the unit price (7) and amount (9) columns with the main currency, and the tax rate
	''' (8) as a percentage with two decimals, for example 19.6 shows as "19.60 %".
	''' </summary>
	Private Sub ListID_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles ListID.FormatText
		
		Dim Str_Format As String
		If e.ColIndex = 9 Or e.ColIndex = 7 Then
			e.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(e.Value)
		End If
		If e.ColIndex = 8 Then
			Str_Format = "##0.00 \%"
			e.Value = VB6.Format(e.Value, Str_Format)
		End If
		
	End Sub
	
	''' <summary>
	''' Colours each sale payment row from its PaymentType text, which MakeReqSP builds as code,
	''' space, label. The part before the first space is compared with the configured term payment
	''' code: term payments are drawn in blue, all other rows in black, both on the same grey
	''' background. FetchStyle is set on every column in InitListSP so this runs for each cell.
	''' </summary>
	Private Sub ListSP_FetchCellStyle1(ByVal sender As Object, ByVal e As FetchCellStyleEventArgs) Handles ListSP.FetchCellStyle
		
		Dim LigneCellule As String
		Dim Position As Short
		LigneCellule = ListSP.Columns(CSPPT).CellText(e.Row)
		Position = InStr(1, LigneCellule, " ")
		If Mid(LigneCellule, 1, Position - 1) = GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.Value Then
            With e.CellStyle
                .ForeColor = System.Drawing.Color.Blue
                .BackColor = GUIGUIGlobal_definst.GU.GGrey
            End With
		Else
            With e.CellStyle
                .ForeColor = System.Drawing.Color.Black
                .BackColor = GUIGUIGlobal_definst.GU.GGrey
            End With
        End If

    End Sub
	
	''' <summary>
	''' Only the amount column of the payment grid is formatted, with the main currency.
	''' </summary>
	Private Sub ListSP_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles ListSP.FormatText
		
		If e.ColIndex = CSPAMO Then
			e.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(e.Value)
		End If
		
	End Sub
	
	''' <summary>
	''' Binds the payment grid wrapper to ListSP with the MakeReqSP query, maps the six columns to
	''' query fields, formats the amount through ListSP_FormatText and the dates as short dates, and
	''' turns on per-cell styling for ListSP_FetchCellStyle1.
	''' </summary>
	Private Sub InitListSP()

        MyListSP.List = ListSP
		TLSP = MyListSP.List
        MyListSP.MultipleSelect = False
        MyListSP.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReqSP())

        MyListSP.Init(GInvoicingGIGlobal_definst.GI.DSN, 6, 0.1)

        TLSP.Columns(CSPNUM).DataField = "Num"
		TLSP.Columns(CSPVOU).DataField = "Voucher"
		TLSP.Columns(CSPACC).DataField = "AccountingDate"
		TLSP.Columns(CSPOPE).DataField = "OperationDate"
		TLSP.Columns(CSPPT).DataField = "PaymentType"
		TLSP.Columns(CSPAMO).DataField = "Amount"
		TLSP.Splits(0).DisplayColumns(CSPAMO).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
		TLSP.Columns(CSPAMO).NumberFormat = "FormatText Event"
		
		TLSP.Splits(0).DisplayColumns(CSPACC).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
		TLSP.Splits(0).DisplayColumns(CSPOPE).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Center
		TLSP.Columns(CSPACC).NumberFormat = "Short Date"
		TLSP.Columns(CSPOPE).NumberFormat = "Short Date"

        TLSP.Splits(0).DisplayColumns(CSPNUM).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(CSPVOU).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(CSPACC).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(CSPOPE).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(CSPPT).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(CSPAMO).FetchStyle = True

        TLSP.Styles("Selected").Font = New System.Drawing.Font(TLSP.Styles("Selected").Font.FontFamily.Name, 8)
        TLSP.Styles("HighlightRow").Font = New System.Drawing.Font(TLSP.Styles("HighlightRow").Font.FontFamily.Name, 8)
        TLSP.Font = New System.Drawing.Font(TLSP.Font.FontFamily.Name, 8)
        TLSP.HeadingStyle.Font = New System.Drawing.Font(TLSP.HeadingStyle.Font.FontFamily.Name, 8)

        TLSP.Splits(0).DisplayColumns(CSPNUM).Width = 26
		TLSP.Splits(0).DisplayColumns(CSPVOU).Width = 83
		TLSP.Splits(0).DisplayColumns(CSPACC).Width = 100
		TLSP.Splits(0).DisplayColumns(CSPOPE).Width = 80
		TLSP.Splits(0).DisplayColumns(CSPPT).Width = 200
		TLSP.Splits(0).DisplayColumns(CSPAMO).Width = 133
		
	End Sub
	
	''' <summary>
	''' Builds the sale payment query for this invoice in Num order, joining payment type code and
	''' label with a space into one PaymentType column that the row colouring splits apart again.
	''' </summary>
	Private Function MakeReqSP() As String

        Dim request As String

        request = " Select Num, Voucher, AccountingDate, OperationDate, PaymentTypeCode + ' ' + Label as PaymentType, Amount"
        request = request & " from SalePaymentDetail "
        request = request & " where CompanyCode  " & Invoice.CompanyCode.VBtoSQLEgal()
        request = request & " and Invoice_Code " & Invoice.Code.VBtoSQLEgal()
        request = request & " order by Num "

        MakeReqSP = request


    End Function
	''' <summary>
	''' An end date that is not a valid date keeps the focus in the field; the change still requires
	''' a recalculation.
	''' </summary>
	Private Sub mskDateEnd_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskDateEnd.Change
		
		If Not IsDate(mskDateEnd.Text) Then
			mskDateEnd.Focus()
		End If
		NeedRecalculate = True
		Modify = True
		UpdateContext()
		
	End Sub
	
	
	''' <summary>
	''' Copies every editable control into Invoice and returns False only when the new end date
	''' falls before the start date, after showing a message; in that case none of the later fields
	''' are copied. Callers run it before recalculating, saving or validating, so the invoice always
	''' reflects what is on screen.
	''' </summary>
	Private Function Update_Renamed() As Boolean
		
		Dim Min As New GBasic.GBDate
		Update_Renamed = True
		' The end date is applied only when it parses and differs from the stored date as
		' displayed, so an unchanged date keeps its stored time.
		If IsDate(mskDateEnd.Text) Then
			If VB.Trim(Invoice.EndDate.DateFormatString()) <> VB.Trim(mskDateEnd.Text) Then
				
                Min.Value = CDate(mskDateEnd.Text)
				If VB.DateAndTime.DateDiff(VB.DateInterval.Second, Min.Value, Invoice.StartDate.Value) > 0 Then
					
					GUI.GErrorMessage.DisplaySingleMessage(GGlobal.MMessage.FindMessage(8, ELabel.edate))
					
					Return False
				End If
				' A new end date is moved to the last second of its day, for example 31/03 becomes
				' 31/03 23:59:59, so lines dated on that day stay inside the period.
				Min.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, Min.Value)
				Min.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Second, - 1, Min.Value)
				Invoice.EndDate.Value = Min.Value
				Invoice.EndDate.Value = Min.Value
			End If
		End If
		' An unparseable invoice date is ignored and the stored date is kept.
		If IsDate(mskFacDate.Text) Then
			Invoice.InvoiceDate.Value = mskFacDate.Text
		End If
		If Invoice.SaleAmount.Value <> mskSalePay.Text Then
			Invoice.SaleAmount.Value = mskSalePay.Text
		End If
		
		If Invoice.ExtraDiscount.Value <> mskExtraD.Text Then
			Invoice.ExtraDiscount.Value = mskExtraD.Text
		End If
		If Invoice.PartialPayment.Value <> mskPartialPay.Text Then
			Invoice.PartialPayment.Value = mskPartialPay.Text
		End If
        If OptVoucher.Checked Then
            Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice1
        End If
        If optDate.Checked Then
            Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice2
        End If
        If optRef.Checked Then
            Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice3
        End If

        If chkSaveSaleAmount.CheckState = System.Windows.Forms.CheckState.Checked Then
			Invoice.SaveSaleAmount.Value = True
		Else
			Invoice.SaveSaleAmount.Value = False
		End If
		If chkMoreInfo.CheckState = System.Windows.Forms.CheckState.Checked Then
			Invoice.MoreInfo.Value = True
		Else
			Invoice.MoreInfo.Value = False
		End If
		If chkPriceGroup.CheckState = System.Windows.Forms.CheckState.Checked Then
			Invoice.PriceGroup.Value = True
		Else
			Invoice.PriceGroup.Value = False
		End If
		Invoice.Comment.Value = VB.Trim(mskComment.Text)
		Invoice.EDComment.Value = VB.Trim(mskExtraCom.Text)
		Invoice.PPComment.Value = VB.Trim(mskPartialPayCom.Text)
		Invoice.ExternalRef.Value = VB.Trim(mskRef.Text)
		If chkTotal.CheckState = System.Windows.Forms.CheckState.Checked Then
			Invoice.TotalsPresentation = GInvoicing.GDeclaration.EITotalsPresentation.eitptotals
		Else
			Invoice.TotalsPresentation = GInvoicing.GDeclaration.EITotalsPresentation.EITPNoTotals
		End If
		
		' The detail grid row height follows the MoreInfo setting just copied to the invoice.
		If Invoice.MoreInfo.Value Then
            TLID.RowHeight = 30
		Else
            TLID.RowHeight = 0
		End If
		
	End Function
	
	''' <summary>
	''' Marks the close as a cancellation so the Closing handler asks before discarding edits.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		cal = True
		Me.Close()
		
	End Sub
	
	''' <summary>
	''' The handlers below set Modify, and NeedRecalculate when the control feeds the invoice
	''' calculation: presentation choices, the totals box and the three amounts do, while comments,
	''' reference and invoice date only set Modify.
	''' </summary>
	Private Sub chkSaveSaleAmount_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSaveSaleAmount.CheckStateChanged
		
		NeedRecalculate = True
		Modify = True
		UpdateContext()
		
	End Sub
	
	Private Sub chkMoreInfo_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMoreInfo.CheckStateChanged
		
		NeedRecalculate = True
		Modify = True
		UpdateContext()
		
	End Sub
	Private Sub chkPriceGroup_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPriceGroup.CheckStateChanged
		
		NeedRecalculate = True
		Modify = True
		UpdateContext()
		
	End Sub
	Private Sub chkTotal_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTotal.CheckStateChanged
		
		NeedRecalculate = True
		Modify = True
		UpdateContext()
		
	End Sub
	Private Sub mskExtraCom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskExtraCom.Change
		
		Modify = True
		UpdateContext()
		
	End Sub
	Private Sub mskExtraD_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskExtraD.Change
		
		Modify = True
		NeedRecalculate = True
		UpdateContext()
		
	End Sub
	
	Private Sub mskFacDate_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskFacDate.Change
		
		Modify = True
		UpdateContext()
		
	End Sub
	
	Private Sub mskPartialPay_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskPartialPay.Change
		
		Modify = True
		NeedRecalculate = True
		UpdateContext()
		
	End Sub
	
	Private Sub mskPartialPayCom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskPartialPayCom.Change
		
		Modify = True
		UpdateContext()
		
	End Sub
	
	Private Sub mskRef_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskRef.Change
		
		Modify = True
		UpdateContext()
		
	End Sub
	
	Private Sub mskSalePay_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles mskSalePay.Change
		
		Modify = True
		NeedRecalculate = True
		UpdateContext()
		
	End Sub
	
	''' <summary>
	''' A radio group raises CheckedChanged for the button turned off as well, so only the newly
	''' checked button flags the change.
	''' </summary>
	Private Sub optDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDate.CheckedChanged
		
		If CBool(eventSender.Checked) Then
			Modify = True
			NeedRecalculate = True
			UpdateContext()
		End If
		
	End Sub
	
	Private Sub optRef_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRef.CheckedChanged
		
		If CBool(eventSender.Checked) Then
			Modify = True
			NeedRecalculate = True
			UpdateContext()
		End If
		
	End Sub
	Private Sub OptVoucher_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptVoucher.CheckedChanged
		
		If CBool(eventSender.Checked) Then
			Modify = True
			NeedRecalculate = True
			UpdateContext()
		End If
		
	End Sub
	
	Private Sub mskComment_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskComment.Change
		
		Modify = True
		UpdateContext()
		
	End Sub
	
	''' <summary>
	''' When edits exist and the close comes from Cancel, the user may refuse to discard them; the
	''' close is then cancelled and cal cleared, so a later close through OK or Validate is not
	''' asked again. Otherwise the window leaves the MDI list and, if no other invoice window is
	''' open, the invoice list form is shown.
	''' </summary>
	Private Sub mdiInvoice_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		
		If Modify = True And cal = True Then
			If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No Then
				e.Cancel = True
				cal = False
				Exit Sub
			End If
		End If
		
		mdiMainForm.MDIs.Remove(MDIKey)
		If Not mdiMainForm.IsOpen("mdiInvoice") Then
			Dim F As New frmInvoiceList
			Me.Hide()
			GGlobal.ShowFormList(F)
		End If
    End Sub
	
	''' <summary>
	''' Derives the button states from the flags: OK and Validate need no pending recalculation and
	''' the SFInvoiceUpd right, Print needs no pending recalculation, and Cancel is disabled once a
	''' recalculation has saved the invoice.
	''' </summary>
	Private Sub UpdateContext()
		
		cmdOK.Enabled = Not NeedRecalculate And GGlobal.UI.Cashier.Allow("SFInvoiceUpd")
		cmdValid.Enabled = Not NeedRecalculate And GGlobal.UI.Cashier.Allow("SFInvoiceUpd")
		cmdPrint.Enabled = Not NeedRecalculate
		cmdCancel.Enabled = Not Recalculated
		
	End Sub
	
End Class
