''' <summary>
''' Holds one default instance of each dependent module's global class, through which GGUIIxnorel
''' reaches GB, GD, GART, GU and the application object. The fields are Nothing until
''' InitUpgradeSupport runs, which is why Init calls it before using any of them.
''' </summary>
Friend Module UpgradeSupport
    Friend GUIGlobal_definst As GUIGlobal
    Friend GBasicGBGlobal_definst As GBasic.GBGlobal
    Friend GDataGDGlobal_definst As GData.GDGlobal
    Friend GGArticleGArticleGlobal_definst As GGArticle.GArticleGlobal
    Friend GGCLientGGCGlobal_definst As GGCLient.GGCGlobal
    Friend GUIGUIGlobal_definst As GUI.GUIGlobal
    Friend GSafeGSGlobal_definst As GSafe.GSGlobal
    Friend GAccountGAGlobal_definst As GAccount.GAGlobal
    Friend GAccountGCreditTemposki_definst As GAccount.GCreditTemposki
    Friend GGPLApplication_definst As GPLApplication.GGPLApplication

    ''' <summary>
    ''' Each call assigns a new instance to all ten fields, replacing whatever they held before.
    ''' </summary>
    Public Sub InitUpgradeSupport()
        GUIGlobal_definst = New GUIGlobal
        GBasicGBGlobal_definst = New GBasic.GBGlobal
        GDataGDGlobal_definst = New GData.GDGlobal
        GGArticleGArticleGlobal_definst = New GGArticle.GArticleGlobal
        GGCLientGGCGlobal_definst = New GGCLient.GGCGlobal
        GUIGUIGlobal_definst = New GUI.GUIGlobal
        GSafeGSGlobal_definst = New GSafe.GSGlobal
        GAccountGAGlobal_definst = New GAccount.GAGlobal
        GAccountGCreditTemposki_definst = New GAccount.GCreditTemposki
        GGPLApplication_definst = New GPLApplication.GGPLApplication
    End Sub
End Module
