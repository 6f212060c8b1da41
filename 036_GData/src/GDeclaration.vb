Option Strict Off
Option Explicit On

''' <summary>
''' The data layer's shared enumerations. A module, so that a file importing GData reaches them
''' unqualified. Values stored in the database (types of cards, calendars, contracts, units, ...)
''' keep their numbers; the message domains are those of GData's message file (GMGData).
''' </summary>
Public Module GDeclaration

    ''' <summary>Types of the margin and balance payment operations (column PType).</summary>
    Public Const EPTBalance As Short = 10
    Public Const EPTMargin As Short = 11
    ''' <summary>The message domain of the database errors in the components' message files.</summary>
    Public Const EGEDatabase As Integer = 1

    ''' <summary>The domains of GData's message file.</summary>
    Public Enum EGDataDomain
        EGDDConnect = 1
        EGDDMandatory = 2
        EGDDFind = 3
    End Enum

    ''' <summary>Message domains read by the suite's combos (GD.MMessage.Source).</summary>
    Public Enum EUIDenominationDomain
        ''' <summary>Labels of the contract types, coded by EContractCUType.</summary>
        EUIDIDContractCUType = 10
    End Enum
    Public Enum EDomain
        ''' <summary>Labels of the rental duration types, coded by ETypeDuration.</summary>
        EDTypeDuration = 4
    End Enum
    Public Enum EGDataDomainItem
        GExecCode = 12
    End Enum
    Public Enum EMDBFunction
        EMData = 0
    End Enum
    ''' <summary>EUIInvoicing: the domain of GUIInvoicing's messages that its standard contract list reads.</summary>
    Public Enum ERessourcesFiles
        EUIInvoicing = 4
    End Enum
    Public Enum EUIInvoicingDomain
        EUIIDBlockContractList = 1
    End Enum

    ''' <summary>Card types: the card components (keyed by this number) and the card systems' types.</summary>
    Public Enum ECardType
        EGDCCmq = 0
        EGDCFreeTimeCard = 1
        EGDCLubCard = 3
        EGDCActionCard = 4
        EGDCSkiTimeCard = 5
        EGDCSTGMLoyaltyCard = 20
        EGDCLoyaltyMilesCard = 7
        EGDCHobbiesCard = 8
        EMulti = EGDCHobbiesCard
        ELoyalty = EGDCSTGMLoyaltyCard
        Debit = 11
        Genuine = 12
        ALExchangeVoucher = 13
        CTPurchaseInvoice = 14
        ' The kinds of card a card system takes (CardSystemCardType.CardType) are the card
        ' components' own types.
        ECardTypeFreeCard = EGDCActionCard
        ECardTypeSpecialPass = EGDCCmq
        ECardTypeIdentification = EGDCLubCard
        ECardTypePrepayment = EGDCHobbiesCard
        ECardTypeSubscription = EGDCSkiTimeCard
        ECardTypeCustomerLoyalty = EGDCSTGMLoyaltyCard
        ECardTypeCustomerBadge = EGDCLoyaltyMilesCard
        ECardTypeCustomerPrepayment = EGDCFreeTimeCard
    End Enum
    Public Enum ETypeCard
        ETCNone = 0
    End Enum

    ''' <summary>Calendar types (Calendar.Type): how a calendar's periods are cut.</summary>
    Public Enum ECalendarType
        EDay = 1
        ETime = 2
        EPerformance = 3
        EWorkDay = 4
        ECalendar = 5
        ECT_Period = 6
        ''' <summary>The date ranges of a contract's calendar.</summary>
        ECalendarType_DateRange = 7
        ETypeCalendarGeskandValidity = 8
    End Enum

    ''' <summary>
    ''' Contract types: the type of a contract customer (ContractCustomer.ContractType) and of the
    ''' contract components (GAbstractSYSALIXComponent.GetContractType).
    ''' </summary>
    Public Enum EContractCUType
        GCTStandard = 0
        iContractBlock = 1
        iContractComm = 2
        ECCBedDay = 3
        ECUTRContract = 4
        RIDE = 5
        iContractSector = 6
        iContractCondition = 7
        iContractParkingService = 8
        ePeriod = 9
        EcontractPackage = 10
        PCONTRAT = 11
        EIRContract = 12
        EHTContract = 13
        ECCUTContract = 14
        ECCUTContractCustomer = 15
        ECUTTravelAgency = 16
        ECUTRetailAgencyIndirect = 17
        EContractCUCommission = iContractComm
        EContractCUDiscont = iContractBlock
        EGCFCUControlTickets = 20
        EGCFCUPriceGroup = 21
        Customer = 22
        PersonCustomer = 23
        EAgent = 24
    End Enum
    Public Enum EContractType
        EContracTypeCustomer = 0
    End Enum

    ''' <summary>The group types GetGroupTypeCode turns into the codes stored in Group_Type columns.</summary>
    Public Enum EGroupTypeCode
        EGTCTicket = 1
        EGTCContractTicket = 2
        EGTCArticleGroup = 3
        EGTCInvoice = 4
        EGTGroupofContract = 5
        EGCArticleType = 6
        gtcArticle_DA = 7
        EProduct = 8
        ETypeGroupPrice = 9
        ETypeGroupValue = 10
        CoreGroupType_TGroup = 11
        ETicketRoll = 12
        ETGroupDiscountING = 13
        EContingent = 14
        EContractRule = 15
        GroupRental = 16
        EGroupTypeCode_Event = 17
        Ride_FreeRide = 18
        RideCustomer = 19
        CORPORATE = 20
        IC = 21
        eGenericGroup = 22
    End Enum

    ''' <summary>The system info lists GetSystemInfoList names.</summary>
    Public Enum EInfoListType
        EILTDateOfPayment = 1
        EILTDateOfPaymentType = 2
        EILTBillingPeriod = 3
        ELTEvolutionState = 4
        GITyContractCalculationBillDate = 5
        GITyContractCalculationStartDate = 6
        GGCustomerType = 7
        GPaymentType = 8
        GStartDate = 9
        eCalendar = 10
        PAYDATECALC = 11
        START_PAYDATECALC = 12
    End Enum

    ''' <summary>Value types of a more-info field (MoreInfo.MIType).</summary>
    Public Enum EMoreInfoType
        [String] = 0
        [Long] = 1
        UnsignedLong = 2
        Numeric = 3
        [Date] = 4
        DateTime = 5
        [Boolean] = 6
        List = 7
        Photo = 8
        EMCalendar = 9
    End Enum

    ''' <summary>How CalculateBusinessAmount rounds: the currency's rule, to the nearest, as a price, or up.</summary>
    Public Enum ERoundMode
        ERMDefault = 0
        ERMRound = 1
        ERMPrice = 2
        Up = 3
    End Enum

    ''' <summary>Units of a validity (Unit.RefUnit).</summary>
    Public Enum ERefUnit
        ERUNone = 0
        ETime = 1
        EUnitSecond = 2
        EUnitMinute = 3
        EUnitHour = 4
        EUnitDay = 5
        EWeek = 6
        EMonth = 7
        EYear = 8
    End Enum

    Public Enum ETypeDuration
        EDTHours = 1
        EDTDays = 2
    End Enum

    ''' <summary>Price group types (PriceGroup.PGType).</summary>
    Public Enum EPriceGroupType
        Standard = 0
        Vehicle = 1
        Catering = 2
        Gaming = 3
    End Enum

    Public Enum ETicketType
        ETicketStandard = 0
        ETicketDay = 1
    End Enum
    Public Enum ELinkTicketType
        ELTTNone = 0
    End Enum

    Public Enum ECurrencyType
        ETypeStandard = 0
        ETypeEuro = 1
    End Enum

    ''' <summary>The order contract customers are listed in (Company.B2BOrderBy).</summary>
    Public Enum EOrderContractCustomer
        EOCCCode = 0
        B2BLabel = 1
        EOCCInternalCode = 2
    End Enum

    Public Enum EInvoiceStatus
        EInvoiceActive = 0
        eisValid = 1
        EICClosed = 2
        eisSuppressed = 3
        EIvVState = 4
        EISControl = 5
    End Enum
    Public Enum InvoiceStatus
        EprinttoFile = 5
    End Enum
    Public Enum EIState
        EISToBeValidated = 0
    End Enum
    Public Enum EFactureStatus
        EFacFactured = 1
    End Enum
    Public Enum ECustomerFactureStatus
        EACFRecorded = 0
    End Enum
    Public Enum EPaymentType
        ''' <summary>Payment.PType of a guarantee, a payment on no invoice (GInvoicing's EPTGuarantee): what frmPaymentList encashes.</summary>
        EPTNoInvoicePayment = 3
    End Enum
    Public Enum ERentState
        ERSRent = 0
    End Enum
    ''' <summary>EContingent: a contingent, as GUIStock's own EObjectType numbers it (frmContingent's title).</summary>
    Public Enum EObjectType
        EContingent = 8
    End Enum
    ''' <summary>The databases a site profile describes (SiteProfileItem.Descriptor).</summary>
    Public Enum EDatabaseDescriptor
        EStock = 1
    End Enum
    ''' <summary>Display formats of a printing format's date fields (.NET format, _ for a separator).</summary>
    Public Enum EFieldDisplayFormat
        None = 0
        HH_mm = 1
        HH_mm_ss = 2
        MMM = 3
        MMMM = 4
        MMM_yy = 5
        MMM_yyyy = 6
        dd_MMM = 7
        dd_MMM_yy = 8
        dd_MM_yy = 9
        dd_MM_yyyy = 10
        ddd = 11
        ddd_d_MMM_yyyy = 12
        dddd = 13
        dddd_d_MMM_yyyy = 14
        hh_mm_ss_ampm = 15
        iso_Datetime = 16
        yy = 17
        yyyy = 18
        yyyy_MM_dd = 19
    End Enum
    ''' <summary>What a printing format's field prints.</summary>
    Public Enum EInfoCode
        None = 0
        TicketCashDesk = 1
        TicketCheckCode = 2
        TicketDescription = 3
        TicketDescription2 = 4
        TicketDescription3 = 5
        TicketEmployee = 6
        TicketGroupOwnerCode = 7
        TicketInfo7 = 8
        TicketInfo8 = 9
        TicketInfo9 = 10
        TicketInfo10 = 11
        TicketInfo15 = 12
        TicketInfo16 = 13
        TicketInfo17 = 14
        TicketInfo20 = 15
        TicketInfo21 = 16
        TicketInfo22 = 17
        TicketInfo23 = 18
        TicketInfo25 = 19
        TicketInfo26 = 20
        TicketInfo27 = 21
        TicketInfo28 = 22
        TicketInfo29 = 23
        TicketInfo30 = 24
        TicketInfo31 = 25
        TicketListProduct = 26
        TicketPayment1Description = 27
        TicketPayment1Value = 28
        TicketPosCode = 29
        TicketSaleDateTime = 30
        TicketSaleId = 31
        TicketUsageUnit = 32
        TicketValidityTo = 33
        TicketValidityfrom = 34
        TicketWorkCode = 35
    End Enum
End Module
