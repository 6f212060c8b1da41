Option Strict Off
Option Explicit On

''' <summary>
''' The report library's enumerations: how each history report groups its rows (up to three
''' levels), the state of a badge, where a sale's serial number comes from, and the kinds of rows
''' of a client's follow-up.
''' </summary>
Public Module GDeclaration
    ''' <summary>Groupings of the sales, order and miles histories.</summary>
    Public Enum EJounalGrpCriteria
        EJGCTime = 0
        EJGCProduct
        EJGCCustomer
        EJGCProductCustomer
        EJGCTicket
        EJGCDate
        EJGCPriceGroup
        EJGCContractCustomer
        EJGCVoucher
        EJGCVATRate
        EJGCClientCode
        EJGCClientName
        EJGCClientSurname
        EJGCClientType
        EJGCNumBadge
        EJGCClientNameSurname
        EJGCClientCodeNameSurname
        EJGCNumCard
        EJGCFamilyCode
        EJGCFamilyName
        EJGCOrder
        EJGCOrderType
    End Enum

    ''' <summary>Groupings of the miles history (the same numbers as EJounalGrpCriteria).</summary>
    Public Enum EJounalMilesGrpCriteria
        EJGCTime = EJounalGrpCriteria.EJGCTime
        EJGCTicket = EJounalGrpCriteria.EJGCTicket
        EJGCDate = EJounalGrpCriteria.EJGCDate
        EJGCPriceGroup = EJounalGrpCriteria.EJGCPriceGroup
        EJGCContractCustomer = EJounalGrpCriteria.EJGCContractCustomer
        EJGCClientCode = EJounalGrpCriteria.EJGCClientCode
        EJGCClientName = EJounalGrpCriteria.EJGCClientName
        EJGCClientSurname = EJounalGrpCriteria.EJGCClientSurname
        EJGCClientType = EJounalGrpCriteria.EJGCClientType
        EJGCClientNameSurname = EJounalGrpCriteria.EJGCClientNameSurname
        EJGCClientCodeNameSurname = EJounalGrpCriteria.EJGCClientCodeNameSurname
        EJGCNumMilesCard = EJounalGrpCriteria.EJGCNumCard
    End Enum

    ''' <summary>Groupings of the payment and payment-order histories.</summary>
    Public Enum EPaymentHistoGrpCriteria
        EPHGCAccountingDate = 0
        EPHGCPaymentType
        EPHGCCurrency
        EPHGCClientCode
        EPHGCClientName
        EPHGCClientSurname
        EPHGCClientNameSurname
        EPHGCClientCodeNameSurname
        EPHGCClientType
        EPHGCContractCustomer
        EPHGCVoucher
        EPHGCPaymentOrderCode
        EPHGCPaymentDate
        EPHGCEndValidityDate
        EPHGCEncashDate
    End Enum

    ''' <summary>A badge's state in a history row (its BValid column: 0 blocked, -1 valid, -2 not the client's).</summary>
    Public Enum EValidState
        EVSBlocked = 0
        EVSValid = 1
        EVSNotAffected = 2
    End Enum

    ''' <summary>Where a sale's serial number is read: none, the client's badges, a more-info of the sale, or a null column.</summary>
    Public Enum ESerialNumber
        ESNNone = 0
        ESNBadgeHisto
        ESNMoreInfo
        ESNNull
    End Enum

    ''' <summary>The rows of a client's follow-up: an order (a debit) or a payment (a credit).</summary>
    Public Enum EOperationOrderType
        EOOTOrder = 0
        EOOTPayment = 1
    End Enum

    ''' <summary>
    ''' Message domains of GReportClient's message file (the other reports name theirs by number:
    ''' 2 to 6 the lists and the follow-up, 9 to 11 the order histories, 12 the mailing, 13 the badges).
    ''' </summary>
    Public Enum EMessageFiles
        EMFTDLABeginsUp = 1
    End Enum
    Public Enum EMessage
        EMHeader = 7
        EMConsulting = 8
    End Enum
    Public Enum TypeMess
        TMReports = 14
    End Enum

    ''' <summary>An order's InternalStatus: validated (current orders) or goodies.</summary>
    Public Enum OrderStatus
        OSValidate = 0
        OSGoodies = 1
    End Enum

    ''' <summary>The type of the calendars whose periods group the reports (Calendar.Type, as frmPeriod lists them).</summary>
    Public Enum Calendar_Type
        CTY = 3
    End Enum
End Module
