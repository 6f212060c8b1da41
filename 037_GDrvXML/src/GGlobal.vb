''' <summary>
''' Holds the message catalog shared by the driver, loaded in Init.
''' </summary>
Module GGlobal
    Public MMessage As GBasic.GMMessage

    Public Enum EGDrvXMLDomain
        EGSDConfigTest
    End Enum
End Module
