'Added to support default instance behavour in C#/VB.Net
Friend Module UpgradeSupport
    ''' <summary>
    ''' Each field is created once, when the module is first used, and shared by all code that
    ''' reaches these libraries through it.
    ''' </summary>
    Friend ExcelGlobal_definst As New Excel.Global
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication
End Module
