' Holds one invoice's header amounts, dates and codes together with four detail collections, and
' drives its life cycle through the invoicing managers reached via GGlobal. AddNew assigns the
' invoice code, from the invoice group's configuration or the default, and copies presentation
' settings before handing the invoice to GGlobal.MInvoice; the AddNewAll* methods then stamp that
' code on each detail and save it. Validate moves a Control invoice to Valid inside paired
' invoicing and accounting transactions, marking operations as invoiced and advancing the customer
' follow-up date, and UnValidate reverses those steps. Edition fills the shared GReportDoc with
' formulas, subreport settings and optional mail parameters before starting the report. Status is
' the gate these methods share: deletes are refused for Valid invoices, and code changes happen
' only in Control.
Option Strict Off
Option Explicit On

Imports GBasicCS
Imports GBasic
Imports GData
Imports GAccount
Imports GUI

''' <summary>
''' New instances start in Control status with Standard type and fixed date mode. Most persistence
''' methods take GCommit by reference and open their own transaction only when it is True, so calls
''' nested inside another transaction pass False.
''' </summary>
Public Class GInvoice
    ' Invoice Details
    Public InvoiceDetails As New GCollectionGInvoiceDetail
    ''' <summary>
    ''' Sale payment lines; AddNewAllPaymentDetail saves these before TermPaymentDetails, both
    ''' inside the same optional transaction.
    ''' </summary>
    Public SalePaymentDetails As New GCollectionGSalePaymentDetail
    ''' <summary>
    ''' Term payment lines, of the same element type as SalePaymentDetails, saved after them by
    ''' AddNewAllPaymentDetail.
    ''' </summary>
    Public TermPaymentDetails As New GCollectionGSalePaymentDetail
    ''' <summary>
    ''' Information lines, of the same element type as InvoiceDetails but saved separately by
    ''' AddNewAllInformationDetail.
    ''' </summary>
    Public InformationDetails As New GCollectionGInvoiceDetail
    ''' <summary>
    ''' Voucher values that GetInvoiceVouchersString joins into a comma-separated SQL list when
    ''' LimitVoucher is set; Validate passes that list to every accounting invoicing call.
    ''' </summary>
    Public InvoiceVouchers As New GCollectionGBString
    ' Invoice properties
    Private mvarCompanyCode As New GBString
    Private mvarCode As New GBString
    Private mvarComment As New GBString
    Private mvarExternalRef As New GBString
    ''' <summary>
    ''' Set to Now in the constructor and set again by AddNew at insertion.
    ''' </summary>
    Private mvarCreationDate As New GBDate
    Private mvarStartDate As New GBDate
    Private mvarEndDate As New GBDate
    Private mvarInvoiceDate As New GBDate
    ''' <summary>
    ''' Set to Now by Validate and nulled by UnValidate; each puts the previous value back if its
    ''' steps fail.
    ''' </summary>
    Private mvarValidationDate As New GBDate
    Private mvarPaymentDate As New GBDate
    Private mvarIrrecoverableDate As New GBDate
    ''' <summary>
    ''' Life-cycle state. It starts as EISControl, Validate moves it to EISValid and UnValidate
    ''' moves it back, and deletes and code changes check it first.
    ''' </summary>
    Private mvarStatus As GDeclaration.EInvoiceStatus
    Private mvarEdit As New GBBoolean
    Private mvarSaveSaleAmount As New GBBoolean
    Private mvarIrrecoverable As New GBBoolean
    Private mvarCurrencyCode As New GBString
    ''' <summary>
    ''' Copied into PaymentAmountRest on validation, and the base of the printed total in Edition.
    ''' </summary>
    Private mvarInvoiceAmount As New GBDouble
    Private mvarTaxAmount As New GBDouble
    Private mvarSaleAmount As New GBDouble
    Private mvarAdjustmentAmount As New GBDouble
    ''' <summary>
    ''' With PaymentAmountTotal, printed when the totals bit is set; their difference is the
    ''' carried-over balance in Edition.
    ''' </summary>
    Private mvarInvoiceAmountTotal As New GBDouble
    Private mvarPaymentAmountTotal As New GBDouble
    Private mvarCreditAmount As New GBDouble
    Private mvarCreditAmountRest As New GBDouble
    ''' <summary>
    ''' Set equal to InvoiceAmount by Validate before rounding.
    ''' </summary>
    Private mvarPaymentAmountRest As New GBDouble
    ''' <summary>
    ''' A non-zero value adds the contract discount block to the printout.
    ''' </summary>
    Private mvarContractDiscount As New GBDouble
    Private mvarExtraDiscount As New GBDouble
    Private mvarEDComment As New GBString
    Private mvarPartialPayment As New GBDouble
    Private mvarPPComment As New GBString
    ''' <summary>
    ''' Chooses the report layout in Edition by comparison with MInvoice1, MInvoice2 and MInvoice3.
    ''' </summary>
    Private mvarDetailPresentation As GDeclaration.EIDetailPresentation
    ''' <summary>
    ''' Used as bit flags; Edition tests the eitptotals bit of this invoice's value.
    ''' </summary>
    Private mvarTotalsPresentation As GDeclaration.EITotalsPresentation
    Private mvarRollup As GDeclaration.EIRollup
    Private mvarGroup_CompanyCode As New GBString
    Private mvarGroup_Type As New GBString
    ''' <summary>
    ''' Group_Code decides how AddNew picks the code and whether Validate and UnValidate work on the
    ''' per-group follow-up link or on the plain follow-up date.
    ''' </summary>
    Private mvarGroup_Code As New GBString
    Private mvarContractcustomer_CompanyCode As New GBString
    Private mvarContractcustomer_Code As New GBString
    ''' <summary>
    ''' A non-zero value sets the ComExist report formula.
    ''' </summary>
    Private mvarInformationAmount As New GBDouble
    Private mvarTaxInformationAmount As New GBDouble
    Private mvarMoreInfo As New GBBoolean
    Private mvarPriceGroup As New GBBoolean
    Private mvarAdjustment As New GBBoolean
    ''' <summary>
    ''' Invoice type. It selects which accounting operations Validate and UnValidate touch, and a
    ''' contract-discount type is turned into Standard by a successful Validate.
    ''' </summary>
    Private mvarIType As GDeclaration.EInvoiceType
    ''' <summary>
    ''' Tax-inclusive detail total as printed. Edition derives from it the amount excluding tax, the
    ''' amount before adjustment and the amount before contract discount.
    ''' </summary>
    Private mvarDetailAmount As New GBDouble
    Private mvarSalePayDetailAmount As New GBDouble
    Private mvarTermPayDetailAmount As New GBDouble
    ''' <summary>
    ''' When True, Validate restricts the accounting operations it marks to the vouchers in
    ''' InvoiceVouchers.
    ''' </summary>
    Private mvarLimitVoucher As New GBBoolean
    ''' <summary>
    ''' Only EIDMLastAccountingDate makes CalculateInvoiceDate act; the constructor starts it at
    ''' EIDMFixedDate.
    ''' </summary>
    Private mvarIDateMode As GDeclaration.EIDateMode

    Private mvarIsAlreadySent As New GBBoolean
    ''' <summary>
    ''' Mail settings stored by SetSubjectAndBody and read by Edition. Subject, body and copy lists
    ''' are applied only when the sender is non-empty.
    ''' </summary>
    Private _EmailSubject As String
    Private _EmailBody As String
    Private _EmailCC As String
    Private _EmailCCi As String
    Private _EmailFrom As String

    ''' <summary>
    ''' Subreport formula indexes. Of these constants only IContractCustomer is read below, as the
    ''' base slot of the contract-customer subreport formulas, from base + 0 to base + 10.
    ''' </summary>
    Private Const IContractCustomer As Short = 0
    Private Const ICompany As Short = 1
    Private Const ILimitDateOfPayment As Short = 2
    Private Const ITax As Short = 3
    Private Const IDateOfPayment As Short = 4
    Private Const IPaymentType As Short = 5
    Private Const IAccount As Short = 6
    Private Const IMonthCom As Short = 7

    ''' <summary>
    ''' Report document reused by every Edition call; Edition calls Reset on it before filling it.
    ''' </summary>
    Private CRP As New GUI.GReportDoc

    ''' <summary>
    ''' Any mode other than EIDMLastAccountingDate leaves InvoiceDate exactly as it was set.
    ''' </summary>
    Public Property IDateMode() As GDeclaration.EIDateMode
        Get
            IDateMode = mvarIDateMode
        End Get
        Set(ByVal Value As GDeclaration.EIDateMode)
            mvarIDateMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by Validate to decide whether the voucher list is built and passed on.
    ''' </summary>
    Public Property LimitVoucher() As GBBoolean
        Get
            LimitVoucher = mvarLimitVoucher
        End Get
        Set(ByVal Value As GBBoolean)
            mvarLimitVoucher = Value
        End Set
    End Property
    Public Property SaveSaleAmount() As GBBoolean
        Get
            SaveSaleAmount = mvarSaveSaleAmount
        End Get
        Set(ByVal Value As GBBoolean)
            mvarSaveSaleAmount = Value
        End Set
    End Property

    Public Property Edit() As GBBoolean
        Get
            Edit = mvarEdit
        End Get
        Set(ByVal Value As GBBoolean)
            mvarEdit = Value
        End Set
    End Property
    Public Property Irrecoverable() As GBBoolean
        Get
            Irrecoverable = mvarIrrecoverable
        End Get
        Set(ByVal Value As GBBoolean)
            mvarIrrecoverable = Value
        End Set
    End Property

    ''' <summary>
    ''' Mandatory requires it to be non-empty for AddNew and Update. CalculatePaymentDate and
    ''' Edition use it as the company of the contract-customer lookup.
    ''' </summary>
    Public Property CompanyCode() As GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarCompanyCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Also required by Mandatory. AddNew overwrites it, and the AddNewAll* methods copy it into
    ''' each detail's Invoice_Code.
    ''' </summary>
    Public Property Code() As GBString
        Get
            Code = mvarCode
        End Get
        Set(ByVal Value As GBString)
            mvarCode = Value
        End Set
    End Property
    Public Property Comment() As GBString
        Get
            Comment = mvarComment
        End Get
        Set(ByVal Value As GBString)
            mvarComment = Value
        End Set
    End Property
    Public Property ExternalRef() As GBString
        Get
            ExternalRef = mvarExternalRef
        End Get
        Set(ByVal Value As GBString)
            mvarExternalRef = Value
        End Set
    End Property
    Public Property Group_CompanyCode() As GBString
        Get
            Group_CompanyCode = mvarGroup_CompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarGroup_CompanyCode = Value
        End Set
    End Property
    Public Property Group_Type() As GBString
        Get
            Group_Type = mvarGroup_Type
        End Get
        Set(ByVal Value As GBString)
            mvarGroup_Type = Value
        End Set
    End Property
    Public Property Group_Code() As GBString
        Get
            Group_Code = mvarGroup_Code
        End Get
        Set(ByVal Value As GBString)
            mvarGroup_Code = Value
        End Set
    End Property
    ''' <summary>
    ''' CalculatePaymentDate and Edition look the customer up with CompanyCode and this code, while
    ''' Validate uses ContractCustomer_CompanyCode with it.
    ''' </summary>
    Public Property ContractCustomer_Code() As GBString
        Get
            ContractCustomer_Code = mvarContractcustomer_Code
        End Get
        Set(ByVal Value As GBString)
            mvarContractcustomer_Code = Value
        End Set
    End Property
    Public Property ContractCustomer_CompanyCode() As GBString
        Get
            ContractCustomer_CompanyCode = mvarContractcustomer_CompanyCode
        End Get
        Set(ByVal Value As GBString)
            mvarContractcustomer_CompanyCode = Value
        End Set
    End Property
    Public Property CurrencyCode() As GBString
        Get
            CurrencyCode = mvarCurrencyCode
        End Get
        Set(ByVal Value As GBString)
            mvarCurrencyCode = Value
        End Set
    End Property
    Public Property CreationDate() As GBDate
        Get
            CreationDate = mvarCreationDate
        End Get
        Set(ByVal Value As GBDate)
            mvarCreationDate = Value
        End Set
    End Property
    Public Property StartDate() As GBDate
        Get
            StartDate = mvarStartDate
        End Get
        Set(ByVal Value As GBDate)
            mvarStartDate = Value
        End Set
    End Property
    ''' <summary>
    ''' End of the invoiced period. Validate moves the follow-up's last invoice date forward to it,
    ''' and it also appears in the period caption and in the attachment file name.
    ''' </summary>
    Public Property EndDate() As GBDate
        Get
            EndDate = mvarEndDate
        End Get
        Set(ByVal Value As GBDate)
            mvarEndDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Base date for CalculatePaymentDate. It is recomputed from the details only in
    ''' last-accounting-date mode.
    ''' </summary>
    Public Property InvoiceDate() As GBDate
        Get
            InvoiceDate = mvarInvoiceDate
        End Get
        Set(ByVal Value As GBDate)
            mvarInvoiceDate = Value
        End Set
    End Property
    Public Property ValidationDate() As GBDate
        Get
            ValidationDate = mvarValidationDate
        End Get
        Set(ByVal Value As GBDate)
            mvarValidationDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Written by CalculatePaymentDate and printed in the limit-date subreport only when it is not
    ''' null.
    ''' </summary>
    Public Property PaymentDate() As GBDate
        Get
            PaymentDate = mvarPaymentDate
        End Get
        Set(ByVal Value As GBDate)
            mvarPaymentDate = Value
        End Set
    End Property
    Public Property IrrecoverableDate() As GBDate
        Get
            IrrecoverableDate = mvarIrrecoverableDate
        End Get
        Set(ByVal Value As GBDate)
            mvarIrrecoverableDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Rounded by RoundAmount and used as the tax-inclusive total in Edition.
    ''' </summary>
    Public Property DetailAmount() As GBDouble
        Get
            DetailAmount = mvarDetailAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarDetailAmount = Value
        End Set
    End Property
    Public Property SalePayDetailAmount() As GBDouble
        Get
            SalePayDetailAmount = mvarSalePayDetailAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarSalePayDetailAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' Its sign chooses the adjustment caption in Edition. A negative value is printed only when
    ''' ShowNegativeAmount is on.
    ''' </summary>
    Public Property AdjustmentAmount() As GBDouble
        Get
            AdjustmentAmount = mvarAdjustmentAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarAdjustmentAmount = Value
        End Set
    End Property
    Public Property TermPayDetailAmount() As GBDouble
        Get
            TermPayDetailAmount = mvarTermPayDetailAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarTermPayDetailAmount = Value
        End Set
    End Property
    Public Property InvoiceAmount() As GBDouble
        Get
            InvoiceAmount = mvarInvoiceAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarInvoiceAmount = Value
        End Set
    End Property
    Public Property TaxAmount() As GBDouble
        Get
            TaxAmount = mvarTaxAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarTaxAmount = Value
        End Set
    End Property
    Public Property SaleAmount() As GBDouble
        Get
            SaleAmount = mvarSaleAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarSaleAmount = Value
        End Set
    End Property
    Public Property InvoiceAmountTotal() As GBDouble
        Get
            InvoiceAmountTotal = mvarInvoiceAmountTotal
        End Get
        Set(ByVal Value As GBDouble)
            mvarInvoiceAmountTotal = Value
        End Set
    End Property
    Public Property PaymentAmountTotal() As GBDouble
        Get
            PaymentAmountTotal = mvarPaymentAmountTotal
        End Get
        Set(ByVal Value As GBDouble)
            mvarPaymentAmountTotal = Value
        End Set
    End Property
    Public Property CreditAmount() As GBDouble
        Get
            CreditAmount = mvarCreditAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarCreditAmount = Value
        End Set
    End Property
    Public Property CreditAmountRest() As GBDouble
        Get
            CreditAmountRest = mvarCreditAmountRest
        End Get
        Set(ByVal Value As GBDouble)
            mvarCreditAmountRest = Value
        End Set
    End Property
    ''' <summary>
    ''' Set equal to InvoiceAmount by Validate.
    ''' </summary>
    Public Property PaymentAmountRest() As GBDouble
        Get
            PaymentAmountRest = mvarPaymentAmountRest
        End Get
        Set(ByVal Value As GBDouble)
            mvarPaymentAmountRest = Value
        End Set
    End Property
    ''' <summary>
    ''' A non-zero value prints the amount before discount, this discount and a caption that depends
    ''' on the contract type.
    ''' </summary>
    Public Property ContractDiscount() As GBDouble
        Get
            ContractDiscount = mvarContractDiscount
        End Get
        Set(ByVal Value As GBDouble)
            mvarContractDiscount = Value
        End Set
    End Property
    Public Property ExtraDiscount() As GBDouble
        Get
            ExtraDiscount = mvarExtraDiscount
        End Get
        Set(ByVal Value As GBDouble)
            mvarExtraDiscount = Value
        End Set
    End Property
    Public Property EDComment() As GBString
        Get
            EDComment = mvarEDComment
        End Get
        Set(ByVal Value As GBString)
            mvarEDComment = Value
        End Set
    End Property
    Public Property PartialPayment() As GBDouble
        Get
            PartialPayment = mvarPartialPayment
        End Get
        Set(ByVal Value As GBDouble)
            mvarPartialPayment = Value
        End Set
    End Property
    Public Property PPComment() As GBString
        Get
            PPComment = mvarPPComment
        End Get
        Set(ByVal Value As GBString)
            mvarPPComment = Value
        End Set
    End Property
    ''' <summary>
    ''' Standard and contract-discount invoices mark operations in Validate; ride invoices may also
    ''' seed the standard follow-up; exceeding invoices get a forced layout in AddNew.
    ''' </summary>
    Public Property IType() As GDeclaration.EInvoiceType
        Get
            IType = mvarIType
        End Get
        Set(ByVal Value As GDeclaration.EInvoiceType)
            mvarIType = Value
        End Set
    End Property

    ''' <summary>
    ''' Validate accepts only EISControl and UnValidate accepts only EISValid; ValidateDelete
    ''' refuses EISValid.
    ''' </summary>
    Public Property Status() As GDeclaration.EInvoiceStatus
        Get
            Status = mvarStatus
        End Get
        Set(ByVal Value As GDeclaration.EInvoiceStatus)
            mvarStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' AddNew forces MInvoice2 for exceeding invoices; any other value leaves Edition without a
    ''' report file or view name.
    ''' </summary>
    Public Property DetailPresentation() As GDeclaration.EIDetailPresentation
        Get
            DetailPresentation = mvarDetailPresentation
        End Get
        Set(ByVal Value As GDeclaration.EIDetailPresentation)
            mvarDetailPresentation = Value
        End Set
    End Property
    Public Property TotalsPresentation() As GDeclaration.EITotalsPresentation
        Get
            TotalsPresentation = mvarTotalsPresentation
        End Get
        Set(ByVal Value As GDeclaration.EITotalsPresentation)
            mvarTotalsPresentation = Value
        End Set
    End Property
    Public Property Rollup() As GDeclaration.EIRollup
        Get
            Rollup = mvarRollup
        End Get
        Set(ByVal Value As GDeclaration.EIRollup)
            mvarRollup = Value
        End Set
    End Property
    Public Property MoreInfo() As GBBoolean
        Get
            MoreInfo = mvarMoreInfo
        End Get
        Set(ByVal Value As GBBoolean)
            mvarMoreInfo = Value
        End Set
    End Property
    Public Property PriceGroup() As GBBoolean
        Get
            PriceGroup = mvarPriceGroup
        End Get
        Set(ByVal Value As GBBoolean)
            mvarPriceGroup = Value
        End Set
    End Property
    Public Property Adjustment() As GBBoolean
        Get
            Adjustment = mvarAdjustment
        End Get
        Set(ByVal Value As GBBoolean)
            mvarAdjustment = Value
        End Set
    End Property
    ''' <summary>
    ''' Printed only indirectly, through the ComExist flag in Edition.
    ''' </summary>
    Public Property InformationAmount() As GBDouble
        Get
            InformationAmount = mvarInformationAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarInformationAmount = Value
        End Set
    End Property
    Public Property TaxInformationAmount() As GBDouble
        Get
            TaxInformationAmount = mvarTaxInformationAmount
        End Get
        Set(ByVal Value As GBDouble)
            mvarTaxInformationAmount = Value
        End Set
    End Property
    Public Property IsAlreadySent() As GBBoolean
        Get
            IsAlreadySent = mvarIsAlreadySent
        End Get
        Set(ByVal Value As GBBoolean)
            mvarIsAlreadySent = Value
        End Set
    End Property
    ''' <summary>
    ''' In last-accounting-date mode, sets InvoiceDate to the latest detail AccountingDate according
    ''' to IsDaySupTo, scanning from a null starting date. Example: details on the 3rd, 17th and 9th
    ''' of a month give the 17th. In other modes nothing changes.
    ''' </summary>
    Public Sub CalculateInvoiceDate()
        Dim TDate As GBDate

        If (IDateMode = GDeclaration.EIDateMode.EIDMLastAccountingDate) Then
            TDate = New GBDate
            TDate.SetDateNull()
            For Each InvD As GInvoiceDetail In InvoiceDetails
                If InvD.AccountingDate.IsDaySupTo(TDate) Then
                    TDate.Value = InvD.AccountingDate.Value
                End If
            Next
            ' Only Value is copied, so mvarInvoiceDate keeps its own object.
            mvarInvoiceDate.Value = TDate.Value
        End If
    End Sub

    ''' <summary>
    ''' Derives PaymentDate from the contract customer's payment terms. The DateOfPayment code gives
    ''' a day count and the DateOfPaymentType code gives the starting point. The return value only
    ''' tells whether the customer was found. The date is set null when a term code is blank or any
    ''' term lookup fails.
    ''' </summary>
    Public Function CalculatePaymentDate() As Boolean
        Dim Cc As New GContractCustomer
        Dim DateOfPaymentItem As New GInfoListItem
        Dim DateOfPaymentTypeItem As New GInfoListItem
        Dim [Error] As Boolean
        Dim PayDCalc As Short
        Dim StartCalculation As GDeclaration.EStartPaymentDateCalculation
        Dim Date_Renamed As New GBDate

        [Error] = False
        CalculatePaymentDate = GDataGDGlobal_definst.GD.FindContractCustomer(mvarCompanyCode, mvarContractcustomer_Code, Cc)
        If CalculatePaymentDate Then
            ' Both codes must be non-empty and resolve to items of their system info lists. A miss
            ' sets the error flag without skipping the remaining checks.
            If Cc.DateOfPayment.Value <> "" Then
                If Not GDataGDGlobal_definst.GD.FindInfoListItem(mvarCompanyCode, New GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.EILTDateOfPayment).Code), Cc.DateOfPayment, DateOfPaymentItem) Then
                    [Error] = True
                End If
            Else
                [Error] = True
            End If
            If Cc.DateOfPaymentType.Value <> "" Then
                If Not GDataGDGlobal_definst.GD.FindInfoListItem(mvarCompanyCode, New GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.EILTDateOfPaymentType).Code), Cc.DateOfPaymentType, DateOfPaymentTypeItem) Then
                    [Error] = True
                End If
            Else
                [Error] = True
            End If
        End If
        If Not [Error] Then
            ' Maps the date-of-payment item to the day count PayDCalc and the payment-type item to
            ' the start rule.
            If GGlobal.GII.IConfig.FindPaymentDateCalculation(DateOfPaymentItem, PayDCalc) = False Then [Error] = True
            If GGlobal.GII.IConfig.FindStartPaymentDateCalculation(DateOfPaymentTypeItem, StartCalculation) = False Then
                [Error] = True
            End If
        End If
        If Not [Error] Then
            ' Example: invoice date on the 10th, end-of-month start and 30 days move the date to
            ' the month's last day and then add 30 days; with any other start type the 30 days are
            ' added to the 10th directly.
            Date_Renamed.Value = mvarInvoiceDate.Value
            If StartCalculation = GDeclaration.EStartPaymentDateCalculation.ESPDCEndMonth Then
                Date_Renamed = Date_Renamed.EndOfMonth
            End If

            Date_Renamed.Value = DateAdd(DateInterval.Day, PayDCalc, Date_Renamed.Value)
            mvarPaymentDate.Value = Date_Renamed.Value
        Else
            mvarPaymentDate.SetDateNull()
        End If
    End Function

    ''' <summary>
    ''' Returns True when every merged quantity is zero, after merging details that share company,
    ''' accounting day, reference, tax rate, unit price, voucher and price group. A line of quantity
    ''' 3 and one of -3 with the same key cancel out; 3 and -2 leave 1 and give False. An empty
    ''' detail list returns True.
    ''' </summary>
    Public Function IsAllDetailCancelled() As Boolean
        Dim objgidsort As New Dictionary(Of String, GInvoiceDetail)
        Dim strKey As String

        For Each Idnext As GInvoiceDetail In InvoiceDetails
            ' Quantity, amount and label are not part of the key, so lines that differ only in
            ' those are summed together.
            strKey = Idnext.CompanyCode.Value & "-" & Idnext.AccountingDate.DateFormatString & "-" & Idnext.Reference.Value & "-" & Idnext.TaxRate.Value.ToString & "-" & Idnext.UnitPrice.Value.ToString & "-" & Idnext.Voucher.Value & "-" & Idnext.PriceGroup_Code.Value
            If objgidsort.ContainsKey(strKey) Then
                objgidsort(strKey).Quantity.Value += Idnext.Quantity.Value
            Else
                ' Copies are stored so that summing quantities leaves the original details
                ' unchanged.
                Dim iinvdetail As GInvoiceDetail = New GInvoiceDetail
                iinvdetail.AccountingDate.Value = Idnext.AccountingDate.Value
                iinvdetail.Amount.Value = Idnext.Amount.Value
                iinvdetail.CompanyCode.Value = Idnext.CompanyCode.Value
                iinvdetail.IDType = Idnext.IDType
                iinvdetail.Invoice_Code.Value = Idnext.Invoice_Code.Value
                iinvdetail.Label.Value = Idnext.Label.Value
                iinvdetail.Num = Idnext.Num
                iinvdetail.OperationDate.SetDateNull()
                iinvdetail.PriceGroup_Code.Value = Idnext.PriceGroup_Code.Value
                iinvdetail.PriceGroup_CompanyCode.Value = Idnext.PriceGroup_CompanyCode.Value
                iinvdetail.Quantity.Value = Idnext.Quantity.Value
                iinvdetail.Reference.Value = Idnext.Reference.Value
                iinvdetail.TaxRate.Value = Idnext.TaxRate.Value
                iinvdetail.UnitPrice.Value = Idnext.UnitPrice.Value
                iinvdetail.Voucher.Value = Idnext.Voucher.Value
                objgidsort.Add(strKey, iinvdetail)
            End If
        Next
        ' Returns at the first group with a non-zero total.
        For Each InnerIteration As KeyValuePair(Of String, GInvoiceDetail) In objgidsort
            If InnerIteration.Value.Quantity.Value <> 0 Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Counts details whose unit price is exactly zero, walking the 1-based collection.
    ''' </summary>
    Public Function NumberOfDetailFree() As Integer
        Dim i As Integer
        Dim NoD As Integer
        NoD = 0
        For i = 1 To InvoiceDetails.Count
            If InvoiceDetails(i).UnitPrice.Value = 0 Then
                NoD = NoD + 1
            End If
        Next
        NumberOfDetailFree = NoD
    End Function

    ''' <summary>
    ''' Assigns the invoice code, stamps the creation date and presentation settings from
    ''' GGlobal.GII.IConfig, checks mandatory fields and hands the invoice with its group, or
    ''' Nothing, to GGlobal.MInvoice.AddNewInvoice. Details are not saved here; the AddNewAll*
    ''' methods do that afterwards using the code set here.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        Dim Result As Boolean

        Dim InvoiceCode As New GBString
        Dim FG_Renamed As GGroup
        Result = True
        Dim procname As String
        procname = "GInvoicing.GInvoice.AddNew"
        Trace.WriteStart(procname)
        ' Without a group, the configured default code is used and no group is passed on.
        If Trim(mvarGroup_Code.Value) = "" Then
            mvarCode.Value = GGlobal.GII.IConfig.IInvoiceCode.Value
            FG_Renamed = Nothing
        Else
            FG_Renamed = New GGroup
            ' If the group cannot be found, Result is False and the method ends without saving
            ' anything.
            Result = GDataGDGlobal_definst.GD.FindGroup(GGlobal.GII.IConfig.CompanyCode, GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice), mvarGroup_Code, FG_Renamed)
            If Result Then
                ' Uses the group's configured code only when the lookup succeeds and gives a
                ' non-empty value. Otherwise it falls back to the default code and passes Nothing
                ' as the group.
                If GGlobal.GII.IConfig.FindInvoiceCode(FG_Renamed, InvoiceCode) And InvoiceCode.Value <> "" Then
                    mvarCode.Value = InvoiceCode.Value
                Else
                    FG_Renamed = Nothing
                    mvarCode.Value = GGlobal.GII.IConfig.IInvoiceCode.Value
                End If
            End If
        End If
        Trace.WriteArgs(procname, GBasicCS.TraceLevel.tlFull, "New invoice code assigned = {0}", mvarCode.Value)
        If Result Then
            ' Overrides the constructor's creation time with the moment of insertion.
            mvarCreationDate.Value = Now
            ' Presentation settings are copied onto the invoice at creation time.
            mvarDetailPresentation = GGlobal.GII.IConfig.IDetailPresentation
            mvarTotalsPresentation = GGlobal.GII.IConfig.ITotalsPresentation
            mvarRollup = GGlobal.GII.IConfig.IRollup
            mvarMoreInfo.Value = GGlobal.GII.IConfig.IMoreInfo.Value

            ' Exceeding invoices override the configuration: extra information is turned off and
            ' the MInvoice2 layout is used.
            If mvarIType = GDeclaration.EInvoiceType.EITExceeding Then
                mvarMoreInfo.Value = False
                mvarDetailPresentation = GGlobal.GII.MInvoice2
            End If
            Result = ValidateAddNew()
            If Result Then
                Result = GGlobal.MInvoice.AddNewInvoice(Me, FG_Renamed, GCommit, True)
            End If
        End If
        Trace.WriteEnd(procname)
        AddNew = Result
    End Function
    ''' <summary>
    ''' Saves each invoice detail after copying this invoice's Code into it. Each detail saves with
    ''' False, so the whole batch shares one transaction when GCommit is True. The loop stops at the
    ''' first failure, and that result is passed to EndTransaction.
    ''' </summary>
    Public Function AddNewAllInvoiceDetail(ByRef GCommit As Boolean) As Boolean

        Dim Result As Boolean = True
        ' A failed BeginTransaction skips every detail.
        If GCommit Then Result = GGlobal.GII.BeginTransaction
        If Result Then
            For I As Integer = 1 To InvoiceDetails.Count
                InvoiceDetails.Item(I).Invoice_Code.Value = mvarCode.Value
                Result = InvoiceDetails.Item(I).AddNew(False)
                If Not Result Then Exit For
            Next

        End If
        If GCommit Then GGlobal.GII.EndTransaction(Result)
        AddNewAllInvoiceDetail = Result
    End Function
    ''' <summary>
    ''' Same pattern as AddNewAllInvoiceDetail, but sale payment lines are saved first, and term
    ''' payment lines only if every sale line succeeded.
    ''' </summary>
    Public Function AddNewAllPaymentDetail(ByRef GCommit As Boolean) As Boolean

        Dim Result As Boolean = True

        If Result Then
            If GCommit Then Result = GGlobal.GII.BeginTransaction
            If Result Then

                For I As Integer = 1 To SalePaymentDetails.Count
                    SalePaymentDetails.Item(I).Invoice_Code.Value = mvarCode.Value
                    Result = SalePaymentDetails.Item(I).AddNew(False)
                    If Not Result Then Exit For
                Next
                If Result Then
                    For I As Integer = 1 To TermPaymentDetails.Count
                        TermPaymentDetails.Item(I).Invoice_Code.Value = mvarCode.Value
                        Result = TermPaymentDetails.Item(I).AddNew(False)
                        If Not Result Then Exit For

                    Next
                End If

            End If
            If GCommit Then GGlobal.GII.EndTransaction(Result)

        End If
        AddNewAllPaymentDetail = Result
    End Function
    ''' <summary>
    ''' Same pattern as AddNewAllInvoiceDetail, applied to the information lines.
    ''' </summary>
    Public Function AddNewAllInformationDetail(ByRef GCommit As Boolean) As Boolean

        Dim Result As Boolean = True

        If Result Then
            If GCommit Then Result = GGlobal.GII.BeginTransaction
            If Result Then
                For I As Integer = 1 To InformationDetails.Count
                    InformationDetails.Item(I).Invoice_Code.Value = mvarCode.Value
                    Result = InformationDetails.Item(I).AddNew(False)
                    If Not Result Then Exit For
                Next

            End If
            If GCommit Then GGlobal.GII.EndTransaction(Result)

        End If
        AddNewAllInformationDetail = Result
    End Function
    ''' <summary>
    ''' Refused for Valid invoices, because ValidateDelete records a fatal error; otherwise deletion
    ''' goes to GGlobal.MInvoice.DeleteInvoice.
    ''' </summary>
    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        Dim Result As Boolean

        Result = True
        Result = ValidateDelete()
        If Result Then
            Result = GGlobal.MInvoice.DeleteInvoice(Me, GCommit)
        End If
        Delete = Result
    End Function
    ''' <summary>
    ''' Moves a Control invoice to Valid. It rounds and saves the amounts, marks the customer's sale
    ''' or order operations, adjustments and contract discounts or commissions as invoiced, and
    ''' advances the follow-up's last invoice date to EndDate. Any other status returns False with
    ''' no change. On failure, status and validation date return to their previous values.
    ''' </summary>
    Public Function Validate(ByRef GCommit As Boolean) As Boolean

        Dim Result As Boolean
        Dim FL_Renamed As New GCCFollowUp
        Dim Cc As New GContractCustomer
        Dim FG As New GGroup
        Dim MFIL_Renamed As New GBDate
        Dim FIL_Renamed As New GBDate
        Dim LIL_Renamed As New GBDate
        Dim LimitVoucherString As String = ""
        Dim procname As String

        Result = True
        procname = "GInvoicing.GInvoice.Validate"
        Trace.WriteStart(procname)
        If mvarStatus = GDeclaration.EInvoiceStatus.EISControl Then
            mvarStatus = GDeclaration.EInvoiceStatus.EISValid
            mvarValidationDate.Value = Now
            ' The amount still to be paid starts equal to the invoice amount; RoundAmount below
            ' rounds it along with the others.
            mvarPaymentAmountRest.Value = mvarInvoiceAmount.Value
            If LimitVoucher.Value Then
                LimitVoucherString = GetInvoiceVouchersString()
            End If

            ' Two transactions are opened, invoicing first and then accounting, and closed in
            ' reverse order at the end. The accounting one is opened only if the first succeeded.
            If GCommit Then Result = GGlobal.GII.BeginTransaction
            If GCommit And Result Then Result = GAccountGAGlobal_definst.GA.BeginTransaction
            ' Rounding runs before UpdateInvoice, so the saved amounts are the rounded ones.
            RoundAmount()
            If Result Then

                Result = GGlobal.MInvoice.UpdateInvoice(Me, False)
            End If

            If Result Then
                Result = GDataGDGlobal_definst.GD.FindContractCustomer(mvarContractcustomer_CompanyCode, mvarContractcustomer_Code, Cc)
            End If
            ' Only standard and contract-discount invoices mark operations. Cc.OrderEntry chooses
            ' order operations over sale operations, each limited to the period, group, customer
            ' and, when set, voucher list.
            If Result And (mvarIType = GDeclaration.EInvoiceType.EITStandard Or mvarIType = GDeclaration.EInvoiceType.EITContractDiscount) Then
                If Cc.OrderEntry.Value Then
                    Result = GAccountGAGlobal_definst.GA.InvoicingOrderOperation(mvarCompanyCode, mvarCode, mvarStartDate, mvarEndDate, mvarGroup_Code, mvarContractcustomer_Code, LimitVoucherString, False)
                Else
                    Result = GAccountGAGlobal_definst.GA.InvoicingSaleOperation(mvarCompanyCode, mvarCode, mvarStartDate, mvarEndDate, mvarGroup_Code, mvarContractcustomer_Code, LimitVoucherString, False)
                End If
                If Result Then
                    Result = GGlobal.MInvoice.InvoicingAdjustmentOperation(Me, False)
                End If
            End If

            ' Contract-discount invoices also mark discount or commission operations according to
            ' the contract type; other contract types add nothing here. These calls receive
            ' EndDate but not StartDate.
            If Result And mvarIType = GDeclaration.EInvoiceType.EITContractDiscount Then
                If Cc.OrderEntry.Value Then
                    If Cc.ContractType = GData.GDeclaration.EContractCUType.EContractCUDiscont Then
                        Result = GAccountGAGlobal_definst.GA.InvoicingDiscountOrderOperation(mvarCompanyCode, mvarCode, mvarEndDate, mvarGroup_Code, mvarContractcustomer_Code, LimitVoucherString, False)
                    End If
                    If Cc.ContractType = GData.GDeclaration.EContractCUType.EContractCUCommission Then
                        Result = GAccountGAGlobal_definst.GA.InvoicingCommissionOrderOperation(mvarCompanyCode, mvarCode, mvarEndDate, mvarGroup_Code, mvarContractcustomer_Code, LimitVoucherString, False)
                    End If
                Else
                    If Cc.ContractType = GData.GDeclaration.EContractCUType.EContractCUDiscont Then
                        Result = GAccountGAGlobal_definst.GA.InvoicingDiscountSaleOperation(mvarCompanyCode, mvarCode, mvarEndDate, mvarGroup_Code, mvarContractcustomer_Code, LimitVoucherString, False)
                    End If
                    If Cc.ContractType = GData.GDeclaration.EContractCUType.EContractCUCommission Then
                        Result = GAccountGAGlobal_definst.GA.InvoicingCommissionSaleOperation(mvarCompanyCode, mvarCode, mvarEndDate, mvarGroup_Code, mvarContractcustomer_Code, LimitVoucherString, False)
                    End If
                End If
            End If

            ' A contract-discount invoice is filed in the follow-up as Standard, so both types
            ' share one follow-up record.
            If Result Then
                If mvarIType = GDeclaration.EInvoiceType.EITContractDiscount Then
                    mvarIType = GDeclaration.EInvoiceType.EITStandard
                End If
                ' Creates the follow-up record when none exists for this company, customer and
                ' type.
                If Not GGlobal.GII.FindCCFollowup(mvarCompanyCode, mvarContractcustomer_CompanyCode, mvarContractcustomer_Code, mvarIType, FL_Renamed) Then
                    FL_Renamed.CompanyCode.Value = mvarCompanyCode.Value
                    FL_Renamed.ContractCustomerCode.Value = mvarContractcustomer_Code.Value
                    FL_Renamed.ContractCustomerCompanyCode.Value = mvarContractcustomer_CompanyCode.Value
                    FL_Renamed.IType = mvarIType
                    Result = FL_Renamed.AddNew(False)
                End If
                ' Grouped invoices keep a per-group last invoice date. The link is created when
                ' none exists, and moved forward only when EndDate is later than the stored date.
                If Group_Code.Value <> "" Then
                    Result = GDataGDGlobal_definst.GD.FindGroup(mvarCompanyCode, GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice), mvarGroup_Code, FG)
                    If Not FL_Renamed.FindLastInvoiceDate(FG, FIL_Renamed) Then
                        Result = FL_Renamed.LinkGroup(FG, mvarEndDate, False)
                    Else
                        If FIL_Renamed.Value < mvarEndDate.Value Then
                            Result = FL_Renamed.UpdateLinkGroup(FG, mvarEndDate, False)
                        End If
                    End If
                Else
                    ' Ungrouped invoices only move the follow-up date forward: an earlier stored
                    ' date is replaced by EndDate, and a later one is kept.
                    If FL_Renamed.LastInvoiceDate.Value < mvarEndDate.Value Then
                        FL_Renamed.LastInvoiceDate.Value = mvarEndDate.Value
                        Result = FL_Renamed.Update(False)
                        ' For a ride invoice whose customer has no standard invoice, the standard
                        ' follow-up is created, or updated, with the same EndDate.
                        If Result AndAlso mvarIType = GDeclaration.EInvoiceType.EITRide Then
                            Dim InRide As New GInvoice
                            If Not GGlobal.GII.FindInvoiceWithContractCustomer(mvarCompanyCode, mvarContractcustomer_Code, Nothing, GDeclaration.EInvoiceType.EITStandard, InRide) Then
                                If Not GGlobal.GII.FindCCFollowup(mvarCompanyCode, mvarContractcustomer_CompanyCode, mvarContractcustomer_Code, GDeclaration.EInvoiceType.EITStandard, FL_Renamed) Then
                                    FL_Renamed.CompanyCode.Value = mvarCompanyCode.Value
                                    FL_Renamed.ContractCustomerCode.Value = mvarContractcustomer_Code.Value
                                    FL_Renamed.ContractCustomerCompanyCode.Value = mvarContractcustomer_CompanyCode.Value
                                    FL_Renamed.IType = GDeclaration.EInvoiceType.EITStandard
                                    FL_Renamed.LastInvoiceDate.Value = mvarEndDate.Value
                                    Result = FL_Renamed.AddNew(False)
                                Else
                                    FL_Renamed.LastInvoiceDate.Value = mvarEndDate.Value
                                    Result = FL_Renamed.Update(False)
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Puts back the pre-validation status and clears the validation date.
            If Not Result Then
                mvarStatus = GDeclaration.EInvoiceStatus.EISControl
                mvarValidationDate.SetDateNull()
            End If
            ' The accounting transaction closes before the invoicing one, the reverse of the
            ' opening order.
            If GCommit Then GAccountGAGlobal_definst.GA.EndTransaction(Result)
            If GCommit Then GGlobal.GII.EndTransaction(Result)
        Else
            Result = False
        End If
        Trace.WriteEnd(procname)
        Validate = Result
    End Function
    ''' <summary>
    ''' Reverses Validate for a Valid invoice. It unmarks order, sale and adjustment operations for
    ''' standard and contract-discount types, removes payment links for every type, unmarks discount
    ''' operations for contract-discount invoices, rolls the follow-up date back and saves the
    ''' invoice in Control status. Invoices that are not Valid return False untouched.
    ''' </summary>
    Public Function UnValidate(ByRef GCommit As Boolean) As Boolean
        Dim Result As Boolean
        Dim FL As New GCCFollowUp
        Dim CC As New GContractCustomer
        Dim FG_Renamed As New GGroup
        Dim MFIL_Renamed As New GBDate
        Dim FIL_Renamed As New GBDate
        Dim ParentCode As New GBString
        Dim FIL2 As New GBDate
        Dim LVly_Renamed As New GBDate
        Dim ItypeR As GDeclaration.EInvoiceType
        Dim procname As String

        Result = True
        procname = "GInvoicing.GInvoice.UnValidate"
        Trace.WriteStart(procname)
        If mvarStatus = GDeclaration.EInvoiceStatus.EISValid Then
            mvarStatus = GDeclaration.EInvoiceStatus.EISControl
            ' Kept so the validation date can be restored if any later step fails.
            LVly_Renamed.Value = mvarValidationDate.Value
            mvarValidationDate.SetDateNull()

            ' Here the invoicing transaction is opened and closed through GGlobal.MDB.
            If GCommit Then Result = GGlobal.MDB.BeginTransaction
            If GCommit And Result Then Result = GAccountGAGlobal_definst.GA.BeginTransaction
            If Result And (mvarIType = GDeclaration.EInvoiceType.EITStandard Or mvarIType = GDeclaration.EInvoiceType.EITContractDiscount) Then

                ' Both order and sale operations are unmarked, whatever the customer's OrderEntry
                ' setting.
                Result = GAccountGAGlobal_definst.GA.UnInvoicingOrderOperation(mvarCompanyCode, mvarCode, False)
                If Result Then
                    Result = GAccountGAGlobal_definst.GA.UnInvoicingSaleOperation(mvarCompanyCode, mvarCode, False)
                End If
                If Result Then
                    Result = GGlobal.MInvoice.UnInvoicingAdjustmentOperation(Me, False)
                End If
            End If

            If Result Then
                ' Payment unlinking runs for every invoice type.
                Result = GGlobal.MPayment.UnInvoicingPayment(Me, False)
            End If

            If Result And mvarIType = GDeclaration.EInvoiceType.EITContractDiscount Then
                Result = GAccountGAGlobal_definst.GA.UnInvoicingDiscountOrderOperation(mvarCompanyCode, mvarCode, False)
                If Result Then
                    Result = GAccountGAGlobal_definst.GA.UnInvoicingDiscountSaleOperation(mvarCompanyCode, mvarCode, False)
                End If
            End If

            If Result Then
                If mvarGroup_Code.Value <> "" Then
                    Result = GDataGDGlobal_definst.GD.FindGroup(mvarCompanyCode, GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice), mvarGroup_Code, FG_Renamed)
                End If
                ' Follow-up records are looked up under Standard for contract-discount invoices,
                ' matching how Validate filed them; the previous-invoice search still receives the
                ' original type.
                ItypeR = mvarIType
                If mvarIType = GDeclaration.EInvoiceType.EITContractDiscount Then ItypeR = GDeclaration.EInvoiceType.EITStandard
                If Result Then
                    ' Fills ParentCode and MFIL_Renamed for this customer, invoice code, group and
                    ' type.
                    Result = GGlobal.MInvoice.FindLastInvoiceDateBeforeMe(mvarContractcustomer_CompanyCode, mvarContractcustomer_Code, mvarCode, FG_Renamed, mvarIType, ParentCode, MFIL_Renamed)
                End If
                ' The follow-up is rewound only when ParentCode comes back equal to this invoice's
                ' code.
                If ParentCode.Value = mvarCode.Value Then
                    Result = GGlobal.MFollowUp.FindCCFollowup(mvarCompanyCode, mvarContractcustomer_CompanyCode, mvarContractcustomer_Code, ItypeR, FL)
                    If mvarGroup_Code.Value <> "" Then
                        If Result Then
                            Result = FL.FindLastInvoiceDate(FG_Renamed, FIL2)
                        End If
                        ' When the stored date is later than MFIL_Renamed, the follow-up is set to
                        ' one second before it; for example, a returned midnight becomes 23:59:59
                        ' of the previous day.
                        If FIL2.IsSupTo(MFIL_Renamed) Then
                            MFIL_Renamed.Value = DateAdd(DateInterval.Second, -1, MFIL_Renamed.Value)
                            If Result Then
                                Result = FL.UpdateLinkGroup(FG_Renamed, MFIL_Renamed, False)
                            End If
                        End If
                    Else
                        If FL.LastInvoiceDate.IsSupTo(MFIL_Renamed) Then
                            MFIL_Renamed.Value = DateAdd(DateInterval.Second, -1, MFIL_Renamed.Value)
                            FL.LastInvoiceDate.Value = MFIL_Renamed.Value
                            Result = FL.Update(False)
                        End If
                    End If
                End If
            End If

            ' Saves the status change through Update, which also reruns the mandatory-field
            ' checks.
            If Result Then
                Result = Update(False)
            End If
            ' On failure, the Valid status and the saved validation date are put back.
            If Result = False Then
                mvarStatus = GDeclaration.EInvoiceStatus.EISValid
                mvarValidationDate.Value = LVly_Renamed.Value
            End If

            If GCommit Then GAccountGAGlobal_definst.GA.EndTransaction(Result)
            If GCommit Then GGlobal.MDB.EndTransaction(Result)
        Else
            Result = False
        End If

        Trace.WriteEnd(procname)
        UnValidate = Result
    End Function
    ''' <summary>
    ''' Checks CompanyCode and Code through Mandatory, then delegates to UpdateInvoice. No status
    ''' check is made here.
    ''' </summary>
    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Dim Result As Boolean

        Result = True
        Result = ValidateUpdate()
        If Result Then
            Result = GGlobal.MInvoice.UpdateInvoice(Me, GCommit)
        End If
        Update = Result
    End Function
    ''' <summary>
    ''' Delegates directly to UpdateInvoiceAdjustment, with no mandatory or status checks.
    ''' </summary>
    Public Function UpdateAdjustment(ByRef Adj As GBBoolean, ByRef GCommit As Boolean) As Boolean
        UpdateAdjustment = GGlobal.MInvoice.UpdateInvoiceAdjustment(Me, Adj, GCommit)
    End Function
    ''' <summary>
    ''' Blocked for Valid invoices through ValidateDelete, then delegated with the caller's GCommit.
    ''' </summary>
    Public Function DeleteAllInvoiceDetail(ByRef GCommit As Boolean) As Boolean

        Dim Result As Boolean

        Result = True
        Result = ValidateDelete()
        If Result Then
            Result = GGlobal.MInvoice.DeleteAllInvoiceDetail(Me, GCommit)
        End If
        DeleteAllInvoiceDetail = Result
    End Function

    ''' <summary>
    ''' Blocked for Valid invoices through ValidateDelete, then delegated with the caller's GCommit.
    ''' </summary>
    Public Function DeleteAllPaymentDetail(ByRef GCommit As Boolean) As Boolean
        Dim Result As Boolean

        Result = True
        Result = ValidateDelete()
        If Result Then
            Result = GGlobal.MInvoice.DeleteAllPaymentDetail(Me, GCommit)
        End If
        DeleteAllPaymentDetail = Result
    End Function
    ''' <summary>
    ''' Blocked for Valid invoices through ValidateDelete, then delegated with the caller's GCommit.
    ''' </summary>
    Public Function DeleteAllInvoiceRide(ByRef GCommit As Boolean) As Boolean
        Dim Result As Boolean

        Result = True
        Result = ValidateDelete()
        If Result Then
            Result = GGlobal.MInvoice.DeleteAllInvoiceRide(Me, GCommit)
        End If
        DeleteAllInvoiceRide = Result
    End Function
    ''' <summary>
    ''' Deletes rides, invoice details, payment details and information details, in that order,
    ''' under one optional transaction, stopping at the first failure. A Valid invoice returns False
    ''' before any transaction is opened.
    ''' </summary>
    Public Function DeleteAllDetail(ByRef GCommit As Boolean) As Boolean
        Dim Result As Boolean

        Result = True
        Result = ValidateDelete()
        If Not Result Then Return False
        If GCommit Then Result = GGlobal.GII.BeginTransaction
        If Result Then
            Result = GGlobal.MInvoice.DeleteAllInvoiceRide(Me, False)
        End If
        If Result Then
            Result = GGlobal.MInvoice.DeleteAllInvoiceDetail(Me, False)
        End If
        If Result Then
            Result = GGlobal.MInvoice.DeleteAllPaymentDetail(Me, False)
        End If
        If Result Then
            Result = GGlobal.MInvoice.DeleteAllInformationDetail(Me, False)
        End If
        If GCommit Then
            GGlobal.GII.EndTransaction(Result)
        End If
        DeleteAllDetail = Result
    End Function
    ''' <summary>
    ''' Checks the company code, then the code. Only the first missing field is reported, because
    ''' the second check requires Result to be still True. Errors are recorded on
    ''' GGlobal.GII.Error_Renamed at the fatal level.
    ''' </summary>
    Private Function Mandatory() As Boolean
        Dim Result As Boolean
        Result = True
        If mvarCompanyCode.Value = "" Then
            GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, 4, Error_Renamed.EMandatoryCompanyCode, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GInvoice", "Mandatory", "", "", 0, "")
            Result = False
        End If
        If Result And mvarCode.Value = "" Then
            GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, 4, Error_Renamed.EMandatoryCode, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GInvoice", "Mandatory", "", "", 0, "")
            Result = False
        End If
        Mandatory = Result
    End Function
    ''' <summary>
    ''' The only rule is that a Valid invoice cannot be deleted or have its details deleted.
    ''' </summary>
    Private Function ValidateDelete() As Boolean
        Dim Result As Boolean
        Result = True
        If (mvarStatus = GDeclaration.EInvoiceStatus.EISValid) Then
            GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, 4, Error_Renamed.EValid, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GInvoice", "ValidateDelete", "", "", 0, "")
            Result = False
        End If
        ValidateDelete = Result
    End Function
    ''' <summary>
    ''' Update and AddNew apply the same mandatory-field rule.
    ''' </summary>
    Private Function ValidateUpdate() As Boolean
        ValidateUpdate = Mandatory()
    End Function
    Private Function ValidateAddNew() As Boolean
        ValidateAddNew = Mandatory()
    End Function

    ''' <summary>
    ''' Stores mail texts for later Edition calls; the values stay on the instance until replaced.
    ''' </summary>
    Public Sub SetSubjectAndBody(ByVal subject As String, ByVal body As String, ByVal CC As String, ByVal CCi As String, ByVal EFrom As String)
        _EmailBody = body
        _EmailSubject = subject
        _EmailCC = CC
        _EmailCCi = CCi
        _EmailFrom = EFrom
    End Sub

    ''' <summary>
    ''' Builds and starts the invoice report. It sets caption and amount formulas for the main
    ''' report, then the company, contract-customer, payment-term, bank-account, tax and photo
    ''' subreports, then mail and output-file settings. WithDuplicate adds the configured duplicate
    ''' text. Destination 2 on a valid invoice logs a mail record, and 3 sets a PDF path. Returns
    ''' silently if the company cannot be found.
    ''' </summary>
    Public Sub Edition(ByRef destination As GUI.GReportViewer.DestinationEnum, ByRef WithDuplicate As Boolean)
        Dim ReportName As String = ""
        Dim cc As New GContractCustomer
        Dim c As New GData.GCurrency
        Dim com As New GData.GCompany
        Dim AmountText As String
        Dim EURO_Renamed As Double
        Dim IL As New GInfoListItem
        Dim P As New GPaymentType
        Dim Acc As New GData.GAccount
        Dim Solde_Renamed As New GBDouble
        Dim QuantityPrecision As Integer
        Dim euroF As New GBDouble
        Dim ViewName As String = ""
        Dim TotalAmount As Double
        Dim PrintedAmount As Double

        If Not GDataGDGlobal_definst.GD.FindCompany(mvarCompanyCode, com) Then
            Exit Sub
        End If
        CRP.Reset()
        ' The lookup result is not checked; if the customer is missing, cc keeps the values of a
        ' freshly created object.
        GDataGDGlobal_definst.GD.FindContractCustomer(mvarCompanyCode, mvarContractcustomer_Code, cc)
        ' Slots 0 to 16 hold column and header captions from message group 8. When the company
        ' does not use tax, alternate captions are chosen for unit price, amount and total, and
        ' the tax and HT captions are not set.
        CRP.FFormulas(0) = "FDVoucher='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 0)) & "'"
        CRP.FFormulas(1) = "FDAccDate='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 1)) & "'"
        CRP.FFormulas(2) = "FDRef='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 2)) & "'"
        CRP.FFormulas(3) = "FDLabel='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 3)) & "'"
        CRP.FFormulas(4) = "FDQty='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 4)) & "'"
        If (com.UseTax.Value = True) Then
            CRP.FFormulas(5) = "FDPU='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 5)) & "'"
        Else
            CRP.FFormulas(5) = "FDPU='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 51)) & "'"
        End If
        If com.UseTax.Value Then
            CRP.FFormulas(6) = "FDTax='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 6)) & "'"
        End If
        If com.UseTax.Value = True Then
            CRP.FFormulas(7) = "FDAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 7)) & "'"
        Else
            CRP.FFormulas(7) = "FDAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 52)) & "'"
        End If
        CRP.FFormulas(8) = "FGDate='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 8)) & "'"
        CRP.FFormulas(9) = "FGCust='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 9)) & "'"
        CRP.FFormulas(10) = "FGPage='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 10)) & "'"
        CRP.FFormulas(11) = "FNumFac='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 11)) & "'"
        If com.UseTax.Value = True Then
            CRP.FFormulas(12) = "FGAmountTTC='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 14)) & "'"
        Else
            CRP.FFormulas(12) = "FGAmountTTC='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 53)) & "'"
        End If
        CRP.FFormulas(13) = "FGTotal ='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 17)) & "'"
        CRP.FFormulas(14) = "FGPerDates1 ='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 18)) & "'"
        CRP.FFormulas(15) = "FGPerDates2 ='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 19)) & " " & mvarEndDate.DateFormatString & "'"
        If com.UseTax.Value Then
            CRP.FFormulas(16) = "FDHT='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 50)) & "'"
        End If

        ' The currency lookup result is not checked; c formats every amount printed in the main
        ' report.
        GDataGDGlobal_definst.GD.FindCurrency(mvarCompanyCode, mvarCurrencyCode, c)

        ' The adjustment block shows when the adjustment is non-zero and either negative amounts
        ' are allowed or it is positive. With DetailAmount 120 and adjustment -20, it prints 140
        ' before adjustment with the negative caption, and nothing at all if ShowNegativeAmount is
        ' off.
        If (mvarAdjustmentAmount.Value <> 0) And (GGlobal.GII.IConfig.ShowNegativeAmount.Value Or (mvarAdjustmentAmount.Value >= 0)) Then
            AmountText = c.FormatCurrency(mvarDetailAmount.Value - mvarAdjustmentAmount.Value, True)
            CRP.FFormulas(17) = "FGSaleDetailAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 38)) & "'"
            CRP.FFormulas(18) = "FGSaleDetailAmountV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
            AmountText = c.FormatCurrency(mvarAdjustmentAmount.Value, True)
            If mvarAdjustmentAmount.Value < 0 Then
                CRP.FFormulas(19) = "FGAdjAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 39)) & "'"
            Else
                CRP.FFormulas(19) = "FGAdjAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 40)) & "'"
            End If
            CRP.FFormulas(20) = "FGAdjAmountV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
        Else
            CRP.FFormulas(17) = "FGSaleDetailAmount=''"
            CRP.FFormulas(18) = "FGSaleDetailAmountV=''"
            CRP.FFormulas(19) = "FGAdjAmount=''"
            CRP.FFormulas(20) = "FGAdjAmountV=''"
        End If
        If com.UseTax.Value Then
            ' Uses the configuration's totals flags, not the invoice's own. The HT amount is
            ' DetailAmount minus TaxAmount, for example 120 - 20 = 100.
            If (GGlobal.GII.IConfig.ITotalsPresentation And GDeclaration.EITotalsPresentation.eitpHT) = GDeclaration.EITotalsPresentation.eitpHT Then
                CRP.FFormulas(21) = "FGAmountHT='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 12)) & "'"
                AmountText = c.FormatCurrency(mvarDetailAmount.Value - mvarTaxAmount.Value, True)
                CRP.FFormulas(22) = "FGAmountHTV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
            Else
                CRP.FFormulas(21) = "FGAmountHT=''"
                CRP.FFormulas(22) = "FGAmountHTV=''"
            End If
        End If

        If com.UseTax.Value Then
            If (GGlobal.GII.IConfig.ITotalsPresentation And GDeclaration.EITotalsPresentation.eitpTax) = GDeclaration.EITotalsPresentation.eitpTax Then
                CRP.FFormulas(23) = "FGTaxAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 13)) & "'"
                AmountText = c.FormatCurrency(mvarTaxAmount.Value, True)
                CRP.FFormulas(24) = "FGTaxAmountV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
            Else
                CRP.FFormulas(23) = "FGTaxAmount=''"
                CRP.FFormulas(24) = "FGTaxAmountV=''"
            End If

        End If
        AmountText = c.FormatCurrency(mvarDetailAmount.Value, True)
        CRP.FFormulas(25) = "FGAmountTTCV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
        ' The sale amount and its caption are blanked together when the amount is zero.
        If mvarSaleAmount.Value <> 0 Then
            AmountText = c.FormatCurrency(mvarSaleAmount.Value, True)
            CRP.FFormulas(26) = "FGSaleAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 15)) & "'"
        Else
            AmountText = ""
            CRP.FFormulas(26) = "FGSaleAmount=''"
        End If
        CRP.FFormulas(27) = "FGSaleAmountV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
        CRP.FFormulas(28) = "FGRef ='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 28)) & "'"
        CRP.FFormulas(29) = "FGRefV ='" & mvarExternalRef.VBtoCR & "'"
        CRP.FFormulas(30) = "FGDateV ='" & mvarInvoiceDate.DateFormatString & "'"
        ' Invoice and payment running totals print only when the invoice's own TotalsPresentation
        ' has the eitptotals bit.
        If (mvarTotalsPresentation And GDeclaration.EITotalsPresentation.eitptotals) = GDeclaration.EITotalsPresentation.eitptotals Then
            CRP.FFormulas(31) = "FGInvoiceAmountTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 31)) & "'"
            CRP.FFormulas(32) = "FGPaymentAmountTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 32)) & "'"
            AmountText = c.FormatCurrency(mvarInvoiceAmountTotal.Value, True)
            CRP.FFormulas(33) = "FGInvoiceAmountTotalV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
            AmountText = c.FormatCurrency(mvarPaymentAmountTotal.Value, True)
            CRP.FFormulas(34) = "FGPaymentAmountTotalV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
        Else
            CRP.FFormulas(31) = "FGInvoiceAmountTotal=''"
            CRP.FFormulas(32) = "FGPaymentAmountTotal=''"
            CRP.FFormulas(33) = "FGInvoiceAmountTotalV=''"
            CRP.FFormulas(34) = "FGPaymentAmountTotalV=''"
        End If
        ' With carry-over enabled, the balance is InvoiceAmountTotal - PaymentAmountTotal (for
        ' example 500 - 300 = 200) and is added to the printed total below; otherwise it is 0.
        If GGlobal.GII.IConfig.ITotalsCarryOver.Value Then
            Solde_Renamed.Value = mvarInvoiceAmountTotal.Value - mvarPaymentAmountTotal.Value
            CRP.FFormulas(35) = "FGSolde='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 33)) & "'"
            AmountText = c.FormatCurrency(Solde_Renamed.Value, True)
            CRP.FFormulas(36) = "FGSoldeV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
        Else
            Solde_Renamed.Value = 0
            CRP.FFormulas(35) = "FGSolde=''"
            CRP.FFormulas(36) = "FGSoldeV=''"
        End If
        ' The extra discount and the partial payment each print, with their comments, only when
        ' non-zero and not null.
        If (mvarExtraDiscount.Value <> 0) And Not mvarExtraDiscount.DoubleIsNull Then
            AmountText = c.FormatCurrency(mvarExtraDiscount.Value, True)
            CRP.FFormulas(37) = "FGExtraDiscount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 16)) & "'"
            CRP.FFormulas(38) = "FGExtraDiscountV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
            CRP.FFormulas(39) = "FGEDComment='" & mvarEDComment.VBtoCR & "'"
        Else
            CRP.FFormulas(37) = "FGExtraDiscount=''"
            CRP.FFormulas(38) = "FGExtraDiscountV=''"
            CRP.FFormulas(39) = "FGEDComment=''"
        End If
        If (mvarPartialPayment.Value <> 0) And Not mvarPartialPayment.DoubleIsNull Then
            AmountText = c.FormatCurrency(mvarPartialPayment.Value, True)
            CRP.FFormulas(40) = "FGPartialPay='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 34)) & "'"
            CRP.FFormulas(41) = "FGPartialPayV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
            CRP.FFormulas(42) = "FPPComment='" & mvarPPComment.VBtoCR & "'"
        Else
            CRP.FFormulas(40) = "FGPartialPay=''"
            CRP.FFormulas(41) = "FGPartialPayV=''"
            CRP.FFormulas(42) = "FPPComment=''"
        End If

        ' The printed total is InvoiceAmount plus the balance. A negative total with
        ' ShowNegativeAmount off prints as its absolute value under caption 45 in the number and
        ' total slots, so -50 prints 50. The tax-inclusive line is hidden when DetailAmount is not
        ' positive.
        TotalAmount = mvarInvoiceAmount.Value + Solde_Renamed.Value
        If (TotalAmount < 0) And Not GGlobal.GII.IConfig.ShowNegativeAmount.Value Then
            PrintedAmount = -TotalAmount
            CRP.FFormulas(11) = "FNumFac='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 45)) & "'"
            CRP.FFormulas(13) = "FGTotal='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 45)) & "'"
            If Me.mvarDetailAmount.Value <= 0 Then
                CRP.FFormulas(12) = "FGAmountTTC=''"
                CRP.FFormulas(25) = "FGAmountTTCV=''"
            End If
        Else
            PrintedAmount = TotalAmount
        End If
        AmountText = c.FormatCurrency(PrintedAmount, True)
        CRP.FFormulas(43) = "FGTotalV ='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
        ' When a second currency exists, the printed total is converted into it. The text returned
        ' by Convert is replaced by the converted value formatted in that currency. The
        ' exchange-rate line is added only if a rate to the main currency is found.
        If (GDataGDGlobal_definst.GD.SecondCurrency Is Nothing) = False Then
            AmountText = c.Convert(PrintedAmount, GDataGDGlobal_definst.GD.SecondCurrency, EURO_Renamed)
            AmountText = GDataGDGlobal_definst.GD.SecondCurrency.FormatCurrency(EURO_Renamed, True)
            CRP.FFormulas(44) = "FGTotalVEuro ='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
            If GDataGDGlobal_definst.GD.SecondCurrency.FindExchangeRateIn(GDataGDGlobal_definst.GD.MainCurrency, euroF) Then
                CRP.FFormulas(45) = "FGEuro='1 " & GDataGDGlobal_definst.GD.SecondCurrency.Label.VBtoCR & " = " & CStr(euroF.Value) & " " & GDataGDGlobal_definst.GD.MainCurrency.Label.Value & "'"
            End If
        End If

        CRP.FFormulas(46) = "FGComment ='" & mvarComment.VBtoCR & "'"
        ' The configured invoice comment is printed only for non-negative totals.
        If TotalAmount >= 0 Then
            CRP.FFormulas(47) = "FGIComment ='" & GGlobal.GII.IConfig.IComment.VBtoCR & "'"
        End If

        ' Number format of the main currency, used by the report.
        CRP.FFormulas(48) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value & "'"
        ' DetailPresentation picks the report file from the Report entry of section Invoice1, 2 or
        ' 3, or its NoVAT variant when the company has no tax. It also picks the view name used by
        ' the selection formula and the quantity query. Layout 1 sorts by date, type, voucher and
        ' reference; layout 2 drops voucher; layout 3 also drops the date.
        Select Case mvarDetailPresentation
            Case GGlobal.GII.MInvoice1
                If com.UseTax.Value Then
                    GGlobal.GII.config.ReadString("Invoice1", "Report", "", ReportName, False)
                Else
                    GGlobal.GII.config.ReadString("NoVATInvoice1", "Report", "", ReportName, False)
                End If
                ViewName = "Invoice1"
                CRP.SortFields(0) = "{Invoice1.AccountingDate}+"
                CRP.SortFields(1) = "{Invoice1.IDType}+"
                CRP.SortFields(2) = "{Invoice1.Voucher}+"
                CRP.SortFields(3) = "{Invoice1.Reference}+"
            Case GGlobal.GII.MInvoice2
                If com.UseTax.Value Then
                    GGlobal.GII.config.ReadString("Invoice2", "Report", "", ReportName, False)
                Else
                    GGlobal.GII.config.ReadString("NoVATInvoice2", "Report", "", ReportName, False)
                End If
                ViewName = "Invoice2"
                CRP.SortFields(0) = "{Invoice1.AccountingDate}+"
                CRP.SortFields(1) = "{Invoice1.IDType}+"
                CRP.SortFields(2) = "{Invoice1.Reference}+"
            Case GGlobal.GII.MInvoice3
                If com.UseTax.Value Then
                    GGlobal.GII.config.ReadString("Invoice3", "Report", "", ReportName, False)
                Else
                    GGlobal.GII.config.ReadString("NoVATInvoice3", "Report", "", ReportName, False)
                End If
                ViewName = "Invoice3"
                CRP.SortFields(0) = "{Invoice1.IDType}+"
                CRP.SortFields(1) = "{Invoice1.Reference}+"
        End Select

        ' Restricts report rows to this invoice's code in the selected view.
        CRP.SelectionFormula = "{" & ViewName & ".Invoice_Code}" & mvarCode.VBtoSQLEgal

        If (WithDuplicate) Then
            ' The duplicate mark comes from the configuration and is printed only when
            ' WithDuplicate is True.
            CRP.FFormulas(49) = "FDuplicate='" & GGlobal.GII.IConfig.Duplicate.VBtoCR & "'"
        Else
            CRP.FFormulas(49) = "FDuplicate=''"
        End If
        ' The amount before discount is DetailAmount - AdjustmentAmount + ContractDiscount, for
        ' example 120 - 0 + 30 = 150. Commission contracts get caption 47; every other contract
        ' type gets caption 41.
        If (mvarContractDiscount.Value <> 0) Then
            AmountText = c.FormatCurrency(mvarDetailAmount.Value - mvarAdjustmentAmount.Value + mvarContractDiscount.Value, True)
            CRP.FFormulas(50) = "FGSaleDetailAmountD='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 38)) & "'"
            CRP.FFormulas(51) = "FGSaleDetailAmountDV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
            AmountText = c.FormatCurrency(mvarContractDiscount.Value, True)
            CRP.FFormulas(52) = "FGDiscountAmountV='" & GBasicGBGlobal_definst.GB.VBtoCR(AmountText) & "'"
            If cc.ContractType = GData.GDeclaration.EContractCUType.EContractCUCommission Then
                CRP.FFormulas(53) = "FGDiscountAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 47)) & "'"
            Else
                CRP.FFormulas(53) = "FGDiscountAmount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 41)) & "'"
            End If
        Else
            CRP.FFormulas(50) = "FGSaleDetailAmountD=''"
            CRP.FFormulas(51) = "FGSaleDetailAmountDV=''"
            CRP.FFormulas(52) = "FGDiscountAmountV=''"
            CRP.FFormulas(53) = "FGDiscountAmount=''"
        End If
        ' Precision comes from the longest decimal part of this invoice's quantities in the view.
        ' The return value is ignored, and the precision stays 0 when nothing is found.
        FindQuantityPrecision(ViewName, mvarCode, QuantityPrecision)
        ' With a QuantityPrecision of 2 the quantity mask becomes ###,###,##0.00; with 0 it is
        ' ###,###,##0 with no decimal point.
        CRP.FFormulas(54) = "FQFormat='###,###,##0" & CStr(IIf(QuantityPrecision = 0, "", "." & New String("0"c, QuantityPrecision))) & "'"

        ' The report file is read from the G7Path folder.
        CRP.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportName
        CRP.Destination = destination
        CRP.WindowState = System.Windows.Forms.FormWindowState.Maximized
        ' The connection string is built from the global DSN, user name and password, and it is
        ' assigned again after each subreport switch so that each subreport receives it.
        CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"

        ' From here on, each SubreportToChange call redirects the following FFormulas writes, so
        ' indexes restart at 0 for that subreport. Several subreports first blank their slots with
        ' empty strings.
        CRP.SubreportToChange = "ICompany"
        For I As Integer = 0 To 12
            CRP.FFormulas(I) = "''"
        Next
        ' ICompanyPresentation is a bit mask: 1 name, 32 address with telephone and fax, 2
        ' ExternRef, 16 capital, 4 activity code and 8 legal status. Further down, 64 controls the
        ' bank account and 128 the tax ID. Optional fields print only when they are also
        ' non-empty.
        If (GGlobal.GII.IConfig.ICompanyPresentation And 1) = 1 Then
            CRP.FFormulas(0) = "FCName='" & com.Name.VBtoCR & "'"
        Else
            CRP.FFormulas(0) = "FCName=''"
        End If
        If (GGlobal.GII.IConfig.ICompanyPresentation And 32) = 32 Then
            CRP.FFormulas(1) = "FCAdress1='" & com.Address1.VBtoCR & "'"
            CRP.FFormulas(2) = "FCAdress2='" & com.Address2.VBtoCR & "'"
            CRP.FFormulas(3) = "FCAdress3='" & com.Address3.VBtoCR & "'"
            CRP.FFormulas(4) = "FCPost='" & com.PostCode.VBtoCR & "'"
            CRP.FFormulas(5) = "FCTown='" & com.Town.VBtoCR & "'"
            CRP.FFormulas(6) = "FCCountry='" & com.Country.VBtoCR & "'"
            If com.TelephonNumber.Value <> "" Then
                CRP.FFormulas(7) = "FCTel='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 35)) & " " & com.TelephonNumber.VBtoCR & "'"
            Else
                CRP.FFormulas(7) = "FCTel=''"
            End If

            If com.FaxNumber.Value <> "" Then
                CRP.FFormulas(8) = "FCFax='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 36)) & " " & com.FaxNumber.VBtoCR & "'"
            Else
                CRP.FFormulas(8) = "FCFax=''"
            End If
        Else
            CRP.FFormulas(1) = "FCAdress1=''"
            CRP.FFormulas(2) = "FCAdress2=''"
            CRP.FFormulas(3) = "FCAdress3=''"
            CRP.FFormulas(4) = "FCPost=''"
            CRP.FFormulas(5) = "FCTown=''"
            CRP.FFormulas(6) = "FCCountry=''"
            CRP.FFormulas(7) = "FCTel=''"
            CRP.FFormulas(8) = "FCFax=''"
        End If
        If (GGlobal.GII.IConfig.ICompanyPresentation And 2) = 2 And com.ExternRef.Value <> "" Then
            CRP.FFormulas(9) = "FCSiren='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 24)) & " " & com.ExternRef.VBtoCR & "'"
        Else
            CRP.FFormulas(9) = "FCSiren=''"
        End If
        If (GGlobal.GII.IConfig.ICompanyPresentation And 16) = 16 And com.Capital.Value <> "" Then
            CRP.FFormulas(10) = "FCCapital='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 23)) & " " & com.Capital.VBtoCR & "'"
        Else
            CRP.FFormulas(10) = "FCCapital=''"
        End If
        If (GGlobal.GII.IConfig.ICompanyPresentation And 4) = 4 And com.ActivityCode.Value <> "" Then
            CRP.FFormulas(11) = "FCActCode='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 25)) & " " & com.ActivityCode.VBtoCR & "'"
        Else
            CRP.FFormulas(11) = "FCActCode=''"
        End If
        If (GGlobal.GII.IConfig.ICompanyPresentation And 8) = 8 And com.LegalStatus.Value <> "" Then
            CRP.FFormulas(12) = "FCLegalStatus='" & com.LegalStatus.VBtoCR & "'"
        Else
            CRP.FFormulas(12) = "FCLegalStatus=''"
        End If

        CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"

        CRP.SubreportToChange = "IContractCustomer"
        For I As Integer = 0 To 10
            CRP.FFormulas(I) = "''"
        Next
        ' The name always prints. IContractCustomerPresentation bits 2, 4 and 1 add the activity
        ' code, legal status and ExternRef.
        CRP.FFormulas(IContractCustomer) = "FCCName='" & cc.Name.VBtoCR & "'"
        If (GGlobal.GII.IConfig.IContractCustomerPresentation And 2) = 2 And cc.ActivityCode.Value <> "" Then
            CRP.FFormulas(IContractCustomer + 1) = "FCCActCode='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 25)) & " " & cc.ActivityCode.VBtoCR & "'"
        Else
            CRP.FFormulas(IContractCustomer + 1) = "FCCActCode=''"
        End If
        If (GGlobal.GII.IConfig.IContractCustomerPresentation And 4) = 4 And cc.LegalStatus.Value <> "" Then
            CRP.FFormulas(IContractCustomer + 2) = "FCCLegalStatus='" & cc.LegalStatus.VBtoCR & "'"
        Else
            CRP.FFormulas(IContractCustomer + 2) = "FCCLegalStatus=''"
        End If

        ' The main address, with contact name plus surname, is used only when every billing field
        ' is empty; a single filled billing field switches the whole block to billing data.
        If cc.BAddress1.Value = "" And cc.BAddress2.Value = "" And cc.BAddress3.Value = "" And cc.BPostCode.Value = "" And cc.BTown.Value = "" And cc.BCountry.Value = "" And cc.BContactName.Value = "" Then
            CRP.FFormulas(IContractCustomer + 3) = "FCCContactName='" & cc.ContactName.VBtoCR & " " & cc.ContactSurName.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 4) = "FCCAdress1='" & cc.Address1.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 5) = "FCCAdress2='" & cc.Address2.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 6) = "FCCAdress3='" & cc.Address3.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 7) = "FCCPostal='" & cc.PostCode.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 8) = "FCCTown='" & cc.Town.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 9) = "FCCCountry='" & cc.Country.VBtoCR & "'"
        Else
            CRP.FFormulas(IContractCustomer + 3) = "FCCContactName='" & cc.BContactName.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 4) = "FCCAdress1='" & cc.BAddress1.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 5) = "FCCAdress2='" & cc.BAddress2.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 6) = "FCCAdress3='" & cc.BAddress3.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 7) = "FCCPostal='" & cc.BPostCode.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 8) = "FCCTown='" & cc.BTown.VBtoCR & "'"
            CRP.FFormulas(IContractCustomer + 9) = "FCCCountry='" & cc.BCountry.VBtoCR & "'"
        End If
        If (GGlobal.GII.IConfig.IContractCustomerPresentation And 1) = 1 And cc.ExternRef.Value <> "" Then
            CRP.FFormulas(IContractCustomer + 10) = "FCCSiren='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 24)) & " " & cc.ExternRef.VBtoCR & "'"
        Else
            CRP.FFormulas(IContractCustomer + 10) = "FCCSiren=''"
        End If
        CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        Dim Asprinted As Boolean = False
        CRP.SubreportToChange = "IDateOfPayment"
        ' The payment-term, limit-date, payment-type and bank-account subreports are filled only
        ' for non-negative totals.
        If TotalAmount >= 0 Then
            ' Bits 8, 16 and 32 show the date of payment, its type and the billing period, each as
            ' its info-list label or, when the lookup fails, as the raw code. Asprinted turns on
            ' the shared caption in slot 3 when any of them is printed.
            If (GGlobal.GII.IConfig.IContractCustomerPresentation And 8) = 8 And cc.DateOfPayment.Value <> "" Then
                Asprinted = True
                If GDataGDGlobal_definst.GD.FindInfoListItem(mvarCompanyCode, New GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.EILTDateOfPayment).Code), cc.DateOfPayment, IL) Then
                    CRP.FFormulas(0) = "FGDateOfPaymentV ='" & IL.Label.VBtoCR & "'"
                Else
                    CRP.FFormulas(0) = "FGDateOfPaymentV ='" & cc.DateOfPayment.VBtoCR & "'"
                End If
            Else
                CRP.FFormulas(0) = "FGDateOfPaymentV =''"
            End If
            If (GGlobal.GII.IConfig.IContractCustomerPresentation And 16) = 16 And cc.DateOfPaymentType.Value <> "" Then
                Asprinted = True
                If GDataGDGlobal_definst.GD.FindInfoListItem(mvarCompanyCode, New GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.EILTDateOfPaymentType).Code), cc.DateOfPaymentType, IL) Then
                    CRP.FFormulas(1) = "FGDateOfPaymentTypeV ='" & IL.Label.VBtoCR & "'"
                Else
                    CRP.FFormulas(1) = "FGDateOfPaymentTypeV ='" & cc.DateOfPaymentType.VBtoCR & "'"
                End If
            Else
                CRP.FFormulas(1) = "FGDateOfPaymentTypeV =''"
            End If

            If (GGlobal.GII.IConfig.IContractCustomerPresentation And 32) = 32 And cc.BillingPeriod.Value <> "" Then
                Asprinted = True
                If GDataGDGlobal_definst.GD.FindInfoListItem(mvarCompanyCode, New GBString(GDataGDGlobal_definst.GD.GetSystemInfoList(GData.GDeclaration.EInfoListType.EILTBillingPeriod).Code), cc.BillingPeriod, IL) Then
                    CRP.FFormulas(2) = "FGBillingPeriodV ='" & IL.Label.VBtoCR & "'"
                Else
                    CRP.FFormulas(2) = "FGBillingPeriodV ='" & cc.BillingPeriod.VBtoCR & "'"
                End If
            Else
                CRP.FFormulas(2) = "FGBillingPeriodV =''"
            End If
            If Asprinted Then
                CRP.FFormulas(3) = "FGDateOfPayment ='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 26)) & "'"
            Else
                CRP.FFormulas(3) = "FGDateOfPayment =''"
            End If

            CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"

            CRP.SubreportToChange = "ILimitDateOfpayment"
            ' Bit 128 prints the limit date from PaymentDate, which CalculatePaymentDate fills; a
            ' null date hides both caption and value.
            If (GGlobal.GII.IConfig.IContractCustomerPresentation And 128) = 128 And Not mvarPaymentDate.DateIsNull Then
                CRP.FFormulas(0) = "FGLimitDateOfPayment ='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 27)) & "'"
                CRP.FFormulas(1) = "FGLimitDateOfPaymentV ='" & GBasicGBGlobal_definst.GB.VBtoCR(mvarPaymentDate.DateFormatString) & "'"
            Else
                CRP.FFormulas(0) = "FGLimitDateOfPayment =''"
                CRP.FFormulas(1) = "FGLimitDateOfPaymentV =''"
            End If
            CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
            CRP.SubreportToChange = "IPaymentType"
            For I As Integer = 0 To 1
                CRP.FFormulas(I) = "''"
            Next
            ' Bit 64 shows the customer's default payment type label, or its raw code when the
            ' payment type cannot be found. The caption is written in both cases.
            If (GGlobal.GII.IConfig.IContractCustomerPresentation And 64) = 64 And cc.DefaultPayment.Value <> "" Then
                CRP.FFormulas(0) = "FGPaymentType ='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 29)) & "'"
                If GDataGDGlobal_definst.GD.FindPaymentType(cc.DefaultPayment_CompanyCode, cc.DefaultPayment, P) Then
                    CRP.FFormulas(1) = "FGPaymentTypeV ='" & P.Label.VBtoCR & "'"
                Else
                    CRP.FFormulas(1) = "FGPaymentTypeV ='" & cc.DefaultPayment.VBtoCR & "'"
                End If
            Else
                CRP.FFormulas(1) = "FGPaymentTypeV =''"
            End If
            CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"

            CRP.SubreportToChange = "IAccount"
            ' Requires ICompanyPresentation bit 64 and a configured account. If the account cannot
            ' be found, all four slots, caption included, are blanked.
            If (GGlobal.GII.IConfig.ICompanyPresentation And 64) = 64 And GGlobal.GII.IConfig.IAccount_Code.Value <> "" Then
                CRP.FFormulas(0) = "FGAccount ='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 30)) & "'"

                If GDataGDGlobal_definst.GD.FindAccount(GGlobal.GII.IConfig.IAccount_CompanyCode, GGlobal.GII.IConfig.IAccount_Code, Acc) Then
                    CRP.FFormulas(1) = "FGAccountNum ='" & Acc.Num.VBtoCR & "'"
                    CRP.FFormulas(2) = "FGAccountLabel ='" & Acc.Label.VBtoCR & "'"
                    CRP.FFormulas(3) = "FGAccountBIC ='BIC: " & Acc.BankBIC.VBtoCR & "'"
                Else
                    CRP.FFormulas(0) = "FGAccount =''"
                    CRP.FFormulas(1) = "FGAccountNum =''"
                    CRP.FFormulas(2) = "FGAccountLabel =''"
                    CRP.FFormulas(3) = "FGAccountBIC =''"
                End If
            Else
                CRP.FFormulas(0) = "FGAccount =''"
                CRP.FFormulas(1) = "FGAccountNum =''"
                CRP.FFormulas(2) = "FGAccountLabel =''"
                CRP.FFormulas(3) = "FGAccountBIC =''"
            End If
            CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"

        End If
        ' Tax summary captions. Caption 37 replaces caption 21 for the tax total when TaxCashing
        ' is on.
        If com.UseTax.Value Then
            CRP.SubreportToChange = "SEInvoiceTax"
            CRP.FFormulas(0) = "FGTotalHT ='" & GGlobal.MMessage.FindMessage(8, 22) & "'"
            If (GGlobal.GII.IConfig.TaxCashing.Value) Then
                CRP.FFormulas(1) = "FGTotalTax ='" & GGlobal.MMessage.FindMessage(8, 37) & "'"
            Else
                CRP.FFormulas(1) = "FGTotalTax ='" & GGlobal.MMessage.FindMessage(8, 21) & "'"
            End If

            CRP.FFormulas(2) = "FGTax ='" & GGlobal.MMessage.FindMessage(8, 20) & "'"
            CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        End If
        ' The photo subreports receive only the connection. Resetting SubreportToChange to an
        ' empty string sends the following slots back to the main report.
        CRP.SubreportToChange = "Photo"
        CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        CRP.SubreportToChange = "Photo1"
        CRP.Connect = "DSN=" & GGlobal.GII.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"
        CRP.SubreportToChange = ""

        ' ComExist is 'Oui' whenever the information amount is non-zero.
        If (mvarInformationAmount.Value = 0) Then
            CRP.FFormulas(55) = "ComExist=''"
        Else
            CRP.FFormulas(55) = "ComExist='Oui'"
        End If

        If com.UseTax.Value Then
            If (GGlobal.GII.IConfig.ICompanyPresentation And 128) = 128 Then
                CRP.FFormulas(56) = "FCTaxID='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 48)) & " " & com.TaxID.VBtoCR & "'"
            End If
            If (GGlobal.GII.IConfig.IContractCustomerPresentation And 256) = 256 Then
                CRP.FFormulas(57) = "FCCTaxID='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 49)) & " " & cc.TaxID.VBtoCR & "'"

            End If
        End If

        ' TRUE only when InvoiceAmount is exactly zero and the NullInvoice setting includes the
        ' ENICancel bit.
        CRP.FFormulas(58) = "FNullAmount=" & CType(IIf(Me.InvoiceAmount.Value = 0 And (GGlobal.GII.IConfig.NullInvoice And GDeclaration.ENullInvoice.ENICancel) = GDeclaration.ENullInvoice.ENICancel, "TRUE", "FALSE"), String)
        ' Linear in BottomMargin: 40 gives 1230, and each unit above or below shifts the result by
        ' 50, so 42 gives 1330.
        CRP.MarginBottom = (GGlobal.GII.IConfig.BottomMargin - 40) * 50 + 1230

        '-- EMail Support 

        Dim attachFileName As String = Me.mvarCode.Value & "_" & Me.mvarContractcustomer_Code.Value & "_" & Me.mvarStartDate.Value.ToString("yyyyMMdd") & "_" & Me.mvarEndDate.Value.ToString("yyyyMMdd") & ".pdf"


        ' The attachment name joins Code, the customer code, and the start and end dates as
        ' yyyyMMdd, with a .pdf suffix. Mail parameters are set only when the company has a mail
        ' server name. Recipients are the billing mail when set, otherwise the main mail.
        If (Not String.IsNullOrEmpty(com.MailServerName.Value)) Then
            Dim StrSubject As String = GGlobal.MMessage.FindMessage(8, 11).Replace(" ", String.Empty).Replace(":", String.Empty)

            CRP.SetMailParam(com.MailServerName.Value, com.MailServerPort, _EmailFrom, GBasicGBGlobal_definst.GB.G7Path & "\" & attachFileName, com.MailServerLogin.Value, com.MailServerPwd.Value, com.MailSSL.Value)
            If String.IsNullOrEmpty(cc.BMail.Value) Then
                CRP.MSMail_ToList = cc.Mail.Value
            Else
                CRP.MSMail_ToList = cc.BMail.Value
            End If
            ' Body, subject and copy lists are applied only when SetSubjectAndBody gave a sender.
            ' The subject appends caption 11 and the invoice code.
            If (Not String.IsNullOrEmpty(_EmailFrom)) Then
                CRP.MSMail_Message = _EmailBody
                CRP.MSMail_Subject = _EmailSubject & " " & GGlobal.MMessage.FindMessage(8, 11) & " " & mvarCode.Value
                CRP.MSMail_ccList = _EmailCC
                CRP.MSMail_bccList = _EmailCCi

            End If
        End If

        ' Destination 2 on a Valid invoice records a GInvoiceMail entry with the current time and
        ' the recipient list; the result of its AddNew is not checked.
        If (CRP.Destination = 2 And Me.Status = GDeclaration.EInvoiceStatus.EISValid) Then
            Dim uinvoicemail As GInvoicing.GInvoiceMail
            uinvoicemail = New GInvoicing.GInvoiceMail(Me, Now, CRP.MSMail_ToList)
            uinvoicemail.AddNew(False)
        End If

        ' Destination 3 writes the PDF under the configured StoreFolder, with the same file name
        ' as the mail attachment.
        If (CRP.Destination = 3) Then
            CRP.PDFName = System.IO.Path.Combine(GInvoicing.GGlobal.GII.IConfig.StoreFolder.Value, attachFileName)
        End If

        CRP.WindowTitle = GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 11)) & "  " & CType(cc.Name.Value, String)
        ' Action is set last, after every formula, subreport, connection and destination setting
        ' is in place.
        CRP.Action = 1

    End Sub
    ''' <summary>
    ''' Tax and tax-information amounts are rounded to two decimals through a '0.00' string, so
    ''' 19.996 becomes 20. Every other amount goes through the main currency's
    ''' FormatCurrWithPointDouble. Validate calls this method before saving.
    ''' </summary>
    Public Sub RoundAmount()
        mvarTaxAmount.Value = CDbl(mvarTaxAmount.Value.ToString("0.00"))
        mvarTaxInformationAmount.Value = CDbl(mvarTaxInformationAmount.Value.ToString("0.00"))
        mvarInvoiceAmount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarInvoiceAmount.Value))

        mvarSaleAmount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarSaleAmount.Value))
        mvarAdjustmentAmount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarAdjustmentAmount.Value))
        mvarInvoiceAmountTotal.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarInvoiceAmountTotal.Value))
        mvarPaymentAmountTotal.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarPaymentAmountTotal.Value))
        mvarCreditAmount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarCreditAmount.Value))
        mvarCreditAmountRest.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarCreditAmountRest.Value))
        mvarPaymentAmountRest.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarPaymentAmountRest.Value))
        mvarContractDiscount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarContractDiscount.Value))
        mvarExtraDiscount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarExtraDiscount.Value))
        mvarPartialPayment.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarPartialPayment.Value))

        mvarDetailAmount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarDetailAmount.Value))
        mvarSalePayDetailAmount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarSalePayDetailAmount.Value))
        mvarTermPayDetailAmount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarTermPayDetailAmount.Value))

        mvarInformationAmount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(CDbl(mvarInformationAmount.Value))
    End Sub
    ''' <summary>
    ''' Sets the defaults of a new invoice: empty codes, null dates except CreationDate, Control
    ''' status, standard type, fixed date mode and all amounts at 0. The detail layout combines
    ''' seven column flags, and TotalsPresentation 0 sets no totals bits.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        ' Invoice properties

        mvarCompanyCode.Value = ""
        mvarCode.Value = ""
        mvarComment.Value = ""
        mvarExternalRef.Value = ""
        mvarCreationDate.Value = Now
        mvarStartDate.SetDateNull()
        mvarEndDate.SetDateNull()
        mvarInvoiceDate.SetDateNull()
        mvarValidationDate.SetDateNull()
        mvarPaymentDate.SetDateNull()
        mvarIrrecoverableDate.SetDateNull()
        mvarStatus = GDeclaration.EInvoiceStatus.EISControl

        mvarCurrencyCode.Value = ""
        mvarInvoiceAmount.Value = 0
        mvarTaxAmount.Value = 0
        mvarSaleAmount.Value = 0
        mvarInvoiceAmountTotal.Value = 0
        mvarPaymentAmountTotal.Value = 0
        mvarCreditAmount.Value = 0
        mvarCreditAmountRest.Value = 0
        mvarPaymentAmountRest.Value = 0
        mvarContractDiscount.Value = 0
        mvarExtraDiscount.Value = 0
        mvarEDComment.Value = ""
        mvarPartialPayment.Value = 0
        mvarPPComment.Value = ""
        mvarDetailPresentation = GDeclaration.EIDetailPresentation.EIDPOperationDate Or GDeclaration.EIDetailPresentation.EIDPRef Or GDeclaration.EIDetailPresentation.EIDPLabel Or GDeclaration.EIDetailPresentation.EIDPQuantity Or GDeclaration.EIDetailPresentation.EIDPUnitPrice Or GDeclaration.EIDetailPresentation.EIDPTax Or GDeclaration.EIDetailPresentation.EIDPAmount
        mvarTotalsPresentation = 0
        mvarRollup = GDeclaration.EIRollup.EIRNone
        mvarGroup_CompanyCode.Value = ""
        mvarGroup_Type.Value = ""
        mvarGroup_Code.Value = ""
        mvarContractcustomer_CompanyCode.Value = ""
        mvarContractcustomer_Code.Value = ""
        mvarEdit.Value = False
        mvarSaveSaleAmount.Value = False
        mvarIrrecoverable.Value = False
        mvarDetailAmount.Value = 0
        mvarSalePayDetailAmount.Value = 0
        mvarTermPayDetailAmount.Value = 0

        ' Invoice information amount
        mvarInformationAmount.Value = 0
        ' Invoice information tax amount
        mvarTaxInformationAmount.Value = 0

        mvarMoreInfo.Value = False
        mvarIType = GDeclaration.EInvoiceType.EITStandard
        mvarAdjustmentAmount.Value = 0
        mvarPriceGroup.Value = False
        mvarAdjustment.Value = False

        mvarLimitVoucher.Value = False

        mvarIDateMode = GDeclaration.EIDateMode.EIDMFixedDate

        mvarIsAlreadySent.Value = False

    End Sub

    ''' <summary>
    ''' Applies the defaults of Class_Initialize_Renamed to every new instance.
    ''' </summary>
    Public Sub New()

        Class_Initialize_Renamed()

    End Sub


    ''' <summary>
    ''' Delegates to GGlobal.MInvoice.AddAllInvoiceVouchers, passing this invoice.
    ''' </summary>
    Public Function AddAllInvoiceVouchers() As Boolean
        AddAllInvoiceVouchers = GGlobal.MInvoice.AddAllInvoiceVouchers(Me)
    End Function
    ''' <summary>
    ''' Joins the vouchers as SQL literals, with a comma before every item except the first, so
    ''' three vouchers give three literals and two commas. An empty collection gives an empty
    ''' string.
    ''' </summary>
    Public Function GetInvoiceVouchersString() As String
        Dim i As Integer
        Dim LimitVoucherString As String = ""
        For i = 1 To InvoiceVouchers.Count
            If i > 1 Then
                LimitVoucherString = LimitVoucherString & ","
            End If
            LimitVoucherString = LimitVoucherString & InvoiceVouchers.Item(i).VBtoSQL
        Next i
        GetInvoiceVouchersString = LimitVoucherString
    End Function
    ''' <summary>
    ''' Only Control invoices are passed to ChangeInvoiceCode; for any other status the method
    ''' returns True without changing anything.
    ''' </summary>
    Public Function ChangeCode(ByRef NewCode As GBString, ByRef GCommit As Boolean) As Boolean

        Dim Result As Boolean = True

        If Status = GDeclaration.EInvoiceStatus.EISControl Then
            Result = GGlobal.MInvoice.ChangeInvoiceCode(Me, NewCode, GCommit)
        End If

        ChangeCode = Result
    End Function
    Private Enum EEdition
        EFdvoucher
        EFDAccDate
        EFDRef
        EFDLabel
        EFDQty
        EFDPU
        EFDTax
        EFDAmount
        EFGDate
        EFGCust
        EFGPage
        EFNumFac
        EFGAmountHT
        EFGTaxAmount
        EFGAmountTTC
        EFGSaleAmount
        EFGExtraDiscount
        EFGTotal
        EFGPerDates1
        EFGPerDates2
        EFGTax
        EFGTotalTax
        EFGTotalHT
        EFCCapital
        EFCSiren
        EFCActCode
        EFGDateOfPayment
        EFGLimitDateOfPayment
        EFGRef
        EFGPaymentType
        EFGAccount
        EFGInvoiceAmountTotal
        EFGPaymentAmountTotal
        EFGSolde
        EFGPartialPay
        EFctel
        EFcfax
        EFGTotalTaxCashing
        EFGSaleDetailAmount
        EFGAdjAmountNeg
        EFGAdjAmountPos
        EFGContractDiscountAmount
        EFGMonthCom
        EFGTaxCom
        EFGTotalTTC
        EInvoiceCredit
        EFGTotalTVA
        EFGContractCommission
        EFCTaxID
        EFCCTaxID
        EFDPUHT
        EFDPUNoTax
        EFDAmountNoTax
        EFGAmountTTCNoTax
    End Enum


    ''' <summary>
    ''' Error codes passed to Error_Renamed.Init; their values follow declaration order starting at
    ''' 0.
    ''' </summary>
    Private Enum Error_Renamed
        EMandatoryCompanyCode
        EMandatoryCode
        EValid
    End Enum
    ''' <summary>
    ''' Computes how many decimals to show for quantities. For this invoice's rows in the view, the
    ''' query takes the longest trimmed text of QTE minus GCFix of QTE and removes two characters. A
    ''' longest text of 4 characters gives 2, and a length of 1 gives 0. P stays 0 when the query
    ''' fails or the maximum is null.
    ''' </summary>
    Private Function FindQuantityPrecision(ByRef ViewName As String, ByRef InvoiceCode As GBString, ByRef P As Integer) As Boolean
        Dim R As GMDBResultSet = Nothing
        Dim Query As String
        Dim Success As Boolean
        P = 0
        ' The expression is written for the SQL dialect of GGlobal.MDB.BaseType through
        ' SQLConverter.
        Query = "QTE-" & GBasicGBGlobal_definst.GB.SQLConverter.GCFix(GGlobal.MDB.BaseType, "QTE")
        Query = "SELECT Max(Len(LTrim(RTrim(" & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GGlobal.MDB.BaseType, Query) & ")))) as mx"
        Query = Query & " FROM " & ViewName
        Query = Query & " WHERE Invoice_code" & InvoiceCode.VBtoSQLEgal
        Success = GGlobal.MDB.ExecuteQueryWithResultNoNbr(Query, R)
        If Success AndAlso (IsDBNull(R.rdoColumns("mx").Value) = False) Then
            P = CInt(R.rdoColumns("mx").Value)
            ' Length 1 maps to 0 explicitly, since subtracting 2 would give -1.
            P = CInt(IIf(P = 1, 0, P - 2))
        End If
        FindQuantityPrecision = Success

    End Function
End Class
