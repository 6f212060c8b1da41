' Holds five shared default instances, one per global class, visible anywhere within the assembly.
#Region "Global Variables"
Module UpgradeSupport
    ''' <summary>
    ''' Each instance is created once, when the module is first used, and all callers share it.
    ''' </summary>
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()
    Friend GDataGDGlobal_definst As New GData.GDGlobal()
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal()
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal()
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication()
End Module

#End Region
