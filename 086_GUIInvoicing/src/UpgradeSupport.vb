''' <summary>
''' Creates one instance of each referenced library's global object when the module is first used,
''' so other code reaches those libraries' members through these shared fields.
''' </summary>
Module UpgradeSupport
	Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
	Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal
	Friend GDataGDGlobal_definst As New GData.GDGlobal
	Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
	Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
	Friend GInvoicingGIGlobal_definst As New GInvoicing.GIGlobal
	Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
	Friend GGPLApplication_definst As New GPLApplication.GGPLApplication
	Friend MyGSDControl As New GSDControl.GSDGlobal
End Module
