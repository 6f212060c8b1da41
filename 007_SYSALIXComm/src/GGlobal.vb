Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' State shared by every GGDCComm instance, filled in by its constructor.
''' </summary>
Module GCommGlobal

    Public InitOK As Boolean

    Public MHelp As New GBasic.GMHelp
    Public MMessage As GMMessage
    Public Config As GConfig
    Public MDB As GMDB

    Public MCommContract As GMCommContract

End Module

''' <summary>The component instance the module works with (the last one constructed).</summary>
Module GDCCOMMGlobal
    Public GDCCI As GGDCComm
End Module
