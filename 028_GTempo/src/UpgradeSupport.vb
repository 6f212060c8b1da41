' Keeps one instance of each imported library's global class, created when the module is first
' used, so all code in this assembly shares the same objects.
Option Strict Off
Option Explicit On

Imports GPLApplication
Imports GSafe
Imports GBasic
Imports GData
Imports GUI
Imports GDevice
Imports GSale


Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
    Friend GSaleGSLGlobal_definst As New GSale.GSLGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GGPLApplication_definst As New GGPLApplication
End Module
