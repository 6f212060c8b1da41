Module UpgradeSupport
    'The following functions and members were added to support the interface for the upgraded ActiveX project.
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
    Friend GSDControlGSDGlobal_definst As New GSDControl.GSDGlobal
    'End of upgrade member
End Module
