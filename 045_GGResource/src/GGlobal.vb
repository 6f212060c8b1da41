' Global flag and shared message, database and resource helper objects used across the component.
Imports GBasic

Module GGlobal
    
    Public InitOK As Boolean

    Public MMessage As GMMessage
    Public MDB As GMDB
    Public MGResource As GMGResource

    Public GGRI As GGGResource

End Module
