''' <summary>
''' One shared instance of each global helper, created when the module is first used and kept for
''' the life of the process. Friend keeps them inside this assembly.
''' </summary>
Module UpgradeSupport
'UPGRADE_INFO (#0200): Une ou plusieurs classes ont été affectées à des variables globales.
Friend GRentGlobal_definst As New GRentGlobal()
Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()
Friend GDataGDGlobal_definst As New GData.GDGlobal()
Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal()
Friend GGArticleGArticleGlobal_definst As New GGArticle.GArticleGlobal()
Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal()
Friend GGQueryGGQGlobal_definst As New GGQuery.GGQGlobal()
Friend GUIGUIGlobal_definst As New GUI.GUIGlobal()
Friend GWGClientGWGCGlobal_definst As New GWGClient.GWGCGlobal()
Friend GSafeGSGlobal_definst As New GSafe.GSGlobal()
Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal()
Friend GGPLApplication_definst As New GPLApplication.GGPLApplication()
End Module
