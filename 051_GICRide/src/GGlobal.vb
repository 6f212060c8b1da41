''' <summary>
''' Holds process-wide state shared by every GGICRide instance and its Init.
''' </summary>
Module GGlobal
    Public Const CONTROL As Short = 1

    Public GICRI As GGICRide
    Public MMessage As GBasic.GMMessage

    Public Config As GBasic.GConfig
    Public InitOK As Boolean
End Module
