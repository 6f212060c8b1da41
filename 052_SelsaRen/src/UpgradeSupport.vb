''' <summary>
''' Holds one Friend instance of each of three global classes, created once and shared project-wide.
''' </summary>
Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GDataGDGlobal_definst As New GData.GDGlobal
End Module
