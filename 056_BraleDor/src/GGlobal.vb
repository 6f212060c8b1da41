Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' State shared by every GBraleDor instance, filled in by its constructor.
''' </summary>
Module GGlobal

    Public InitOK As Boolean

    Public MHelp As New GBasic.GMHelp
    Public MMessage As GMMessage
    Public Config As GConfig
    Public MDB As GMDB

    Public MBedDayContract As GMBedDayContract

    Public GDCBDI As GBraleDor

End Module
