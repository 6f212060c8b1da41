' Keeps one instance each of eight global classes from other libraries, built in field order when
' the module is first touched, so code anywhere in this assembly reuses them instead of creating
' its own.
Option Strict Off
Option Explicit On


Module UpgradeSupport
	Friend GBasicGBGlobal_definst As GBasic.GBGlobal = New GBasic.GBGlobal
	Friend GDataGDGlobal_definst As GData.GDGlobal = New GData.GDGlobal
	Friend GDeviceGDevGlobal_definst As GDevice.GDevGlobal = New GDevice.GDevGlobal
	Friend GGCLientGGCGlobal_definst As GGCLient.GGCGlobal = New GGCLient.GGCGlobal
	Friend GUIGUIGlobal_definst As GUI.GUIGlobal = New GUI.GUIGlobal
	Friend GSafeGSGlobal_definst As GSafe.GSGlobal = New GSafe.GSGlobal
	Friend GSaleGSLGlobal_definst As GSale.GSLGlobal = New GSale.GSLGlobal
	Friend GGPLApplication_definst As GPLApplication.GGPLApplication = New GPLApplication.GGPLApplication
End Module
