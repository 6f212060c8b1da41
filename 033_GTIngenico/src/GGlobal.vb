Option Strict Off
Option Explicit On

''' <summary>
''' The driver's shared objects: its settings (GLocalPath\LocalIni\GTIngenico.ini) and its message
''' file, opened by GGTIngenico.Init. Domains: 0 the terminal's titles, 1 the engine's errors, 2 the
''' wait window.
''' </summary>
Module GGlobal
    Public Config As New GBasic.GConfig
    Public MMessage As New GBasic.GMMessage
End Module
