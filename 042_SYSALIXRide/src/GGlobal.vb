Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' State shared by every GGDCRide instance, filled in by its constructor.
''' </summary>
Module GGlobal

    Public InitOK As Boolean

    Public MHelp As New GBasic.GMHelp
    Public MMessage As GMMessage
    Public Config As GConfig
    Public MDB As GMDB

    Public MRideContract As GMRideContract

    Public GDCRI As GGDCRide

    ''' <summary>The domains of SYSALIXRide's message file (the contract window's texts).</summary>
    Public Enum EGContractMMessage
        _EMGContractLabel = 3
    End Enum

End Module
