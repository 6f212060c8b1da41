Option Strict Off
Option Explicit On

''' <summary>
''' Module fields are shared, so every caller uses these same two instances.
''' </summary>
Module UpgradeSupport
	
	' Instance of GBasic
	' 
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
	' Instance of GDevice
	' 
	Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
	
End Module
