' Module-wide state shared by GGDCBlock: init flag, configuration, messages, database, contract
' handler and current instance.
Option Strict Off
Option Explicit On
Imports GBasic

Module GGlobal

    Public InitOK As Boolean

    Public MHelp As New GBasic.GMHelp
    Public MMessage As GMMessage
    Public Config As GConfig
    Public MDB As GMDB

    Public MBlockContract As GMBlockContract

    Public Const CONTROL As Short = 1

    Public GDCBI As GGDCBlock
End Module
