' Shows one existing invoice in an MDI child form and lets the user edit its reference, comments,
' detail layout and totals option, then save or print it. Load looks the invoice up by the public
' Code field and fills the labels. It then builds two grids, one for invoice detail lines and one
' for sale payment lines, each bound to an SQL query built from the loaded invoice's company and
' code. Update_Renamed copies the edited controls back into the shared Invoice object, which the
' OK and Print handlers then save or print. Change handlers set a Modify flag; Closing uses it
' with the cancel flag to decide whether to ask before discarding edits, and closing also
' unregisters the form and may reopen the invoice list.
#Region "Imports Directives"
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.windows.forms
Imports System.drawing
Imports System.ComponentModel
Imports C1.Win.C1TrueDBGrid
Imports GUI.DeclarationTools
Imports GData
Imports GBasic.DeclarationTools
Imports GInvoicing
#End Region

''' <summary>
''' Création d'un mdiinvoice
''' </summary>
''' <remarks></remarks>
Partial Friend Class mdiInvoiceValid
    Inherits GGlobal.GAbstractFormMDI

#Region "Form Declarations"
    ''' <summary>
    ''' Key of the invoice to show. The caller must set it before the form loads, because Load
    ''' passes it to FindInvoice and LoadMessage appends its value to the window title.
    ''' </summary>
    Public Code As GBasic.GBString = New GBasic.GBString
    ''' <summary>
    ''' Key under which the form is registered in the main window's MDIs collection. It stays
    ''' Nothing until the first activation, so registration happens once; Closing removes the form
    ''' by the same key.
    ''' </summary>
    Private MDIKey As String
    ''' <summary>
    ''' Invoice shared by every handler. FindInvoice fills it in Load, both SQL builders read its
    ''' company and code, and Update_Renamed writes the user's edits into it before saving or
    ''' printing.
    ''' </summary>
    Private Invoice As GInvoicing.GInvoice = New GInvoicing.GInvoice
    ''' <summary>
    ''' Column positions in the detail grid (ListID). They must match the order of the columns
    ''' selected in MakeReqID, because InitListID binds each position to a field name and FormatText
    ''' tests these indexes.
    ''' </summary>
    Private Const CIDNUM As Short = 0 'Constante pour l'indexation des colonnes de la liste
    Private Const CIDVOU As Short = 1
    Private Const CIDACC As Short = 2
    Private Const CIDOPE As Short = 3
    Private Const CIDREF As Short = 4
    Private Const CIDLAB As Short = 5
    Private Const CIDQTE As Short = 6
    Private Const CIDPRI As Short = 7
    Private Const CIDTAX As Short = 8
    Private Const CIDAMO As Short = 9

    ''' <summary>
    ''' Column positions in the payment grid (ListSP), matching the six columns selected in
    ''' MakeReqSP; CSPPT holds the combined payment type code and label that FetchCellStyle parses.
    ''' </summary>
    Private Const CSPNUM As Short = 0 'Constante pour l'indexation des colonnes de la liste
    Private Const CSPVOU As Short = 1
    Private Const CSPACC As Short = 2
    Private Const CSPOPE As Short = 3
    Private Const CSPPT As Short = 4
    Private Const CSPAMO As Short = 5
    ''' <summary>
    ''' Both TLID and TLSP end up referring to the grid controls that InitListID and InitListSP
    ''' assign to the GTDBGrid helpers; they are shorter handles for the column setup.
    ''' </summary>
    Private TLID As C1.Win.C1TrueDBGrid.C1TrueDBGrid 'Liste contenue dans le splitter
    Private MyListID As GUI.GTDBGrid = New GUI.GTDBGrid() 'Utilisation du controle permettant de gérer la liste
    Private TLSP As C1.Win.C1TrueDBGrid.C1TrueDBGrid 'Liste contenue dans le splitter
    Private MyListSP As GUI.GTDBGrid = New GUI.GTDBGrid() 'Utilisation du controle permettant de gérer la liste

    ''' <summary>
    ''' Set by any Change or CheckedChanged handler below. Load resets it to False at its end,
    ''' because filling the controls in Load also raises those events.
    ''' </summary>
    Private Modify As Boolean 'Permet de savoir si un composant a été modifié
    ''' <summary>
    ''' True only after Cancel is pressed. Closing asks for confirmation only when this and Modify
    ''' are both True, so OK (which leaves it False) closes without a prompt.
    ''' </summary>
    Private cal As Boolean 'Indique que l'utilisateur a demandé à quitter
#End Region

#Region "Constructor"
    ''' <summary>
    ''' The parent is set and the main form shown before anything else, so the child opens inside
    ''' the main MDI window.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        MdiParent = GGlobal.mdiMainForm
        GGlobal.mdiMainForm.Show()
    End Sub
