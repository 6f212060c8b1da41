''' <summary>
''' Holds one module-level instance of each global accessor class the library uses.
''' </summary>
Friend Module UpgradeSupport
    Friend GPGlobal_definst As New GPGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
End Module
