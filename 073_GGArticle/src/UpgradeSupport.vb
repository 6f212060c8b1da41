''' <summary>
''' Each field holds one instance shared within this assembly, created once before the module's
''' first member is used.
''' </summary>
Module UpgradeSupport
   'UPGRADE_ISSUE: Add Global instance for GArticle
	Friend GArticleGlobal_definst As New GArticleGlobal
	'UPGRADE_ISSUE: Add Global instance for GBasic
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
	'UPGRADE_ISSUE: Add Global instance for GData
	Friend GDataGDGlobal_definst As New GData.GDGlobal
	'UPGRADE_ISSUE: Add Global instance for GUI
	Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
   'UPGRADE_ISSUE: Add Global instance for GSAFE
	Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
	'UPGRADE_ISSUE: Add Global instance for GPLAPPLICATION
	Friend GGPLApplication_definst As New GPLApplication.GGPLApplication
	
End Module
