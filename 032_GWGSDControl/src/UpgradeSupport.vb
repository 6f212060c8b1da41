''' <summary>
''' Creates one instance of each library's global accessor at module load. The module's code reaches
''' every library's shared object through these fields, for example
''' GSDControlGSDGlobal_definst.GGSDC.
''' </summary>
Friend Module UpgradeSupport
    Friend GWGSDCGlobal_definst As New GWGSDCGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal
    Friend GCardGCGlobal_definst As New GCard.GCGlobal
    Friend GUIIxnorelGUIGlobal_definst As New GUIIxnorel.GUIGlobal
    Friend GSDControlGSDGlobal_definst As New GSDControl.GSDGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GGCardSystemGCSGlobal_definst As New GGCardSystem.GCSGlobal
End Module
