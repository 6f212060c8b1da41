''' <summary>
''' Builds and values EAcompt invoices from one contract customer's reservations, and totals that
''' customer's reservation turnover; other invoice types are calculated by the shared GI engine.
''' AddNewInvoice creates an EAcompt invoice through AddNewInvoiceReservation and then a standard
''' invoice through GI, each only when no invoice of that type is found for the customer and group.
''' CalculateInvoice routes EAcompt invoices to CalculateInvoiceReservation, which rebuilds their
''' lines from not-yet-invoiced reservations in the invoice period. Contract.CTYPE_Renamed picks the
''' pricing for both invoice lines and turnover: per resource, from ticket prices and units, or per
''' group, from the contract price, duration and group size. Generate fills DTurnOverDetails and the
''' DTurnOver totals before calling GI.Generate and deriving InvoiceRest, and ValidateInvoice stamps
''' the invoice code onto the covered reservations so later calculations skip them.
''' </summary>
Public Class GContractFollowup
    Inherits GInvoicing.GAbstractContractFollowup

    ' bug group invoice 16/09/2007 add Followup variables
    Public Contract As New RallaVel.GContract
    ''' <summary>
    ''' Remaining amount to invoice, counting only reservations dated up to now; Generate sets it to
    ''' DTurnOverNow minus DTurnOverInvoiceNow plus the InvoiceRest value found before recomputing.
    ''' </summary>
    Public InvoiceRestNow As New GBasic.GBDouble

    ' 01.08.2006, FQA102
    Public DTurnOverDetails As New GCollectionGTurnOverDetail
    ''' <summary>
    ''' Value of every reservation of the customer, invoiced or not, summed by the first pass of
    ''' GenerateGroupTurnOver or GenerateResourceTurnOver; these totals only grow, and only the
    ''' constructor sets them back to zero.
    ''' </summary>
    Public DTurnOver As New GBasic.GBDouble
    ''' <summary>
    ''' Part of DTurnOver whose operation date is not later than Now at the moment Generate runs.
    ''' </summary>
    Public DTurnOverNow As New GBasic.GBDouble
    ''' <summary>
    ''' Value of the reservations already carrying an Invoice_Code, summed by the second turnover
    ''' pass; DTurnOver minus this is the value still to invoice.
    ''' </summary>
    Public DTurnOverInvoice As New GBasic.GBDouble
    ''' <summary>
    ''' Part of DTurnOverInvoice whose operation date is not later than Now.
    ''' </summary>
    Public DTurnOverInvoiceNow As New GBasic.GBDouble
    Public DTurnOverEUR As New GBasic.GBDouble

    Private SSLabel1 As String
    Private SSLabel2 As String
    Private SSLabel3 As String

    ''' <summary>
    ''' Message numbers looked up with FindMessage in the EGICRContractFollowup domain to build
    ''' group invoice line labels: EGroupLabel goes before the time range, EGroup after the group
    ''' count.
    ''' </summary>
    Private Enum ELabel
        EGroupLabel = 0
        EGroup = 1
    End Enum

    '****************************************************************************************************
    '* Abstract Contract Followup Overides
    '****************************************************************************************************
    Public Overrides Function AddNewInvoice(ByRef StartDate As GBasic.GBDate, _
                                            ByRef EndDate As GBasic.GBDate, _
                                            ByRef Inv As GBasic.GBDate, _
                                            ByRef Group As GData.GGroup, _
                                            ByRef InvoiceVouchers As GBasic.GCollectionGBString, _
                                            ByRef IDateMode As GInvoicing.GDeclaration.EIDateMode, _
                                            ByRef NbInvoice As Short) As Boolean
        ' Only a target for the two existence lookups below; a found invoice is not otherwise
        ' used, it just suppresses creating a new one of that type.
        Dim Invoice As New GInvoicing.GInvoice
        Dim LImpaye As GInvoicing.GInvoice
        ' Stays True when both invoice types already exist, so finding nothing to create is not a
        ' failure.
        AddNewInvoice = True

        '****************************************************************************************************
        '* Gestion des acomptes
        '****************************************************************************************************
        If Not UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, GInvoicing.GDeclaration.EInvoiceType.EAcompt, Invoice) Then
            ' No EAcompt invoice exists yet for this customer and group, so a fresh one is built
            ' carrying the caller's IDateMode.
            LImpaye = New GInvoicing.GInvoice
            LImpaye.IDateMode = IDateMode
            ' Its result gates the standard invoice below: a failed EAcompt invoice means no
            ' standard invoice is attempted in this call.
            AddNewInvoice = AddNewInvoiceReservation(StartDate, EndDate, Inv, Group, LImpaye, NbInvoice)
        End If
        '****************************************************************************************************
        '* Gestion des factures
        '****************************************************************************************************
        If Not UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, GInvoicing.GDeclaration.EInvoiceType.EITStandard, Invoice) Then
            ' Skipped after a failed EAcompt step; otherwise a missing standard invoice is built
            ' by the GI engine with the caller's vouchers and date mode.
            If AddNewInvoice Then
                LImpaye = New GInvoicing.GInvoice
                LImpaye.InvoiceVouchers = InvoiceVouchers
                LImpaye.IDateMode = IDateMode
                ' GI.AddNewInvoice receives this followup and the same NbInvoice variable, already
                ' raised by the EAcompt step when that step built an invoice.
                AddNewInvoice = UpgradeSupport.GInvoicingGIGlobal_definst.GI.AddNewInvoice(StartDate, EndDate, Inv, Group, Me, False, LImpaye, NbInvoice, Nothing)
            End If
        End If
    End Function

    ''' <summary>
    ''' Dispatches on IType: EAcompt invoices are rebuilt locally from reservations, every other
    ''' type goes to GI.CalculateInvoice with this followup; IGlobal only matters on that second
    ''' path.
    ''' </summary>
    Public Overrides Function CalculateInvoice(ByRef Invoice As GInvoicing.GInvoice, ByRef WithPersist As Boolean, ByRef IGlobal As Boolean) As Boolean
        CalculateInvoice = True
        If Invoice.IType = GInvoicing.GDeclaration.EInvoiceType.EAcompt Then
            CalculateInvoice = CalculateInvoiceReservation(Invoice, WithPersist)
            Exit Function
        End If
        CalculateInvoice = UpgradeSupport.GInvoicingGIGlobal_definst.GI.CalculateInvoice(Invoice, WithPersist, IGlobal, Me, False, Nothing)
    End Function

    ''' <summary>
    ''' Turnover totals come first because InvoiceRest below is derived from them; GI.Generate runs
    ''' only if they were built, but InvoiceRest and its converted value are updated either way.
    ''' </summary>
    Public Overrides Function Generate() As Boolean
        Dim LTurnOverEUR As Double
        Dim LRest As Double

        Generate = True
        If Generate Then Generate = GenerateRTurnOver()
        If Generate Then Generate = UpgradeSupport.GInvoicingGIGlobal_definst.GI.Generate(Me, True)
        ' Read before the next two lines overwrite InvoiceRest, so both rest figures start from
        ' the same earlier value. Example: DTurnOver 500, DTurnOverInvoice 300 and an earlier
        ' InvoiceRest of 50 give InvoiceRest 250.
        LRest = Me.InvoiceRest.Value
        InvoiceRestNow.Value = DTurnOverNow.Value - DTurnOverInvoiceNow.Value + LRest
        InvoiceRest.Value = DTurnOver.Value - DTurnOverInvoice.Value + LRest
        ' The conversion into the second currency runs only when one is configured, and its result
        ' then becomes the method's result.
        If UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
            Generate = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Convert(InvoiceRest.Value, UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency, LTurnOverEUR)
            ' Without a second currency InvoiceRestEUR keeps whatever value it already had.
            InvoiceRestEUR.Value = LTurnOverEUR
        End If
    End Function


    '****************************************************************************************************
    '* AddNewInvoiceReservation
    '****************************************************************************************************
    Private Function AddNewInvoiceReservation(ByRef StartDate As GBasic.GBDate, _
                                            ByRef EndDate As GBasic.GBDate, _
                                            ByRef Inv As GBasic.GBDate, _
                                            ByRef Group As GData.GGroup, _
                                            ByRef Invoice As GInvoicing.GInvoice, _
                                            ByRef NbInvoice As Short) As Boolean
        ' Start of the new invoice period, built from the customer's last EAcompt invoice date or
        ' the configured start date, then possibly replaced by the caller's StartDate.
        Dim NewStartDate As New GBasic.GBDate
        Dim LCCFollowup As New GInvoicing.GCCFollowUp
        Dim DMaxDate As Date
        Dim Find As Boolean
        Dim LNoInvoice As Boolean

        ' NbInvoice is raised at once and lowered again at the end only when LNoInvoice is set, so
        ' an invoice whose AddNew returns False still leaves it raised.
        AddNewInvoiceReservation = True
        NbInvoice = NbInvoice + 1

        '****************************************************************************************************
        '* On recherche ou cree un follow dans CCFollowup
        '****************************************************************************************************
        Find = UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindCCFollowup(GGlobal.GICRI.Company.Code, ContractCustomer.CompanyCode, ContractCustomer.Code, GInvoicing.GDeclaration.EInvoiceType.EAcompt, LCCFollowup)
        ' Initialisation de NewStartDate
        If Find = False Then
            ' on cree a la bonne date de debut 
            NewStartDate.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
        Else
            ' si aucune facture n'avait été fait avec le ContractCustomer on prend comme date de debut la date de debut de contrat
            If LCCFollowup.LastInvoiceDate.DateIsNull Then
                ' The other branch resumes one second after the last invoice date: a last invoice
                ' ending 31/01 23:59:59 gives 01/02 00:00:00, the second after the end-of-day
                ' bound that invoice received below.
                NewStartDate.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
            Else
                ' Sinon on cree la date de reprise majorée d'une seconde
                NewStartDate.Value = DateAdd(DateInterval.Second, 1, LCCFollowup.LastInvoiceDate.Value)
            End If
        End If
        ' a partir de la date trouve si une date de reprise imposee existe entree par l'utilisateur :
        ' on prend la date de reprise imposee
        If Not StartDate.DateIsNull Then
            ' A caller StartDate later than the computed start cancels this invoice instead of
            ' moving the start; an earlier or equal one replaces it. Example: computed start 01/02
            ' and StartDate 15/02 give no invoice, StartDate 20/01 starts the invoice on 20/01.
            If StartDate.Value > NewStartDate.Value Then
                LNoInvoice = True
            Else
                NewStartDate.Value = StartDate.Value
            End If
        End If

        ' si la date de debut de nouvelle facture est superieur a la date de fin on stoppe la creation de cette facture
        If Not LNoInvoice Then
            ' The invoice company is the current GICRI company, and the reservation queries of the
            ' detail methods filter on this CompanyCode.
            Invoice.CompanyCode.Value = GGlobal.GICRI.Company.Code.Value
            Invoice.StartDate.Value = NewStartDate.Value

            ' EndDate is pushed to the last second of its day so reservations ending during that
            ' day fall inside the period: 28/02 00:00 becomes 28/02 23:59:59.
            DMaxDate = EndDate.Value
            DMaxDate = DateAdd(DateInterval.Day, 1, DMaxDate)
            DMaxDate = DateAdd(DateInterval.Second, -1, DMaxDate)
            Invoice.EndDate.Value = DMaxDate
            ' An empty or inverted period, such as a start after the chosen end date, produces no
            ' invoice.
            If Invoice.StartDate.Value >= Invoice.EndDate.Value Then
                LNoInvoice = True
            Else
                '****************************************************************************************************
                '* Remplissage du Compte global de la facture
                '****************************************************************************************************
                Invoice.Status = GInvoicing.GDeclaration.EInvoiceStatus.EISControl
                Invoice.CurrencyCode.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value
                ' Group is optional; with Nothing the Group_* fields are left as the new invoice
                ' created them.
                If Not Group Is Nothing Then
                    Invoice.Group_CompanyCode.Value = Group.CompanyCode.Value
                    Invoice.Group_Type.Value = Group.GroupType_Code.Value
                    Invoice.Group_Code.Value = Group.Code.Value
                End If
                Invoice.ContractCustomer_CompanyCode.Value = ContractCustomer.CompanyCode.Value
                Invoice.ContractCustomer_Code.Value = ContractCustomer.Code.Value
                Invoice.InvoiceDate.Value = Inv.Value
                Invoice.MoreInfo.Value = False
                ' IType must be EAcompt before the next call, because CalculateInvoice chooses
                ' CalculateInvoiceReservation on it; with another type the GI engine would
                ' calculate the invoice instead.
                Invoice.IType = GInvoicing.GDeclaration.EInvoiceType.EAcompt
                ' WithPersist False builds the lines and totals in memory only; they are written
                ' after AddNew below. A failed calculation marks the invoice as not created.
                AddNewInvoiceReservation = CalculateInvoice(Invoice, False, True)
                LNoInvoice = Not AddNewInvoiceReservation
                ' Recomputed without ExtraDiscount and PartialPayment, so this amount, not the one
                ' CalculateInvoiceReservation left, drives the zero-amount checks below.
                Invoice.InvoiceAmount.Value = Invoice.DetailAmount.Value - Invoice.SaleAmount.Value

                ' No reservation line means no invoice. A zero-amount invoice is kept only if
                ' IConfig.NullInvoice has the needed bits: ENICancel when every line is cancelled,
                ' then ENISalePay, then ENIFree when every line is free.
                If Invoice.InvoiceDetails.Count = 0 Then
                    LNoInvoice = True
                ElseIf Invoice.InvoiceAmount.Value = 0 Then
                    If Invoice.IsAllDetailCancelled() And Not ((UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.NullInvoice And GInvoicing.GDeclaration.ENullInvoice.ENICancel) = GInvoicing.GDeclaration.ENullInvoice.ENICancel) Then
                        LNoInvoice = True
                    ElseIf Invoice.DetailAmount.Value = Invoice.SaleAmount.Value And Not ((UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.NullInvoice And GInvoicing.GDeclaration.ENullInvoice.ENISalePay) = GInvoicing.GDeclaration.ENullInvoice.ENISalePay) Then
                        LNoInvoice = True
                    ElseIf Invoice.NumberOfDetailFree() = Invoice.InvoiceDetails.Count And Not ((UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.NullInvoice And GInvoicing.GDeclaration.ENullInvoice.ENIFree) = GInvoicing.GDeclaration.ENullInvoice.ENIFree) Then
                        LNoInvoice = True
                    End If
                End If
                ' AddNew(True) persists the invoice header; its lines are saved only if that
                ' succeeds.
                If Not LNoInvoice Then AddNewInvoiceReservation = Invoice.AddNew(True)
                ' The lines were calculated before the invoice had its code; they are saved with it.
                If Not LNoInvoice And AddNewInvoiceReservation Then AddNewInvoiceReservation = Invoice.AddNewAllInvoiceDetail(True)
            End If
        End If
        ' Undoes the early increment for every path that built no invoice: cancelled by StartDate,
        ' empty period, failed calculation, no lines or a dropped zero amount.
        If LNoInvoice Then NbInvoice = NbInvoice - 1
    End Function

    ''' <summary>
    ''' Rebuilds an EAcompt invoice from scratch: clears totals and collections, deletes stored
    ''' details, recalculates lines from reservations, pulls customer-wide totals, sets payment and
    ''' invoice dates, optionally persists, then derives InvoiceAmount. Each step runs only if the
    ''' previous ones succeeded, except the final amount, which is always recomputed.
    ''' </summary>
    Private Function CalculateInvoiceReservation(ByRef Invoice As GInvoicing.GInvoice, ByRef WithPersist As Boolean) As Boolean
        ' One buffer reused for the customer's invoice total and then for the payment total.
        Dim GBamount As New GBasic.GBDouble

        CalculateInvoiceReservation = True

        '****************************************************************************************************
        '* On commence par initialiser le total et le detail de la facture (potentiellement deja calculee)
        '****************************************************************************************************
        Invoice.InvoiceAmount.Value = 0
        ' These resets matter because the detail methods add onto DetailAmount and TaxAmount, so a
        ' second calculation of the same invoice would otherwise count its lines twice.
        Invoice.DetailAmount.Value = 0
        Invoice.SalePayDetailAmount.Value = 0
        Invoice.TermPayDetailAmount.Value = 0
        Invoice.InvoiceAmountTotal.Value = 0
        Invoice.TaxAmount.Value = 0
        Invoice.PaymentAmountTotal.Value = 0
        ' Fresh empty collections; the detail methods append lines to InvoiceDetails and number
        ' them from 1.
        Invoice.InvoiceDetails = New GInvoicing.GCollectionGInvoiceDetail
        Invoice.SalePaymentDetails = New GInvoicing.GCollectionGSalePaymentDetail
        Invoice.TermPaymentDetails = New GInvoicing.GCollectionGSalePaymentDetail
        '****************************************************************************************************
        '* On supprime tous les details existants
        '****************************************************************************************************
        CalculateInvoiceReservation = Invoice.DeleteAllDetail(True)
        '****************************************************************************************************
        '* On lance le calcul des details potentiellement avec re-calcul du Prorata
        '****************************************************************************************************
        If CalculateInvoiceReservation Then CalculateInvoiceReservation = CalculateInvoiceDetail(Invoice)
        '****************************************************************************************************
        '* On passe les deux dernieres infos de totaux qui sont remontées à chaque fois
        '****************************************************************************************************
        If CalculateInvoiceReservation Then
            ' GetInvoiceTotal and GetPaymentTotal work on ContractCustomer, not on this invoice,
            ' so they do not depend on the lines just built.
            CalculateInvoiceReservation = UpgradeSupport.GInvoicingGIGlobal_definst.GI.GetInvoiceTotal(ContractCustomer, GBamount)
            Invoice.InvoiceAmountTotal.Value = GBamount.Value
        End If
        If CalculateInvoiceReservation Then
            CalculateInvoiceReservation = UpgradeSupport.GInvoicingGIGlobal_definst.GI.GetPaymentTotal(ContractCustomer, GBamount)
            Invoice.PaymentAmountTotal.Value = GBamount.Value
        End If
        '****************************************************************************************************
        '* On calcule les dates de paiement des acomptes pour toutes les factures donc initialiser
        '****************************************************************************************************
        If CalculateInvoiceReservation Then
            ' Only CalculatePaymentDate's result counts; the return of CalculateInvoiceDate is not
            ' checked.
            CalculateInvoiceReservation = Invoice.CalculatePaymentDate
            Invoice.CalculateInvoiceDate()
        End If
        '****************************************************************************************************
        '* On persist la facture
        '****************************************************************************************************
        If WithPersist And CalculateInvoiceReservation Then
            ' Persisting happens only when the caller asks; AddNewInvoiceReservation passes False
            ' and saves the lines itself after AddNew.
            CalculateInvoiceReservation = Invoice.AddNewAllInvoiceDetail(True)
            If CalculateInvoiceReservation Then CalculateInvoiceReservation = Invoice.AddNewAllPaymentDetail(True)
        End If
        '****************************************************************************************************
        '* Additions
        '****************************************************************************************************
        Invoice.InvoiceAmount.Value = Invoice.DetailAmount.Value - Invoice.SaleAmount.Value
        ' Final amount is lines minus SaleAmount, ExtraDiscount and PartialPayment, then rounded.
        ' Example: DetailAmount 120, SaleAmount 0, ExtraDiscount 10 and PartialPayment 20 give 90.
        ' This runs even when an earlier step failed.
        Invoice.InvoiceAmount.Value = Invoice.InvoiceAmount.Value - Invoice.ExtraDiscount.Value
        Invoice.InvoiceAmount.Value = Invoice.InvoiceAmount.Value - Invoice.PartialPayment.Value
        Invoice.RoundAmount()
    End Function

    ''' <summary>
    ''' Picks the line pricing from the contract type: ECTResourceNumber prices each booked resource
    ''' by its ticket, any other type prices whole reservations with the contract's own price.
    ''' </summary>
    Private Function CalculateInvoiceDetail(ByRef Invoice As GInvoicing.GInvoice) As Boolean
        CalculateInvoiceDetail = True
        ''Add 2008/03/18
        If (Contract.CTYPE_Renamed = RallaVel.GDeclaration.EContractType.ECTResourceNumber) Then
            CalculateInvoiceDetail = CalculateInvoiceResourceDetail(Invoice)
            Exit Function
        End If
        CalculateInvoiceDetail = CalculateInvoiceGroupDetail(Invoice)
    End Function

    ''' <summary>
    ''' Builds one invoice line per booked resource of each uninvoiced reservation inside the
    ''' invoice period, priced by the resource's ticket in the contract's price group, and adds line
    ''' amounts to DetailAmount and per-rate tax to TaxAmount. An empty result still returns True;
    ''' the caller treats zero lines as no invoice.
    ''' </summary>
    Private Function CalculateInvoiceResourceDetail(ByRef Invoice As GInvoicing.GInvoice) As Boolean
        Dim RDORs As GBasic.GMDBResultSet = Nothing
        Dim SQL As String
        Dim LInvoiceDetail As GInvoicing.GInvoiceDetail
        Dim GP As New GData.GPriceGroup
        Dim GT As New GData.GTicket
        Dim GPrice As New GBasic.GBDouble
        Dim GU As New GData.GUnit
        Dim LReference As New GBasic.GBString
        Dim LTicket_Code As New GBasic.GBString
        Dim LTicket_MinUnit As Short
        Dim LNbMinute As Integer
        Dim GDTaxRate As New GBasic.GBDouble 'Add 2008/02/28
        Dim NetAmount As Double
        Dim LLineTax As New GBasic.GBDouble
        Dim lNum As Short
        Dim LFindTaxRate As Boolean
        ' Tax per rate, keyed by the rate's text: each line's tax is added to its rate's bucket,
        ' and each bucket is rounded once at the end.
        Dim TaxTotalAmount As New GBasic.GGenericCollection(Of Double)
        Dim TaxTotalAmountItem As Double

        CalculateInvoiceResourceDetail = True
        LFindTaxRate = True

        '****************************************************************************************************
        '* On reconstruit la clause Where et le FROM
        '****************************************************************************************************
        If GGlobal.DATEFORM = "" Then GGlobal.DATEFORM = GGlobal.GICRI.InitDateFormat()
        ' Qte is the reservation length in minutes from GDateDiff with interval n; Design is the
        ' resource label followed by start and end times; Ticket_Code and Ticket_MinUnit select
        ' the price ticket.
        SQL = " SELECT " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        SQL &= " AS BDate,RR.Resource_Code AS Ref,D.Label+' '+"
        SQL &= "LTRIM(rtrim(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", "hh:nn")
        SQL &= "))+'->'+LTRIM(rtrim(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.EndDate", "hh:nn")
        SQL &= ")) AS Design," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GDateDiff(GBasic.GDeclaration.EDBDriverType.ESQLServer, "n", "R.StartDate", "R.EndDate")
        SQL &= " AS Qte,"
        SQL &= "D.Ticket_Code,D.Ticket_MinUnit"
        SQL &= " FROM Reservation AS R, ResourceReservation AS RR, Resource AS D"
        SQL &= " WHERE R.CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
        SQL &= " AND R.Customer_Code" & ContractCustomer.Code.VBtoSQLEgal
        SQL &= " AND R.InternalRef=RR.Reservation_InternalRef"
        SQL &= " AND R.CompanyCode=RR.CompanyCode"
        SQL &= " AND RR.CompanyCode=D.CompanyCode"
        SQL &= " AND RR.Resource_Code=D.Code"
        ' Only reservations that both start and end inside the period are taken: with a period
        ' ending 28/02 23:59:59, a reservation from 28/02 22:00 to 01/03 01:00 is left out.
        SQL &= " AND R.StartDate>=" & Invoice.StartDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer)
        SQL &= " AND R.EndDate<=" & Invoice.EndDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer)
        ' Invoice_Code IS NULL is the same test ValidateInvoice uses when it stamps reservations,
        ' so validated reservations drop out of later invoices.
        SQL &= " AND R.Invoice_Code IS NULL"
        ' Sorted on the formatted date text and then the resource code; this order gives the line
        ' numbers.
        SQL &= " ORDER BY " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        SQL &= ",RR.Resource_Code"
        ' execute cette requete
        CalculateInvoiceResourceDetail = UpgradeSupport.GGResourceGGRGlobal_definst.GGR.ExecuteQueryWithResult(SQL, RDORs, 0)
        '****************************************************************************************************
        '* sinon on la boucle pour remplir les details de facture
        '****************************************************************************************************
        If CalculateInvoiceResourceDetail Then
            lNum = 1
            ' The loop stops after the first row whose unit lookup fails; the FindUnit result
            ' overwrites the ticket and price results, so a missing ticket or price only makes
            ' that line's price 0.
            Do While CalculateInvoiceResourceDetail And Not RDORs.EOF
                LReference.Value = Trim(RDORs.rdoColumns("Ref").Value)
                ' Resources without a ticket code give no line and take no line number.
                If Trim(RDORs.rdoColumns("Ticket_Code").Value) <> "" Then
                    LTicket_Code.Value = Trim(RDORs.rdoColumns("Ticket_Code").Value)
                    LTicket_MinUnit = RDORs.rdoColumns("Ticket_MinUnit").Value
                    LInvoiceDetail = New GInvoicing.GInvoiceDetail
                    LInvoiceDetail.IDType = GInvoicing.GDeclaration.EInvoiceDetailType.EIDTStandard
                    ' Both dates come from the BDate text, the start date formatted with DATEFORM.
                    LInvoiceDetail.AccountingDate.Value = RDORs.rdoColumns("BDate").Value
                    LInvoiceDetail.CompanyCode.Value = Invoice.CompanyCode.Value
                    LInvoiceDetail.Invoice_Code.Value = Invoice.Code.Value
                    LInvoiceDetail.OperationDate.Value = RDORs.rdoColumns("BDate").Value
                    LInvoiceDetail.Reference.SQLToVB(RDORs.rdoColumns("Ref").Value)
                    LInvoiceDetail.Label.SQLToVB(RDORs.rdoColumns("Design").Value)
                    ' Holds minutes for now; it is divided by the unit length further down.
                    LInvoiceDetail.Quantity.Value = RDORs.rdoColumns("Qte").Value

                    ' Ticket found by company, code and minimum unit; its price, unit and tax code
                    ' are used below.
                    CalculateInvoiceResourceDetail = UpgradeSupport.GDataGDGlobal_definst.GD.FindTicket(Invoice.CompanyCode, LTicket_Code, LTicket_MinUnit, GT)

                    If CalculateInvoiceResourceDetail Then
                        CalculateInvoiceResourceDetail = UpgradeSupport.GDataGDGlobal_definst.GD.FindPriceGroup(Contract.IPriceGroup_CompanyCode, Contract.IPriceGroup_Code, GP)
                        ' Price taken from the contract's price group for the ticket, in the main
                        ' currency, at the line's operation date; any failure in this chain leaves
                        ' the price at 0.
                        If CalculateInvoiceResourceDetail Then CalculateInvoiceResourceDetail = GP.FindPriceWithDate(GT, GT.MinUnit, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code, LInvoiceDetail.OperationDate, GPrice, False)
                        If Not CalculateInvoiceResourceDetail Then GPrice.Value = 0
                        LInvoiceDetail.UnitPrice.Value = GPrice.Value
                    Else
                        GPrice.Value = 0
                    End If
                    ' LNbMinute is the length of one billing unit in minutes. The Qte column holds
                    ' the booked minutes, and dividing by LNbMinute gives the billed quantity.
                    ' Example: EUnitHour with NumberOfRefUnit 1 gives 60, so a 90-minute booking
                    ' gives quantity 1.5, and at a price of 20 the amount is 30. A zero LNbMinute
                    ' gives quantity 0 instead of dividing. A failed unit lookup ends the loop
                    ' and fails the calculation, so no line is billed in minutes.
                    CalculateInvoiceResourceDetail = UpgradeSupport.GDataGDGlobal_definst.GD.FindUnit(GT.CompanyCode, GT.Unit_Code, GU)
                    If CalculateInvoiceResourceDetail Then
                        ' No Case Else: an unlisted RefUnit keeps LNbMinute from the previous row,
                        ' or 0 on the first row, which gives quantity 0. LNbMinute is an Integer,
                        ' so EUnitSecond rounds: 90 seconds is 1.5 and becomes 2 minutes, 30
                        ' seconds becomes 0.
                        Select Case GU.RefUnit
                            Case GData.GDeclaration.ERefUnit.ETime
                                LNbMinute = GU.NumberOfRefUnit.Value * 24
                            Case GData.GDeclaration.ERefUnit.EMonth
                                LNbMinute = GU.NumberOfRefUnit.Value * 12
                            Case GData.GDeclaration.ERefUnit.EUnitHour
                                LNbMinute = GU.NumberOfRefUnit.Value * 60
                            Case GData.GDeclaration.ERefUnit.EUnitMinute
                                LNbMinute = GU.NumberOfRefUnit.Value
                            Case GData.GDeclaration.ERefUnit.EUnitDay
                                LNbMinute = GU.NumberOfRefUnit.Value * 24 * 60
                            Case GData.GDeclaration.ERefUnit.EUnitSecond
                                LNbMinute = GU.NumberOfRefUnit.Value / 60
                            Case GData.GDeclaration.ERefUnit.EWeek
                                LNbMinute = GU.NumberOfRefUnit.Value * 7 * 24 * 60
                            Case GData.GDeclaration.ERefUnit.EYear
                                LNbMinute = GU.NumberOfRefUnit.Value * 365 * 24 * 60
                        End Select
                        If LNbMinute = 0 Then
                            LInvoiceDetail.Quantity.Value = 0
                        Else
                            LInvoiceDetail.Quantity.Value = LInvoiceDetail.Quantity.Value / LNbMinute
                        End If
                    End If
                    ' Amount is quantity times price, passed through FormatCurrWithPointDouble of
                    ' the main currency before it is added to the invoice total.
                    LInvoiceDetail.Amount.Value = LInvoiceDetail.Quantity.Value * GPrice.Value
                    LInvoiceDetail.Amount.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(LInvoiceDetail.Amount.Value)

                    '*********************************************************************
                    ' Recherche Taux de TVA et incrémentation du montant de la facture dans
                    ' la variable collection TaxTotalAmount.
                    ' ajouté le 28/02/08

                    ' Calcul TVA pour l detail de facture
                    LFindTaxRate = UpgradeSupport.GDataGDGlobal_definst.GD.FindTaxRate(Invoice.CompanyCode, GT.TaxCode, LInvoiceDetail.OperationDate, GDTaxRate)

                    If Not LFindTaxRate Then GDTaxRate.Value = 0
                    ' Line amounts are treated as tax-inclusive: at 20 percent, an amount of 120
                    ' gives a net of 100 and a tax of 20, added to the bucket keyed 20. A missing
                    ' tax rate counts as 0, so that line adds no tax.
                    LInvoiceDetail.TaxRate.Value = GDTaxRate.Value
                    ' calcul du montant HT (ligne de facture)
                    NetAmount = 100 * LInvoiceDetail.Amount.Value / (100 + LInvoiceDetail.TaxRate.Value)
                    ' calcul du montant de TVA (ligne de facture)
                    LLineTax.Value = NetAmount * (LInvoiceDetail.TaxRate.Value * 0.01)
                    ' test si taux de TVA déjà appliqué ?
                    'oui
                    If TaxTotalAmount.ExistItem(LInvoiceDetail.TaxRate.Value.ToString()) Then
                        ' recupere le montant déjà appliqué avec mêm taux de TVA
                        TaxTotalAmountItem = TaxTotalAmount.FindItem(LInvoiceDetail.TaxRate.Value.ToString())
                        ' incrémente avec le montant de la ligne
                        TaxTotalAmountItem += LLineTax.Value
                        'supprimer la collection du taux de TVA concerné
                        TaxTotalAmount.Remove(LInvoiceDetail.TaxRate.Value.ToString())
                        'le remettre dans la collection avec le nouveau montant incrémenter
                        TaxTotalAmount.Add(TaxTotalAmountItem, LInvoiceDetail.TaxRate.Value.ToString(), Nothing, Nothing)
                        'non
                    Else
                        'ajout du montant à incrémenter dans la collection s'il n'était pas trouvé
                        TaxTotalAmount.Add(LLineTax.Value, LInvoiceDetail.TaxRate.Value.ToString(), Nothing, Nothing)
                    End If
                    ' fin Ajouté le 28/02/08

                    Invoice.DetailAmount.Value = Invoice.DetailAmount.Value + LInvoiceDetail.Amount.Value
                    ' Numbers run from 1 in query order, over lines actually created only.
                    LInvoiceDetail.Num = lNum
                    ' Key is the operation date in DB format followed by the trimmed label.
                    Invoice.InvoiceDetails.Add(LInvoiceDetail, LInvoiceDetail.OperationDate.DateFormatStringDB & Trim(LInvoiceDetail.Label.Value), Nothing, Nothing)
                    LInvoiceDetail = Nothing
                    lNum = lNum + 1
                    '*********************************************************************
                End If
                ' MoveNext sits outside the ticket test so rows without a ticket still advance the
                ' cursor.
                RDORs.MoveNext()
            Loop
            ' Rounding is per rate, not per line: two 20 percent lines with tax 1.666 each sum to
            ' 3.332 before rounding, so with two-decimal rounding the invoice gets 3.33 rather
            ' than 3.34.
            For Each LTaxValue As Double In TaxTotalAmount
                Invoice.TaxAmount.Value += UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.RoundCurrencyPrecision(LTaxValue)
            Next

        End If
    End Function


    ''' <summary>
    ''' Builds one line per uninvoiced reservation in the period, valued as group size times booked
    ''' minutes over the contract duration, times the contract price; same filters, tax handling and
    ''' numbering as the resource path, with the contract's TaxCode.
    ''' </summary>
    Private Function CalculateInvoiceGroupDetail(ByRef Invoice As GInvoicing.GInvoice) As Boolean 'original Add 2008/03/18
        Dim RDORs As GBasic.GMDBResultSet = Nothing
        Dim SQL As String
        Dim LInvoiceDetail As GInvoicing.GInvoiceDetail

        Dim ResourceUnit As Integer
        Dim ResourceNb As Integer
        Dim GDTaxRate As New GBasic.GBDouble 'Add 2008/02/28
        Dim NetAmount As Double
        Dim LLineTax As New GBasic.GBDouble
        Dim LNum As Short
        Dim LFindTaxRate As Boolean
        Dim TaxTotalAmount As New GBasic.GGenericCollection(Of Double) ' Add 2008/02/28
        Dim TaxTotalAmountItem As Double 'Add 2008/02/28 

        CalculateInvoiceGroupDetail = True
        LFindTaxRate = True

        '****************************************************************************************************
        '* On reconstruit la clause Where et le FROM
        '****************************************************************************************************
        If GGlobal.DATEFORM = "" Then GGlobal.DATEFORM = GGlobal.GICRI.InitDateFormat()
        SQL = " SELECT " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        ' Ref is the start date formatted with dddd, Unit is the reservation length in minutes,
        ' and Qte is the reservation's GroupNumber.
        SQL &= " AS BDate," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", "dddd")
        SQL &= " as Ref,LTRIM(rtrim(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", "hh:nn")
        SQL &= "))+'->'+LTRIM(rtrim(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.EndDate", "hh:nn")
        SQL &= ")) AS Design," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GDateDiff(GBasic.GDeclaration.EDBDriverType.ESQLServer, "n", "R.StartDate", "R.EndDate")
        SQL &= " AS Unit,R.GroupNumber AS Qte"
        SQL &= " FROM Reservation AS R"
        SQL &= " WHERE R.CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
        SQL &= " AND R.Customer_Code" & ContractCustomer.Code.VBtoSQLEgal
        SQL &= " AND R.StartDate>=" & Invoice.StartDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer)
        SQL &= " AND R.EndDate<=" & Invoice.EndDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer)
        SQL &= " AND R.Invoice_Code IS NULL"
        SQL &= " ORDER BY " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        CalculateInvoiceGroupDetail = UpgradeSupport.GGResourceGGRGlobal_definst.GGR.ExecuteQueryWithResult(SQL, RDORs, 0)
        '****************************************************************************************************
        '* sinon on la boucle pour remplir les details de facture
        '****************************************************************************************************
        If CalculateInvoiceGroupDetail Then
            LNum = 1
            ' Unlike the resource loop, this one does not test for failures and runs through every
            ' row.
            Do While Not RDORs.EOF
                LInvoiceDetail = New GInvoicing.GInvoiceDetail
                ResourceUnit = RDORs.rdoColumns("Unit").Value

                LInvoiceDetail.IDType = GInvoicing.GDeclaration.EInvoiceDetailType.EIDTStandard
                LInvoiceDetail.AccountingDate.Value = RDORs.rdoColumns("BDate").Value
                LInvoiceDetail.CompanyCode.Value = Invoice.CompanyCode.Value
                LInvoiceDetail.Invoice_Code.Value = Invoice.Code.Value
                LInvoiceDetail.OperationDate.Value = RDORs.rdoColumns("BDate").Value
                LInvoiceDetail.Reference.SQLToVB(RDORs.rdoColumns("Ref").Value)
                ' Quantity still holds the raw GroupNumber here, so the label below shows the
                ' group size, not the billed quantity computed further down.
                LInvoiceDetail.Quantity.Value = RDORs.rdoColumns("Qte").Value
                ' The label joins the EGroupLabel message, the time range, a line break, the group
                ' size and the EGroup message.
                LInvoiceDetail.Label.SQLToVB(GGlobal.MMessage.FindMessage(GDeclaration.EGICRDDomain.EGICRContractFollowup, ELabel.EGroupLabel) & " " & Trim(RDORs.rdoColumns("Design").Value) & Chr(13) & Chr(10) & CStr(LInvoiceDetail.Quantity.Value) & " " & GGlobal.MMessage.FindMessage(GDeclaration.EGICRDDomain.EGICRContractFollowup, ELabel.EGroup))

                LInvoiceDetail.UnitPrice.Value = Contract.Price.Value

                ' Contract duration converted to minutes, the unit of the Unit column; it is an
                ' Integer, so EUnitSecond durations are rounded as in the resource path.
                ResourceNb = Contract.Duration.Value
                If CalculateInvoiceGroupDetail Then
                    Select Case Contract.DurationUnit
                        Case RallaVel.GDeclaration.ERefUnit.ETime
                            ResourceNb = ResourceNb * 24
                        Case RallaVel.GDeclaration.ERefUnit.EMonth
                            ResourceNb = ResourceNb * 12
                        Case RallaVel.GDeclaration.ERefUnit.EUnitHour
                            ResourceNb = ResourceNb * 60
                        Case RallaVel.GDeclaration.ERefUnit.EUnitMinute
                            ResourceNb = ResourceNb
                        Case RallaVel.GDeclaration.ERefUnit.EUnitDay
                            ResourceNb = ResourceNb * 24 * 60
                        Case RallaVel.GDeclaration.ERefUnit.EUnitSecond
                            ResourceNb = ResourceNb / 60
                        Case RallaVel.GDeclaration.ERefUnit.EWeek
                            ResourceNb = ResourceNb * 7 * 24 * 60
                        Case RallaVel.GDeclaration.ERefUnit.EYear
                            ResourceNb = ResourceNb * 365 * 24 * 60
                    End Select
                    ' Example: Duration 1 in EUnitHour gives 60; a 90-minute reservation for a
                    ' group of 10 gives quantity 10 times 1.5, that is 15, and at a contract price
                    ' of 8 the amount is 120. The division is floating point, so partial durations
                    ' are kept.
                    LInvoiceDetail.Quantity.Value = LInvoiceDetail.Quantity.Value * (ResourceUnit / ResourceNb)
                End If
                LInvoiceDetail.Amount.Value = LInvoiceDetail.Quantity.Value * LInvoiceDetail.UnitPrice.Value
                LInvoiceDetail.Amount.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(LInvoiceDetail.Amount.Value)
                ' Calcul TVA pour l detail de facture
                'ajouté le 28/02/08
                LFindTaxRate = UpgradeSupport.GDataGDGlobal_definst.GD.FindTaxRate(Invoice.CompanyCode, Contract.TaxCode, LInvoiceDetail.OperationDate, GDTaxRate)

                ' Tax comes from the contract's TaxCode at the operation date; a missing rate
                ' counts as 0, and the bucket logic mirrors the resource path.
                If Not LFindTaxRate Then GDTaxRate.Value = 0
                LInvoiceDetail.TaxRate.Value = GDTaxRate.Value
                ' calcul du montant HT (ligne de facture)
                NetAmount = 100 * LInvoiceDetail.Amount.Value / (100 + LInvoiceDetail.TaxRate.Value)
                ' calcul du montant de TVA (ligne de facture)
                LLineTax.Value = NetAmount * (LInvoiceDetail.TaxRate.Value * 0.01)
                ' test si taux de TVA déjà appliqué ?
                'oui
                If TaxTotalAmount.ExistItem(LInvoiceDetail.TaxRate.Value.ToString()) Then
                    ' recupere le montant déjà appliqué avec mêm taux de TVA
                    TaxTotalAmountItem = TaxTotalAmount.FindItem(LInvoiceDetail.TaxRate.Value.ToString())
                    ' incrémente avec le montant de la ligne
                    TaxTotalAmountItem += LLineTax.Value
                    'supprimer la collection du taux de TVA concerné
                    TaxTotalAmount.Remove(LInvoiceDetail.TaxRate.Value.ToString())
                    'le remettre dans la collection avec le nouveau montant incrémenter
                    TaxTotalAmount.Add(TaxTotalAmountItem, LInvoiceDetail.TaxRate.Value.ToString(), Nothing, Nothing)
                    'non
                Else
                    'ajout du montant à incrémenter dans la collection s'il n'était pas trouvé
                    TaxTotalAmount.Add(LLineTax.Value, LInvoiceDetail.TaxRate.Value.ToString(), Nothing, Nothing)
                End If
                ' fin Ajouté le 28/02/08
                Invoice.DetailAmount.Value = Invoice.DetailAmount.Value + LInvoiceDetail.Amount.Value
                LInvoiceDetail.Num = LNum
                Invoice.InvoiceDetails.Add(LInvoiceDetail, LInvoiceDetail.OperationDate.DateFormatStringDB & Trim(LInvoiceDetail.Label.Value), Nothing, Nothing)
                LInvoiceDetail = Nothing
                LNum = LNum + 1
                RDORs.MoveNext()
            Loop
            ' Same once-per-rate rounding as the resource path.
            For Each LTaxValue As Double In TaxTotalAmount
                Invoice.TaxAmount.Value += UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.RoundCurrencyPrecision(LTaxValue)
            Next   ' Add 2008/02/28
        End If
    End Function

    '****************************************************************************************************
    '* GenerateRTurnOver
    '****************************************************************************************************
    Private Function GenerateRTurnOver() As Boolean
        ' Same contract-type choice as CalculateInvoiceDetail, so turnover and invoice lines are
        ' valued with the same formulas.
        GenerateRTurnOver = True
        If (Contract.CTYPE_Renamed = RallaVel.GDeclaration.EContractType.ECTResourceNumber) Then
            GenerateRTurnOver = GenerateResourceTurnOver()
            Exit Function
        End If
        GenerateRTurnOver = GenerateGroupTurnOver()
    End Function

    ''' <summary>
    ''' Two passes over all reservations of the customer, with no period filter: the first adds
    ''' every reservation's value to Amount, DTurnOver and DTurnOverNow, the second adds those
    ''' already invoiced to AmountInvoice, DTurnOverInvoice and DTurnOverInvoiceNow.
    ''' </summary>
    Private Function GenerateGroupTurnOver() As Boolean
        Dim RDORs As GBasic.GMDBResultSet = Nothing
        Dim SQL As String
        Dim LTurnOverDetail As GTurnOverDetail
        Dim LOperationDate As New GBasic.GBDate
        Dim LPrice As New GBasic.GBDouble
        Dim LUnit As New GBasic.GBDouble
        Dim ResourceUnit As Integer
        Dim LGNumber As New GBasic.GBDouble
        Dim ResourceNb As Integer
        GenerateGroupTurnOver = True

        '****************************************************************************************************
        '* On reconstruit la clause Where et le FROM
        '****************************************************************************************************
        If GGlobal.DATEFORM = "" Then GGlobal.DATEFORM = GGlobal.GICRI.InitDateFormat()
        SQL = " SELECT " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        SQL &= " AS BDate," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GDateDiff(GBasic.GDeclaration.EDBDriverType.ESQLServer, "n", "R.StartDate", "R.EndDate")
        SQL &= " AS Unit,R.GroupNumber AS Qte"
        SQL &= " FROM Reservation AS R"
        ' Company comes from Contract here, not from an invoice as in the invoice-line queries.
        SQL &= " WHERE R.CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
        SQL &= " AND R.Customer_Code" & ContractCustomer.Code.VBtoSQLEgal
        SQL &= " ORDER BY " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        GenerateGroupTurnOver = UpgradeSupport.GGResourceGGRGlobal_definst.GGR.ExecuteQueryWithResult(SQL, RDORs, 0)
        '****************************************************************************************************
        '* pour chaque enregistrement on initialise les autres ligne de detail
        '****************************************************************************************************
        If GenerateGroupTurnOver Then
            Do While Not RDORs.EOF
                LOperationDate.Value = RDORs.rdoColumns("BDate").Value
                ResourceUnit = RDORs.rdoColumns("Unit").Value
                LGNumber.Value = RDORs.rdoColumns("Qte").Value
                ' Reservations on the same date share one entry, created on first sight and then
                ' found again by the DateFormatString key.
                LTurnOverDetail = DTurnOverDetails.FindItem(LOperationDate.DateFormatString)
                If LTurnOverDetail Is Nothing Then
                    LTurnOverDetail = New GTurnOverDetail
                    LTurnOverDetail.OpDate.Value = LOperationDate.Value
                    DTurnOverDetails.Add(LTurnOverDetail, LOperationDate.DateFormatString, Nothing, Nothing)
                End If
                ResourceNb = Contract.Duration.Value
                If GenerateGroupTurnOver Then
                    Select Case Contract.DurationUnit
                        Case RallaVel.GDeclaration.ERefUnit.ETime
                            ResourceNb = ResourceNb * 24
                        Case RallaVel.GDeclaration.ERefUnit.EMonth
                            ResourceNb = ResourceNb * 12
                        Case RallaVel.GDeclaration.ERefUnit.EUnitHour
                            ResourceNb = ResourceNb * 60
                        Case RallaVel.GDeclaration.ERefUnit.EUnitMinute
                            ResourceNb = ResourceNb
                        Case RallaVel.GDeclaration.ERefUnit.EUnitDay
                            ResourceNb = ResourceNb * 24 * 60
                        Case RallaVel.GDeclaration.ERefUnit.EUnitSecond
                            ResourceNb = ResourceNb / 60
                        Case RallaVel.GDeclaration.ERefUnit.EWeek
                            ResourceNb = ResourceNb * 7 * 24 * 60
                        Case RallaVel.GDeclaration.ERefUnit.EYear
                            ResourceNb = ResourceNb * 365 * 24 * 60
                    End Select


                    ' Same scaling as the invoice lines: group size times reservation minutes over
                    ' contract duration minutes.
                    LGNumber.Value = LGNumber.Value * (ResourceUnit / ResourceNb)
                End If

                ' The date entry is formatted after each addition, while DTurnOver adds the raw
                ' product, so the two can differ by rounding.
                LTurnOverDetail.Amount.Value = LTurnOverDetail.Amount.Value + (LGNumber.Value * Contract.Price.Value)
                LTurnOverDetail.Amount.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(LTurnOverDetail.Amount.Value)
                DTurnOver.Value = DTurnOver.Value + (LGNumber.Value * Contract.Price.Value)
                ' Compared with Now at run time; the date comes from the formatted BDate text.
                If LTurnOverDetail.OpDate.Value <= Now Then
                    DTurnOverNow.Value = DTurnOverNow.Value + (LGNumber.Value * Contract.Price.Value)
                End If
                RDORs.MoveNext()
                LTurnOverDetail = Nothing
            Loop
        End If
        ' Second pass: only reservations with an Invoice_Code, a subset of the first pass.
        SQL = " SELECT " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        SQL = SQL & " AS BDate," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GDateDiff(GBasic.GDeclaration.EDBDriverType.ESQLServer, "n", "R.StartDate", "R.EndDate")
        SQL = SQL & " AS Unit,R.GroupNumber AS Qte"
        SQL = SQL & " FROM Reservation AS R"
        SQL = SQL & " WHERE R.CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
        SQL = SQL & " AND R.Customer_Code" & ContractCustomer.Code.VBtoSQLEgal
        SQL = SQL & " AND R.Invoice_Code IS NOT NULL"
        SQL = SQL & " ORDER BY " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)

        ' This runs whatever the first pass returned, and its result replaces the method's result.
        GenerateGroupTurnOver = UpgradeSupport.GGResourceGGRGlobal_definst.GGR.ExecuteQueryWithResult(SQL, RDORs, 0)

        If GenerateGroupTurnOver Then
            Do While Not RDORs.EOF
                '****************************************************************************************************
                '* pour chaque enregistrement on initialise les autres ligne de detail
                '****************************************************************************************************
                LOperationDate.Value = RDORs.rdoColumns("BDate").Value
                ResourceUnit = RDORs.rdoColumns("Unit").Value
                LGNumber.Value = RDORs.rdoColumns("Qte").Value
                LTurnOverDetail = DTurnOverDetails.FindItem(LOperationDate.DateFormatString)
                If LTurnOverDetail Is Nothing Then
                    LTurnOverDetail = New GTurnOverDetail
                    LTurnOverDetail.OpDate.Value = LOperationDate.Value

                    DTurnOverDetails.Add(LTurnOverDetail, LOperationDate.DateFormatString, Nothing, Nothing)

                End If
                ResourceNb = Contract.Duration.Value


                If GenerateGroupTurnOver Then
                    Select Case Contract.DurationUnit
                        Case RallaVel.GDeclaration.ERefUnit.ETime
                            ResourceNb = ResourceNb * 24
                        Case RallaVel.GDeclaration.ERefUnit.EMonth
                            ResourceNb = ResourceNb * 12
                        Case RallaVel.GDeclaration.ERefUnit.EUnitHour
                            ResourceNb = ResourceNb * 60
                        Case RallaVel.GDeclaration.ERefUnit.EUnitMinute
                            ResourceNb = ResourceNb
                        Case RallaVel.GDeclaration.ERefUnit.EUnitDay
                            ResourceNb = ResourceNb * 24 * 60
                        Case RallaVel.GDeclaration.ERefUnit.EUnitSecond
                            ResourceNb = ResourceNb / 60
                        Case RallaVel.GDeclaration.ERefUnit.EWeek
                            ResourceNb = ResourceNb * 7 * 24 * 60
                        Case RallaVel.GDeclaration.ERefUnit.EYear
                            ResourceNb = ResourceNb * 365 * 24 * 60
                    End Select

                    LGNumber.Value = LGNumber.Value * (ResourceUnit / ResourceNb)
                End If

                ' Invoiced value goes into AmountInvoice of the same date entry used by the first
                ' pass.
                LTurnOverDetail.AmountInvoice.Value = LTurnOverDetail.AmountInvoice.Value + (LGNumber.Value * Contract.Price.Value)
                LTurnOverDetail.AmountInvoice.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(LTurnOverDetail.AmountInvoice.Value)
                DTurnOverInvoice.Value = DTurnOverInvoice.Value + (LGNumber.Value * Contract.Price.Value)
                If LTurnOverDetail.OpDate.Value <= Now Then
                    DTurnOverInvoiceNow.Value = DTurnOverInvoiceNow.Value + (LGNumber.Value * Contract.Price.Value)
                End If
                RDORs.MoveNext()
                LTurnOverDetail = Nothing
            Loop
        End If
    End Function

    ''' <summary>
    ''' Same two passes as GenerateGroupTurnOver but priced per resource by ticket, as in
    ''' CalculateInvoiceResourceDetail, without the period and uninvoiced filters; rows without a
    ''' ticket code are skipped.
    ''' </summary>
    Private Function GenerateResourceTurnOver() As Boolean
        Dim RDORs As GBasic.GMDBResultSet = Nothing
        Dim SQL As String
        Dim LTurnOverDetail As GTurnOverDetail
        Dim LOperationDate As New GBasic.GBDate
        Dim LUnit As New GBasic.GBDouble
        Dim GPrice As New GBasic.GBDouble
        Dim GP As New GData.GPriceGroup
        Dim GT As New GData.GTicket
        Dim LPrice As New GBasic.GBDouble
        Dim GU As New GData.GUnit
        Dim LTicket_Unit As New GBasic.GBString
        Dim LTicket_Code As New GBasic.GBString
        Dim LTicket_MinUnit As Short
        Dim LQuantity As New GBasic.GBDouble
        Dim LNbMinute As Integer
        GenerateResourceTurnOver = True

        '****************************************************************************************************
        '* On reconstruit la clause Where et le FROM
        '****************************************************************************************************
        If GGlobal.DATEFORM = "" Then GGlobal.DATEFORM = GGlobal.GICRI.InitDateFormat()
        SQL = " SELECT " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        SQL = SQL & " AS BDate," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GDateDiff(GBasic.GDeclaration.EDBDriverType.ESQLServer, "n", "R.StartDate", "R.EndDate")
        SQL = SQL & " AS Qte,D.Ticket_Code,D.Ticket_MinUnit"
        SQL = SQL & " FROM Reservation AS R, ResourceReservation AS RR, Resource AS D"
        SQL = SQL & " WHERE R.CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
        SQL = SQL & " AND R.Customer_Code" & ContractCustomer.Code.VBtoSQLEgal
        SQL = SQL & " AND R.InternalRef=RR.Reservation_InternalRef"
        SQL = SQL & " AND R.CompanyCode=RR.CompanyCode"
        SQL = SQL & " AND RR.CompanyCode=D.CompanyCode"
        SQL = SQL & " AND RR.Resource_Code=D.Code"
        SQL = SQL & " ORDER BY " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        GenerateResourceTurnOver = UpgradeSupport.GGResourceGGRGlobal_definst.GGR.ExecuteQueryWithResult(SQL, RDORs, 0)
        '****************************************************************************************************
        '* pour chaque enregistrement on initialise les autres ligne de detail
        '****************************************************************************************************
        If GenerateResourceTurnOver Then
            ' Ends after the first failed unit lookup; as in the invoice path, FindUnit's result
            ' overwrites the ticket and price lookups.
            Do While GenerateResourceTurnOver And Not RDORs.EOF
                If Trim(RDORs.rdoColumns("Ticket_Code").Value) <> "" Then
                    LTicket_Code.Value = Trim(RDORs.rdoColumns("Ticket_Code").Value)
                    LTicket_MinUnit = RDORs.rdoColumns("Ticket_MinUnit").Value
                    LOperationDate.Value = RDORs.rdoColumns("BDate").Value
                    LQuantity.Value = RDORs.rdoColumns("Qte").Value
                    LTurnOverDetail = DTurnOverDetails.FindItem(LOperationDate.DateFormatString)
                    If LTurnOverDetail Is Nothing Then
                        LTurnOverDetail = New GTurnOverDetail
                        LTurnOverDetail.OpDate.Value = LOperationDate.Value
                        DTurnOverDetails.Add(LTurnOverDetail, LOperationDate.DateFormatString, Nothing, Nothing)
                    End If
                    GenerateResourceTurnOver = UpgradeSupport.GDataGDGlobal_definst.GD.FindTicket(Contract.CompanyCode, LTicket_Code, LTicket_MinUnit, GT)
                    If GenerateResourceTurnOver Then
                        GenerateResourceTurnOver = UpgradeSupport.GDataGDGlobal_definst.GD.FindPriceGroup(Contract.IPriceGroup_CompanyCode, Contract.IPriceGroup_Code, GP)
                        ' The price date is the date entry's OpDate, the same day as the row.
                        If GenerateResourceTurnOver Then GenerateResourceTurnOver = GP.FindPriceWithDate(GT, GT.MinUnit, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code, LTurnOverDetail.OpDate, LPrice, False)
                        If GenerateResourceTurnOver = False Then LPrice.Value = 0
                    Else
                        LPrice.Value = 0
                    End If
                    GenerateResourceTurnOver = UpgradeSupport.GDataGDGlobal_definst.GD.FindUnit(GT.CompanyCode, GT.Unit_Code, GU)
                    If GenerateResourceTurnOver Then
                        Select Case GU.RefUnit
                            Case GData.GDeclaration.ERefUnit.ETime
                                LNbMinute = GU.NumberOfRefUnit.Value * 24
                            Case GData.GDeclaration.ERefUnit.EMonth
                                LNbMinute = GU.NumberOfRefUnit.Value * 12
                            Case GData.GDeclaration.ERefUnit.EUnitHour
                                LNbMinute = GU.NumberOfRefUnit.Value * 60
                            Case GData.GDeclaration.ERefUnit.EUnitMinute
                                LNbMinute = GU.NumberOfRefUnit.Value
                            Case GData.GDeclaration.ERefUnit.EUnitDay
                                LNbMinute = GU.NumberOfRefUnit.Value * 24 * 60
                            Case GData.GDeclaration.ERefUnit.EUnitSecond
                                LNbMinute = GU.NumberOfRefUnit.Value / 60
                            Case GData.GDeclaration.ERefUnit.EWeek
                                LNbMinute = GU.NumberOfRefUnit.Value * 7 * 24 * 60
                            Case GData.GDeclaration.ERefUnit.EYear
                                LNbMinute = GU.NumberOfRefUnit.Value * 365 * 24 * 60
                        End Select
                        If LNbMinute = 0 Then
                            LQuantity.Value = 0
                        Else
                            LQuantity.Value = LQuantity.Value / LNbMinute
                        End If
                    End If
                    ' Value is minutes over unit length times price, added raw to DTurnOver and
                    ' formatted into the date entry.
                    LTurnOverDetail.Amount.Value = LTurnOverDetail.Amount.Value + (LQuantity.Value * LPrice.Value)
                    LTurnOverDetail.Amount.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(LTurnOverDetail.Amount.Value)
                    DTurnOver.Value = DTurnOver.Value + (LQuantity.Value * LPrice.Value)
                    If LTurnOverDetail.OpDate.Value <= Now Then
                        DTurnOverNow.Value = DTurnOverNow.Value + (LQuantity.Value * LPrice.Value)
                    End If
                End If
                RDORs.MoveNext()
                LTurnOverDetail = Nothing
            Loop
        End If
        SQL = " SELECT " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)
        SQL = SQL & " AS BDate," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GDateDiff(GBasic.GDeclaration.EDBDriverType.ESQLServer, "n", "R.StartDate", "R.EndDate")
        SQL = SQL & " AS Qte,D.Ticket_Code,D.Ticket_MinUnit"
        SQL = SQL & " FROM Reservation AS R, ResourceReservation AS RR, Resource AS D"
        SQL = SQL & " WHERE R.CompanyCode" & Contract.CompanyCode.VBtoSQLEgal
        SQL = SQL & " AND R.Customer_Code" & ContractCustomer.Code.VBtoSQLEgal
        SQL = SQL & " AND R.InternalRef=RR.Reservation_InternalRef"
        SQL = SQL & " AND R.CompanyCode=RR.CompanyCode"
        SQL = SQL & " AND RR.CompanyCode=D.CompanyCode"
        SQL = SQL & " AND RR.Resource_Code=D.Code"
        SQL = SQL & " AND R.Invoice_Code IS NOT NULL"
        SQL = SQL & " ORDER BY " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GBasic.GDeclaration.EDBDriverType.ESQLServer, "R.StartDate", GGlobal.DATEFORM)

        ' The invoiced pass runs only if the first pass ended without a failure.
        If GenerateResourceTurnOver Then GenerateResourceTurnOver = UpgradeSupport.GGResourceGGRGlobal_definst.GGR.ExecuteQueryWithResult(SQL, RDORs, 0)
        If GenerateResourceTurnOver Then
            Do While GenerateResourceTurnOver And Not RDORs.EOF
                '****************************************************************************************************
                '* pour chaque enregistrement on initialise les autres ligne de detail
                '****************************************************************************************************
                If Trim(RDORs.rdoColumns("Ticket_Code").Value) <> "" Then
                    LTicket_Code.Value = Trim(RDORs.rdoColumns("Ticket_Code").Value)
                    LTicket_MinUnit = RDORs.rdoColumns("Ticket_MinUnit").Value
                    LOperationDate.Value = RDORs.rdoColumns("BDate").Value
                    LQuantity.Value = RDORs.rdoColumns("Qte").Value
                    LTurnOverDetail = DTurnOverDetails.FindItem(LOperationDate.DateFormatString)
                    If LTurnOverDetail Is Nothing Then
                        LTurnOverDetail = New GTurnOverDetail
                        LTurnOverDetail.OpDate.Value = LOperationDate.Value
                        DTurnOverDetails.Add(LTurnOverDetail, LOperationDate.DateFormatString, Nothing, Nothing)
                    End If
                    GenerateResourceTurnOver = UpgradeSupport.GDataGDGlobal_definst.GD.FindTicket(Contract.CompanyCode, LTicket_Code, LTicket_MinUnit, GT)
                    If GenerateResourceTurnOver Then
                        GenerateResourceTurnOver = UpgradeSupport.GDataGDGlobal_definst.GD.FindPriceGroup(Contract.IPriceGroup_CompanyCode, Contract.IPriceGroup_Code, GP)
                        If GenerateResourceTurnOver Then GenerateResourceTurnOver = GP.FindPriceWithDate(GT, GT.MinUnit, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code, LTurnOverDetail.OpDate, LPrice, False)
                        If GenerateResourceTurnOver = False Then LPrice.Value = 0
                    Else
                        LPrice.Value = 0
                    End If
                    GenerateResourceTurnOver = UpgradeSupport.GDataGDGlobal_definst.GD.FindUnit(GT.CompanyCode, GT.Unit_Code, GU)
                    If GenerateResourceTurnOver Then
                        Select Case GU.RefUnit
                            Case GData.GDeclaration.ERefUnit.ETime
                                LNbMinute = GU.NumberOfRefUnit.Value * 24
                            Case GData.GDeclaration.ERefUnit.EMonth
                                LNbMinute = GU.NumberOfRefUnit.Value * 12
                            Case GData.GDeclaration.ERefUnit.EUnitHour
                                LNbMinute = GU.NumberOfRefUnit.Value * 60
                            Case GData.GDeclaration.ERefUnit.EUnitMinute
                                LNbMinute = GU.NumberOfRefUnit.Value
                            Case GData.GDeclaration.ERefUnit.EUnitDay
                                LNbMinute = GU.NumberOfRefUnit.Value * 24 * 60
                            Case GData.GDeclaration.ERefUnit.EUnitSecond
                                LNbMinute = GU.NumberOfRefUnit.Value / 60
                            Case GData.GDeclaration.ERefUnit.EWeek
                                LNbMinute = GU.NumberOfRefUnit.Value * 7 * 24 * 60
                            Case GData.GDeclaration.ERefUnit.EYear
                                LNbMinute = GU.NumberOfRefUnit.Value * 365 * 24 * 60
                        End Select
                        If LNbMinute = 0 Then
                            LQuantity.Value = 0
                        Else
                            LQuantity.Value = LQuantity.Value / LNbMinute
                        End If
                    End If
                    ' Invoiced value goes into AmountInvoice and the invoiced totals, mirroring
                    ' the first pass.
                    LTurnOverDetail.AmountInvoice.Value = LTurnOverDetail.AmountInvoice.Value + (LQuantity.Value * LPrice.Value)
                    LTurnOverDetail.AmountInvoice.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(LTurnOverDetail.AmountInvoice.Value)
                    DTurnOverInvoice.Value = DTurnOverInvoice.Value + (LQuantity.Value * LPrice.Value)
                    If LTurnOverDetail.OpDate.Value <= Now Then
                        DTurnOverInvoiceNow.Value = DTurnOverInvoiceNow.Value + (LQuantity.Value * LPrice.Value)
                    End If
                End If
                RDORs.MoveNext()
                LTurnOverDetail = Nothing
            Loop
        End If

    End Function

    '****************************************************************************************************
    '* CalculateMoreInvoiceDetail
    '****************************************************************************************************
    Public Overrides Function CalculateMoreInvoiceDetail(ByRef Invoice As GInvoicing.GInvoice, ByRef n As Short) As Boolean
        ' No extra lines are added for this followup; the method always reports success.
        CalculateMoreInvoiceDetail = True
    End Function

    '****************************************************************************************************
    '* GenerateAlreadyInvoicing
    '****************************************************************************************************
    Private Function GenerateAlreadyInvoicing(ByRef Tmps As Microsoft.VisualBasic.Collection) As Boolean
        ' Loads quantities from this contract customer's invoices whose Status and IType match
        ' EISValid into Tmps, summed per operation date, accounting date and unit price, and also
        ' per group code when the customer invoices by group.
        Dim LInvoiceDetail As GInvoicing.GInvoiceDetail
        Dim Rs As GBasic.GMDBResultSet = Nothing
        Dim SQL As String

        GenerateAlreadyInvoicing = True

        ' Without InvoicingWithGroup the rows are grouped without Group_Code; with it, Group_Code
        ' is selected and grouped on as well, and becomes part of the Tmps key below.
        If Not ContractCustomer.InvoicingWithGroup.Value Then
            SQL = " SELECT AccountingDate,OperationDate,SUM(Quantity) AS QTE ,UnitPrice "
            SQL = SQL & " FROM InvoiceDetail as ID, Invoice as I "
            SQL = SQL & " WHERE ID.CompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal
            SQL = SQL & " and ID.CompanyCode=I.CompanyCode "
            SQL = SQL & " and ID.Invoice_Code=I.Code "
            SQL = SQL & " and I.ContractCustomer_CompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal
            SQL = SQL & " and I.ContractCustomer_Code" & ContractCustomer.Code.VBtoSQLEgal
            SQL = SQL & " and I.Status = " & GInvoicing.GDeclaration.EInvoiceStatus.EISValid
            SQL = SQL & " and I.IType = " & GInvoicing.GDeclaration.EInvoiceStatus.EISValid
            SQL = SQL & " Group By OperationDate,AccountingDate,UnitPrice "
        Else
            SQL = " SELECT AccountingDate,OperationDate,Group_Code,UnitPrice,SUM(Quantity) AS QTE "
            SQL = SQL & " FROM InvoiceDetail AS ID, Invoice AS I "
            SQL = SQL & " WHERE ID.CompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal
            SQL = SQL & " AND ID.CompanyCode=I.CompanyCode "
            SQL = SQL & " AND ID.Invoice_Code=I.Code "
            SQL = SQL & " AND I.ContractCustomer_CompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal
            SQL = SQL & " AND I.ContractCustomer_Code" & ContractCustomer.Code.VBtoSQLEgal
            SQL = SQL & " AND I.Status = " & GInvoicing.GDeclaration.EInvoiceStatus.EISValid
            SQL = SQL & " AND I.IType = " & GInvoicing.GDeclaration.EInvoiceStatus.EISValid
            SQL = SQL & " GROUP BY OperationDate,AccountingDate,Group_Code,UnitPrice "
        End If
        GenerateAlreadyInvoicing = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(SQL, Rs)
        Do While Not Rs.EOF
            LInvoiceDetail = New GInvoicing.GInvoiceDetail
            LInvoiceDetail.OperationDate.Value = Rs.rdoColumns("OperationDate").Value
            LInvoiceDetail.AccountingDate.Value = Rs.rdoColumns("AccountingDate").Value
            LInvoiceDetail.Quantity.Value = Rs.rdoColumns("QTE").Value
            LInvoiceDetail.UnitPrice.Value = Rs.rdoColumns("UnitPrice").Value
            If ContractCustomer.InvoicingWithGroup.Value Then
                ' Key is the operation date text, followed by the trimmed group code when
                ' invoicing by group.
                Tmps.Add(LInvoiceDetail, LInvoiceDetail.OperationDate.DateFormatString & Trim(Rs.rdoColumns("Group_Code").Value), Nothing, Nothing)
            Else
                Tmps.Add(LInvoiceDetail, LInvoiceDetail.OperationDate.DateFormatString, Nothing, Nothing)
            End If
            Rs.MoveNext()
        Loop
    End Function

    '****************************************************************************************************
    '* ValidateInvoice
    '****************************************************************************************************
    Public Overrides Function ValidateInvoice(ByRef Invoice As GInvoicing.GInvoice, ByRef GCommit As Boolean) As Boolean
        Dim SQL As String
        Dim LGIStarted As Boolean
        Dim LGGRStarted As Boolean
        '****************************************************************************************************
        '* raz resultat
        '****************************************************************************************************

        ValidateInvoice = True
        ' EAcompt invoices are validated here together with their reservations; other types
        ' validate through Invoice.Validate with the caller's GCommit.
        If Invoice.IType = GInvoicing.GDeclaration.EInvoiceType.EAcompt Then
            If GCommit Then ValidateInvoice = UpgradeSupport.GInvoicingGIGlobal_definst.GI.BeginTransaction()
            ' Transactions are opened only when GCommit is set, GI first and then GGR; each
            ' Started flag records a transaction actually begun, so only those are ended below.
            LGIStarted = GCommit And ValidateInvoice
            If LGIStarted Then ValidateInvoice = UpgradeSupport.GGResourceGGRGlobal_definst.GGR.BeginTransaction()
            LGGRStarted = LGIStarted And ValidateInvoice
            ' Validate(False) does not commit on its own; the surrounding transactions, when
            ' opened here, are closed with the overall outcome.
            If ValidateInvoice Then ValidateInvoice = Invoice.Validate(False)
            If ValidateInvoice Then
                ' Marks the reservations this invoice covers with its code, using the same
                ' company, customer, period and Invoice_Code IS NULL filters as the line queries,
                ' so they leave later EAcompt calculations and count as invoiced in Generate.
                SQL = " UPDATE Reservation SET Invoice_Code=" & Invoice.Code.VBtoSQL
                SQL = SQL & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
                SQL = SQL & " AND Customer_Code" & ContractCustomer.Code.VBtoSQLEgal
                SQL = SQL & " AND StartDate>=" & Invoice.StartDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer)
                SQL = SQL & " AND EndDate<=" & Invoice.EndDate.DateTimeVBtoSQL(GBasic.GDeclaration.EDBDriverType.ESQLServer)
                SQL = SQL & " AND Invoice_Code IS NULL"
                ValidateInvoice = UpgradeSupport.GGResourceGGRGlobal_definst.GGR.ExecuteQuery(SQL)
            End If
            ' Closed in reverse order of opening, both with the same final result.
            If LGGRStarted Then UpgradeSupport.GGResourceGGRGlobal_definst.GGR.EndTransaction(ValidateInvoice)
            If LGIStarted Then UpgradeSupport.GInvoicingGIGlobal_definst.GI.EndTransaction(ValidateInvoice)
        Else
            ValidateInvoice = Invoice.Validate(GCommit)
        End If
    End Function
    ''' <summary>
    ''' Zeroes this class's turnover fields and the inherited totals; the DTurnOver fields are not
    ''' reset anywhere else in this class.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        '****************************************************************************************************
        '* Initialisation de l'objet
        '****************************************************************************************************
        DTurnOver.Value = 0
        DTurnOverEUR.Value = 0
        DTurnOverInvoice.Value = 0
        DTurnOverInvoiceNow.Value = 0
        DTurnOverNow.Value = 0
        TurnOver.Value = 0
        TurnOverEUR.Value = 0
        SalePayment.Value = 0
        SalePaymentEUR.Value = 0
        TurnOverInvoice.Value = 0
        SalePaymentInvoice.Value = 0
        InvoiceRest.Value = 0
        InvoiceRestNow.Value = 0
        InvoiceRestEUR.Value = 0
        TermPayment.Value = 0
        TermPaymentEUR.Value = 0
    End Sub
    Public Sub New()
        MyBase.New()
        ' Called after MyBase.New, so the inherited totals are zeroed once the base class has set
        ' itself up.
        Class_Initialize_Renamed()
    End Sub


End Class
