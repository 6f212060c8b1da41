Option Strict Off
Option Explicit On

Imports System.Security

''' <summary>
''' Each field is one shared instance created with the module, so every caller in GardeDex goes
''' through these same objects and sees the same state.
''' </summary>
Module UpgradeSupport
    Friend GWGCDGlobal_definst As New GWGCDGlobal()
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal()
    Friend GDataGDGlobal_definst As New GData.GDGlobal()
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal()
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal()
    Friend GGCLientGGCGlobal_definst As New GGCLient.GGCGlobal()
    Friend GWGClientGWGCGlobal_definst As New GWGClient.GWGCGlobal()
    Friend GGCardSystemGCSGlobal_definst As New GGCardSystem.GCSGlobal()
    Friend GCardGCGlobal_definst As New GCard.GCGlobal()
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal()
    Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal()
End Module
