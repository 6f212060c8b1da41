''' <summary>
''' Module-wide state shared by GGUIIxnorel and GUIGlobal: messages, configuration, init flag,
''' shared instance.
''' </summary>
Module GGlobal
	Public MMessage As New GBasic.GMMessage
    Public Config As New GBasic.GConfig
	Public InitOK As Boolean
    Public GUIGI As GGUIIxnorel
End Module
