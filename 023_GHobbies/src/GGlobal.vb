''' <summary>
''' Shares state across the whole component: the init result, the single component instance, the
''' database connection, and the configuration, message and help objects.
''' </summary>
Module GGlobal
    Public InitOK As Boolean
    Public GHOI As New GGHobbies

    Public MDB As GBasic.GMDB

    Public MManagementModel As New GMManagementModel
    Public Config As New GBasic.GConfig
    Public MMessage As New GBasic.GMMessage
    Public MHelp As New GBasic.GMHelp

    Public OperationCard As Boolean
    Public TicketCode As String
    Public PayAmount As Double
End Module
