' Shows a bed-day contract's follow-up as an MDI child. On load it looks up the follow-up for the
' current company and CCCode and has it generate its figures. It then copies four detail
' collections into grid arrays and fills total labels in the main currency, and in the second
' currency when one is set. The single ContractFollowUp object feeds every grid, label and the
' window title. The invoice button opens a modal invoice editor for the contract's customer; its
' enabled state comes from the rest to invoice and is then narrowed by the cashier right.
' Activation registers the form once in the main window's MDI list, and closing removes it,
' reopening the contract list when no other such form is left.
Option Strict Off
Option Explicit On

Imports GBasic.GLanguage
Imports GData
Imports GUI
Imports GInvoicing
Imports GICBedDay
Imports GBasic
Imports GSDControl.Galileo
Imports GSDControl
Imports GBasicCS


Friend Class mdiBedDayContract
	Inherits GGlobal.GAbstractContractMDI

#Region "Contantes de label"
	''' <summary>
	''' Indexes of texts in message group 15 that LoadMessage reads through FindMessage; some
	''' entries, such as ECTOACC and ECSPAMO, serve as captions in more than one grid.
	''' </summary>
	Private Enum ELabel
		ETitle			= 0
		EcmdClose		= 1
		EcmdPrint		= 2
		EcmdFac			= 3
		ETab1			= 4
		ETab2			= 5
		ECTOACC			= 6
		ECTOGRP			= 7
		ECTOAMO			= 8
		ECTOFAC			= 9
		ECSPACC    		= 10
		ECSPAMO        	= 11
		ElblTO			= 12
		Elblsp			= 13
		EfraFac			= 14
		ETab3			= 15
		Efraterm		= 16
		ETab4 			= 17
		ECTODDAT		= 18
		ECTODQTE		= 19
		ECTODAMO		= 20
		ECTODFAC		= 21
		Efratod			= 22
		ECTODGROUP		= 23
		EcmdShowContract = 24
	End Enum
#End Region

