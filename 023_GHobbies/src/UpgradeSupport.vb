''' <summary>
''' Holds one shared default instance of each of eight global classes from other libraries, created
''' when the module is first accessed and reachable only within this assembly.
''' </summary>
Friend Module UpgradeSupport

    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
    Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication

End Module
