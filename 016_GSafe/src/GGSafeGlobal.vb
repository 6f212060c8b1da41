' Shared declarations for the library: public domain and service-level enums, plus module-wide
' objects (messages, config, database, GMProfile, the GGSafe instance) and the InitOK flag that
' the classes read.
Option Strict Off
Option Explicit On

Public Module GDeclaration
    Public Enum EGSDomain
        EGSDGMProfile = 1
        EGSDGProfile = 2
        EGSDGService = 3
    End Enum

    Public Enum EGSServiceLevel
        EGSSLModule = 0
        EGSSLDomain = 1
        EGSSLAction = 2
    End Enum
End Module

Friend Module GGlobal
    Public Const CONTROL As Short = 1
    Public Const PCCASHDESKTYPE_C As String = "CashDeskType"

    Public InitOK As Boolean

    'Variable de messagerie
    Public MMessage As GBasic.GMMessage
    Public Config As GBasic.GConfig
    Public MDB As GBasic.GMDB
    Public MProfile As GMProfile


    Public GSI As GGSafe

End Module
