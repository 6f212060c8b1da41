''' <summary>
''' Shared instances of the three library globals the driver calls into.
''' </summary>
Module UpgradeSupport

  Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
  Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
  Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal

End Module
