Imports C1.Win.C1TrueDBGrid
Imports GData
Imports GInvoicing
Imports GUI

Friend Class mdiBlockContract

	''' <summary>
	''' The member order sets each label's index in message group 37, which LoadMessage reads with
	''' FindMessage(37, member). ETitle is index 0, the form title. Inserting or reordering members
	''' shifts every later caption.
	''' </summary>
	Private Enum ELabel
		ETitle ' FORM TITLE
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
		ECDIBLOCK
		ECDIRATE
		ECDIAMO
		ECDIDIS
		ETab4
		Efradiscount
		ElblDiscountInv
		Efracadiscount
		EcmdShowContract
	End Enum

	Private MDIKey As String

	''' <summary>
	''' Each GXArray holds the text rows for one grid and is bound to that grid once it has been
	''' filled.
	''' </summary>
	Private XTO As GUI.GXArray = New GUI.GXArray()
	Private XDI As GUI.GXArray = New GUI.GXArray()
	Private XSP As GUI.GXArray = New GUI.GXArray()
	Private XTERM As GUI.GXArray = New GUI.GXArray()
	Private ContractFollowUp As GICBlock.GContractFollowup ' Follow up du contrat bloqué

	Private CCODE As GBasic.GBString = New GBasic.GBString

	Private AuMoinsUn As Boolean 'have on group at more 1

	'TO list
	Const CTOACC As Short = 0
	Const CTOGRP As Short = 1
	Const CTOAMO As Short = 2
	Const CTOFAC As Short = 3
	' sale payment
	Const CSPACC As Short = 0
	Const CSPAMO As Short = 1
	'Term PayMent
	Const CTERMACC As Short = 0
	Const CTERMAMO As Short = 1
	'Discount List
	Const CDIBLOCK As Short = 0
	Const CDIRATE As Short = 1
	Const CDIAMO As Short = 2
	Const CDIDIS As Short = 3
	
	
	''' <summary>
	''' The main MDI form is shown here so this child always has a visible parent.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		Me.MdiParent = GGlobal.mdiMainForm
		GGlobal.mdiMainForm.Show()
	End Sub
	'UPGRADE_WARNING: Event cmdClose.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
	'UPGRADE_WARNING: Event cmdFac.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
		Dim Acc As New GBasic.GBString
		Dim F As New frmNewInvoice
		' The customer code is copied into a new GBString, so the dialog's list holds its own
		' object rather than the follow-up's field.
		Acc.Value = Me.ContractFollowUp.ContractCustomer.Code.Value
		F.CType_Renamed = GData.GDeclaration.EContractCUType.iContractBlock
		F.Custs.Add(Acc)
		F.ShowDialog()
		F.Dispose()
		If F.cal = False Then
			Me.Close()
		End If
	End Sub
	' GERE LE MODE GLOBAL
	' ET TEXT DU FORM SELON LE MODE
	' SERT AUSSI A RAFFRAICHIR LES LISTES 
	' SANS TOUT RELOADER
	Private Sub mdiBlockContract_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' ADD TO MDI LIST
		If MDIKey = "" Then
			MDIKey = Trim(Str(GGlobal.mdiMainForm.MDIKey))
			' The key is the counter value at first activation. The counter then moves on so the next
			' registration gets a different key. Closed removes the key stored here.
			GGlobal.mdiMainForm.MDIs.Add(Me, MDIKey)
			GGlobal.mdiMainForm.MDIKey = GGlobal.mdiMainForm.MDIKey + 1
		End If
	End Sub
	'UPGRADE_WARNING: Event mdiBlockContract.Load may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub mdiBlockContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim Ok As Boolean
		'UPGRADE_WARNING: Dim CONTRACT As Class GContract has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="92AFD5C1-4A92-4844-89C5-645702E3E81D"'
		Dim CONTRACT As New GData.GContract
		' The wait cursor is set on the main form and restored at the end of Load.
		GGlobal.mdiMainForm.Cursor = Cursors.WaitCursor
		Dim CONTRACT_BLOCK As Boolean
		GGlobal.mdiMainForm.CenterMDI(Me)
		GGlobal.InitList(Me.ListTO, False)
		GGlobal.InitList(Me.ListSP, False)
		GGlobal.InitList(Me.ListTerm, False)
		GGlobal.InitList(Me.ListDI, False)
		' The follow-up is created before the lookup, so it is not Nothing when LoadMessage reads
		' the customer on the path where the lookup fails.
		Me.ContractFollowUp = New GICBlock.GContractFollowup
		'UPGRADE_WARNING: MDBResultSet Couldn't resolve default property of object GUI.UI.GICB.FindContractFollowup(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object GUI.UI.Company.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If GGlobal.UI.GICB.FindContractFollowup(GGlobal.UI.Company.Code, Me.CCCode, Me.ContractFollowUp) Then
			If CONTRACT_BLOCK Then
				Me.CCODE.Value = Me.ContractFollowUp.Contract.Code.Value
			End If
			GInvoicing.Trace.WriteSectionSeparator()
			GInvoicing.Trace.WriteArgs("Generate follow up", GBasicCS.TraceLevel.Section, "{0} ({1})", Me.ContractFollowUp.ContractCustomer.Name, Me.ContractFollowUp.ContractCustomer.Code)
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.ContractFollowUp.Generate(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Ok = Me.ContractFollowUp.Generate()
			If Ok Then
			' The turnover list must load before InitFac, because InitFac starts from the
			' AuMoinsUn flag set there.
			LoadTurnOver()
			LoadSalePayment()
			LoadTermPayment()
			LoadDiscount()
			If Me.ContractFollowUp.ContractCustomer.InvoicingWithGroup.Value = False Then
				' Without group invoicing, the group column (CTOGRP) is hidden and the amount
				' column (CTOAMO) widened to take its place.
				Me.ListTO.Splits.Item(0).DisplayColumns.Item(1).Visible = False
				Me.ListTO.Splits.Item(0).DisplayColumns.Item(2).Width = 200
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.lblTOMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.TurnOver.Value)
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.lblSPMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.SalePayment.Value)
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.lblFac.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.InvoiceRest.Value)
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			If Not UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
				'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Me.lblTOEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(Me.ContractFollowUp.TurnOverEUR.Value)
				'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Me.lblSPEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(Me.ContractFollowUp.SalePaymentEUR.Value)
				'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Me.lblTermEuro.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(Me.ContractFollowUp.TermPaymentEUR.Value)
				'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Me.lblFac.Text = Me.lblFac.Text & " (" & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(Me.ContractFollowUp.InvoiceRestEUR.Value) & ")"
				'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Me.lblCADiscountEuro.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.TurnOverForDiscountEUR.Value)
			Else
				' With no second currency the labels are blanked, so the designer placeholder text
				' never shows. lblFac then keeps only the main-currency amount set above.
				Me.lblTOEUR.Text = ""
				Me.lblSPEUR.Text = ""
				Me.lblTermEuro.Text = ""
				Me.lblCADiscountEuro.Text = ""
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.lblTerm.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.TermPayment.Value)
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.lblDiscount.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.Discount.Value)
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.lblDiscountInvV.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.DiscountInvoice.Value)
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.lblCADiscount.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.TurnOverForDiscount.Value)
			End If
			' InitFac runs after all lists and totals are loaded, so it has the last say on
			' cmdFac. It is skipped when no follow-up is found.
			InitFac()
		End If
		LoadMessage()
		' The size reached after loading becomes the minimum, so the window cannot be shrunk below
		' it.
		Me.MinimumSize = Me.Size
		GGlobal.mdiMainForm.Cursor = Cursors.Default
	End Sub
	Private Sub LoadMessage()
		' The contract code appears in the title only when one has been set. Otherwise the title
		' shows just the customer name and code.
		If Me.CCODE.Value <> "" Then
			'UPGRADE_WARNING: Couldn't resolve default property of object GUI.MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.Text = GGlobal.MMessage.FindMessage(37, ELabel.ETitle) & " " & Me.CCODE.Value & " - " & Me.ContractFollowUp.ContractCustomer.Name.Value & " (" & Me.ContractFollowUp.ContractCustomer.Code.Value & ")"
		Else
			'UPGRADE_WARNING: Couldn't resolve default property of object GUI.MMessage.FindMessage(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.Text = GGlobal.MMessage.FindMessage(37, ELabel.ETitle) & " " & Me.ContractFollowUp.ContractCustomer.Name.Value & " (" & Me.ContractFollowUp.ContractCustomer.Code.Value & ")"
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.SSTab1.Tab. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Me.SSTab1.TabPages.Item(0).Text = GGlobal.MMessage.FindMessage(37, ELabel.ETab1)
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.SSTab1.Tab. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Me.SSTab1.TabPages.Item(1).Text = GGlobal.MMessage.FindMessage(37, ELabel.ETab2)
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.SSTab1.Tab. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Me.SSTab1.TabPages.Item(2).Text = GGlobal.MMessage.FindMessage(37, ELabel.ETab3)
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.SSTab1.Tab. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		Me.SSTab1.TabPages.Item(3).Text = GGlobal.MMessage.FindMessage(37, ELabel.ETab4)
		Me.cmdClose.Text = GGlobal.MMessage.FindMessage(37, ELabel.EcmdClose)
		Me.cmdFac.Text = GGlobal.MMessage.FindMessage(37, ELabel.EcmdFac)
		Me.ListTO.Columns.Item(0).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECTOACC)
		Me.ListTO.Columns.Item(1).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECTOGRP)
		Me.ListTO.Columns.Item(2).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECTOAMO)
		Me.ListTO.Columns.Item(3).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECTOFAC)
		' The sale and term payment grids reuse the turnover date caption and the sale amount
		' caption.
		Me.ListSP.Columns.Item(0).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECTOACC)
		Me.ListSP.Columns.Item(1).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECSPAMO)
		Me.ListTerm.Columns.Item(0).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECTOACC)
		Me.ListTerm.Columns.Item(1).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECSPAMO)
		Me.Frato.Text = GGlobal.MMessage.FindMessage(37, ELabel.ElblTO)
		Me.Frasp.Text = GGlobal.MMessage.FindMessage(37, ELabel.Elblsp)
		Me.fraFac.Text = GGlobal.MMessage.FindMessage(37, ELabel.EfraFac)
		Me.fraTerm.Text = GGlobal.MMessage.FindMessage(37, ELabel.Efraterm)
		Me.ListDI.Columns.Item(0).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECDIBLOCK)
		Me.ListDI.Columns.Item(1).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECDIRATE)
		Me.ListDI.Columns.Item(2).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECDIAMO)
		Me.ListDI.Columns.Item(3).Caption = GGlobal.MMessage.FindMessage(37, ELabel.ECDIDIS)
		Me.fraDiscount.Text = GGlobal.MMessage.FindMessage(37, ELabel.Efradiscount)
		Me.fraCADiscount.Text = GGlobal.MMessage.FindMessage(37, ELabel.Efracadiscount)
		Me.lblDiscountInv.Text = GGlobal.MMessage.FindMessage(37, ELabel.ElblDiscountInv)
	End Sub
	'REMOVE FROM MDI LIST
	'UPGRADE_WARNING: Event mdiBlockContract.Closed may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub mdiBlockContract_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
		GGlobal.mdiMainForm.MDIs.Remove(MDIKey)
		'UPGRADE_WARNING: Couldn't resolve default property of object GUI.mdiMainForm.IsOpen(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Not GGlobal.mdiMainForm.IsOpen("mdiBlockContract") Then
			'UPGRADE_NOTE: Object ReservationFList may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
			Dim ReservationFList As New frmBlockContractList
			Me.Hide()
			GGlobal.ShowFormList(ReservationFList)
		End If
	End Sub

	''' <summary>
	''' Fills the turnover grid and sets cmdFac from it. The button is enabled only if at least one
	''' line still has an amount to invoice. With no lines the loop does not run and the button
	''' stays disabled.
	''' </summary>
	Private Sub LoadTurnOver()
		Dim I As Short
		Dim ND As GBasic.GBDouble = New GBasic.GBDouble

		Me.AuMoinsUn = False
		Me.XTO.Redim(0, Me.ContractFollowUp.TurnOverDetails.Count - 1, CTOACC, CTOFAC)
		' The detail collection is 1-based and the grid array is 0-based, hence I - 1 for the row.
		For I = 1 To Me.ContractFollowUp.TurnOverDetails.Count
			Me.XTO.Value(I - 1, CTOACC) = Me.ContractFollowUp.TurnOverDetails.Item(I).AccountingDate.DateFormatString
			Me.XTO.Value(I - 1, CTOGRP) = Me.ContractFollowUp.TurnOverDetails.Item(I).Group_Code.Value
			'UPGRADE_WARNING: Couldn't resolve default property of object GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.XTO.Value(I - 1, CTOAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.TurnOverDetails.Item(I).Amount.Value)
			' The amount left to invoice on a line is Amount minus AmountInvoice. For example,
			' 1200 - 1000 = 200 counts as something to bill. Zero or a negative result is still
			' shown but does not enable invoicing.
			ND.Value = Me.ContractFollowUp.TurnOverDetails.Item(I).Amount.Value - Me.ContractFollowUp.TurnOverDetails.Item(I).AmountInvoice.Value
			If ND.Value > 0 Then
				Me.AuMoinsUn = True
			End If
			'UPGRADE_WARNING: Couldn't resolve default property of object GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.XTO.Value(I - 1, CTOFAC) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ND.Value)
		Next I
		Me.XTO.BindToGrid(Me.ListTO)
		If Me.AuMoinsUn Then
			Me.cmdFac.Enabled = True
		Else
			Me.cmdFac.Enabled = False
		End If
	End Sub
	Private Sub LoadSalePayment()
		Dim I As Short

		Me.XSP.Redim(0, Me.ContractFollowUp.PaymentDetails.Count - 1, CSPACC, CSPAMO)
		For I = 1 To Me.ContractFollowUp.PaymentDetails.Count
			Me.XSP.Value(I - 1, CSPACC) = Me.ContractFollowUp.PaymentDetails.Item(I).AccountingDate.DateFormatString
			'UPGRADE_WARNING: Couldn't resolve default property of object GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.XSP.Value(I - 1, CSPAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.PaymentDetails.Item(I).Amount.Value)
		Next I
		Me.XSP.BindToGrid(Me.ListSP)
	End Sub
	Private Sub LoadTermPayment()
		Dim I As Short

		Me.XTERM.Redim(0, Me.ContractFollowUp.TermPaymentDetails.Count - 1, CTERMACC, CTERMAMO)
		For I = 1 To Me.ContractFollowUp.TermPaymentDetails.Count
			Me.XTERM.Value(I - 1, CTERMACC) = Me.ContractFollowUp.TermPaymentDetails.Item(I).AccountingDate.DateFormatString
			'UPGRADE_WARNING: Couldn't resolve default property of object GD. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Me.XTERM.Value(I - 1, CTERMAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Me.ContractFollowUp.TermPaymentDetails.Item(I).Amount.Value)
		Next I
		Me.XTERM.BindToGrid(Me.ListTerm)
	End Sub
	''' <summary>
	''' Each discount tier is formatted in its own currency, looked up by the contract's company and
	''' the tier's currency code. CUR is reused from one tier to the next.
	''' </summary>
	Private Sub LoadDiscount()
		Dim I As Short
		Dim CUR As GData.GCurrency = New GData.GCurrency
		Dim Ok As Boolean

		Me.XDI.Redim(0, Me.ContractFollowUp.Contract.DiscountDetails.Count - 1, CDIBLOCK, CDIDIS)
		For I = 1 To Me.ContractFollowUp.Contract.DiscountDetails.Count
			'UPGRADE_WARNING: Couldn't resolve default property of object GUI.ContractFollowUp.CompanyCode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			Ok = UpgradeSupport.GDataGDGlobal_definst.GD.FindCurrency(Me.ContractFollowUp.Contract.CompanyCode, Me.ContractFollowUp.Contract.DiscountDetails.Item(I).CurrencyCode, CUR)
			Me.XDI.Value(I - 1, CDIBLOCK) = CUR.FormatCurr(Me.ContractFollowUp.Contract.DiscountDetails.Item(I).StartBlock.Value)
			' The rate is shown as its raw value followed by " %".
			Me.XDI.Value(I - 1, CDIRATE) = Me.ContractFollowUp.Contract.DiscountDetails.Item(I).DiscountRate.Value & " %"
			Me.XDI.Value(I - 1, CDIAMO) = CUR.FormatCurr(Me.ContractFollowUp.Contract.DiscountDetails.Item(I).TurnOver.Value)
			Me.XDI.Value(I - 1, CDIDIS) = CUR.FormatCurr(Me.ContractFollowUp.Contract.DiscountDetails.Item(I).DiscountAmount.Value)
		Next I
		Me.XDI.BindToGrid(Me.ListDI)
	End Sub
	''' <summary>
	''' Decides whether cmdFac is enabled. The steps run in order, and a later step can override an
	''' earlier one. The cashier right is checked last, so it always wins.
	''' </summary>
	Private Sub InitFac()
		Dim STMP As String
		Dim RR As GBasic.GMDBResultSet
		Dim NBR As Integer
		Dim Ok As Boolean
		Dim RRGRP As GBasic.GMDBResultSet
		Dim NBRGRP As Integer

		' SI la facture est vide
		If Me.AuMoinsUn Then
			' Counts this customer's invoices for the current company that have the EprinttoFile
			' status.
			STMP = "SELECT count(*) as NBR"
			STMP = STMP & " FROM Invoice "
			STMP = STMP & " WHERE Status=" & GData.GDeclaration.InvoiceStatus.EprinttoFile
			'UPGRADE_WARNING: Couldn't resolve default property of object GUI.UI.Company.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			STMP = STMP & " AND ContractCustomer_CompanyCode " & GGlobal.UI.Company.Code.VBtoSQLEgal
			STMP = STMP & " AND ContractCustomer_Code " & Me.CCCode.VBtoSQLEgal

			Ok = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(STMP, RR, NBR)
			If Ok Then
				' NBR is the number of rows returned, not the count. The count itself is read from
				' the NBR column.
				If NBR > 0 Then
					'UPGRADE_WARNING: Couldn't resolve default property of object RR(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					If RR.rdoColumns("NBR").Value = 0 Then
						' With no invoice at that status, invoicing is allowed.
						Me.cmdFac.Enabled = True
					Else
						' Otherwise invoicing is blocked unless the customer invoices by group and
						' there are more groups than such invoices.
						Me.cmdFac.Enabled = False
						If Me.ContractFollowUp.ContractCustomer.InvoicingWithGroup.Value Then
							' Counts the groups of type "group of contract" for the current
							' company.
							STMP = "SELECT count(*) as NBRGRP"
							STMP = STMP & " FROM TGroup"
							'UPGRADE_WARNING: Couldn't resolve default property of object GUI.UI.Company.Code. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							STMP = STMP & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
							'UPGRADE_WARNING: Couldn't resolve default property of object GUI.GD.GetGroupTypeCode(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							'UPGRADE_WARNING: Couldn't resolve default property of object GUI.GD.ExecuteQueryWithResult(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
							STMP = STMP & " AND GroupType_Code" & UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTGroupofContract).VBtoSQLEgal
							Ok = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(STMP, RRGRP, NBRGRP)
							If Ok Then
								If NBRGRP > 0 Then
									'UPGRADE_WARNING: Couldn't resolve default property of object RR(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
									If RRGRP.rdoColumns("NBRGRP").Value > RR.rdoColumns("Nbr").Value Then
										Me.cmdFac.Enabled = True
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End If
		' il reste du discount    attention a permettre de ne pas facturer
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.ContractFollowUp.Discount.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.ContractFollowUp.DiscountInvoice.Value. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Me.ContractFollowUp.Discount.Value > Me.ContractFollowUp.DiscountInvoice.Value Then
			Me.cmdFac.Enabled = True
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object GUI.UI.Cashier. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Not GGlobal.UI.Cashier.Allow("SFInvoiceUpd") Then
			Me.cmdFac.Enabled = False
		End If
	End Sub
	'UPGRADE_WARNING: Event ListTerm.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub ListTerm_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ListTerm.Click

	End Sub
End Class
