''' <summary>
''' The miles card library's shared state: its one component (GLMiles), its database, settings
''' (INI\GLoyaltyMiles.ini) and messages (domains eMileDefinitionModels).
''' </summary>
Friend Module GGlobal
    Public GLMiles As New GGLoyaltyMiles
    ''' <summary>Nothing until ConnectDB creates it.</summary>
    Public MDB As GBasic.GMDB
    Public MManagementModel As New GMManagementModel
    Public Config As New GBasic.GConfig
    Public MMessage As New GBasic.GMMessage
    Public InitOK As Boolean
End Module

''' <summary>The message domains of the miles card library.</summary>
Public Enum eMileDefinitionModels
    EgCardType = 0
    EgReportManagementModel = 1
    EgDefinitionModel_Standards = 3
    EgMilesDefinition = 4
End Enum

''' <summary>The miles card's type, as the models store it.</summary>
Public Enum ETypeCard
    ELoyaltyMiles = GData.GDeclaration.ECardType.EGDCLoyaltyMilesCard
End Enum

''' <summary>The kind of ticket (Ticket.Type) a miles debit may give: a ticket on sale.</summary>
Friend Enum EGTicketType
    ESalesTicket = GData.GDeclaration.ETicketType.ETicketStandard
End Enum
