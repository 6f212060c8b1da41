''' <summary>
''' Holds one module-wide instance of each library's global object, through which the driver calls
''' into those libraries.
''' </summary>
Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
    Friend GSDControlGSDGlobal_definst As New GSDControl.GSDGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
End Module
