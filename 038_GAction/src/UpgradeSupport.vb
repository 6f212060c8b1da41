''' <summary>
''' Holds one shared instance of each of seven library global classes, created once by the module's
''' field initializers and reachable from anywhere in this assembly.
''' </summary>
Module UpgradeSupport
	Friend GBasicGBGlobal_definst As GBasic.GBGlobal = New GBasic.GBGlobal()
	Friend GDataGDGlobal_definst As GData.GDGlobal = New GData.GDGlobal()
	Friend GDeviceGDevGlobal_definst As GDevice.GDevGlobal = New GDevice.GDevGlobal()
	Friend GGCLientGGCGlobal_definst As GGCLient.GGCGlobal = New GGCLient.GGCGlobal()
	Friend GUIGUIGlobal_definst As GUI.GUIGlobal = New GUI.GUIGlobal()
	Friend GSafeGSGlobal_definst As GSafe.GSGlobal = New GSafe.GSGlobal()
	Friend GSaleGSLGlobal_definst As GSale.GSLGlobal = New GSale.GSLGlobal()
End Module
