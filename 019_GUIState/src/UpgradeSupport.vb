''' <summary>
''' Holds one shared instance of each library's global object. GGUIState.Init calls Init on the
''' GData, GUI and GSTATE instances.
''' </summary>
Module UpgradeSupport
    Friend GAccountGAGlobal_definst As New GAccount.GAGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GSTATEGSGLobal_definst As New GSTATE.GSGLobal
End Module
