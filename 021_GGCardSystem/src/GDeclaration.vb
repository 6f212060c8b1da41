''' <summary>
''' Enumerations that select which card system is in use, which job it performs, and how card groups
''' are numbered.
''' </summary>
Public Module GDeclaration
    Public Enum ECardSystem
        ECSNone
        ECSG7MagCard
        ECSG7KeyCard
        ECSLoyaltyG7Barcode
        ECSLoyaltyG7Keycard
    End Enum

    Public Enum ECardSystemJob
        ECSJPrivateCard = 1
        ECSJLoyalty = 2
    End Enum

    Public Enum ENumberingType
        ENTInterval = 1
        ENTEnumeration = 2
    End Enum
End Module
