' Holds one shared instance of each library's global object in module-level fields, so forms such
' as the heel dialog can reach error state, field checks, the data source name and the other
' global helpers.
Imports VB = Microsoft.VisualBasic
Imports System.Reflection
Imports Microsoft.Win32
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module UpgradeSupport

    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()
    Friend GDataGDGlobal_definst As New GData.GDGlobal()
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal()
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal()
    Friend GGArticleGArticleGlobal_definst As New GGArticle.GArticleGlobal()
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication()

End Module
