''' <summary>
''' Creates one shared default instance of each listed global class when this module is first used,
''' and the rest of the assembly reaches those globals through these fields.
''' </summary>
Module UpgradeSupport
    ''' <summary>
    ''' Friend keeps every instance visible only within this assembly.
    ''' </summary>
    Friend GWGCSGlobal_definst As New GWGCSGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GCardGCGlobal_definst As New GCard.GCGlobal
    Friend GGCardSystemGCSGlobal_definst As New GGCardSystem.GCSGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal
    Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
End Module
