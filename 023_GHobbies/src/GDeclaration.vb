''' <summary>
''' Declares two public enumerations that are visible across the project: EGHOBBIESDomain numbers
''' its eight members 0 to 7 by implicit increment, while ECardTypeMessages sets 0 and 1 explicitly.
''' </summary>
Public Module GDeclaration

    Public Enum EGHOBBIESDomain
            EGHOBBIESMManagementModel = 0
            EGHOBBIESReload
            EGHOBBIESfrmCard
            EGHOBBIESNewAmount
            EGHOBBIESGMManagementModel
            EGHOBBIESmdiManagementModel
            EGHOBBIESReportManagementModel
            EGHOBBIESCardType
        End Enum

    Public Enum ECardTypeMessages
            ECTMCardTypeName = 0
            ECTMInvalidCardType = 1
        End Enum
End Module
