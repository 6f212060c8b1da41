' Creates one instance of each library's global object for this project; GGICComm.Init initializes
' four of them.
Option Strict Off
Option Explicit On
Module UpgradeSupport
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
	Friend GDataGDGlobal_definst As New GData.GDGlobal
	Friend GInvoicingGIGlobal_definst As New GInvoicing.GIGlobal
	Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
	Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
	Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
End Module
