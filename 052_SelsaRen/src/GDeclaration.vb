' Declares the enumerations shared by the card component: the comparison codes for age bounds,
' message identifiers and domains for message lookups, and the card type value.
Option Strict Off
Option Explicit On

<System.Runtime.InteropServices.ProgId("GDeclaration_NET.GDeclaration")> Public Class GDeclaration

    '************************************************************
    '** ENUMERATION ESignList                                  **
    '************************************************************
    Public Enum ESignList
        ''' <summary>
        ''' The implicit values run 0 to 4 in this order, and age sections store them as numeric
        ''' text. Reordering the members would change the meaning of stored sign codes.
        ''' </summary>
        ECLInf        'INF
        ECLInfEgal    'INF EGAL
        ECLSup        'SUP
        ECLSupEgal    'SUP EGAL
        ECLEgal       'EGAL
    End Enum

    '************************************************************
    '** ENUMERATION ECardTypeMessages                            **
    '************************************************************
    Enum ECardTypeMessages
        ''' <summary>
        ''' Message numbers looked up within the EGSTGMLCardType domain.
        ''' </summary>
        ECTMCardTypeName = 0
        ECTMInvalidCardType = 1
    End Enum

#If mdlGDeclaration = 0 Then
    '************************************************************
    '** ENUMERATION ESelsaRenDomain                           **
    '************************************************************
    Public Enum ESelsaRenDomain
        ''' <summary>
        ''' Domain numbers passed to MMessage.FindMessage and to error initialisation. This block is
        ''' compiled unless mdlGDeclaration is defined with a non-zero value.
        ''' </summary>
        EGSTGMLMManagementModel = 0
        EGSTGMLReportManagementModel = 1
        EGSTGMLmdiManagementModel = 2
        EGSTGMLSignList = 3
        EGSTGMLfrmNewAgeSection = 4
        EGSTGMLfrmCreate = 5
        EGSTGMLCardType = 6
    End Enum
#End If

    Enum ETypeCard
        ''' <summary>
        ''' The value 20 is the default CardType of new models and age sections, and it is what
        ''' GSelsaRen.GetCardType returns.
        ''' </summary>
        ESTGMLOYALTY = 20
    End Enum

End Class
