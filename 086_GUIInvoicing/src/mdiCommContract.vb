' Shows the follow-up of one commission contract customer in an MDI child form. On load it finds
' and generates the follow-up for the company and CCCode, then fills three grids: turnover, sale
' payments and term payments. It also shows the commission totals in the main currency and, when
' one is configured, in the second currency, and then decides whether the invoicing button is
' enabled. LoadTurnOver must run before InitFac, because it sets AuMoinsUn, which InitFac reads.
' The form registers itself in the main form's MDIs collection on first activation and removes
' itself on close.
Option Strict Off
Option Explicit On
Partial Friend Class mdiCommContract
	Inherits GGlobal.GAbstractContractMDI
	''' <summary>
	''' Key of this form in mdiMainForm.MDIs. It stays empty until the first Activated event, and
	''' that is what stops the registration from being repeated on later activations.
	''' </summary>
	Private MDIKey As String
	Private XTO As New GUI.GXArray ' Tableau des produits
	Private XSP As New GUI.GXArray ' Tableau des règlements
	Private XTERM As New GUI.GXArray ' Tableau des règlements
	Private ContractFollowUp As GICComm.GContractFollowup
	Private CCODE As New GBasic.GBString
	''' <summary>
	''' True when at least one turnover line still has a positive amount left to invoice. It is set
	''' by LoadTurnOver and read by InitFac.
	''' </summary>
	Private AuMoinsUn As Boolean

	'------------------------------------------------------------------------
	Const CTOACC As Short = 0 'Date
	Const CTOGRP As Short = 1 'Groupe
	Const CTOAMO As Short = 2 'Montant
	Const CTOFAC As Short = 3 'Dispo

	''' <summary>
	''' Column indexes into XSP, bound to ListSP.
	''' </summary>
	Const CSPACC As Short = 0 'Date
	Const CSPAMO As Short = 1 'Montant

	''' <summary>
	''' Column indexes into XTERM, bound to ListTerm.
	''' </summary>
	Const CTERMACC As Short = 0 'Date
	Const CTERMAMO As Short = 1 'Montant

	''' <summary>
	''' Message numbers passed with group 46 to MMessage.FindMessage to get the captions of the
	''' title, tabs, grid columns, frames and buttons.
	''' </summary>
	Private Enum ELabel
		ETitle = 0
		EcmdClose = 1
		EcmdPrint = 2
		EcmdFac = 3
		ETab1 = 4
		ETab2 = 5
		ECTOACC = 6
		ECTOGRP = 7
		ECTOAMO = 8
		ECTOFAC = 9
		ECSPACC = 10
		ECSPAMO = 11
		ElblTO = 12
		Elblsp = 13
		EfraFac = 14
		ETab3 = 15
		Efraterm = 16
		ECTODIS = 17
		ETab4 = 18
		EfraMoreCom = 19
		EfraMonthCom = 20
		ElblCACom = 21
		ElblTotalCom = 22
		ElblAlready = 23
		ElblValidate = 24

		EcmdShowContract = 25
	End Enum

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		' The form is an MDI child of the main form, which is shown so the child has a visible
		' container.
		MdiParent = mdiMainForm
		mdiMainForm.Show()
	End Sub


	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' Opens a modal new-invoice form preset with the commission contract type and this contract
	''' customer's code as its only customer. When that form's cal flag is False afterwards, this
	''' form is closed. The invoice form is disposed in both cases, since ShowDialog leaves it
	''' undisposed.
	''' </summary>
	Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
		Dim CustCode As GBasic.GBString
		Dim theNewInvoice As frmNewInvoice
		CustCode = New GBasic.GBString
		theNewInvoice = New frmNewInvoice

		CustCode.Value = ContractFollowUp.ContractCustomer.Code.Value
		theNewInvoice.CType_Renamed = GData.GDeclaration.EContractCUType.iContractComm
		theNewInvoice.Custs.Add(CustCode, Nothing, Nothing, Nothing)
		theNewInvoice.ShowDialog()
		If theNewInvoice.cal = False Then
			Me.Close()
		End If
		theNewInvoice.Dispose()
	End Sub

	Private Sub mdiCommContract_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		'A chaque fois qu'on crée une fiche, elle s'inscrit dans la
		'collection MDIs du MAIN (ce qui permet de savoir quelles fiches
		'Sont ouvertes et donc de les fermer proprement dans le cas d'une
		'fermeture du poste. A la fermeture de la fiche, on la retire de
		'la collection
		If MDIKey = "" Then
			' Str puts a leading space before a positive number, and Trim removes it. With a
			' counter of 5 the key is "5", and the counter becomes 6 for the next form.
			MDIKey = Trim(Str(mdiMainForm.MDIKey))
			mdiMainForm.MDIs.Add(Me, MDIKey, Nothing, Nothing)
			mdiMainForm.MDIKey = mdiMainForm.MDIKey + 1
		End If
	End Sub

	''' <summary>
	''' Shows the wait cursor while loading. When FindContractFollowup fails, the grids, totals and
	''' InitFac are all skipped. When only Generate fails, the grids and totals are skipped but
	''' InitFac still runs. Captions are loaded in every case, and the loaded size becomes the
	''' minimum size.
	''' </summary>
	Private Sub mdiCommContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim QContract As GData.GContract
		Dim TmpAmount As Double
		Dim Verif As Boolean

		QContract = New GData.GContract
		Verif = True

		mdiMainForm.Cursor = System.Windows.Forms.Cursors.WaitCursor
		mdiMainForm.CenterMDI(Me)

		InitList(ListTO, False)
		InitList(ListSP, False)
		InitList(ListTerm, False)

		ContractFollowUp = New GICComm.GContractFollowup
		Verif = UI.GICC.FindContractFollowup(UI.Company.Code, CCCode, ContractFollowUp)
		If Verif = True Then
			Verif = ContractFollowUp.Generate()
			If Verif = True Then
			Call LoadTurnOver()
			Call LoadSalePayment()
			Call LoadTermPayment()

			' Without group invoicing the group column is hidden and the amount column is widened
			' to take its place.
			If ContractFollowUp.ContractCustomer.InvoicingWithGroup.Value = False Then
				ListTO.Splits(0).DisplayColumns(1).Visible = False
				ListTO.Splits(0).DisplayColumns(2).Width = 200
			End If
			lblTOMain.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TurnOver.Value)
			lblSPMain.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.SalePayment.Value)
			' The amount left to invoice excludes the month commission: with InvoiceRest 1000 and
			' MonthCommission 150, the label shows 850.
			lblFac.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.InvoiceRest.Value - ContractFollowUp.MonthCommission.Value)
			lblTerm.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TermPayment.Value)

			mskCA.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TurnOverForMoreCom.Value)
			mskMoreCom.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.MoreCommission.Value)
			mskMore.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.MoreCommissionInvoice.Value)

			mskMonthCom.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.MonthCommission.Value)
			mskMonth.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.MonthCommissionInvoice.Value)

			' Second-currency labels are filled only when a second currency is defined; otherwise
			' they are cleared.
			If Not (GDataGDGlobal_definst.GD.SecondCurrency Is Nothing) Then
				lblTOEUR.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.TurnOverEUR.Value)
				lblSPEUR.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.SalePaymentEUR.Value)
				lblTermEuro.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.TermPaymentEUR.Value)
				lblTotalMComEuro.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.MoreCommissionEUR.Value)
				lblTotalComEuro.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.MonthCommissionEUR.Value)
				lblFac.Text = lblFac.Text & " (" & GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.InvoiceRestEUR.Value) & ")"
				' The already-invoiced commissions are converted from the main currency here. When
				' Convert returns False, the label keeps its previous text.
				Verif = GDataGDGlobal_definst.GD.MainCurrency.Convert(ContractFollowUp.MoreCommissionInvoice.Value, GDataGDGlobal_definst.GD.SecondCurrency, TmpAmount)
				If Verif = True Then lblMAlreadyEuro.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(TmpAmount)
				Verif = GDataGDGlobal_definst.GD.MainCurrency.Convert(ContractFollowUp.MonthCommissionInvoice.Value, GDataGDGlobal_definst.GD.SecondCurrency, TmpAmount)
				If Verif = True Then lblAlreadyEuro.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(TmpAmount)
			Else
				lblTOEUR.Text = ""
				lblSPEUR.Text = ""
				lblTermEuro.Text = ""
				lblTotalMComEuro.Text = ""
				lblTotalComEuro.Text = ""
				lblAlreadyEuro.Text = ""
				lblMAlreadyEuro.Text = ""
			End If
			End If
			Call InitFac()
		End If
		Call LoadMessage()

		MinimumSize = Size

		mdiMainForm.Cursor = System.Windows.Forms.Cursors.Default
	End Sub

	Private Sub LoadMessage()
		' The title includes CCODE only when it is non-empty, followed by the customer name and
		' code.
		If CCODE.Value <> "" Then
			Text = MMessage.FindMessage(46, ELabel.ETitle) & " " & CCODE.Value & " - " & ContractFollowUp.ContractCustomer.Name.Value & " (" & ContractFollowUp.ContractCustomer.Code.Value & ")"
		Else
			Text = MMessage.FindMessage(46, ELabel.ETitle) & " " & ContractFollowUp.ContractCustomer.Name.Value & " (" & ContractFollowUp.ContractCustomer.Code.Value & ")"
		End If
		fraFac.Text = MMessage.FindMessage(46, ELabel.EfraFac)

		SSTab1.TabPages(0).Text = MMessage.FindMessage(46, ELabel.ETab1)
		ListTO.Columns(0).Caption = MMessage.FindMessage(46, ELabel.ECTOACC)
		ListTO.Columns(1).Caption = MMessage.FindMessage(46, ELabel.ECTOGRP)
		ListTO.Columns(2).Caption = MMessage.FindMessage(46, ELabel.ECTOAMO)
		ListTO.Columns(3).Caption = MMessage.FindMessage(46, ELabel.ECTOFAC)
		Frato.Text = MMessage.FindMessage(46, ELabel.ElblTO)
		SSTab1.TabPages(1).Text = MMessage.FindMessage(46, ELabel.ETab2)
		' The payment and term grids reuse the turnover date caption and the same amount caption.
		ListSP.Columns(0).Caption = MMessage.FindMessage(46, ELabel.ECTOACC)
		ListSP.Columns(1).Caption = MMessage.FindMessage(46, ELabel.ECSPAMO)
		Frasp.Text = MMessage.FindMessage(46, ELabel.Elblsp)

		SSTab1.TabPages(2).Text = MMessage.FindMessage(46, ELabel.ETab3)
		ListTerm.Columns(0).Caption = MMessage.FindMessage(46, ELabel.ECTOACC)
		ListTerm.Columns(1).Caption = MMessage.FindMessage(46, ELabel.ECSPAMO)
		fraTerm.Text = MMessage.FindMessage(46, ELabel.Efraterm)

		SSTab1.TabPages(3).Text = MMessage.FindMessage(46, ELabel.ETab4)
		fraMoreCom.Text = MMessage.FindMessage(46, ELabel.EfraMoreCom)
		lblCACom.Text = MMessage.FindMessage(46, ELabel.ElblCACom)
		lblTotalMCom.Text = MMessage.FindMessage(46, ELabel.ElblTotalCom)
		lblMAlready.Text = MMessage.FindMessage(46, ELabel.ElblAlready)
		fraMonthCom.Text = MMessage.FindMessage(46, ELabel.EfraMonthCom)
		lblTotalCom.Text = MMessage.FindMessage(46, ELabel.ElblTotalCom)
		lblValidate.Text = MMessage.FindMessage(46, ELabel.ElblValidate)

		cmdFac.Text = MMessage.FindMessage(46, ELabel.EcmdFac)
		cmdClose.Text = MMessage.FindMessage(46, ELabel.EcmdClose)
	End Sub

	''' <summary>
	''' Removes the registration made in Activated. If no other mdiCommContract is still open, this
	''' form is hidden and the contract list form is shown instead.
	''' </summary>
	Private Sub mdiCommContract_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
		'Quand on ferme une fiche, elle est supprimée du tableau des fiches
		'chargées (MDIs du Main)
		mdiMainForm.MDIs.Remove(MDIKey)
		If mdiMainForm.IsOpen("mdiCommContract") = False Then
			Dim MyFicheC As frmCommContractList
			MyFicheC = New frmCommContractList
			Me.Hide()
			Call ShowFormList(MyFicheC)
		End If
	End Sub

	''' <summary>
	''' Copies each turnover detail into XTO and binds it to ListTO. The details collection is
	''' indexed from 1 and the array from 0, hence I - 1. The last column is the part not yet
	''' invoiced, Amount minus AmountInvoice: with 500 and 300 it shows 200, which also sets
	''' AuMoinsUn and enables cmdFac. When no line is positive, cmdFac is disabled.
	''' </summary>
	Private Sub LoadTurnOver()
		Dim I As Short
		Dim TMPDOUBLE As New GBasic.GBDouble

		AuMoinsUn = False
		' Remplissage de la table
		XTO.Redim(0, ContractFollowUp.TurnOverDetails.Count - 1, 0, 3)
		For I = 1 To ContractFollowUp.TurnOverDetails.Count
			XTO.Value(I - 1, CTOACC) = ContractFollowUp.TurnOverDetails(I).AccountingDate.DateFormatString()
			XTO.Value(I - 1, CTOGRP) = ContractFollowUp.TurnOverDetails(I).Group_Code.Value
			XTO.Value(I - 1, CTOAMO) = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TurnOverDetails(I).Amount.Value)
			TMPDOUBLE.Value = ContractFollowUp.TurnOverDetails(I).Amount.Value - ContractFollowUp.TurnOverDetails(I).AmountInvoice.Value
			If TMPDOUBLE.Value > 0 Then AuMoinsUn = True
			XTO.Value(I - 1, CTOFAC) = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(TMPDOUBLE.Value)
		Next I
		XTO.BindToGrid(ListTO)
		If AuMoinsUn Then
			cmdFac.Enabled = True
		Else
			cmdFac.Enabled = False
		End If

	End Sub

	''' <summary>
	''' Uses the same 1-to-0 index shift as LoadTurnOver, with two columns: accounting date and
	''' formatted amount.
	''' </summary>
	Private Sub LoadSalePayment()
		Dim I As Short

		' Remplissage de la table
		XSP.Redim(0, ContractFollowUp.PaymentDetails.Count - 1, 0, 1)
		For I = 1 To ContractFollowUp.PaymentDetails.Count
			XSP.Value(I - 1, CSPACC) = ContractFollowUp.PaymentDetails(I).AccountingDate.DateFormatString()
			XSP.Value(I - 1, CSPAMO) = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.PaymentDetails(I).Amount.Value)
		Next I
		XSP.BindToGrid(ListSP)
	End Sub

	''' <summary>
	''' Fills the term payment grid the same way as LoadSalePayment.
	''' </summary>
	Private Sub LoadTermPayment()
		Dim I As Short

		' Remplissage de la table
		XTERM.Redim(0, ContractFollowUp.TermPaymentDetails.Count - 1, 0, 1)
		For I = 1 To ContractFollowUp.TermPaymentDetails.Count
			XTERM.Value(I - 1, CTERMACC) = ContractFollowUp.TermPaymentDetails(I).AccountingDate.DateFormatString()
			XTERM.Value(I - 1, CTERMAMO) = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TermPaymentDetails(I).Amount.Value)
		Next I
		XTERM.BindToGrid(ListTerm)
	End Sub


	''' <summary>
	''' Refines the button state set by LoadTurnOver, and only when something is left to invoice. It
	''' counts this customer's invoices with the EISControl status. With none, the button is
	''' enabled. Otherwise it is disabled, unless the customer invoices by group and there are more
	''' product groups than such invoices, for example 4 groups against 2 invoices. If a query
	''' returns False, the earlier state is kept.
	''' </summary>
	Private Sub InitFac()
		Dim QInvoice As String
		Dim RESInvoice As GBasic.GMDBResultSet
		Dim NBRInvoice As Integer
		Dim RES As Boolean

		Dim QGroup As String
		Dim RESGroup As GBasic.GMDBResultSet
		Dim NBRGroup As Integer

		If AuMoinsUn Then
			QInvoice = "SELECT COUNT(*) AS NBR"
			QInvoice = QInvoice & " FROM Invoice"
			QInvoice = QInvoice & " WHERE Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISControl
			QInvoice = QInvoice & " AND ContractCustomer_CompanyCode " & UI.Company.Code.VBtoSQLEgal
			QInvoice = QInvoice & " AND ContractCustomer_Code " & CCCode.VBtoSQLEgal
			RES = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(QInvoice, RESInvoice, NBRInvoice)
			If RES = True Then
				' COUNT(*) yields one row, so NBRInvoice is the row count, and the count itself is
				' read from the NBR column.
				If NBRInvoice > 0 Then
					If RESInvoice.rdoColumns("NBR").Value = 0 Then
						cmdFac.Enabled = True
					Else
						cmdFac.Enabled = False
						If ContractFollowUp.ContractCustomer.InvoicingWithGroup.Value Then
							QGroup = "SELECT COUNT(*) AS NBRGRP"
							QGroup = QGroup & " FROM TGroup"
							QGroup = QGroup & " WHERE CompanyCode " & UI.Company.Code.VBtoSQLEgal
							QGroup = QGroup & " AND GroupType_Code " & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EProduct).VBtoSQLEgal
							RES = GDataGDGlobal_definst.GD.ExecuteQueryWithResult(QGroup, RESGroup, NBRGroup)
							If RES = True Then
								If NBRGroup > 0 Then
									If RESGroup.rdoColumns("NBRGRP").Value > RESInvoice.rdoColumns("Nbr").Value Then
										cmdFac.Enabled = True
									End If
								End If
							End If
						End If
					End If
				End If
			End If
		End If


		' The cashier permission check comes last, so it overrides every earlier decision about
		' the button.
		If UI.Cashier.Allow("SFInvoiceUpd") = False Then cmdFac.Enabled = False
	End Sub
End Class
