Module UpgradeSupport
    ''' <summary>One shared instance of each library's global object, used by the driver.</summary>
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
    Friend GSDControlGSDGlobal_definst As New GSDControl.GSDGlobal
End Module
