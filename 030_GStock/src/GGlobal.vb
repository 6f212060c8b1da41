' Holds the state shared across the stock component: configuration, the message path, the shared
' error, the message store, the GGStock instance, and the GBasic and GData globals.
Option Strict On
Option Explicit On
Option Compare Binary
Imports GBasic.GDeclaration

Module GGlobal
	
	Friend Config As GBasic.GConfig
    Friend PathFile As String
    Friend [Error] As GBasic.GError
	Friend MMessage As New GBasic.GMMessage
    Friend GSTK As New GGStock
	Friend GBasicGBGlobal As New GBasic.GBGlobal
	Friend GBasicGBGlobal_definst As GBasic.GBGlobal = GBasicGBGlobal
    Private GDataGDGlobal As New GData.GDGlobal
	Friend GD As GData.GGData = GDataGDGlobal.GD
	
	
	''' <summary>
	''' Looks up the text of a global error code among the message store's error messages.
	''' </summary>
	Friend Function GetGlobalError(ByVal code As EGlobalError) As String
		GetGlobalError = MMessage.FindMessage(ServerMessageType.EError, CShort(code))
	End Function

End Module
