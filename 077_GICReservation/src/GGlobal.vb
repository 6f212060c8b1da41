' Holds process-wide state: message file, one-time init flag and current reservation instance.
Imports GBasic
Imports GData

Module GGlobal

  'Message File
  Public MMessage As GMMessage
  Public Const CONTROL As Short = 1
  Public InitOK As Boolean

  Public DATEFORM As String

  Public GICRI As GGICReservation

End Module
