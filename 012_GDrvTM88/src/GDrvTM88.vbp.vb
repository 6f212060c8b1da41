' Shared settings for the GGDrvTM88 driver: ReadConfig fills the four fields from the Param
' section, and the driver uses them for font sizing, the serial handshake mode and the parallel
' port write timeout.
Imports GBasic
Imports GDevice
Imports GUI

Imports System.Windows.Forms

Module GGlobal

  Public Config As New GConfig

  Public MMessage As New GMMessage

  Public bSizeInMillimeter As Boolean, bUseRTS As Boolean, bUseXonXoff As Boolean, _
         nTimeOut As Integer

  Public Enum EGDomain
    EConfigTest
  End Enum

  Public Sub ReadConfig(ByRef Config As GConfig)

    Config.ReadBoolean("Param", "SizeInMillimeter", True, bSizeInMillimeter)
    Config.ReadBoolean("Param", "UseRTS", False, bUseRTS)
    Config.ReadBoolean("Param", "UseXonXoff", True, bUseXonXoff)
    Config.ReadLong("Param", "TimeOut", 5000, nTimeOut)

  End Sub
End Module
