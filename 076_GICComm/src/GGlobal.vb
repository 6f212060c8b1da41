' Holds state shared by every GGICComm instance: the init flag, config, messages and the latest
' instance.
Option Strict Off
Option Explicit On
Module GGlobal
	
	Public InitOK As Boolean
	Public MMessage As GBasic.GMMessage
	Public Config As GBasic.GConfig
	Public DATEFORM As String
	
	Public Const CONTROL As Short = 1
	
	
	Public GICCI As GGICComm
	
End Module
