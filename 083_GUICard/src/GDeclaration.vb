''' <summary>
''' Declares the enumerations the card window shares: screen modes, numbered data domains, card type
''' codes, and the reading window's message domains and card kinds. MessageType reuses the domain
''' numbers, so EScreens is 6 and ECards is 7.
''' </summary>
Module GDeclaration
    Public Enum EUICardMode
        EUICMNormal
        EUICMReload
        EUICMCreate
    End Enum

    Public Enum EUIDataDomain
        EUIDDCard = 1
        EUIDDConnect = 2
        EUIDDConfig = 3
        EUIDDCMQList = 4
        EUIDDModelCMQList = 5
        EUIDDReadCard = 6
        EUIDDTypeCard = 7
        EUIDDReportCardGroupList = 8
        EUIDDPrintCardGroupList = 9
        EUIDDReportCardGroup = 10

    End Enum
    ''' <summary>
    ''' The codes are not consecutive (0, 3, 4, 5, 8), and the last three take their values from
    ''' GData's card type enumeration, so never use them as indexes.
    ''' </summary>
    Public Enum ETypeCard
        ECMQ = 0
        ECLUB = 3
        EACTIO = 4
        ETempo = 5
        EMULTI = 8
        ELoyalty = GData.GDeclaration.ECardType.EGDCSTGMLoyaltyCard
        ELoyaltyMiles = GData.GDeclaration.ECardType.EGDCLoyaltyMilesCard
        EFreeTime = GData.GDeclaration.ECardType.EGDCFreeTimeCard
    End Enum
    ''' <summary>The message domains of the card reading window.</summary>
    Public Enum MessageType
        EScreens = EUIDataDomain.EUIDDReadCard
        ECards = EUIDataDomain.EUIDDTypeCard
    End Enum
    ''' <summary>The kinds of card the reading window names (domain ECards).</summary>
    Public Enum CardCodeCard
        ETermCard
        ECreditCard
        ELoyalCard
        EExpertCard
        EAnonymousLoyalCard
    End Enum
End Module
