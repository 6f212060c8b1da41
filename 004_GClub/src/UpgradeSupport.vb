''' <summary>
''' Holds one shared instance of each listed library's global class, created when the module is
''' first used, so callers share these objects instead of creating their own.
''' </summary>
Friend Module UpgradeSupport
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()
	Friend GDataGDGlobal_definst As New GData.GDGlobal()
	Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal()
	Friend GUIGUIGlobal_definst As New GUI.GUIGlobal()
	Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal()
	Friend GSafeGSGlobal_definst As New GSafe.GSGlobal()
	Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal()
	Friend GGPLApplication_definst As New GPLApplication.GGPLApplication()
End Module
