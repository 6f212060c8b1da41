''' <summary>
''' Keeps default GSGlobal and GBGlobal instances; building GSGlobal ensures GGlobal.GSI exists.
''' </summary>
Friend Module UpgradeSupport
    Friend GSGlobal_definst As New GSGlobal()
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()
End Module
