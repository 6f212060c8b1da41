' Holds five Friend instances, one each of GBasic.GBGlobal and the other global classes, built by
' their New initializers and shared across the project.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Module UpgradeSupport

    '******************
    '*  GPLApp.vb     *
    '******************
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GSafeGSGlobal_definst As New GSafe.GSGlobal
	Friend GGPLApplication_definst As New GPLApplication.GGPLApplication

End Module
