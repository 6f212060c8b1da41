Option Strict Off
Option Explicit On

''' <summary>
''' Invoicing's enumerations. A module, so that the files of the namespace reach them unqualified.
''' The values of types and statuses are those stored in the Invoice, InvoiceDetail, AdjAccount
''' and Config columns; the presentation and null-invoice values are bit flags.
''' </summary>
Public Module GDeclaration

    ''' <summary>Invoice.IType: what an invoice bills.</summary>
    Public Enum EInvoiceType
        ''' <summary>Sales and orders of the period (the contract customer's main invoice).</summary>
        EITStandard = 0
        ''' <summary>The sales less a contract's discount (block) or commission.</summary>
        EITContractDiscount = 1
        EITContractCreation = 2
        EITExtraDiscount = 3
        EITExceeding = 4
        ''' <summary>Rides of a ride contract.</summary>
        EITRide = 5
        ''' <summary>Down payment on reservations.</summary>
        EAcompt = 7
    End Enum

    ''' <summary>Invoice.Status: created invoices are in control until validated.</summary>
    Public Enum EInvoiceStatus
        EISControl = 1
        EISStandard = EISControl
        EISValid = 2
        EISValidate = EISValid
        EISPayment = EISValid
    End Enum

    ''' <summary>InvoiceDetail.IDType.</summary>
    Public Enum EInvoiceDetailType
        EIDTStandard = 0
        EIDTAdjustment = 1
        ''' <summary>A line the contract adds (commission, discount).</summary>
        EIDTContract = 2
    End Enum

    Public Enum EInformationDetailType
        EIFDTMonthCom = 1
    End Enum

    ''' <summary>AdjAccount.CType: the tickets a contract's lines are booked on, per tax code.</summary>
    Public Enum ECommissionType
        ECTBlockDiscount = 1
        ECTMonthCom = 2
        ECTMoreCom = 3
    End Enum

    ''' <summary>The columns an invoice's detail shows.</summary>
    <Flags()> Public Enum EIDetailPresentation
        EIDPOperationDate = 1
        EIDPRef = 2
        EIDPLabel = 4
        EIDPQuantity = 8
        EIDPUnitPrice = 16
        EIDPTax = 32
        EIDPAmount = 64
        EIDPVoucher = 128
    End Enum

    <Flags()> Public Enum EITotalsPresentation
        EITPNoTotals = 0
        eitpHT = 1
        eitpTax = 2
        eitptotals = 4
    End Enum

    Public Enum EIRollup
        EIRNone = 0
    End Enum

    ''' <summary>Where an invoice's period starts: the date given, or the last accounting date.</summary>
    Public Enum EIDateMode
        EIDMFixedDate = 0
        EIDMLastAccountingDate = 1
    End Enum

    ''' <summary>Config.NullInvoice: the invoices of no amount that are still made.</summary>
    <Flags()> Public Enum ENullInvoice
        ENICancel = 1
        ENISalePay = 2
        ENIFree = 4
    End Enum

    Public Enum EStartPaymentDateCalculation
        ESPDCInvoiceDate = 0
        ESPDCEndMonth = 1
    End Enum

    ''' <summary>Payment.PType.</summary>
    Public Enum EPaymentType
        EPTPayment = 1
        EPTRefund = 2
        EPTGuarantee = 3
    End Enum

    ''' <summary>The operations a control report's line comes from.</summary>
    Public Enum EControlDetailType
        ECDTOp = 1
        ECDTTermPay = 2
        ECDTSalePay = 3
    End Enum

    ''' <summary>The operations of a customer account statement.</summary>
    Public Enum ECustomerAccountDetailType
        ECADTInvoice = 1
        ECADTPayment = 2
        ECADTGuarantee = 3
    End Enum

    Public Enum ELetterDetailType
        ELDInvoiceToPay = 0
        ELDInvoiceMustBePaid = 1
    End Enum

    ''' <summary>The date a list of invoices is limited by (the order of the lists' date choice).</summary>
    Public Enum EInvoiceDateType
        eidtPeriodDate = 0
        eidtInvoicingDate = 1
        eidtPaymentDate = 3
    End Enum
End Module

''' <summary>The message domains the invoicing screens read: the payment screen's (EPayment) and the payment types' (EFInvoicing).</summary>
Public Enum EFile
    EFInvoicing = 12
    EPayment = 29
End Enum

''' <summary>The payment types' titles in domain EFInvoicing: each code is the EPaymentType it names.</summary>
Public Enum EInvoicingMessage
    ETitlreNew = 1
    ETitreExtract = 2
    EtitleCredit = 3
End Enum
