''' <summary>
''' Holds one shared instance each of the GBasic, GUI and GData globals.
''' </summary>
Module UpgradeSupport
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
	Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
	Friend GDataGDGlobal_definst As New GData.GDGlobal
End Module
