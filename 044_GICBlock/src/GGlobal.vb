''' <summary>
''' State shared across instances: init flag, settings, messages and the latest GGICBlock instance.
''' </summary>
Module GGlobal
    Public InitOK As Boolean

    Public Config As New GBasic.GConfig

    Public MMessage As GBasic.GMMessage

    Public DATEFORM As String

    Public Const CONTROL As Short = 1
    Public GICBI As GGICBlock
End Module
