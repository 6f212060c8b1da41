''' <summary>
''' Declares the numeric codes the library shares with its callers: message domains, criteria kinds,
''' report criteria, duration and calendar labels, and the equal or not-equal choice.
''' InitLimitationsList uses these values both as grid cell values and as message numbers for
''' MMessage.FindMessage, so inserting or reordering members shifts every later code.
''' </summary>
Public Module GDeclaration
    Public Enum EGUIIxnorelDomain
        EGUIGDfrmPeriod
        EGUIGDDurationLabel
        ''' <summary>
        ''' Set explicitly to 3, so value 2 is unused; EGUIGDReportCriteria becomes 4 and
        ''' EGUIGDfrmCriteria 5.
        ''' </summary>
        EGUIGDEgalCriteria = 3
        EGUIGDReportCriteria
        EGUIGDfrmCriteria
    End Enum
    Public Enum ECriteriaType
        ECTGeneral
        ECTStatistic
    End Enum
    ''' <summary>
    ''' Members count up from ERCCompany at 0, and each value doubles as its message number in the
    ''' EGUIGDReportCriteria domain.
    ''' </summary>
    Public Enum EReportCriteria
        ERCCompany
		ERCUser
        ERCCashDeskModel
        ERCCashDesk
		ERCTicket
        ERCGRPTicketType
        ERCGRPTicketAcc
		ERCPaymentType
		ERCContractCustomer
		ERCFree
		ERCRefUnit
		ERCMoreInfo
		ERCPriceGroup	
		ERCFreeInfo1
		ERCFreeInfo2
		ERCUnit
		ERCAMPM
		ERCTicketPrice
		ERCPaper
		ERCCashState
		ERCCardCompany
		ERCCardNumber
		ERCUpdateMoreInfo
		ERCOperationType
		ERCVATRate
		
		''' <summary>
		''' The blank line above does not restart numbering: ERCVATRate is 24, so ERCClient is 25.
		''' </summary>
		ERCClient
		ERCArticleType
		ERCArticle	
		ERCRStatus
		ERCBadgeNumber
		ERCType
		ERCAStatus
		ERCModel
		ERCMarque
		ERCSize
		ERCSite		
		ERCSupplier
		ERCGroup
		ERCClientCode
		ERCClientName
		ERCClientSurname
		ERCNumBadge
		ERCClientType
		ERCNumCard
		ERCOrderStatus
		ERCOrderCode
		ERCPayOrderStatus
        ERCFamilyCode
        ERCB2CType
		ERCProductType
		ERCCustomerType
        ERCValidity
        ERCNumMilesCard
		ERCPartialyProducedOrder
        ERCOrderType
        ERCTicketCode
        ERCArcticleFamilyCode
        ERCCustomerFamilyCode
        ERCUnitCode
        ERCCustomerSaleMode
        ERCContractCustomerCode
        ERCPaymentTypeCode
        ERCEvolutionState
        ERCCustomerCode
        ERCCustomerName
        ERCCustomerSurName
        ERCBadgeNumBadge
        ERCCurrentCmdNumOrder
        ERCLoyaltyCard
        ERCSponsorNumCard
    End Enum
    ''' <summary>
    ''' January to December take 0 to 11, so a month number minus one selects its label; later
    ''' groups continue the count, e.g. EDLMonday is 20 and EDLSeason 46.
    ''' </summary>
    Public Enum EDurationLabel
        EDLJanuary
        EDLFebruary
        EDLMarch
        EDLApril
        EDLMay
        EDLJune
        EDLJuly
        EDLAugust
        EDLSeptember
        EDLOctober
        EDLNovember
        EDLDecember
        EDLYear
        EDLQuarter
        EDLMonth
        EDLWeek
        EDLDay
        EDLHour
        EDLMinute
        EDLSecond

        EDLMonday
        EDLTuesday
        EDLWednesday
        EDLThursday
        EDLFriday
        EDLSaturday
        EDLSunday

        EDLsMonday
        EDLsTuesday
        EDLsWednesday
        EDLsThursday
        EDLsFriday
        EDLsSaturday
        EDLsSunday

        EDLsJanuary
        EDLsFebruary
        EDLsMarch
        EDLsApril
        EDLsMay
        EDLsJune
        EDLsJuly
        EDLsAugust
        EDLsSeptember
        EDLsOctober
        EDLsNovember
        EDLsDecember
        EDLSeason
    End Enum
    ''' <summary>
    ''' EEgal is 0 and ENoEgal 1; these are the values InitLimitationsList stores in the comparison
    ''' column.
    ''' </summary>
    Public Enum EEgalCriteria
        EEgal
        ENoEgal
    End Enum
End Module
