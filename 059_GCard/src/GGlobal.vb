' Holds process-wide shared state: the GGCard instance, current cashier, messages, configuration,
' database and card-group helper used throughout.
Imports GBasic
Imports GData
Module GGlobal

    Public GCI As New GGCard
    Public Cashier As GCashier
    Public MMessage As New GMMessage
    Public Config As New GConfig
    Public MDB As New GMDB
    Public MCardGroup As New GMCardGroup

    Public Enum EGCDomain
        EGCMCardGroup = 0
        EGCMMagCard = 1
        EGCDGGCard = 2
        EGCMLoyaltyCard = 6
    End Enum

End Module
