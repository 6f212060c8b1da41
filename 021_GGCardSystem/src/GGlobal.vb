' Holds shared message, configuration, cashier, database and card-system references for the
' project. EGGCSDomain lists one domain each for messages, labels, numbering types and each
' card-system class.
Imports GBasic.GDeclaration.ESystemLog
Imports GData.GDeclaration
Imports GDevice.GDeclaration
Imports GPicture.GDeclaration

Module GGlobal

    Enum EGGCSDomain
        EGGCSDCardSystemMessages
        EGGCSDCardSystemLabel
        EGGCSDNumberingType
        EGGCSDGWLoyaltyG7Barcode
        EGGCSDGWLoyaltyG7Keycard
        EGGCSDGWG7MagCard
        EGGCSDGWG7KeyCard
    End Enum

	Public MMessage As GBasic.GMMessage
	Public Config As GBasic.GConfig
	Public Cashier As GData.GCashier
	Public MDB As GBasic.GMDB
	Public MCardSystem As GMCardSystem
	Public GGCSI As GGGCardSystem
End Module
