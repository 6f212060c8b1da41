' Keeps five shared instances of global classes, each created once and visible to any code in this
' assembly.
Option Strict Off
Option Explicit On

Module UpgradeSupport
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
    Friend GGPLApplication_definst As New GPLApplication.GGPLApplication
End Module
