' Shows the contract follow-up for one contract customer: turnover lines with what is left to
' invoice, sale payments and term payments, each in its own grid, plus totals in the main and,
' when one is set, the second currency. Load finds the follow-up through UI.FindContractFollowup,
' generates it, fills the three GXArray buffers and binds them to the grids, then InitFac decides
' whether the invoice button stays enabled. LoadTurnOver must run before InitFac because it sets
' AuMoinsUn, which InitFac reads. Activated registers the form once in mdiMainForm.MDIs under a
' numeric key, and Closed removes it and may bring back the contract list.
Option Strict Off
Option Explicit On
Friend Class mdiStdContract
	Inherits GGlobal.GAbstractContractMDI

    ''' <summary>
    ''' Empty until the first Activated event. It then holds this form's key in mdiMainForm.MDIs and
    ''' is used again by Closed to remove the entry.
    ''' </summary>
    Private MDIKey As String

    ''' <summary>
    ''' Message ids passed to MMessage.FindMessage with the EUIIDStdContract domain; LoadMessage
    ''' uses them for the title, tabs, buttons, frames and grid captions.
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
    End Enum

    ''' <summary>
    ''' Row and column buffers for the turnover, sale payment and term payment grids. Each is
    ''' resized, filled and bound to its grid by its Load method.
    ''' </summary>
    Private XTO As New GUI.GXArray
    Private XSP As New GUI.GXArray
    Private XTERM As New GUI.GXArray

    ' **************************************************************************************************
    '   Regroupe les information pour la gestion du suivi de contrat
    '   Toutes les informations importantes concernant un mandat
    ' **************************************************************************************************
    Private ContractFollowUp As New GContractFollowup

    ''' <summary>
    ''' Set to the contract code only when the follow-up is specific. Otherwise it stays empty, and
    ''' LoadMessage then leaves the code out of the title.
    ''' </summary>
    Private CCODE As New GBasic.GBString

    ''' <summary>
    ''' True once any turnover line still has a positive amount to invoice. If Generate fails,
    ''' LoadTurnOver never runs, so the flag keeps its initial False and InitFac skips its queries.
    ''' </summary>
    Private AuMoinsUn As Boolean

    '//************************************************************
    '// Epaisseur des colonnes dans le grid chiffre d'affaire
    '//************************************************************
    Private Const CTOACC As Short = 0
    ''' <summary>
    ''' Column indexes shared by ListTO and the second dimension of XTO.
    ''' </summary>
    Private Const CTOGRP As Short = 1
    Private Const CTOAMO As Short = 2
    Private Const CTOFAC As Short = 3

    '//************************************************************
    '//Paiement
    '//************************************************************
    Private Const CSPACC As Short = 0
    Private Const CSPAMO As Short = 1

    '//************************************************************
    '//Paiement
    '//************************************************************
    Private Const CTERMACC As Short = 0
    Private Const CTERMAMO As Short = 1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The form opens as an MDI child of mdiMainForm, so the main form is shown first.
        Me.MdiParent = mdiMainForm
        mdiMainForm.Show()
    End Sub

    '// *************************************************************************************************
    '// Annulation
    '// *************************************************************************************************
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        ' Closing raises the Closed handler, which unregisters the form.
        Me.Close()
    End Sub

    '// *************************************************************************************************
    '// Générer une facture
    '// *************************************************************************************************
    Private Sub cmdFac_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFac.Click
        ' Opens the new-invoice dialog for this follow-up's customer only, as a standard contract
        ' type. The customer code is copied into a fresh GBString before it is added to the
        ' dialog's list.
        Dim X As New frmNewInvoice
        Dim cust As New GBasic.GBString

        cust.Value = ContractFollowUp.ContractCustomer.Code.Value

        X.CType_Renamed = GData.GDeclaration.EContractCUType.GCTStandard
        X.Custs.Add(cust, Nothing, Nothing, Nothing)

        X.ShowDialog()

        '//
        '// Fermeture du mandat
        '//
        If Not X.cal Then
            Me.Close()
        End If
        X.Dispose()

    End Sub

    '// *************************************************************************************************
    '// Init MDI
    '// *************************************************************************************************
    Private Sub mdiStdContract_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Activated fires each time the form gets focus, so registration happens only the first
        ' time, while MDIKey is still empty.
        If MDIKey <> "" Then Exit Sub
        ' Str puts a leading space before positive numbers and Trim removes it. With a counter of
        ' 7, Str gives " 7" and the key becomes "7"; the counter then moves to 8, so the next form
        ' gets a different key.
        MDIKey = Trim(Str(mdiMainForm.MDIKey))
        mdiMainForm.MDIs.Add(Me, MDIKey, Nothing, Nothing)
        mdiMainForm.MDIKey = mdiMainForm.MDIKey + 1
    End Sub

    '// *************************************************************************************************
    '// Lancement du mdi de suivi contrat
    '// *************************************************************************************************
    Private Sub mdiStdContract_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim R As Boolean
        Dim CONT As New GData.GContract
        Dim Specific As Boolean
        Dim TraceTitle As String
        Dim TraceStart As Date

        mdiMainForm.Cursor = Cursors.WaitCursor

        mdiMainForm.CenterMDI(Me)

        '//********************************************
        '//init List
        '//********************************************
        InitList(ListTO, False)
        InitList(ListSP, False)
        InitList(ListTerm, False)


        '//********************************************
        '//Recherche du suivi de contrat
        '//********************************************
        R = UI.FindContractFollowup(UI.Company.Code, CCCode, ContractFollowUp, Specific)

        If R Then
            '//********************************************
            '//Test si specifique
            '//********************************************
            If Specific Then
                CCODE.Value = ContractFollowUp.Contract.Code.Value
            End If
            '//********************************************
            '//Chargement chiffre d'affaire
            '//********************************************
            TraceTitle = "Generate follow up"
            TraceStart = Now
            GInvoicing.Trace.WriteSectionSeparator()
            GInvoicing.Trace.WriteArgs(TraceTitle, GBasicCS.TraceLevel.Info, "{0} ({1})", New Object() {ContractFollowUp.ContractCustomer.Name, ContractFollowUp.ContractCustomer.Code})

            ' The grids and total labels are filled only when Generate succeeds. InitFac still
            ' runs after a failed Generate, but AuMoinsUn is then False, so only the permission
            ' check applies.
            R = ContractFollowUp.Generate()
            If R Then
            LoadTurnOver()
            LoadSalePayment()
            LoadTermPayment()

            GInvoicing.Trace.WriteDuration(TraceTitle, GBasicCS.TraceLevel.Info, TraceStart)

            ' Without group invoicing, the group column is hidden and the amount column is widened
            ' to 200 to take up its space.
            If ContractFollowUp.ContractCustomer.InvoicingWithGroup.Value = False Then
                ListTO.Splits.Item(0).DisplayColumns(CTOGRP).Visible = False
                ListTO.Splits.Item(0).DisplayColumns(CTOAMO).Width = 200
            End If

            lblTOMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TurnOver.Value)
            lblSPMain.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.SalePayment.Value)
            lblTerm.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TermPayment.Value)
            lblFac.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.InvoiceRest.Value)
            ' The second-currency labels are filled only when a second currency exists. lblFac
            ' gets the second-currency remainder appended in parentheses. Otherwise the
            ' second-currency labels are blanked and lblFac keeps just the main-currency amount.
            If UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
                lblTOEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.TurnOverEUR.Value)
                lblSPEUR.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.SalePaymentEUR.Value)
                lblTermEuro.Text = UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.TermPaymentEUR.Value)
                lblFac.Text = lblFac.Text & " (" & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.FormatCurr(ContractFollowUp.InvoiceRestEUR.Value) & ")"
            Else
                lblTOEUR.Text = ""
                lblSPEUR.Text = ""
                lblTermEuro.Text = ""
            End If
            End If
            InitFac()
        End If

        LoadMessage()

        ' The size reached after loading becomes the floor, so the form cannot be shrunk below its
        ' laid-out size.
        Me.MinimumSize = Me.Size

        mdiMainForm.Cursor = Cursors.Default

    End Sub

    ' *************************************************************************************************
    ' *************************************************************************************************
    Private Sub LoadMessage()

        ' A specific follow-up puts the contract code before the customer, for example "<title> C1
        ' - <name> (<code>)". Otherwise the title is "<title> <name> (<code>)".
        If CCODE.Value <> "" Then
            Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ETitle) + " " + CCODE.Value _
                    + " - " + ContractFollowUp.ContractCustomer.Name.Value _
                    + " (" + ContractFollowUp.ContractCustomer.Code.Value + ")"
        Else
            Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ETitle) + " " + ContractFollowUp.ContractCustomer.Name.Value _
                    + " (" + ContractFollowUp.ContractCustomer.Code.Value + ")"
        End If

        SSTab1.TabPages(0).Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ETab1)
        SSTab1.TabPages(1).Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ETab2)
        SSTab1.TabPages(2).Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ETab3)

        cmdClose.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.EcmdClose)
        cmdPrint.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.EcmdPrint)
        cmdFac.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.EcmdFac)

        ListTO.Columns(CTOACC).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ECTOACC)
        ListTO.Columns(CTOGRP).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ECTOGRP)
        ListTO.Columns(CTOAMO).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ECTOAMO)
        ListTO.Columns(CTOFAC).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ECTOFAC)

        ' The payment and term grids reuse the turnover date caption (ECTOACC) and the payment
        ' amount caption (ECSPAMO) instead of having their own.
        ListSP.Columns(CSPACC).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ECTOACC)
        ListSP.Columns(CSPAMO).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ECSPAMO)

        ListTerm.Columns(CTERMACC).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ECTOACC)
        ListTerm.Columns(CTERMAMO).Caption = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ECSPAMO)

        Frato.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.ElblTO)
        Frasp.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.Elblsp)
        fraFac.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.EfraFac)
        fraTerm.Text = MMessage.FindMessage(EUIInvoicingDomain.EUIIDStdContract, ELabel.Efraterm)

    End Sub

    '// *************************************************************************************************
    '// Fermeture du MDi
    '// *************************************************************************************************
    Private Sub mdiStdContract_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' Removes the entry that Activated added under MDIKey.
        mdiMainForm.MDIs.Remove(MDIKey)
        ' When mdiMainForm.IsOpen reports no mdiStdContract, this form is hidden and the contract
        ' list form is shown in its place.
        If Not mdiMainForm.IsOpen("mdiStdContract") Then
            Dim X_List As New frmStdContractList

            Me.Hide()
            ShowFormList(X_List)
        End If
    End Sub

    ' --------------------------------------------------------------------------------------------------
    Private Sub LoadTurnOver()
        Dim EachT As Short
        Dim amount As New GBasic.GBDouble

        AuMoinsUn = False
        ' The detail collection is 1-based while the buffer rows are 0-based, hence Count - 1 here
        ' and EachT - 1 in the loop. With no details the loop body never runs.
        XTO.Redim(0, ContractFollowUp.TurnOverDetails.Count - 1, CTOACC, CTOFAC)
        For EachT = 1 To ContractFollowUp.TurnOverDetails.Count
            XTO.Value(EachT - 1, CTOACC) = ContractFollowUp.TurnOverDetails.Item(EachT).AccountingDate.DateFormatString
            XTO.Value(EachT - 1, CTOGRP) = ContractFollowUp.TurnOverDetails.Item(EachT).Group_Code.Value
            XTO.Value(EachT - 1, CTOAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TurnOverDetails.Item(EachT).Amount.Value)

            ' The amount left to invoice is the line amount minus what is already invoiced. For
            ' 500 with 200 invoiced, 300 is shown and the flag is set; for 500 fully invoiced, 0
            ' is shown and the flag is left as it was.
            amount.Value = ContractFollowUp.TurnOverDetails.Item(EachT).Amount.Value - ContractFollowUp.TurnOverDetails.Item(EachT).AmountInvoice.Value
            If amount.Value > 0 Then AuMoinsUn = True

            XTO.Value(EachT - 1, CTOFAC) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(amount.Value)
        Next EachT
        XTO.BindToGrid(ListTO)

        ' The button is enabled only if at least one line has something left to invoice. InitFac
        ' and the permission check can still disable it afterwards.
        If AuMoinsUn Then
            cmdFac.Enabled = True
        Else
            cmdFac.Enabled = False
        End If

    End Sub

    ' --------------------------------------------------------------------------------------------------
    Private Sub LoadSalePayment()
        Dim EachT As Short

        ' Same 1-based to 0-based row mapping as LoadTurnOver, with two columns: date and amount.
        XSP.Redim(0, ContractFollowUp.PaymentDetails.Count - 1, CSPACC, CSPAMO)
        For EachT = 1 To ContractFollowUp.PaymentDetails.Count
            XSP.Value(EachT - 1, CSPACC) = ContractFollowUp.PaymentDetails.Item(EachT).AccountingDate.DateFormatString
            XSP.Value(EachT - 1, CSPAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.PaymentDetails.Item(EachT).Amount.Value)
        Next EachT
        XSP.BindToGrid(ListSP)
    End Sub

    ' --------------------------------------------------------------------------------------------------
    Private Sub LoadTermPayment()
        Dim EachT As Short

        ' Same mapping again, for the term payment details.
        XTERM.Redim(0, ContractFollowUp.TermPaymentDetails.Count - 1, CTERMACC, CTERMAMO)
        For EachT = 1 To ContractFollowUp.TermPaymentDetails.Count
            XTERM.Value(EachT - 1, CTERMACC) = ContractFollowUp.TermPaymentDetails.Item(EachT).AccountingDate.DateFormatString
            XTERM.Value(EachT - 1, CTERMAMO) = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(ContractFollowUp.TermPaymentDetails.Item(EachT).Amount.Value)
        Next EachT
        XTERM.BindToGrid(ListTerm)
    End Sub

    '///////////////////////////////////////////////////////////////////////////////////////////////////////
    '//
    '///////////////////////////////////////////////////////////////////////////////////////////////////////
    Private Sub InitFac()
        Dim SQL As String
        Dim RC As Boolean
        Dim RdoTest As GBasic.GMDBResultSet = Nothing
        Dim RCountTest As Integer

        Dim SQLGrp As String
        Dim RCTestgrp As Boolean
        Dim RdoTestGrp As GBasic.GMDBResultSet = Nothing
        Dim RCountTestGrp As Integer

        ' The database is queried only when something remains to invoice; otherwise the button
        ' stays as LoadTurnOver left it.
        If AuMoinsUn Then

            ' Counts this company's invoices for this contract customer that have the EISControl
            ' status. VBtoSQLEgal supplies the comparison for each value.
            SQL = "SELECT count(*) as NBR"
            SQL = SQL & " FROM Invoice"
            SQL = SQL & " WHERE (Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISControl & ")"
            SQL = SQL & " AND ContractCustomer_CompanyCode" & UI.Company.Code.VBtoSQLEgal
            SQL = SQL & " AND ContractCustomer_Code" & CCCode.VBtoSQLEgal

            RC = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(SQL, RdoTest, RCountTest)
            If RC Then
                If RCountTest > 0 Then

                    ' With no such invoices, invoicing is allowed. Otherwise the button is
                    ' disabled, unless group invoicing applies and the check below re-enables it.
                    If RdoTest.rdoColumns("NBR").Value = 0 Then
                        cmdFac.Enabled = True
                    Else

                        cmdFac.Enabled = False

                        If ContractFollowUp.ContractCustomer.InvoicingWithGroup.Value Then
                            '' Verif si pas un groupe gratuit
                            SQLGrp = "SELECT count(*) as NBRGRP"
                            SQLGrp = SQLGrp & " FROM TGroup"
                            SQLGrp = SQLGrp & " WHERE CompanyCode" & UI.Company.Code.VBtoSQLEgal
                            SQLGrp = SQLGrp & " AND GroupType_Code" & UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.Ride_FreeRide).VBtoSQLEgal
                            RCTestgrp = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(SQLGrp, RdoTestGrp, RCountTestGrp)
                            If RCTestgrp Then
                                If RCountTestGrp > 0 Then
                                    If RdoTestGrp.rdoColumns("NBRGRP").Value > RdoTest.rdoColumns("Nbr").Value Then
                                        cmdFac.Enabled = True
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If
            End If
        End If
        ' Without the SFInvoiceUpd permission the button is disabled, whatever the checks above
        ' decided.
        If UI.Cashier.Allow("SFInvoiceUpd") = False Then cmdFac.Enabled = False
    End Sub

End Class
