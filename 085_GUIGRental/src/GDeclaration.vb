' Declares the enumerations used for criteria kinds, current versus historical rentals, report
' types, comparison kinds, report criteria fields and UI data domains. Members without an explicit
' value count up by one from the member before them.
Option Strict Off
Option Explicit On

Imports GSale
Imports GUI.CGMGUI

Module GDeclaration


#Region "Enum"

    Public Enum ECriteriaType
        ECTGeneral
        ECTStatistic
    End Enum

    Public Enum ERentalType
        ERTCurrent
        ERTHisto
    End Enum

    Public Enum EReportType
        ERTRentalBook
    End Enum

    Public Enum EEgalCriteria
        EEgal
        ENoEgal
        ESup
        EInf
        ESupEgal
        EInfEgal
    End Enum

    Public Enum EReportCriteria

        ERCCompany
        ERCClient
        ERCArticleType
        ERCArticle
        ERCStatus
        ERCPriceGroup
        ERCBadgeNumber
        ERCStartDate
        ERCEstEndDate
        ERCRealEndDate
        ''' <summary>
        ''' Jumps to 14, so the values 10 to 13 belong to no member of this enum.
        ''' </summary>
        ERCFreeInfo2 = 14
    End Enum

    Public Enum EUIDataDomain

        EUIDDRental = 0
        EUIDDConnect = 1
        EUIDDConfig = 2
        ''' <summary>
        ''' Jumps from 2 to 4, so the members after it continue 5, 6 and so on, up to EUIDDSelDate
        ''' at 21.
        ''' </summary>
        EUIADReportCriteria = 4
        EUIDDRentalBook
        EUIDDRentalBookList
        EUIADRentalBookGrpCriteria
        EUIADEgalCriteria
        EUIADValue
        EUIADValueTitle
        EUIADNewModel
        EUIADGMGUIRental
        EUIADGUIREport
        EUIADRentalBookList
        EUIDDRentalList
        EUIDDState
        EUIDDMDIRental
        EUIDDRentalArticle
        EUIDDRentalArticleall
        EUIDDState2
        EUIDDSelDate
    End Enum

#End Region


End Module
