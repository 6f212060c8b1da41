' Holds one shared default instance each of the GBasic, GDevice and GUI global objects.
Option Strict Off
Option Explicit On

Imports GBasic
Imports GDevice
Imports GUI

Module UpgradeSupport
	
	Friend GBasicGBGlobal_definst As New GBGlobal
	Friend GDeviceGDevGlobal_definst As New GDevGlobal
	Friend GUIGUIGlobal_definst As New GUIGlobal
End Module
