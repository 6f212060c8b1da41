Option Strict Off
Option Explicit On

Module UpgradeSupport

    ''' <summary>
    ''' Each instance is created once, on first use of this module, and shared by all code in this
    ''' assembly.
    ''' </summary>
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GGArticleGArticleGlobal_definst As New GGArticle.GArticleGlobal
    Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend DrariRiaGRentGlobal_definst As New DrariRia.GRentGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication

End Module
