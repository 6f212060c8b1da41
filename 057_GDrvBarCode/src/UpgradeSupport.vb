''' <summary>
''' Holds one shared instance of each library's global object, used throughout the driver.
''' </summary>
Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GSDControlGSDGlobal_definst As New GSDControl.GSDGlobal
End Module
