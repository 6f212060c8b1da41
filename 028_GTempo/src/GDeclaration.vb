' Enumerations shared by the module: display modes, card type message ids, the card type code,
' message domains and two rule choices.
Option Strict Off
Option Explicit On
Public Class GDeclaration
    Enum EShowMode
        ESMShow = 0
        ESMCredit = 1
        ESMDebit = 2
        ESMCreditInst = 3
    End Enum
    Enum ECardTypeMessages
        ECTMCardTypeName = 0
        ECTMInvalidCardType = 1
    End Enum
    Enum ETypeCard
        ETempo = 5
    End Enum
    ''' <summary>
    ''' Members after the first count up from 0, so EGTEMPOfrmNewTicketTempo is 6; frmNewTicketTempo
    ''' passes it as the domain to MMessage.FindMessage.
    ''' </summary>
    Enum EGTEMPODomain
        EGTEMPOMManagementModel = 0
        EGTEMPOfrmCard
        EGTEMPOfrmReload
        EGTEMPOGType
        EGTEMPOmdiManagementModel
        EGTEMPOmdiTicketTempo
        EGTEMPOfrmNewTicketTempo
        EGTEMPOReportManagementModel
        EGTEMPOStartSkiRule
        EGTEMPOCalculateRule
        EGTEMPOfrmAuthorization
        EGTEMPOCardType
    End Enum
    ''' <summary>
    ''' EStartSki2 and ECalculate2 follow on as 2.
    ''' </summary>
    Enum EStartSkiRule
        EStartSki1 = 1
        EStartSki2
    End Enum
    Enum ECalculateRule
        ECalculate1 = 1
        ECalculate2
    End Enum
End Class
