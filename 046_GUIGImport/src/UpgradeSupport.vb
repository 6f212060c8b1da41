' Holds one shared instance of each library's global object; GGUIImport and GGlobal call into
' those libraries through these fields.
Option Strict Off
Option Explicit On
Module UpgradeSupport

	Friend GUIGUIGlobal_definst As New GUI.GUIGlobal()

	Friend GDataGDGlobal_definst As New GData.GDGlobal()

	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()

	Friend GSafeGSGlobal_definst As New GSafe.GSGlobal()

	Friend GGImportGGImportGlobal_definst As New GGImport.GGImportGlobal()

	Friend GGPLApplication_definst As New GPLApplication.GGPLApplication()

End Module
