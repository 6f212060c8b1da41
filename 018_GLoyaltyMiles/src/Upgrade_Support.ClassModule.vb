''' <summary>
''' Holds one project-wide shared instance each of three global classes, created before first use.
''' </summary>
Module UpgradeSupport
    Friend GBasicGBGlobal_definst As GBasic.GBGlobal = New GBasic.GBGlobal
    Friend GUIGUIGlobal_definst As GUI.GUIGlobal = New GUI.GUIGlobal
    Friend GDataGDGlobal_definst As GData.GDGlobal = New GData.GDGlobal
End Module
