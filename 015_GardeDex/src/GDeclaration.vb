Option Strict Off
Option Explicit On

Imports System.Security

Public Module GDeclaration
    Public Enum EChooseDSupportView
        ECDSVFormTitle = 0
    End Enum
    ''' <summary>
    ''' These values are passed as message domains to the message lookup, so keep each number fixed.
    ''' 1 and 3 are not assigned here.
    ''' </summary>
    Public Enum EGardeDexDomain
        EGWGCDCardGroup = 0
        EGWGCDfrmCreateFile = 2
        EGWGCDfrmCreate = 4
        EGWGCDChooseDSupportView = 5
    End Enum
    ''' <summary>The type of the calendars (Calendar.Type) a card group's cards follow.</summary>
    Public Enum ETypeCalendar
        ECardGroupCalendar = 4
    End Enum
End Module
