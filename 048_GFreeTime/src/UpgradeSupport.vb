''' <summary>
''' Keeps one shared default instance of each of five global classes from other libraries, visible
''' throughout this assembly.
''' </summary>
Friend Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
End Module