#End Region

    ''' <summary>
    ''' Message identifiers passed to FindMessage with group 11 by LoadMessage. The values are
    ''' message numbers, not column indexes: eCIDVOU is 29 and eCIDNUM is 30, while the column
    ''' constants have CIDNUM 0 and CIDVOU 1.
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
        ElblValidDate
        ''' <summary>
        ''' Explicit values: ElblExtraCom is listed before EfraExtra but gets 61 against 60, and
        ''' EFraPartialPay = 62 makes the following implicit members 63 to 69 (eoptRefNoTax is 69).
        ''' </summary>
        ElblExtraCom = 61
        EfraExtra = 60
        EFraPartialPay = 62
        ElblPartialPay
        ElblPartialPayCom
        ElblTermPay
        efraAmountRest
        eOptVoucherNoTax
        eoptDateNoTax
        eoptRefNoTax
    End Enum

#Region "Form Event Handlers"

    ''' <summary>
    ''' Gère le click du bouton Annuler
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks></remarks>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        'Si l'utilisateur demande à quitter, on initialise la variable, cal à true
        cal = True
        ' Closing runs next and sees cal = True, so unsaved edits trigger the discard question
        ' there.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Gère le click du bouton ok
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks>Cette procedure gère l'enregistrement d'une facture. Elle est composée de l'appel à une classe Invoice pour mettre à 
    ''' jour la base. Le calcul et la mise à jour d'informations comme les Totaux s'effectue directement dans l'update de la classe facture.</remarks>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Edits are first copied into Invoice, then Update(True) stores it. On success the form
        ' closes without a prompt because cal is still False. On failure the global invoicing
        ' error is shown and the form stays open with the user's edits intact.
        Dim Res As Boolean = True
        Me.Cursor = Cursors.WaitCursor
        Res = Update_Renamed()
        If Res = True Then
            Res = Invoice.Update(True)
        End If

        Me.Cursor = Cursors.Default
        If Res = True Then
            Me.Close()
        Else
            ' Shows the error held by the global invoicing object, which is expected to describe
            ' why Update failed.
            GUI.GErrorMessage.Display(GInvoicingGIGlobal_definst.GI.Error_Renamed, True, "")
        End If
    End Sub

    ''' <summary>
    ''' Gère le click du bouton Imprimer
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks>Met à jour les informations modifiées de la facture et lance l'impression.</remarks>
    Private Sub cmdPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrint.Click
        ' Printing reuses Update_Renamed, so the report reflects unsaved edits held in memory;
        ' nothing is written to the database here.
        Dim Res As Boolean
        Dim Dest As GUI.GReportViewer.DestinationEnum
        Dim Edit As Boolean
        Me.Cursor = Cursors.WaitCursor
        Res = Update_Renamed()
        ' The report goes to a window destination, and Edit = False is passed to Edition together
        ' with it.
        Dest = GUI.GReportViewer.DestinationEnum.crptToWindow : Edit = False
        Invoice.Edition(Dest, Edit)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Gère l'Activation de la fiche
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks>Gère l'ajout dans la liste des formulaires ouverts</remarks>
    Private Sub mdiInvoiceValid_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        ' The key comes from the main form's counter. VB.Str puts a leading space before positive
        ' numbers, which Trim removes; for example, counter 7 gives " 7", then "7". Incrementing
        ' the counter keeps the next form's key distinct.
        If MDIKey Is Nothing Then
            MDIKey = Trim(VB.Str(GGlobal.mdiMainForm.MDIKey))
            GGlobal.mdiMainForm.MDIs.Add(Me, MDIKey)
            GGlobal.mdiMainForm.MDIKey += 1
        End If
        ' Mise à jour de la fiche
        MyListSP.Refresh()
        ' Both grids are refreshed on every activation, so returning to this form reloads detail
        ' and payment lines from the database.
        MyListID.Refresh()
    End Sub

    ''' <summary>
    ''' Inialise les matchGUI des composants
    ''' </summary>
    ''' <param name="eventSender"></param>
    ''' <param name="eventArgs"></param>
    ''' <remarks>Positionne la Mdi en mode Attente avant chargement des éléments. Puis réalise le chargement des messages en fonciton de lalangue d'exécution. Charge les 2 listes. Affiche ou non les éléments avec ou sans Taxes en fonction du paramétrage. Initialise les boutons en fonction du profile utilisateur.</remarks>
    Private Sub mdiInvoiceValid_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' OK is reused for the invoice lookup, the customer lookup and the currency conversions;
        ' only the invoice lookup result decides whether the form is filled.
        Dim OK As Boolean
        Dim Contract As GData.GContract = New GData.GContract
        Dim ContractCustomer As GData.GContractCustomer = New GData.GContractCustomer
        Dim amountWork As Double
        Dim Rest As Double


        GGlobal.mdiMainForm.Cursor = Cursors.WaitCursor


        GGlobal.mdiMainForm.CenterMDI(Me)


        ' Looks up the invoice by company and Code. If it is not found, the whole fill block below
        ' is skipped, but the type check, LoadMessage and the permission check still run.
        OK = GInvoicingGIGlobal_definst.GI.FindInvoice(GGlobal.UI.Company.Code, Code, Me.Invoice)

        ' Chargement des données par défaut
        If OK = True Then
            lblCodeValue.Text = Invoice.Code.Value


            ' An empty group code hides both the group caption and its value instead of showing a
            ' blank.
            If Invoice.Group_Code.Value <> "" Then
                lblGroupValue.Text = Invoice.Group_Code.Value
            Else
                lblGroupValue.Visible = False
                lblGroup.Visible = False
            End If


            mskRef.Text = Invoice.ExternalRef.Value
            mskComment.Text = Invoice.Comment.Value
            LblCreatedatevalue.Text = Invoice.CreationDate.DateFormatString
            lblValiddateV.Text = Invoice.ValidationDate.DateFormatString()
            ' Dates that are null leave the mask empty. A missing payment date hides both its
            ' caption and its value.
            If Invoice.InvoiceDate.DateIsNull() = False Then mskFacDate.Text = Invoice.InvoiceDate.DateFormatString()
            If Invoice.PaymentDate.DateIsNull() = False Then
                lblPayDateV.Text = Invoice.PaymentDate.DateFormatString()
            Else
                lblPayDate.Visible = False
                lblPayDateV.Visible = False
            End If
            If Invoice.Edit.Value = True Then lblEdit.Visible = True Else lblEdit.Visible = False
            ' TotalsPresentation is tested as a bit flag, so the box is checked whenever the
            ' eITPTotals bit is set, even if other bits are set too.
            If (Invoice.TotalsPresentation And GInvoicing.GDeclaration.EITotalsPresentation.eITPTotals) = GInvoicing.GDeclaration.EITotalsPresentation.eITPTotals Then
                chkTotal.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkTotal.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
            ' At most one option is checked, by matching DetailPresentation against the three
            ' global layout values. If none matches, no option is set here.
            If Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice1 Then OptVoucher.Checked = True
            If Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice2 Then optDate.Checked = True
            If Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice3 Then optRef.Checked = True

            If Invoice.SaveSaleAmount.Value = True Then
                chkSaveSaleAmount.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkSaveSaleAmount.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If

            ' The customer is looked up from the invoice's ContractCustomer_Code, and its code and
            ' name are shown joined by one space.
            OK = GDataGDGlobal_definst.GD.FindContractCustomer(GGlobal.UI.Company.Code, Invoice.ContractCustomer_Code, ContractCustomer)
            lblCustvalue.Text = ContractCustomer.Code.Value & Space(1) & ContractCustomer.Name.Value

            mskDateDeb.Text = Invoice.StartDate.DateFormatString
            mskDateEnd.Text = Invoice.EndDate.DateFormatString()

            lblAmount.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.InvoiceAmount.Value, True)
            lblAmountRest.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.PaymentAmountRest.Value, True)
            ' Amounts in the second currency are shown only when one is configured. Convert
            ' returns the converted amount through its third argument, so amountWork and Rest hold
            ' the results passed to FormatCurrency.
            If GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
                OK = GDataGDGlobal_definst.GD.MainCurrency.Convert(Invoice.InvoiceAmount.Value, GDataGDGlobal_definst.GD.SecondCurrency, amountWork)
                lblAmountEuro.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurrency(amountWork, True)
                OK = GDataGDGlobal_definst.GD.MainCurrency.Convert(Invoice.PaymentAmountRest.Value, GDataGDGlobal_definst.GD.SecondCurrency, Rest)
                lblAmountResteuro.Text = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurrency(Rest, True)
            End If


            lblInvoiceTotal.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.InvoiceAmountTotal.Value, True)
            lblPaymentTotal.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.PaymentAmountTotal.Value, True)


            lblTaxValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.TaxAmount.Value, True)
            lblTTCValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.DetailAmount.Value, True)
            ' This value is derived as detail amount minus tax. For example, a detail amount of
            ' 120.00 with 20.00 of tax shows 100.00 here, while lblTTCValue shows 120.00.
            lblTHValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrency(Invoice.DetailAmount.Value - Invoice.TaxAmount.Value, True)
            lblSalePayValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Invoice.SalePayDetailAmount.Value)
            lblTermValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Invoice.TermPayDetailAmount.Value)
            lblSalePayV.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Invoice.SaleAmount.Value)
            lblExtraDV.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Invoice.ExtraDiscount.Value)
            mskExtraCom.Text = Invoice.EDComment.Value
            mskPartialPayCom.Text = Invoice.PPComment.Value
            lblPartialPayV.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Invoice.PartialPayment.Value)

            ' Initialisation de la liste des lignes de détail
            InitListID()
            ' Chargement des données de la liste
            MyListID.Refresh()
            InitListSP()
            ' Chargement des données de la liste
            MyListSP.Refresh()
        End If

        ' For contract discount, extra discount and contract creation invoices, the voucher column
        ' and the voucher layout option are hidden. InitListID also widens the other columns for
        ' these types.
        Select Case Invoice.IType
            Case GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount, GInvoicing.GDeclaration.EInvoiceType.EITExtraDiscount, GInvoicing.GDeclaration.EInvoiceType.EITContractCreation
                ListID.Splits(0).DisplayColumns(CIDVOU).Visible = False
                OptVoucher.Visible = False
        End Select


        ' Mise à la bonne langue des toutes les chaines de caractères sur la fiche
        LoadMessage()

        ' Both flags are reset after the controls are filled, because setting their Text and
        ' Checked values above raised the change handlers, which set Modify.
        cal = False
        Modify = False
        GGlobal.mdiMainForm.Cursor = Cursors.Default
        ' Users without the "SFInvoiceUpd" right cannot save, but Cancel and Print stay available.
        If GGlobal.UI.Cashier.Allow("SFInvoiceUpd") = False Then
            cmdOK.Enabled = False
        End If

        ' Fixes the loaded size as the minimum, so the form can be enlarged but never made smaller
        ' than its designed layout.
        Me.MinimumSize = Me.Size

    End Sub

    ''' <summary>
    ''' Fonction permettant d'afficher les conatiner en lagnue du visuel
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadMessage()
        'Titre de la fiche
        Me.Text = GGlobal.MMessage.FindMessage(11, ELabel.ETiTLIDe) & " " & Code.Value
        'Onglets
        SSTab1.TabPages(0).Text = GGlobal.MMessage.FindMessage(11, ELabel.ETab0) 'Tab0
        ' The tab control must have at least four pages, because indexes 0 to 3 are addressed
        ' directly.
        SSTab1.TabPages(1).Text = GGlobal.MMessage.FindMessage(11, ELabel.ETab1) 'Tab1
        SSTab1.TabPages(2).Text = GGlobal.MMessage.FindMessage(11, ELabel.ETab2) 'Tab2
        SSTab1.TabPages(3).Text = GGlobal.MMessage.FindMessage(11, ELabel.ETab3) 'Tab3


        fraId.Text = GGlobal.MMessage.FindMessage(11, ELabel.Efraid)
        lblGroup.Text = GGlobal.MMessage.FindMessage(11, ELabel.elblgrp)
        lblCode.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblCode)
        lblCustomer.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblCust)
        lblRef.Text = GGlobal.MMessage.FindMessage(11, ELabel.Elblref)
        Frato.Text = GGlobal.MMessage.FindMessage(11, ELabel.EfraTo)
        chkTotal.Text = GGlobal.MMessage.FindMessage(11, ELabel.EchkTotal)
        lblInvoiceTotalLbl.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblInvoiceTotal)
        lblPaymentTotalLbl.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblPaymentTotal)
        lblComment.Text = GGlobal.MMessage.FindMessage(11, ELabel.Elblcomment)

        lblFacDate.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblFacDate)
        LblCreatedate.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblcreateDate)
        lblEdit.Text = GGlobal.MMessage.FindMessage(11, ELabel.Elbledit)
        FraDetail.Text = GGlobal.MMessage.FindMessage(11, ELabel.EFraDetail)
        ' The three layout options get different captions depending on whether the company uses
        ' tax. Both caption sets are read from message group 11.
        If GGlobal.UI.Company.UseTax.Value = True Then
            OptVoucher.Text = GGlobal.MMessage.FindMessage(11, ELabel.eOptVoucher)
            optDate.Text = GGlobal.MMessage.FindMessage(11, ELabel.eoptDate)
            optRef.Text = GGlobal.MMessage.FindMessage(11, ELabel.eoptRef)
        Else
            OptVoucher.Text = GGlobal.MMessage.FindMessage(11, ELabel.eOptVoucherNoTax)
            optDate.Text = GGlobal.MMessage.FindMessage(11, ELabel.eoptDateNoTax)
            optRef.Text = GGlobal.MMessage.FindMessage(11, ELabel.eoptRefNoTax)
        End If
        cmdOK.Text = GGlobal.MMessage.FindMessage(11, ELabel.ecmdOK)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(11, ELabel.ecmdcancel)

        lblDeb.Text = GGlobal.MMessage.FindMessage(11, ELabel.elbldeb)
        lblEnd.Text = GGlobal.MMessage.FindMessage(11, ELabel.elblend)

        FraAmount.Text = GGlobal.MMessage.FindMessage(11, ELabel.efraamount)
        FraPer.Text = GGlobal.MMessage.FindMessage(11, ELabel.EfraPer)

        ' Grid captions are set through the column constants, so a caption lands on the right
        ' column only while those constants match the query order.
        ListID.Columns(CIDVOU).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDVOU)
        ListID.Columns(CIDNUM).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDNUM)
        ListID.Columns(CIDACC).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDACC)
        ListID.Columns(CIDOPE).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDOPE)
        ListID.Columns(CIDREF).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDREF)
        ListID.Columns(CIDLAB).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDLAB)
        ListID.Columns(CIDQTE).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDQTE)
        ListID.Columns(CIDPRI).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDPRI)
        ListID.Columns(CIDTAX).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDTAX)
        ListID.Columns(CIDAMO).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCIDAMO)

        lblTH.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblTH)
        lblTVA.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblTVA)
        lblTTC.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblTTC)


        ListSP.Columns(CSPNUM).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCSPNUM)
        ListSP.Columns(CSPVOU).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCSPVOU)
        ListSP.Columns(CSPACC).Caption = GGlobal.MMessage.FindMessage(11, ELabel.ECSPACC)
        ListSP.Columns(CSPOPE).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCSPOPE)
        ListSP.Columns(CSPPT).Caption = GGlobal.MMessage.FindMessage(11, ELabel.eCSPPT)
        ListSP.Columns(CSPAMO).Caption = GGlobal.MMessage.FindMessage(11, ELabel.ECSPAMO)

        lblTTSP.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblTTSP)
        lblSalePay.Text = GGlobal.MMessage.FindMessage(11, ELabel.Elblsalepay)
        lblExtraD.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblextraD)
        chkSaveSaleAmount.Text = GGlobal.MMessage.FindMessage(11, ELabel.echkSaveSaleAmount)
        cmdPrint.Text = GGlobal.MMessage.FindMessage(11, ELabel.EcmdPrint)
        FraDate.Text = GGlobal.MMessage.FindMessage(11, ELabel.Efradate)
        lblValiddate.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblValidDate)
        lblPayDate.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblPaydate)
        FraExtraD.Text = GGlobal.MMessage.FindMessage(11, ELabel.EfraExtra)
        lblExtraCom.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblExtraCom)
        FraPartialPay.Text = GGlobal.MMessage.FindMessage(11, ELabel.EFraPartialPay)
        lblPartialPay.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblPartialPay)
        lblTerm.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblTermPay)
        lblPartialPayCom.Text = GGlobal.MMessage.FindMessage(11, ELabel.ElblPartialPayCom)
        fraAmountRest.Text = GGlobal.MMessage.FindMessage(11, ELabel.efraAmountRest)
    End Sub

    ''' <summary>
    ''' Iniialisation de la 1er liste des éléments de la fiche facture
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitListID()

        ' Initialisation de la liste des lignes de détail
        MyListID.List = ListID ' Affectation du composant liste à la classe de gestion
        ' The helper's List is read back into TLID; the column setup below goes through that
        ' handle.
        TLID = MyListID.List
        MyListID.MultipleSelect = False ' Pas de sélection multiple
        ' The SELECT built by MakeReqID depends on Invoice, so InitListID must run after the
        ' invoice is loaded.
        MyListID.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReqID())
        MyListID.Init(GInvoicingGIGlobal_definst.GI.DSN, 10, 0.1) ' Initialisation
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
        ' "FormatText Event" tells the grid to raise FormatText for these columns;
        ' ListID_FormatText then supplies the currency and percent text.
        TLID.Columns(CIDAMO).NumberFormat = "FormatText Event"

        TLID.Splits(0).DisplayColumns(CIDPRI).Style.HorizontalAlignment = AlignHorzEnum.Far
        TLID.Columns(CIDPRI).NumberFormat = "FormatText Event"

        TLID.Splits(0).DisplayColumns(CIDTAX).Style.HorizontalAlignment = AlignHorzEnum.Far
        TLID.Columns(CIDTAX).NumberFormat = "FormatText Event"

        ' Quantity is only centred. It has no FormatText routing and no number format, so it shows
        ' the raw stored value.
        TLID.Splits(0).DisplayColumns(CIDQTE).Style.HorizontalAlignment = AlignHorzEnum.Center


        TLID.Splits(0).DisplayColumns(CIDACC).Style.HorizontalAlignment = AlignHorzEnum.Center
        TLID.Splits(0).DisplayColumns(CIDOPE).Style.HorizontalAlignment = AlignHorzEnum.Center

        TLID.Columns(CIDACC).NumberFormat = "Short Date"
        TLID.Columns(CIDOPE).NumberFormat = "Short Date"

        ' Every style and the heading are rebuilt at size 8 while keeping each one's own font
        ' family.
        TLID.Styles("Selected").Font = New System.Drawing.Font(TLID.Styles("Selected").Font.FontFamily.Name, 8)
        TLID.Styles("HighlightRow").Font = New System.Drawing.Font(TLID.Styles("HighlightRow").Font.FontFamily.Name, 8)
        TLID.Font = New System.Drawing.Font(TLID.Font.FontFamily.Name, 8)
        TLID.HeadingStyle.Font = New System.Drawing.Font(TLID.HeadingStyle.Font.FontFamily.Name, 8)
        ' Num stays bound and used for ordering but is never shown.
        TLID.Splits(0).DisplayColumns(CIDNUM).Visible = False
        Select Case Invoice.IType
            ' Layout for the types whose voucher column is hidden. The space is given to reference
            ' (40 to 80), label (166 to 200) and quantity (26 to 33).
            Case GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount, GInvoicing.GDeclaration.EInvoiceType.EITExtraDiscount, GInvoicing.GDeclaration.EInvoiceType.EITContractCreation
                TLID.Splits(0).DisplayColumns(CIDVOU).Visible = False
                TLID.Splits(0).DisplayColumns(CIDACC).Width = 100
                TLID.Splits(0).DisplayColumns(CIDOPE).Width = 80
                TLID.Splits(0).DisplayColumns(CIDREF).Width = 80
                TLID.Splits(0).DisplayColumns(CIDLAB).Width = 200
                TLID.Splits(0).DisplayColumns(CIDQTE).Width = 33
                TLID.Splits(0).DisplayColumns(CIDPRI).Width = 90
                TLID.Splits(0).DisplayColumns(CIDTAX).Width = 60
                TLID.Splits(0).DisplayColumns(CIDAMO).Width = 95
            Case Else
                TLID.Splits(0).DisplayColumns(CIDACC).Width = 100
                TLID.Splits(0).DisplayColumns(CIDOPE).Width = 80
                TLID.Splits(0).DisplayColumns(CIDREF).Width = 40
                TLID.Splits(0).DisplayColumns(CIDLAB).Width = 166
                TLID.Splits(0).DisplayColumns(CIDQTE).Width = 26
                TLID.Splits(0).DisplayColumns(CIDPRI).Width = 90
                TLID.Splits(0).DisplayColumns(CIDTAX).Width = 60
                TLID.Splits(0).DisplayColumns(CIDAMO).Width = 95
        End Select

        ' Num and voucher widths are set after the Select, so they apply to every invoice type,
        ' even where those columns are hidden.
        TLID.Splits(0).DisplayColumns(CIDNUM).Width = 26
        TLID.Splits(0).DisplayColumns(CIDVOU).Width = 73
        ' Row height depends on the invoice's MoreInfo flag: 30 when it is set, 0 otherwise.
        If Invoice.MoreInfo.Value = True Then TLID.RowHeight = 30 Else TLID.RowHeight = 0

    End Sub

    ''' <summary>
    ''' Requête SQL permettant de déterminer les ID d'une facture
    ''' </summary>
    ''' <remarks></remarks>
    Private Function MakeReqID() As String
        ' The field list must keep this order because the CID constants index it: Num 0 through
        ' Amount 9.
        MakeReqID = "SELECT Num, Voucher, AccountingDate, OperationDate, Reference, Label, Quantity, UnitPrice, TaxRate, Amount"
        MakeReqID = MakeReqID & " FROM InvoiceDetail"
        ' VBtoSQLEgal's result is appended right after the column name, so it has to supply the
        ' comparison as well as the value for the WHERE clause to be valid SQL.
        MakeReqID = MakeReqID & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
        MakeReqID = MakeReqID & " AND Invoice_Code" & Invoice.Code.VBtoSQLEgal
        ' Lines are ordered first by Num, then by dates, voucher and reference.
        MakeReqID = MakeReqID & " ORDER BY Num, AccountingDate, Voucher, OperationDate, Reference "
    End Function

    ''' <summary>
    ''' Evènement permettant de mettre en forme la liste des IDs
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListID_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles ListID.FormatText
        Dim Fmt As String
        ' Amount and unit price are formatted as main-currency text; other columns pass through
        ' unchanged apart from the tax rate.
        If e.ColIndex = CIDAMO Or e.ColIndex = CIDPRI Then e.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(e.Value)
        If e.ColIndex = CIDTAX Then
            ' The backslash makes % a literal character instead of Format's multiply-by-100
            ' percent. For example, 19.6 becomes "19.60 %" and 5 becomes "5.00 %".
            Fmt = "##0.00 \%"
            e.Value = VB6.Format(e.Value, Fmt)
        End If
    End Sub

    ''' <summary>
    ''' Evènement permettant de mettre en forme la liste des Affectations
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListSP_FormatText(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FormatTextEventArgs) Handles ListSP.FormatText
        ' Only the amount column is routed here by its "FormatText Event" number format, so only
        ' it gets currency text.
        If e.ColIndex = CSPAMO Then e.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(e.Value)
    End Sub

    ''' <summary>
    ''' Iniialisation de la 2eme liste des éléments de la fiche formulaire 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitListSP()
        ' Initialisation de la liste des règlements
        MyListSP.List = ListSP ' Affectation du composant liste à la classe de gestion
        ' The query must be built after Invoice is loaded, for the same reason as in InitListID.
        TLSP = MyListSP.List
        MyListSP.MultipleSelect = False ' Pas de sélection multiple
        MyListSP.Req = GInvoicingGIGlobal_definst.GI.MakeQueryUnicode(MakeReqSP())
        MyListSP.Init(GInvoicingGIGlobal_definst.GI.DSN, 6, 0.1) ' Initialisation
        TLSP.Columns(CSPNUM).DataField = "Num"
        TLSP.Columns(CSPVOU).DataField = "Voucher"
        TLSP.Columns(CSPACC).DataField = "AccountingDate"
        TLSP.Columns(CSPOPE).DataField = "OperationDate"
        ' PaymentType is the alias computed in MakeReqSP, the payment code and label joined by one
        ' space.
        TLSP.Columns(CSPPT).DataField = "PaymentType"
        TLSP.Columns(CSPAMO).DataField = "Amount"
        TLSP.Splits(0).DisplayColumns(CSPAMO).Style.HorizontalAlignment = AlignHorzEnum.Far
        TLSP.Columns(CSPAMO).NumberFormat = "FormatText Event"
        TLSP.Splits(0).DisplayColumns(CSPACC).Style.HorizontalAlignment = AlignHorzEnum.Center
        TLSP.Splits(0).DisplayColumns(CSPOPE).Style.HorizontalAlignment = AlignHorzEnum.Center
        TLSP.Columns(CSPACC).NumberFormat = "Short Date"
        TLSP.Columns(CSPOPE).NumberFormat = "Short Date"

        ' FetchStyle is turned on for all six columns so that the grid raises FetchCellStyle for
        ' each of their cells; without it, ListSP_FetchCellStyle would never colour the rows.
        TLSP.Splits(0).DisplayColumns(0).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(1).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(2).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(3).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(4).FetchStyle = True
        TLSP.Splits(0).DisplayColumns(5).FetchStyle = True

        ' Uses the same size-8 font treatment as the detail grid.
        TLSP.Styles("Selected").Font = New System.Drawing.Font(TLSP.Styles("Selected").Font.FontFamily.Name, 8)
        TLSP.Styles("HighlightRow").Font = New System.Drawing.Font(TLSP.Styles("HighlightRow").Font.FontFamily.Name, 8)
        TLSP.Font = New System.Drawing.Font(TLSP.Font.FontFamily.Name, 8)
        TLSP.HeadingStyle.Font = New System.Drawing.Font(TLSP.HeadingStyle.Font.FontFamily.Name, 8)
        ' Widths are fixed for every invoice type; the payment grid has no type-dependent layout.
        TLSP.Splits(0).DisplayColumns(CSPNUM).Width = 26
        TLSP.Splits(0).DisplayColumns(CSPVOU).Width = 83
        TLSP.Splits(0).DisplayColumns(CSPACC).Width = 100
        TLSP.Splits(0).DisplayColumns(CSPOPE).Width = 80
        TLSP.Splits(0).DisplayColumns(CSPPT).Width = 200
        TLSP.Splits(0).DisplayColumns(CSPAMO).Width = 133


    End Sub

    ''' <summary>
    ''' Requète SQL permettant de déterminer les éléments d'une fiche
    ''' </summary>
    ''' <remarks></remarks>
    Private Function MakeReqSP() As String
        ' The payment type column is built as code + ' ' + label. FetchCellStyle relies on that
        ' first space to cut the code back out.
        MakeReqSP = "SELECT Num, Voucher, AccountingDate, OperationDate, PaymentTypeCode + ' ' + Label as PaymentType, Amount"
        MakeReqSP = MakeReqSP & " FROM SalePaymentDetail "
        ' As in MakeReqID, VBtoSQLEgal's result must complete the condition after the column name.
        MakeReqSP = MakeReqSP & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
        MakeReqSP = MakeReqSP & " AND Invoice_Code " & Invoice.Code.VBtoSQLEgal
        MakeReqSP = MakeReqSP & " ORDER BY Num "
    End Function

    ''' <summary>
    ''' Evènement permettant de savoir si l'element dans la liste est un terme et le colorié
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ListSP_FetchCellStyle(ByVal sender As Object, ByVal e As C1.Win.C1TrueDBGrid.FetchCellStyleEventArgs) Handles ListSP.FetchCellStyle
        ' Runs for each cell of the six payment columns. The row's payment type text is read, not
        ' the cell's own value, so all cells in a row get the same colour.
        Dim myString As String, IPos As Short

        myString = ListSP.Columns(CSPPT).CellText(e.Row)
        ' Takes the text before the first space as the payment code. For example, "ABC Cash" gives
        ' IPos 4 and Mid(…, 1, 3) = "ABC", which is compared with the configured term payment
        ' code.
        IPos = InStr(1, myString, " ")
        If Mid(myString, 1, IPos - 1) = GDataGDGlobal_definst.GD.GDConfig.TermPayment_Code.Value Then
            ' Both branches use the same grey background; only the text colour, blue or black,
            ' marks rows that use the term payment code.
            e.CellStyle.ForeColor = Color.Blue
            e.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
        Else
            e.CellStyle.ForeColor = Color.Black
            e.CellStyle.BackColor = GUIGUIGlobal_definst.GU.GGrey
        End If
    End Sub

#Region "Function and Procedure of validation"

    ''' <summary>
    ''' Procedure permetta de transmettre les données au noyau et de réaliser les modifications effectuées par l'utilisateur à la facture. De mettre à jour la facture.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function Update_Renamed() As Boolean
        ' The result is set to True before any step below, and none of the steps changes it.
        Update_Renamed = True

        ' The checked option decides the detail layout. If none is checked, DetailPresentation
        ' keeps the value loaded from the database.
        If OptVoucher.Checked = True Then Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice1
        If optDate.Checked = True Then Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice2
        If optRef.Checked = True Then Invoice.DetailPresentation = GInvoicingGIGlobal_definst.GI.MInvoice3

        ' Text fields are trimmed before storing, so leading and trailing spaces typed by the user
        ' are not saved.
        Invoice.Comment.Value = Trim(mskComment.Text)
        Invoice.ExternalRef.Value = Trim(mskRef.Text)
        Invoice.EDComment.Value = Trim(mskExtraCom.Text)

        Invoice.PPComment.Value = Trim(mskPartialPayCom.Text)

        ' This assigns the whole TotalsPresentation value, either eITPTotals or eITPNoTotals,
        ' rather than setting or clearing a single bit as Load's And test reads it.
        If chkTotal.CheckState = System.Windows.Forms.CheckState.Checked Then Invoice.TotalsPresentation = GInvoicing.GDeclaration.EITotalsPresentation.eITPTotals Else Invoice.TotalsPresentation = GInvoicing.GDeclaration.EITotalsPresentation.eITPNoTotals


    End Function

#End Region

    ''' <summary>
    ''' The change handlers below only raise the Modify flag. The data itself is read later, in
    ''' Update_Renamed.
    ''' </summary>
    Private Sub chkTotal_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTotal.CheckStateChanged
        Modify = True
    End Sub

    Private Sub mskComment_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskComment.Change
        Modify = True
    End Sub

    Private Sub mskExtraCom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskExtraCom.Change
        Modify = True
    End Sub

    Private Sub mskPartialPayCom_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskPartialPayCom.Change
        Modify = True
    End Sub

    Private Sub mskRef_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mskRef.Change
        Modify = True
    End Sub

    Private Sub optDate_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDate.CheckedChanged
        ' Switching options raises CheckedChanged on both the old and the new button; counting
        ' only the one that becomes checked avoids reacting twice. eventSender is used late-bound
        ' to read Checked.
        If eventSender.Checked Then
            Modify = True
        End If
    End Sub

    Private Sub optRef_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRef.CheckedChanged
        If eventSender.Checked Then
            Modify = True
        End If
    End Sub

    Private Sub OptVoucher_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OptVoucher.CheckedChanged
        If eventSender.Checked Then
            Modify = True
        End If
    End Sub

    ''' <summary>
    ''' Permet de d'afficer un message  sur la demande de sauvegarde
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mdiInvoiceValid_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' List form shown when the last invoice validation window closes.
        Dim FBF As frmInvoiceValidList
        ' The question is asked only when the user pressed Cancel after editing. Closing through
        ' OK, or through the window's own close box, does not prompt.
        If Modify = True And cal = True Then
            If (GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.QuestionDiscardChanges) = MsgBoxResult.No) Then
                ' Answering No keeps the form open and clears cal, so a later close not started by
                ' Cancel does not ask again.
                e.Cancel = True
                cal = False
                Exit Sub
            End If
        End If

        ' Unregisters the form under the key assigned on first activation, before checking whether
        ' any other such window is still open.
        GGlobal.mdiMainForm.MDIs.Remove(MDIKey)
        ' When IsOpen reports no "mdiInvoiceValid" window left, this form is hidden and a new
        ' invoice validation list is shown in its place.
        If Not GGlobal.mdiMainForm.IsOpen("mdiInvoiceValid") Then
            FBF = New frmInvoiceValidList
            Me.Hide()
            GGlobal.ShowFormList(FBF)
        End If
    End Sub

#End Region


End Class
