' Builds and prices ride invoices for one contract customer, next to the standard invoices handled
' by the shared invoicing layer. GetRides is the hub: it turns the customer's invoicing filters
' into ride views, prices each ride from its ticket and valorisation price group, and leaves the
' result in the RideDetails field. CalculateInvoiceRideDetail turns that shared list into numbered
' invoice detail lines, and AddNewAllInvoiceRides then stores one link row per ride using those
' numbers. GetRides must therefore run before both, and RideDetails must not be replaced in
' between. Generate compares the turnover of all rides in the configured period with the sum of
' validated ride invoices and uses the difference to update the remaining amount.
Option Strict Off
Option Explicit On
Imports GBasic
Imports GData
Imports GInvoicing
Imports GAccount
Imports GSDControl
Imports SYSALIXRide
Imports GBasicCS

''' <summary>
''' Inherits the abstract follow-up and supplies the ride-specific hooks for invoice creation,
''' calculation and validation, plus the two turnover figures that Generate combines.
''' </summary>
Public Class GContractFollowup
	Inherits GAbstractContractFollowup
	
    ''' <summary>
    ''' Contract whose invoicing mode (per day or per ticket) and whose mapping from sale to
    ''' valorisation price groups drive ride filtering, pricing and the dates stored on ride links.
    ''' </summary>
    Public Contract As SYSALIXRide.GContract
    ''' <summary>
    ''' Priced rides from the latest GetRides call. GetRides replaces this list on each call,
    ''' CalculateInvoiceRideDetail stamps each entry with its detail number, and
    ''' AddNewAllInvoiceRides stores rows from it, so both read whatever the last GetRides left.
    ''' </summary>
    Public RideDetails As GICRide.GCollectionGRideDetail
    ''' <summary>
    ''' Gross total of every ride in the configured period, whether invoiced or not, filled by
    ''' GenerateRTurnOver.
    ''' </summary>
    Public RTurnOver As GBasic.GBDouble
    ''' <summary>
    ''' Sum of InvoiceAmount over validated ride invoices for this contract customer, filled by
    ''' GenerateRTurnOverInvoice.
    ''' </summary>
    Public RTurnOverInvoice As GBasic.GBDouble

    ''' <summary>
    ''' Creates every field up front so the methods below can assign .Value on them without null
    ''' checks.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Contract = New SYSALIXRide.GContract
        RideDetails = New GICRide.GCollectionGRideDetail
        RTurnOver = New GBasic.GBDouble
        RTurnOverInvoice = New GBasic.GBDouble
    End Sub

    ''' <summary>
    ''' Creates up to two invoices per contract customer and group: a ride invoice first, then a
    ''' standard one. Each is created only when FindInvoiceWithContractCustomer finds no existing
    ''' invoice of that type. The standard invoice is attempted only while the result is still True,
    ''' so a failed ride invoice blocks it, while an existing ride invoice or one skipped as empty
    ''' does not. NbInvoice is passed by reference and counts created invoices across calls.
    ''' </summary>
    Public Overrides Function AddNewInvoice(ByRef StartDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef Inv As GBasic.GBDate, ByRef Group As GData.GGroup, ByRef InvoiceVouchers As GBasic.GCollectionGBString, ByRef IDateMode As GInvoicing.GDeclaration.EIDateMode, ByRef NbInvoice As Short) As Boolean
        Dim OldInvoice As GInvoicing.GInvoice
        Dim NewInvoice As GInvoicing.GInvoice
        Dim ValPriceGrp As GBasic.GCollectionGCodeAndCompany = New GBasic.GCollectionGCodeAndCompany

        AddNewInvoice = True

        OldInvoice = New GInvoicing.GInvoice
        ' OldInvoice only receives the lookup result; if a ride invoice already exists for this
        ' customer and group, no new one is built.
        If Not UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, GInvoicing.GDeclaration.EInvoiceType.EITRide, OldInvoice) Then
            NewInvoice = New GInvoicing.GInvoice
            NewInvoice.IDateMode = IDateMode
            NewInvoice.PriceGroup.Value = GICRI.PriceGroup.Value
            AddNewInvoice = AddNewInvoiceRide(StartDate, EndDate, Inv, Group, NewInvoice, NbInvoice)
        End If

        If AddNewInvoice Then

            ' OldInvoice is reused for the standard-type lookup, and InvoiceVouchers are attached
            ' only to the standard invoice, not to the ride invoice.
            If Not UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, GInvoicing.GDeclaration.EInvoiceType.EITStandard, OldInvoice) Then
                NewInvoice = New GInvoicing.GInvoice
                NewInvoice.InvoiceVouchers = InvoiceVouchers
                NewInvoice.IDateMode = IDateMode
                NewInvoice.PriceGroup.Value = GICRI.PriceGroup.Value

                ' The standard invoice is valued with the contract's valorisation price groups,
                ' not with the per-ride pricing used for the ride invoice.
                ValPriceGrp = Me.Contract.ValPriceGroup
                AddNewInvoice = UpgradeSupport.GInvoicingGIGlobal_definst.GI.AddNewInvoice(StartDate, EndDate, Inv, Group, Me, False, NewInvoice, NbInvoice, ValPriceGrp)
            End If
        End If

    End Function

    ''' <summary>
    ''' Dispatches on invoice type. Ride invoices are recomputed locally from rides; every other
    ''' type goes to the shared CalculateInvoice together with the contract's valorisation price
    ''' groups. IGlobal is forwarded only on the shared path.
    ''' </summary>
    Public Overrides Function CalculateInvoice(ByRef Invoice As GInvoicing.GInvoice, ByRef WithPersist As Boolean, ByRef IGlobal As Boolean) As Boolean
        Dim ValPriceGrp As GBasic.GCollectionGCodeAndCompany = New GBasic.GCollectionGCodeAndCompany
        CalculateInvoice = True
        If Invoice.IType = GInvoicing.GDeclaration.EInvoiceType.EITRide Then
            CalculateInvoice = CalculateInvoiceRide(Invoice, WithPersist)
        Else

            ValPriceGrp = Me.Contract.ValPriceGroup

            CalculateInvoice = UpgradeSupport.GInvoicingGIGlobal_definst.GI.CalculateInvoice(Invoice, WithPersist, IGlobal, Me, False, ValPriceGrp)
        End If
    End Function

    ''' <summary>
    ''' This contract type adds no extra detail lines. The hook reports success and leaves Invoice
    ''' and n untouched.
    ''' </summary>
    Public Overrides Function CalculateMoreInvoiceDetail(ByRef Invoice As GInvoicing.GInvoice, ByRef n As Short) As Boolean
        CalculateMoreInvoiceDetail = True
    End Function

    '***************************************************************************************
    'Public Overrides Function Generate() As Boolean
    'Purpose : All Generate Process
    '***************************************************************************************
    Public Overrides Function Generate() As Boolean
        ' Runs the shared generation and then the two turnover figures, stopping at the first
        ' failure, and folds their difference into InvoiceRest. Example: rides worth 500 in the
        ' configured period and validated ride invoices totalling 350 raise InvoiceRest by 150.
        ' The adjustment and the currency conversion run even after an earlier step failed, so
        ' InvoiceRest can change on a False result.
        Dim ARest As Double

        Generate = True
        If Generate Then Generate = UpgradeSupport.GInvoicingGIGlobal_definst.GI.Generate(Me, True)
        ' Turnover uses the globally configured period, not an invoice period, and counts rides
        ' whether or not they were invoiced.
        If Generate Then Generate = GenerateRTurnOver(UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate, UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.EndDate)
        If Generate Then Generate = GenerateRTurnOverInvoice()
        InvoiceRest.Value = InvoiceRest.Value + (RTurnOver.Value - RTurnOverInvoice.Value)
        ' InvoiceRestEUR is refreshed only when a second currency exists. ARest is written to it
        ' whether or not the conversion succeeded.
        If Not UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
            ' The result of the conversion is combined with Generate.
            Generate = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Convert(InvoiceRest.Value, UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency, ARest) And Generate
            InvoiceRestEUR.Value = ARest
        End If

    End Function

    ''' <summary>
    ''' Validates the invoice, then records the invoice end date as the last standard invoice date
    ''' in the customer's follow-up row, creating that row on first use. If
    ''' FindInvoiceWithContractCustomer still finds a standard invoice for the contract customer (in
    ''' any group, since Nothing is passed), the function returns the validation result without
    ''' touching the follow-up.
    ''' </summary>
    Public Overrides Function ValidateInvoice(ByRef Invoice As GInvoicing.GInvoice, ByRef GCommit As Boolean) As Boolean
        Dim OldInvoice As GInvoicing.GInvoice
        Dim CCFollowUp As GInvoicing.GCCFollowUp

        ' A failed validation returns at once, so no follow-up row is read or written.
        ValidateInvoice = Invoice.Validate(GCommit)
        If Not ValidateInvoice Then Exit Function

        OldInvoice = New GInvoicing.GInvoice
        If UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(Invoice.ContractCustomer_CompanyCode, Invoice.ContractCustomer_Code, Nothing, GInvoicing.GDeclaration.EInvoiceType.EITStandard, OldInvoice) Then Exit Function

        CCFollowUp = New GInvoicing.GCCFollowUp
        ' A missing follow-up row is not treated as an error. The False from the lookup leads to
        ' filling the keys and inserting a fresh row, and only the insert's result decides whether
        ' to continue.
        ValidateInvoice = UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindCCFollowup(Invoice.CompanyCode, Invoice.ContractCustomer_CompanyCode, Invoice.ContractCustomer_Code, GInvoicing.GDeclaration.EInvoiceType.EITStandard, CCFollowUp)
        If Not ValidateInvoice Then
            CCFollowUp.CompanyCode.Value = Invoice.CompanyCode.Value
            CCFollowUp.ContractCustomerCode.Value = Invoice.ContractCustomer_Code.Value
            CCFollowUp.ContractCustomerCompanyCode.Value = Invoice.ContractCustomer_CompanyCode.Value
            CCFollowUp.IType = GInvoicing.GDeclaration.EInvoiceType.EITStandard
            ValidateInvoice = CCFollowUp.AddNew(GCommit)
        End If

        ' Runs for both a found row and a newly inserted one, so a new row gets its
        ' LastInvoiceDate through Update after AddNew.
        If ValidateInvoice Then
            CCFollowUp.LastInvoiceDate.Value = Invoice.EndDate.Value
            ValidateInvoice = CCFollowUp.Update(GCommit)
        End If

    End Function


    ''' <summary>
    ''' Stores one invoice-ride link per entry in RideDetails, tying card serial number and
    ''' permission to the invoice and to the detail line numbered by CalculateInvoiceRideDetail. A
    ''' single InvoiceRide object is reused, and every field is overwritten before each AddNew.
    ''' Returns True for an empty list and stops at the first failed insert.
    ''' </summary>
    Private Function AddNewAllInvoiceRides(ByVal Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean

        Dim InvoiceRide As GInvoicing.GInvoiceRide
        Dim Ride As GRideDetail

        AddNewAllInvoiceRides = True
        InvoiceRide = New GInvoicing.GInvoiceRide
        For Each Ride In RideDetails
            InvoiceRide.Invoice_Code.Value = Invoice.Code.Value
            InvoiceRide.PermissionId.Value = Ride.PermissionId.Value
            InvoiceRide.CompanyCode.Value = Invoice.CompanyCode.Value
            ' Only per-day mode stores the ride date on the link; in ticket mode the date is set
            ' to null. In day mode, GetRides skips rides whose date-serial-permission key appears
            ' among the invoiced rides it loads.
            If Contract.InvoiceMode = GSDControl.IRide.RideForInvoicingModeEnum.RideForInvoicingModeDay Then
                InvoiceRide.RideDate.Value = Ride.RideDate.Value
            Else
                InvoiceRide.RideDate.SetDateNull()
            End If
            InvoiceRide.SerialNumber.Value = Ride.SerialNumber.Value
            InvoiceRide.InvoiceDetail_Num = Ride.InvoiceDetail_Num
            AddNewAllInvoiceRides = InvoiceRide.AddNew(GCommit)
            If Not AddNewAllInvoiceRides Then Exit For
        Next

    End Function

    ''' <summary>
    ''' Fills RTurnOver with the gross amount of every ride in the period. Passing
    ''' WithAlreadyInvoiced as True means no ride is excluded as invoiced and no VAT is looked up.
    ''' As a side effect, RideDetails is replaced with these rides.
    ''' </summary>
    Public Function GenerateRTurnOver(ByRef StartDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate) As Boolean

        Dim WithAlreadyInvoiced As Boolean

        WithAlreadyInvoiced = True
        GenerateRTurnOver = GetRides(StartDate, EndDate, WithAlreadyInvoiced, RTurnOver)

    End Function

    '***************************************************************************************
    'Private Function AddNewInvoiceRide(ByRef StartDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef Inv As GBasic.GBDate, ByRef Group As GData.GGroup, ByRef Invoice As GInvoicing.GInvoice, ByRef NbInvoice As Short) As Boolean
    'Purpose : create new ride invoice
    '***************************************************************************************
    Private Function AddNewInvoiceRide(ByRef StartDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef Inv As GBasic.GBDate, ByRef Group As GData.GGroup, ByRef Invoice As GInvoicing.GInvoice, ByRef NbInvoice As Short) As Boolean

        ' Builds, checks and stores one ride invoice. The period starts one second after the last
        ' ride invoice date in the follow-up row (per group when the customer invoices by group).
        ' It starts at the configured start date when there is no row or no date, and it ends at
        ' the last second of EndDate's day. NbInvoice is raised on entry and lowered again when
        ' the invoice is judged empty, so a skipped invoice leaves the count unchanged.
        Dim SDate As GBasic.GBDate
        Dim CCFolUp As GInvoicing.GCCFollowUp
        Dim Ret As Boolean
        Dim EmptyInvoice As Boolean
        Dim ADate As Date
        Dim FctName As String

        FctName = "GICRide.GContractFollowup.AddNewInvoiceRide"

        GInvoicing.Trace.WriteStart(FctName)

        AddNewInvoiceRide = True

        NbInvoice = NbInvoice + 1
        EmptyInvoice = False

        GICRI.Log.Print(TraceLevel.Debug, "AddNewInvoiceRide : " & ContractCustomer.Code.Value)

        SDate = New GBasic.GBDate
        CCFolUp = New GInvoicing.GCCFollowUp
        If Not UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindCCFollowup(GICRI.Company.Code, ContractCustomer.CompanyCode, ContractCustomer.Code, GInvoicing.GDeclaration.EInvoiceType.EITRide, CCFolUp) Then
            SDate.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
        Else
            ' For customers invoicing by group, the last date comes from the group's follow-up
            ' entry; a failed lookup or a null date falls back to the configured start date.
            If ContractCustomer.InvoicingWithGroup.Value Then
                Ret = CCFolUp.FindLastInvoiceDate(Group, SDate)
                If Not Ret Or SDate.DateIsNull Then
                    SDate.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
                Else
                    ' Adding one second avoids invoicing the boundary twice: a last invoice ending
                    ' at 23:59:59 makes the new period start at 00:00:00 of the next day.
                    SDate.Value = DateAdd(DateInterval.Second, 1, SDate.Value)
                End If
            Else
                If CCFolUp.LastInvoiceDate.DateIsNull Then
                    SDate.Value = UpgradeSupport.GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
                Else
                    SDate.Value = DateAdd(DateInterval.Second, 1, CCFolUp.LastInvoiceDate.Value)
                End If
            End If
        End If
        ' An explicit StartDate later than the computed start would leave a gap after the last
        ' invoice, so no invoice is built. An earlier or equal StartDate replaces the computed
        ' start.
        If Not StartDate.DateIsNull Then
            If StartDate.Value > SDate.Value Then
                EmptyInvoice = True
            Else
                SDate.Value = StartDate.Value
            End If
        End If

        If Not EmptyInvoice Then
            Invoice.CompanyCode.Value = GICRI.Company.Code.Value
            Invoice.StartDate.Value = SDate.Value
            ' EndDate is treated as a whole day. Adding one day and removing one second gives
            ' 23:59:59 of that day when EndDate holds midnight, so rides throughout the end day
            ' fall inside the period.
            ADate = EndDate.Value
            ADate = DateAdd(DateInterval.Day, 1, ADate)
            ADate = DateAdd(DateInterval.Second, -1, ADate)
            Invoice.EndDate.Value = ADate
            ' A start on or after the end, for example when a previous invoice already covers the
            ' end day, yields no invoice and is traced as an invalid period.
            If Invoice.StartDate.Value >= Invoice.EndDate.Value Then
                EmptyInvoice = True
                GInvoicing.Trace.WriteAbortedReason(FctName, GInvoicing.Trace.AbortedReasonEnum.InvalidPeriod)
            Else

                Invoice.Status = GInvoicing.GDeclaration.EInvoiceStatus.EISControl
                Invoice.CurrencyCode.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value

                If Not Group Is Nothing Then
                    Invoice.Group_CompanyCode.Value = Group.CompanyCode.Value
                    Invoice.Group_Type.Value = Group.GroupType_Code.Value
                    Invoice.Group_Code.Value = Group.Code.Value
                End If
                Invoice.ContractCustomer_CompanyCode.Value = ContractCustomer.CompanyCode.Value
                Invoice.ContractCustomer_Code.Value = ContractCustomer.Code.Value
                Invoice.InvoiceDate.Value = Inv.Value
                Invoice.MoreInfo.Value = False
                Invoice.IType = GInvoicing.GDeclaration.EInvoiceType.EITRide

                ' The calculation runs without storing anything. A failed calculation marks the
                ' invoice as empty, so nothing is stored and False is returned.
                AddNewInvoiceRide = CalculateInvoiceRide(Invoice, False)
                EmptyInvoice = Not AddNewInvoiceRide

                ' Overwrites the amount set by CalculateInvoiceRide with detail minus sale amount
                ' only. This value is what the checks below test and what AddNew stores.
                Invoice.InvoiceAmount.Value = Invoice.DetailAmount.Value - Invoice.SaleAmount.Value

                ' No detail lines means no rides in the period. A zero amount is kept only when
                ' the NullInvoice setting has the bit for its case: all details cancelled, details
                ' fully paid at sale, or all details free. Each check ANDs the setting with one
                ' flag and compares the result to that flag, so other bits do not matter. If none
                ' of the three cases applies, a zero invoice is stored.
                If Invoice.InvoiceDetails.Count = 0 Then
                    EmptyInvoice = True
                    GInvoicing.Trace.WriteAbortedReason(FctName, GInvoicing.Trace.AbortedReasonEnum.NoData)
                ElseIf Invoice.InvoiceAmount.Value = 0 Then
                    If (Invoice.IsAllDetailCancelled) And ((UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.NullInvoice And GInvoicing.GDeclaration.ENullInvoice.ENICancel) <> GInvoicing.GDeclaration.ENullInvoice.ENICancel) Then
                        EmptyInvoice = True
                        GInvoicing.Trace.WriteAbortedReason(FctName, GInvoicing.Trace.AbortedReasonEnum.CancellationNotAllowed)
                    ElseIf (Invoice.DetailAmount.Value = Invoice.SaleAmount.Value) And ((UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.NullInvoice And GInvoicing.GDeclaration.ENullInvoice.ENISalePay) <> GInvoicing.GDeclaration.ENullInvoice.ENISalePay) Then
                        EmptyInvoice = True
                        GInvoicing.Trace.WriteAbortedReason(FctName, GInvoicing.Trace.AbortedReasonEnum.CashNotAllowed)
                    ElseIf (Invoice.NumberOfDetailFree = Invoice.InvoiceDetails.Count) And ((UpgradeSupport.GInvoicingGIGlobal_definst.GI.IConfig.NullInvoice And GInvoicing.GDeclaration.ENullInvoice.ENIFree) <> GInvoicing.GDeclaration.ENullInvoice.ENIFree) Then
                        EmptyInvoice = True
                        GInvoicing.Trace.WriteAbortedReason(FctName, GInvoicing.Trace.AbortedReasonEnum.FreeNotAllowed)
                    End If
                End If

                ' The storage order matters: the invoice header first, then detail, payment and
                ' information lines, and finally the ride links that refer to detail numbers. Each
                ' step runs only if the previous one succeeded.
                If Not EmptyInvoice Then

                    AddNewInvoiceRide = Invoice.AddNew(True)
                    If AddNewInvoiceRide Then AddNewInvoiceRide = Invoice.AddNewAllInvoiceDetail(True)
                    If AddNewInvoiceRide Then AddNewInvoiceRide = Invoice.AddNewAllPaymentDetail(True)
                    If AddNewInvoiceRide Then AddNewInvoiceRide = Invoice.AddNewAllInformationDetail(True)
                    If AddNewInvoiceRide Then AddNewInvoiceRide = AddNewAllInvoiceRides(Invoice, True)

                End If
            End If
        End If

        ' Undoes the entry increment on every path marked empty, including a failed calculation.
        If EmptyInvoice Then NbInvoice = NbInvoice - 1

        GInvoicing.Trace.WriteEnd(FctName)

    End Function

    '***************************************************************************************
    'Private Function CalculateInvoiceRide(ByRef Invoice As GInvoicing.GInvoice, ByRef WithPersist As Boolean) As Boolean
    'Purpose : Calculate Invoice Rides
    '***************************************************************************************
    Private Function CalculateInvoiceRide(ByRef Invoice As GInvoicing.GInvoice, ByRef WithPersist As Boolean) As Boolean
        ' Recomputes a ride invoice from scratch. Amounts and in-memory detail collections are
        ' reset, and DeleteAllDetail is called before the ride lines are rebuilt. Customer-wide
        ' invoice and payment totals and the payment and invoice dates follow. With WithPersist,
        ' the rebuilt details, payments and ride links are written back. The final amount is
        ' detail minus sale, extra discount and partial payment, then rounded: 120 - 20 - 5 - 10 =
        ' 85. This amount is set even when an earlier step failed.
        Dim Amount As GBasic.GBDouble
        Dim RecalculateDate As Boolean
        Dim FctName As String

        FctName = "GICRide.GContractFollowup.CalculateInvoiceRide"

        GInvoicing.Trace.WriteStart(FctName)

        CalculateInvoiceRide = True
        Amount = New GBasic.GBDouble

        Invoice.InvoiceAmount.Value = 0
        Invoice.DetailAmount.Value = 0
        Invoice.SalePayDetailAmount.Value = 0
        Invoice.TermPayDetailAmount.Value = 0
        Invoice.InvoiceAmountTotal.Value = 0
        Invoice.TaxAmount.Value = 0
        Invoice.PaymentAmountTotal.Value = 0

        Invoice.InvoiceDetails = New GInvoicing.GCollectionGInvoiceDetail
        Invoice.SalePaymentDetails = New GInvoicing.GCollectionGSalePaymentDetail
        Invoice.TermPaymentDetails = New GInvoicing.GCollectionGSalePaymentDetail
        CalculateInvoiceRide = Invoice.DeleteAllDetail(True)

        GICRI.Log.Print(TraceLevel.Debug, "CalculateInvoiceRide : " & Invoice.Code.Value)

        If CalculateInvoiceRide Then CalculateInvoiceRide = CalculateInvoiceRideDetail(Invoice)

        If CalculateInvoiceRide Then
            ' Amount is reused for both totals; each call fills it before its value is copied into
            ' the invoice.
            CalculateInvoiceRide = UpgradeSupport.GInvoicingGIGlobal_definst.GI.GetInvoiceTotal(ContractCustomer, Amount)
            Invoice.InvoiceAmountTotal.Value = Amount.Value
        End If

        If CalculateInvoiceRide Then
            CalculateInvoiceRide = UpgradeSupport.GInvoicingGIGlobal_definst.GI.GetPaymentTotal(ContractCustomer, Amount)
            Invoice.PaymentAmountTotal.Value = Amount.Value
        End If

        If CalculateInvoiceRide Then
            ' Only the payment-date result is checked; CalculateInvoiceDate is called for its
            ' effect alone.
            CalculateInvoiceRide = Invoice.CalculatePaymentDate
            Invoice.CalculateInvoiceDate()
        End If

        ' Persisting here writes detail lines, payment lines and ride links, but not the
        ' information lines that AddNewInvoiceRide also stores.
        If WithPersist And CalculateInvoiceRide Then
            CalculateInvoiceRide = Invoice.AddNewAllInvoiceDetail(True)
            If CalculateInvoiceRide Then CalculateInvoiceRide = Invoice.AddNewAllPaymentDetail(True)
            If CalculateInvoiceRide Then CalculateInvoiceRide = AddNewAllInvoiceRides(Invoice, True)
        End If

        Invoice.InvoiceAmount.Value = Invoice.DetailAmount.Value - Invoice.SaleAmount.Value
        Invoice.InvoiceAmount.Value = Invoice.InvoiceAmount.Value - Invoice.ExtraDiscount.Value
        Invoice.InvoiceAmount.Value = Invoice.InvoiceAmount.Value - Invoice.PartialPayment.Value
        Invoice.RoundAmount()

        GInvoicing.Trace.WriteEnd(FctName)

    End Function

    ''' <summary>
    ''' Loads rides not yet invoiced for the invoice period into RideDetails and turns each one into
    ''' a detail line with quantity 1 and the ride's gross price. Lines are numbered from 1 in
    ''' RideDetails order, and each number is written back onto its ride; this is how
    ''' AddNewAllInvoiceRides later ties each link row to its line. Tax is extracted from the gross
    ''' amount and accumulated per tax rate, and each rate's sum is rounded once before being added
    ''' to TaxAmount.
    ''' </summary>
    Private Function CalculateInvoiceRideDetail(ByRef Invoice As GInvoicing.GInvoice) As Boolean
        Dim InvoiceDetail As GInvoicing.GInvoiceDetail
        Dim Rides As GBasic.GBDouble = New GBasic.GBDouble
        Dim k As Integer
        Dim Ride As GRideDetail
        Dim FctName As String
        Dim LignesTVA As GBasic.GGenericCollection(Of Double)
        Dim LigneTVA As Double
        Dim LMt As GBasic.GBDouble
        Dim MtHT As Double

        FctName = "GICRide.GContractFollowup.CalculateInvoiceRideDetail"

        GInvoicing.Trace.WriteStart(FctName)

        LignesTVA = New GGenericCollection(Of Double)

        GICRI.Log.Print(TraceLevel.Debug, "CalculateInvoiceRideDetail : " & Invoice.Code.Value)

        ' Passing False for WithAlreadyInvoiced applies the already-invoiced exclusion and looks
        ' up VAT rates. The Rides total is not used further here.
        CalculateInvoiceRideDetail = GetRides(Invoice.StartDate, Invoice.EndDate, False, Rides)
        k = 1
        If CalculateInvoiceRideDetail Then
            For Each Ride In RideDetails
                InvoiceDetail = New GInvoicing.GInvoiceDetail
                InvoiceDetail.IDType = GInvoicing.GDeclaration.EInvoiceDetailType.EIDTStandard
                InvoiceDetail.OperationDate.Value = Ride.RideDate.Value
                InvoiceDetail.AccountingDate.Value = Ride.RideDate.Value
                InvoiceDetail.CompanyCode.Value = Invoice.CompanyCode.Value
                InvoiceDetail.Invoice_Code.Value = Invoice.Code.Value
                ' Reference concatenates the trimmed ticket code and usage with no separator.
                InvoiceDetail.Reference.Value = Trim(Ride.TicketCode.Value) & Trim(Ride.Usage)
                InvoiceDetail.Label.Value = Ride.Label.Value
                InvoiceDetail.Voucher.Value = Ride.Voucher.Value
                InvoiceDetail.Num = k
                k = k + 1
                Ride.InvoiceDetail_Num = InvoiceDetail.Num
                InvoiceDetail.Quantity.Value = 1
                InvoiceDetail.Amount.Value = Ride.Amount.Value
                InvoiceDetail.UnitPrice.Value = Ride.Amount.Value
                ' Amount is formatted to the main currency's precision, while DetailAmount below
                ' adds the unformatted ride amount.
                InvoiceDetail.Amount.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(InvoiceDetail.Amount.Value)
                InvoiceDetail.TaxRate.Value = Ride.TaxRate.Value
                InvoiceDetail.PriceGroup_Code.Value = Ride.ValPriceGroup_Code.Value
                InvoiceDetail.PriceGroup_CompanyCode.Value = Ride.ValPriceGroup_CompanyCode.Value
                ' Prices include tax, so the net part is gross*100/(100+rate). A 12.00 ride at
                ' rate 20 gives 10.00 net and 2.00 tax.
                MtHT = (100 * Ride.Amount.Value) / (100 + InvoiceDetail.TaxRate.Value)
                LMt = New GBasic.GBDouble
                LMt.Value = Ride.Amount.Value - MtHT

                ' Sums are keyed by the rate's string form. An existing sum is read, increased by
                ' this line's tax, and stored back under the same key by removing and re-adding
                ' it.
                If LignesTVA.ExistItem(InvoiceDetail.TaxRate.Value.ToString) Then
                    LigneTVA = LignesTVA.FindItem(InvoiceDetail.TaxRate.Value.ToString)
                    LigneTVA += LMt.Value
                    LignesTVA.Remove(InvoiceDetail.TaxRate.Value.ToString)
                    LignesTVA.Add(LigneTVA, InvoiceDetail.TaxRate.Value.ToString)
                Else
                    LignesTVA.Add(LMt.Value, InvoiceDetail.TaxRate.Value.ToString)
                End If
                Invoice.DetailAmount.Value = Invoice.DetailAmount.Value + Ride.Amount.Value
                Invoice.InvoiceDetails.Add(InvoiceDetail)
            Next
            Dim LignesTVAunity As Double
            ' Rounding is done per rate rather than per line. Three 1.00 rides at rate 20 each
            ' carry 0.1667 tax, which sums to 0.50, whereas rounding each line first would give
            ' 0.51.
            For Each LignesTVAunity In LignesTVA
                Invoice.TaxAmount.Value = Invoice.TaxAmount.Value + UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.RoundCurrencyPrecision(LignesTVAunity)
            Next
        End If

        GInvoicing.Trace.WriteEnd(FctName)

    End Function


    '***************************************************************************************
    'Private Function GenerateRTurnOverInvoice() As Boolean
    'Purpose : Return Turn Over based on billed ride invoices
    '***************************************************************************************
    Private Function GenerateRTurnOverInvoice() As Boolean
        ' Sums InvoiceAmount over validated ride invoices of this contract customer issued by the
        ' customer's own company, and stores the result in RTurnOverInvoice. The amount is reset
        ' to 0 first; a SUM over no matching rows returns NULL, which leaves it at 0.
        Dim StrSql As String
        Dim RsSql As GBasic.GMDBResultSet = Nothing

        GenerateRTurnOverInvoice = True
        RTurnOverInvoice.Value = 0


        StrSql = " SELECT sum(I.InvoiceAmount) as Amount"
        StrSql = StrSql & " FROM Invoice as I"
        ' No operator is written after these column names; each VBtoSQLEgal call supplies the
        ' comparison that follows.
        StrSql = StrSql & " WHERE I.CompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal
        StrSql = StrSql & " AND I.ContractCustomer_CompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal
        StrSql = StrSql & " AND I.ContractCustomer_Code" & ContractCustomer.Code.VBtoSQLEgal
        StrSql = StrSql & " AND I.Status = " & GInvoicing.GDeclaration.EInvoiceStatus.EISValid
        StrSql = StrSql & " AND I.IType = " & GInvoicing.GDeclaration.EInvoiceType.EITRide
        GenerateRTurnOverInvoice = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(StrSql, RsSql)
        If GenerateRTurnOverInvoice And Not IsDBNull(RsSql.rdoColumns("Amount").Value) Then RTurnOverInvoice.Value = RsSql.rdoColumns("Amount").Value
        ' The result set is closed whenever one was returned, including when the query reported
        ' failure.
        If RsSql IsNot Nothing Then RsSql.Close()


    End Function

    ''' <summary>
    ''' Builds the ride filters for a contract customer. For each sale price group of the contract
    ''' that has a valorisation price group, it walks the customer's invoicing filters for that sale
    ''' price group with FindFirstInvoicingFilter and FindNextInvoicingFilter, copying each one into
    ''' a GRideFilter. The same InvoicingFilter object receives each record in turn, so its fields
    ''' are copied before the next call. Returns Nothing when the contract's sale price group list
    ''' can't be read, which makes GetRides fail, and an empty collection when no filter matches.
    ''' </summary>
    Friend Function InitializeFilters(ByVal ContractCustomerCompany As GBasic.GBString, ByVal ContractCustomerCode As GBasic.GBString) As GSDControl.GCollectionGRideFilter

        Dim InvoicingFilter As GAccount.GInvoicingFilter = New GAccount.GInvoicingFilter
        Dim b As Boolean
        Dim ValorisationPriceGrpList As GBasic.GCollectionGCodeAndCompany = New GBasic.GCollectionGCodeAndCompany
        Dim RideFilters As GSDControl.GCollectionGRideFilter = New GSDControl.GCollectionGRideFilter

        b = Contract.GetSalePriceGroupeList(ValorisationPriceGrpList)
        If Not b Then Return Nothing

        For Each CodeAndCompany As GBasic.GCodeAndCompany In ValorisationPriceGrpList
            If Not IsNothing(Contract.ValorisationPriceGroup(New GBasic.GBString(CodeAndCompany.CompanyCode), New GBasic.GBString(CodeAndCompany.Code))) Then
                ' Filters are looked up by customer code and sale price group code only.
                b = UpgradeSupport.GAccountGAGlobal_definst.GA.FindFirstInvoicingFilter(ContractCustomerCode, New GBasic.GBString(CodeAndCompany.Code), InvoicingFilter)
                Do While b = True
                    Dim filter As GSDControl.GRideFilter = New GSDControl.GRideFilter
                    With filter
                        .CardSerialNumber = InvoicingFilter.SerialNumber.Value
                        .PermissionId = InvoicingFilter.PermissionId.Value
                        .PriceGroupCode = InvoicingFilter.SalePriceGroup_Code.Value
                        .PriceGroupCompanyCode = InvoicingFilter.SalePriceGroup_CompanyCode.Value
                        .TicketCompanyCode = InvoicingFilter.TicketCompanyCode.Value
                        .TicketCode = InvoicingFilter.TicketCode.Value
                        .Usage = InvoicingFilter.Usage
                        .Voucher = InvoicingFilter.Voucher.Value
                    End With

                    RideFilters.Add(filter)

                    b = UpgradeSupport.GAccountGAGlobal_definst.GA.FindNextInvoicingFilter(InvoicingFilter)

                Loop
            End If
        Next

        Return RideFilters

    End Function

    ''' <summary>
    ''' Used in ticket mode to drop filters that already appear among invoiced rides. Each key has
    ''' the date-serial-permission shape that GetRides checks in day mode, with the date part taken
    ''' from a GBDate set to null, so a match depends on the invoiced rides being keyed the same
    ''' way. Kept filters stay in input order.
    ''' </summary>
    Private Function GetUnInvoicedSales(ByVal Sales As GSDControl.GCollectionGRideFilter, ByVal invoicedRides As GGenericCollection(Of GInvoicing.GInvoiceRide)) As GSDControl.GCollectionGRideFilter

        Dim UnInvoicedSale As GSDControl.GCollectionGRideFilter
        Dim sKey As String
        Dim aDate As GBDate
        Dim sToday As String

        UnInvoicedSale = New GSDControl.GCollectionGRideFilter
        aDate = New GBasic.GBDate
        aDate.SetDateNull()

        sKey = ""
        sToday = aDate.Value.ToShortDateString()
        For Each sale As GSDControl.GRideFilter In Sales
            sKey = sToday & "-" & sale.CardSerialNumber & "-" & sale.PermissionId
            If Not invoicedRides.ExistItem(sKey) Then
                UnInvoicedSale.Add(sale)
            End If
        Next

        Return UnInvoicedSale

    End Function

    ''' <summary>
    ''' Resets TotalAmount and RideDetails and builds the filters. It then asks
    ''' GAccessControl.CurrentAccessControl.GetRideForInvoicing for rides in the company, period and
    ''' invoicing mode, and prices each accepted ride. With WithAlreadyInvoiced False, ticket mode
    ''' removes invoiced filters before the query and day mode skips each ride whose
    ''' date-serial-permission key is already invoiced. With True, every returned ride is kept and
    ''' VAT is 0. Returns False when filters can't be built, a needed VAT rate is missing, or a
    ''' price is missing.
    ''' </summary>
    Private Function GetRides(ByRef StartDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef WithAlreadyInvoiced As Boolean, ByRef TotalAmount As GBasic.GBDouble) As Boolean

        Dim InvoicedSales As GBasic.GGenericCollection(Of GInvoicing.GInvoiceRide)

        Dim Rst As GBasic.GMDBResultSet = Nothing
        Dim Amount As GBasic.GBDouble = New GBasic.GBDouble
        Dim VAT As GBasic.GBDouble = New GBasic.GBDouble
        Dim Ticket As GData.GTicket = New GData.GTicket
        Dim aDate As GBasic.GBDate = New GBasic.GBDate
        Dim Ride As GRideDetail
        Dim b As Boolean
        Dim TicketFound As Boolean
        Dim PriceGroup As GData.GPriceGroup
        Dim AddLine As Boolean
        Dim InvoiceRide As GInvoicing.GInvoiceRide = New GInvoicing.GInvoiceRide
        Dim MDCNum As String
        ' Text placed before the ticket label on every priced ride.
        Dim TicketMsg As String = GGlobal.MMessage.FindMessage(GDeclaration.EGICRDomain.EGICRDContractFollowup, 0)
        Dim filters As GSDControl.GCollectionGRideFilter

        GetRides = True
        TotalAmount.Value = 0
        RideDetails = New GICRide.GCollectionGRideDetail
        MDCNum = ""

        filters = InitializeFilters(ContractCustomer.CompanyCode, ContractCustomer.Code)
        If filters Is Nothing Then Return False
        GICRI.Log.Print(TraceLevel.Debug, "GetRides _ RideFilters : " & filters.Count)

        InvoicedSales = GGInvoicing.GetAllInvoiceRides(ContractCustomer)

        If Contract.InvoiceMode = GSDControl.IRide.RideForInvoicingModeEnum.RideForInvoicingModeTicket AndAlso WithAlreadyInvoiced = False Then
            filters = GetUnInvoicedSales(filters, InvoicedSales)
            GICRI.Log.Print(TraceLevel.Debug, "GetRides _ UnInvoicedRideFilters : " & filters.Count)
        End If

        Dim RideViews As GSDControl.GCollectionGRideView = GSDControl.GAccessControl.CurrentAccessControl.GetRideForInvoicing(GICRI.Company.Code.Value, StartDate.Value, EndDate.Value, Contract.InvoiceMode, filters)

        If Not RideViews Is Nothing Then GICRI.Log.Print(TraceLevel.Debug, "GetRides _ RideViews : " & RideViews.Count())

        ' Maps each sale price group, keyed as company|code, to its loaded valorisation price
        ' group, so each ride is priced with the group that values its sale price group. A sale
        ' group missing from the contract's mapping, or whose valorisation group is not found,
        ' gets no entry.
        Dim PriceGrpCollectionBySalePriceGrp As GData.GCollectionGPriceGroup = New GData.GCollectionGPriceGroup
        Dim aValPriceGrp As GBasic.GCodeAndCompany
        Dim ValPriceGrpList As GBasic.GCollectionGCodeAndCompany = New GBasic.GCollectionGCodeAndCompany


        Dim aPG As GData.GPriceGroup = Nothing

        b = Contract.GetSalePriceGroupeList(ValPriceGrpList)

        For Each SaleCodeAndCompany As GBasic.GCodeAndCompany In ValPriceGrpList
            aValPriceGrp = Contract.ValorisationPriceGroup(New GBasic.GBString(SaleCodeAndCompany.CompanyCode), New GBasic.GBString(SaleCodeAndCompany.Code))
            If Not IsNothing(aValPriceGrp) Then
                aPG = New GData.GPriceGroup
                b = UpgradeSupport.GDataGDGlobal_definst.GD.FindPriceGroup(New GBasic.GBString(aValPriceGrp.CompanyCode), New GBasic.GBString(aValPriceGrp.Code), aPG)
                If b Then
                    PriceGrpCollectionBySalePriceGrp.Add(aPG, SaleCodeAndCompany.CompanyCode & "|" & SaleCodeAndCompany.Code)
                End If
            End If

        Next

        ' b holds the last result from the mapping loop above, or from GetSalePriceGroupeList when
        ' that list is empty. Rides are priced only when b is True and rides were returned.
        If b And Not RideViews Is Nothing Then

            For Each RideView As GSDControl.GRideView In RideViews

                If WithAlreadyInvoiced Then
                    AddLine = True
                ElseIf Contract.InvoiceMode = GSDControl.IRide.RideForInvoicingModeEnum.RideForInvoicingModeDay Then

                    aDate = New GBasic.GBDate(RideView.RideDate)
                    ' InvoicedSales being Nothing means nothing counts as invoiced. The key joins
                    ' the ride's short date, card serial number and permission id with dashes.
                    AddLine = InvoicedSales Is Nothing OrElse Not InvoicedSales.ExistItem(aDate.Value.ToShortDateString() & "-" & RideView.CardSerialNumber & "-" & RideView.PermissionId)
                Else
                    AddLine = True
                End If

                If AddLine Then

                    Ride = New GRideDetail
                    Ride.RideDate = New GBasic.GBDate(RideView.RideDate)

                    PriceGroup = PriceGrpCollectionBySalePriceGrp(RideView.PriceGroupCompanyCode & "|" & RideView.PriceGroupCode)

                    TicketFound = UpgradeSupport.GDataGDGlobal_definst.GD.FindTicketWithoutKeyInPG(PriceGroup.CompanyCode, PriceGroup.Code, New GBasic.GBString(RideView.TicketCompanyCode), New GBasic.GBString(RideView.TicketCode), RideView.Usage, Ticket)
                    GICRI.Log.Print(TraceLevel.Debug, "GetRides _ Loading Ticket : " & RideView.TicketCode & " : " & TicketFound.ToString)
                    If Not TicketFound Then GICRI.Log.Print(TraceLevel.Debug, "GetRides _ Loading Ticket :( " & PriceGroup.CompanyCode.Value & ") (" & PriceGroup.Code.Value & ") (" & RideView.TicketCompanyCode & ") (" & RideView.TicketCode & ") (" & RideView.ToString() & ")")
                    ' Rides whose ticket is not linked to the valorisation price group are skipped
                    ' without being counted or stored.
                    If Not PriceGroup.IsLinkTicketGroup(Ticket.Code, Ticket.MinUnit) Then Continue For

                    If TicketFound Then
                        If Not WithAlreadyInvoiced Then

                            'VAT Rate
                            b = UpgradeSupport.GDataGDGlobal_definst.GD.FindTaxRate(Ticket.Tax_CompanyCode, Ticket.TaxCode, Ride.RideDate, VAT)
                            GICRI.Log.Print(TraceLevel.Debug, "GetRides _ Loading VAT : " & Ticket.TaxCode.Value & " : " & b.ToString())

                            ' A missing VAT rate ends the loop with b False, so GetRides returns
                            ' False with the rides gathered so far left in RideDetails.
                            If Not b Then
                                GICRI.Log.Print(TraceLevel.Debug, "GetRides _ Loading VAT :( " & Ticket.Tax_CompanyCode.Value & ") (" & Ticket.TaxCode.Value & ") (" & Ride.RideDate.DateFormatString() & ")")
                                Exit For
                            End If
                        Else
                            ' Turnover needs no tax split, so VAT is zero when already invoiced
                            ' rides are included.
                            VAT.Value = 0
                        End If
                    End If

                    If TicketFound = True Then
                        'Price
                        b = PriceGroup.FindPriceWithDate(Ticket, RideView.Usage, UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code, Ride.RideDate, Amount, False)
                        GICRI.Log.Print(TraceLevel.Debug, "GetRides _ Loading Price : " & Ticket.Code.Value & " : " & b.ToString)
                        ' A missing price returns False immediately, leaving RideDetails partly
                        ' filled.
                        If Not b Then
                            GICRI.Log.Print(TraceLevel.Debug, "GetRides _ Loading Price :( " & Ticket.Code.Value & ") (" & RideView.Usage.ToString() & ") (" & Ride.RideDate.DateFormatString() & ")")
                            Return False
                        End If
                    End If

                    If TicketFound = True Then
                        Ride.Amount.Value = Amount.Value
                        Ride.TicketCode.Value = Ticket.Code.Value
                        Ride.Label.Value = TicketMsg & " - " & Ticket.Label.Value
                        ' The same GICRI.PriceGroup flag also sets PriceGroup on the invoices
                        ' created in AddNewInvoice; here it appends the valorisation group code to
                        ' the label.
                        If GICRI.PriceGroup.Value Then
                            Ride.Label.Value &= " (" & PriceGroup.Code.Value & ")"
                        End If
                        Ride.TaxRate.Value = VAT.Value

                        Ride.MinUnit = Ticket.MinUnit
                        Ride.Usage = RideView.Usage
                        Ride.SerialNumber = New GBasic.GBString(RideView.CardSerialNumber)
                        Ride.PermissionId.Value = RideView.PermissionId
                        Ride.Voucher.Value = RideView.Voucher
                        ' The ride keeps its valorisation group, which CalculateInvoiceRideDetail
                        ' copies into the detail line's price group fields.
                        Ride.ValPriceGroup_Code.Value = PriceGroup.Code.Value
                        Ride.ValPriceGroup_CompanyCode.Value = PriceGroup.CompanyCode.Value
                        TotalAmount.Value = TotalAmount.Value + Ride.Amount.Value
                    End If


                    ' Rides whose ticket was not found are logged but neither priced, counted nor
                    ' added.
                    If TicketFound = True Then
                        RideDetails.Add(Ride)
                    End If

                    GICRI.Log.Print(TraceLevel.Debug, "GetRides _ AddLine: " & TicketFound.ToString)

                End If

            Next

        End If

        ' The result is the last value of b: from the last VAT or price lookup inside the loop, or
        ' from the mapping loop when no ride reached those lookups.
        GetRides = b

    End Function

    Private Enum EGContractFollowUp
        ElblRide
    End Enum

#Region "Event BeforeProcess"


    Public Event BeforeProcess(ByVal nbStep As Integer)
#End Region

#Region "Event StatusChange"

    Public Event StatusChanged(ByVal status As String)

#End Region

#Region "Event ProcessStep"

    Public Event ProcessStep()

#End Region

    ''' <summary>
    ''' Loads one stored detail line, identified by company, invoice code and line number, into the
    ''' caller's InvoiceDetail. That object must already exist, since its fields are assigned in
    ''' place. Returns False when the query fails or yields no result set, leaving the caller's
    ''' object unchanged. Only the current row of the result set is read, and Num is inserted into
    ''' the query as a plain number.
    ''' </summary>
    Public Function FindInvoiceDetail(ByVal CompanyCode As GBString, ByVal InvoiceCode As GBString, ByVal Num As Integer, ByRef InvoiceDetail As GInvoicing.GInvoiceDetail) As Boolean
        Dim StrSql As String
        Dim RsSql As GBasic.GMDBResultSet = Nothing

        FindInvoiceDetail = True

        StrSql = "SELECT ID.CompanyCode,ID.Invoice_Code,ID.IDType,ID.Num,ID.AccountingDate,ID.OperationDate,"
        StrSql += "ID.Reference,ID.Label,ID.Quantity,ID.UnitPrice,ID.TaxRate,ID.Amount,"
        StrSql += "ID.Voucher,ID.PriceGroup_Code,ID.PriceGroup_CompanyCode"
        StrSql += " FROM InvoiceDetail AS ID"
        StrSql += " WHERE ID.CompanyCode" & CompanyCode.VBtoSQLEgal
        StrSql += " AND ID.Invoice_Code" & InvoiceCode.VBtoSQLEgal
        StrSql += " AND Num=" & Num

        FindInvoiceDetail = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResultNoNbr(StrSql, RsSql)
        FindInvoiceDetail = FindInvoiceDetail And Not RsSql Is Nothing

        If FindInvoiceDetail Then

            With InvoiceDetail
                .CompanyCode.SQLToVB(RsSql.rdoColumns("CompanyCode").Value)
                .Invoice_Code.SQLToVB(RsSql.rdoColumns("Invoice_Code").Value)
                .IDType = RsSql.rdoColumns("IDType").Value
                .Num = RsSql.rdoColumns("Num").Value
                .AccountingDate.SQLToVB(RsSql.rdoColumns("AccountingDate").Value)
                .OperationDate.SQLToVB(RsSql.rdoColumns("OperationDate").Value)
                .Reference.SQLToVB(RsSql.rdoColumns("Reference").Value)
                .Label.SQLToVB(RsSql.rdoColumns("Label").Value)
                .Quantity.Value = RsSql.rdoColumns("Quantity").Value
                .UnitPrice.Value = RsSql.rdoColumns("UnitPrice").Value
                .TaxRate.Value = RsSql.rdoColumns("TaxRate").Value
                .Amount.Value = RsSql.rdoColumns("Amount").Value
                .Voucher.SQLToVB(RsSql.rdoColumns("Voucher").Value)
                .PriceGroup_CompanyCode.SQLToVB(RsSql.rdoColumns("PriceGroup_CompanyCode").Value)
                .PriceGroup_Code.SQLToVB(RsSql.rdoColumns("PriceGroup_Code").Value)
            End With

            FindInvoiceDetail = True
        End If
        If RsSql IsNot Nothing Then RsSql.Close()
    End Function

End Class