#Region "Constantes des listes"


	' détail du turnover
	Private Const CTODDAT As Short = 0
	Private Const CTODGROUP As Short = 1
	Private Const CTODQTE As Short = 2
	Private Const CTODAMO As Short = 3
	''' <summary>
	''' CTODFAC is the highest detail column and LoadTurnOverD passes it as the upper column bound
	''' of Redim, so a new column must sit below it or the bound must change.
	''' </summary>
	Private Const CTODFAC As Short = 4
	' Liste de l'échéancier
	Private Const CTERMACC As Short = 0 'index de la colonne date opération
	Private Const CTERMAMO As Short = 1 'index de la colonne montant
	' Liste du turnover
	Private Const CTOACC As Short = 0 'index de la colonne date opération
	Private Const CTOGRP As Short = 1 'index de la colonne code groupe
	Private Const CTOAMO As Short = 2 'index de la colonne montant
	''' <summary>
	''' CTOFAC is likewise the Redim column bound in LoadTurnOver, and CTERMAMO above plays the same
	''' role in LoadTermPayment.
	''' </summary>
	Private Const CTOFAC As Short = 3 'index de la colonne facturé
	' Liste du payment
	Private Const CSPACC As Short = 0 'index de la colonne date opération
	''' <summary>
	''' CSPAMO is the column bound in LoadSalePayment.
	''' </summary>
	Private Const CSPAMO As Short = 1 'index de la colonne montant
#End Region

    Private AuMoinsUn      As Boolean
    Private MDIKey         As String
	''' <summary>
	''' Row-by-column value arrays, one per grid, filled by the Load methods and bound to ListTO,
	''' ListTOD, ListSP and ListTerm.
	''' </summary>
	Private XTO				As New GUI.GXArray
	Private XTOD			As New GUI.GXArray
	Private XSP				As New GUI.GXArray
	Private XTERM			As New GUI.GXArray
    ''' <summary>
    ''' Set in Load and read by every loader, LoadMessage and cmdFac_Click; Generate must have run
    ''' before its detail collections and totals are read.
    ''' </summary>
    Private ContractFollowUp As GICBedDay.GContractFollowup
    ''' <summary>
    ''' Contract code shown in the window title, copied from the follow-up once it is found.
    ''' </summary>
    Private CCODE         As New GBasic.GBString
	
	''' <summary>
	''' Attaches the form to the main window as an MDI child and makes sure the main window is
	''' visible first.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		MdiParent = GGlobal.mdiMainForm
		GGlobal.mdiMainForm.Show()
	End Sub

    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
        ' Opens the invoice editor modally, preset to bed-day contracts with this contract's
        ' customer as its only customer. When the editor's Cal flag comes back False this window
        ' closes, and the editor is disposed after that in both cases.
        Dim NCC As New GBasic.GBString, InvoiceEditor As frmNewInvoice
        InvoiceEditor = New frmNewInvoice
        NCC.Value = ContractFollowUp.ContractCustomer.Code.Value
        InvoiceEditor.CType_Renamed = GData.GDeclaration.EContractCUType.ECCBedDay
        InvoiceEditor.Custs.Add(NCC, Nothing, Nothing, Nothing)
        InvoiceEditor.ShowDialog()
        If Not InvoiceEditor.Cal Then Me.Close()
        InvoiceEditor.Dispose()
    End Sub

    Private Sub mdiBedDayContract_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Activated fires on every focus change, so a non-empty key stops a second registration.
        ' Example: main counter 7 gives Str " 7", trimmed to "7"; the form is added under "7" and
        ' the counter moves to 8.
        If MDIKey <> "" Then Exit Sub
        MDIKey = Trim(Str(GGlobal.mdiMainForm.MDIKey))
        GGlobal.mdiMainForm.MDIs.Add(Me, MDIKey, Nothing, Nothing)
        GGlobal.mdiMainForm.MDIKey = GGlobal.mdiMainForm.MDIKey + 1
    End Sub

    Private Sub mdiBedDayContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim Contrat As GContract, Res As Boolean
        Contrat = New GContract
        GGlobal.mdiMainForm.Cursor = Cursors.WaitCursor
        GGlobal.mdiMainForm.CenterMDI(Me)
        ' Grids are initialised before the loaders bind arrays to them.
        GGlobal.InitList(ListTOD, False)
        GGlobal.InitList(ListTO, False)
        GGlobal.InitList(ListSP, False)
        GGlobal.InitList(ListTerm, False)

        AuMoinsUn = False
        ContractFollowUp = New GICBedDay.GContractFollowup
        ' Figures are generated and shown only when the follow-up is found; otherwise the grids
        ' stay empty, though LoadMessage still reads the follow-up's customer for the title.
        If GGlobal.UI.GICBD.FindContractFollowup(GGlobal.UI.Company.Code, CCCode, ContractFollowUp) Then

            CCODE.Value = ContractFollowUp.Contract.Code.Value

            GInvoicing.Trace.WriteSectionSeparator()
            GInvoicing.Trace.WriteArgs("Generate follow up", TraceLevel.INFO, "{0} ({1})", New Object() {ContractFollowUp.ContractCustomer.Name, ContractFollowUp.ContractCustomer.Code})
            ' Generate fills the detail collections and totals used below. When it returns False,
            ' grids and labels stay unfilled but InitFac still applies the cashier right.
            Res = ContractFollowUp.Generate()
            If Res Then

            LoadTurnOverD()
            LoadTurnOver()
            LoadSalePayment()
            LoadTermPayment()

            lblTOMainD.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.DTurnOver.Value)
            lblFac.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.InvoiceRest.Value)
            ' Without a second currency the secondary labels are blanked. With one, the rest to
            ' invoice also shows its second-currency value in brackets after the main one.
            If Not UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
                lblTOEURD.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.DTurnOverEUR.Value)
                lblTOEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.TurnOverEUR.Value)
                lblSPEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.SalePaymentEUR.Value)
                lblTermEuro.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.TermPaymentEUR.Value)
                lblFac.Text = lblFac.Text + " (" + UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.InvoiceRestEUR.Value) + ")"
            Else
                lblTOEURD.Text = ""
                lblTOEUR.Text = ""
                lblSPEUR.Text = ""
                lblTermEuro.Text = ""
            End If

            ' For customers not invoiced by group, the group column (display index 1) is hidden in
            ' both turnover grids and the ListTO amount column is widened to 200.
            If Not ContractFollowUp.ContractCustomer.InvoicingWithGroup.Value Then
                ListTO.Splits.Item(0).DisplayColumns(1).Visible = False
                ListTOD.Splits.Item(0).DisplayColumns(1).Visible = False
                ListTO.Splits.Item(0).DisplayColumns(2).Width = 200
            End If
            lblTOMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TurnOver.Value)
            lblSPMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.SalePayment.Value)
            lblTerm.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TermPayment.Value)

            End If
            InitFac()
        End If
        LoadMessage()
        ' The size reached after loading becomes the minimum, so the window cannot be shrunk below
        ' its loaded layout.
        MinimumSize = Size
        GGlobal.mdiMainForm.Cursor = Cursors.Default
    End Sub

    Private Sub LoadMessage()
        ' Title reads label, contract code, customer name and customer code in brackets. Tab 0
        ' takes ETab4, while tabs 1 to 3 take ETab1 to ETab3.
        Text = GGlobal.MMessage.FindMessage(15, ELabel.ETitle) & " " & CCODE.Value & " - " & ContractFollowUp.ContractCustomer.Name.Value & " (" & ContractFollowUp.ContractCustomer.Code.Value & ")"
        SSTab1.TabPages.Item(1).Text = GGlobal.MMessage.FindMessage(15, ELabel.ETab1)
        SSTab1.TabPages.Item(2).Text = GGlobal.MMessage.FindMessage(15, ELabel.ETab2)
        SSTab1.TabPages.Item(3).Text = GGlobal.MMessage.FindMessage(15, ELabel.ETab3)
        SSTab1.TabPages.Item(0).Text = GGlobal.MMessage.FindMessage(15, ELabel.ETab4)
        cmdClose.Text = GGlobal.MMessage.FindMessage(15, ELabel.EcmdClose)
        cmdFac.Text = GGlobal.MMessage.FindMessage(15, ELabel.EcmdFac)

        ' TurnOver
        ListTO.Columns.Item(CTOACC).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTOACC)
        ListTO.Columns.Item(CTOGRP).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTOGRP)
        ListTO.Columns.Item(CTOAMO).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTOAMO)
        ListTO.Columns.Item(CTOFAC).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTOFAC)

        ' PayMent
        ListSP.Columns.Item(CSPACC).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTOACC)
        ListSP.Columns.Item(CSPAMO).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECSPAMO)

        'Trem
        ListTerm.Columns.Item(CTERMACC).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTOACC)
        ListTerm.Columns.Item(CTERMAMO).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECSPAMO)

        Frato.Text = GGlobal.MMessage.FindMessage(15, ELabel.ElblTO)
        Frasp.Text = GGlobal.MMessage.FindMessage(15, ELabel.Elblsp)
        fraFac.Text = GGlobal.MMessage.FindMessage(15, ELabel.EfraFac)
        fraTerm.Text = GGlobal.MMessage.FindMessage(15, ELabel.Efraterm)


        ' détail du TurnOver
        ListTOD.Columns.Item(CTODDAT).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTODDAT)
        ListTOD.Columns.Item(CTODQTE).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTODQTE)
        ListTOD.Columns.Item(CTODAMO).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTODAMO)
        ListTOD.Columns.Item(CTODFAC).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTODFAC)
        ListTOD.Columns.Item(CTODGROUP).Caption = GGlobal.MMessage.FindMessage(15, ELabel.ECTODGROUP)

        FratoD.Text = GGlobal.MMessage.FindMessage(15, ELabel.Efratod)
    End Sub

    Private Sub mdiBedDayContract_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' Removes the entry made in Activated under the same key. When no other form of this kind
        ' is open, the contract list is shown instead.
        GGlobal.mdiMainForm.MDIs.Remove(MDIKey)

        If Not (GGlobal.mdiMainForm.IsOpen("mdiBedDayContract")) Then
            Dim NF As New frmBedDayContractList
            Me.Hide()
            GGlobal.ShowFormList(NF)
        End If
    End Sub

    Private Sub LoadTurnOverD()
        Dim iIndex As Short, DTurnOver As New GBDouble
        ' Rows run 0 to Count-1 while the collection is read from 1, hence iIndex - 1 for each
        ' row.
        XTOD.Redim(0, ContractFollowUp.DTurnOverDetails.Count - 1, 0, CTODFAC)
        For iIndex = 1 To ContractFollowUp.DTurnOverDetails.Count
            XTOD.Value(iIndex - 1, CTODDAT) = ContractFollowUp.DTurnOverDetails.Item(iIndex).OpDate.DateFormatString()
            XTOD.Value(iIndex - 1, CTODGROUP) = ContractFollowUp.DTurnOverDetails.Item(iIndex).Group_Code.Value
            XTOD.Value(iIndex - 1, CTODQTE) = ContractFollowUp.DTurnOverDetails.Item(iIndex).Quantity
            XTOD.Value(iIndex - 1, CTODAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.DTurnOverDetails.Item(iIndex).Amount.Value)
            ' Last column is what is left to invoice, Amount minus AmountInvoice. For example,
            ' 150.00 with 100.00 invoiced gives 50.00, formatted in the main currency.
            DTurnOver.Value = ContractFollowUp.DTurnOverDetails.Item(iIndex).Amount.Value - ContractFollowUp.DTurnOverDetails.Item(iIndex).AmountInvoice.Value
            XTOD.Value(iIndex - 1, CTODFAC) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(DTurnOver.Value)
        Next iIndex
        XTOD.BindToGrid(ListTOD)


        ' The invoice button follows the rest to invoice. InitFac runs later in Load
        ' and can only disable it, so the cashier right wins over this test.
        If ContractFollowUp.InvoiceRest.Value > 0 Then
            cmdFac.Enabled = True
        Else
            cmdFac.Enabled = False
        End If
    End Sub
    Private Sub LoadTurnOver()
        Dim iIndex As Short, DTurnOver As New GBDouble
        ' Same layout as the detail grid, keyed by accounting date and without quantity; the rest
        ' column is computed the same way.
        XTO.Redim(0, ContractFollowUp.TurnOverDetails.Count - 1, 0, CTOFAC)
        For iIndex = 1 To ContractFollowUp.TurnOverDetails.Count
            XTO.Value(iIndex - 1, CTOACC) = ContractFollowUp.TurnOverDetails.Item(iIndex).AccountingDate.DateFormatString()
            XTO.Value(iIndex - 1, CTOGRP) = ContractFollowUp.TurnOverDetails.Item(iIndex).Group_Code.Value
            XTO.Value(iIndex - 1, CTOAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TurnOverDetails.Item(iIndex).Amount.Value)
            DTurnOver.Value = ContractFollowUp.TurnOverDetails.Item(iIndex).Amount.Value - ContractFollowUp.TurnOverDetails.Item(iIndex).AmountInvoice.Value
            XTO.Value(iIndex - 1, CTOFAC) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(DTurnOver.Value)
        Next iIndex
        XTO.BindToGrid(ListTO)

    End Sub
    Private Sub LoadSalePayment()
        Dim iIndex As Short
        ' Payments have only date and amount, both from PaymentDetails with main-currency
        ' formatting; no rest is computed.
        XSP.Redim(0, ContractFollowUp.PaymentDetails.Count - 1, 0, CSPAMO)
        For iIndex = 1 To ContractFollowUp.PaymentDetails.Count
            XSP.Value(iIndex - 1, CSPACC) = ContractFollowUp.PaymentDetails.Item(iIndex).AccountingDate.DateFormatString()
            XSP.Value(iIndex - 1, CSPAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.PaymentDetails.Item(iIndex).Amount.Value)
        Next iIndex
        XSP.BindToGrid(ListSP)
    End Sub
    Private Sub LoadTermPayment()
        Dim iIndex As Short
        ' Term payments follow the same two-column pattern as sale payments, using
        ' TermPaymentDetails.
        XTERM.Redim(0, ContractFollowUp.TermPaymentDetails.Count - 1, 0, CTERMAMO)
        For iIndex = 1 To ContractFollowUp.TermPaymentDetails.Count
            XTERM.Value(iIndex - 1, CTERMACC) = ContractFollowUp.TermPaymentDetails.Item(iIndex).AccountingDate.DateFormatString()
            XTERM.Value(iIndex - 1, CTERMAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TermPaymentDetails.Item(iIndex).Amount.Value)
        Next iIndex
        XTERM.BindToGrid(ListTerm)
    End Sub
    Private Sub InitFac()
        ' Cashiers who hold the SFInvoiceUpd right keep whatever state the rest-to-invoice test in
        ' LoadTurnOverD set.
        If Not GGlobal.UI.Cashier.Allow("SFInvoiceUpd") Then cmdFac.Enabled = False
    End Sub
End Class
