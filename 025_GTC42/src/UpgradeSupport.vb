''' <summary>
''' Creates one shared instance each of the GBasic, GDevice and GUI global objects.
''' </summary>
Friend Module UpgradeSupport
	Friend GBasicGBGlobal_definst As GBasic.GBGlobal = New GBasic.GBGlobal()
	Friend GDeviceGDevGlobal_definst As GDevice.GDevGlobal = New GDevice.GDevGlobal()
	Friend GUIGUIGlobal_definst As GUI.GUIGlobal = New GUI.GUIGlobal()
End Module
