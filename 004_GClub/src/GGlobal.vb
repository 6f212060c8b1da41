' Shared state for the club component: configuration, messages, the database connection, model
' storage, the component instance and help.
Imports GBasic.GBasicGlobal

Module GGlobal
    '
    'Downward declarations
    '
    Public Enum EGCLUBDomain
        ''' <summary>
        ''' Domain values select the message group; EGCLUBCardType serves the card type name and the
        ''' invalid type error.
        ''' </summary>
        EGCLUBMManagementModel
        EGCLUBfrmCard
        EGCLUBCardType
        EGCLUBmdiManagementModel
        EGCLUBReportManagementModel
    End Enum
    '
    Public Enum ECardTypeMessages
        ''' <summary>
        ''' Message ids inside the EGCLUBCardType domain.
        ''' </summary>
        ECTMCardTypeName
        ECTMInvalidCardType
    End Enum
    '
    Public Config As New GBasic.GConfig
    '
    Public MMessage As New GBasic.GMMessage
    '
    Public MDB As New GBAsic.GMDB
    '
    Public MManagementModel As New GClub.GMManagementModel
    '
    Public GCLUBI As New GClub.GGClub
    '
    Public InitOK As Boolean
    '
    Public OperationCard As Boolean
    '
    Public MHelp As New GBasic.GMHelp

    '
End Module
