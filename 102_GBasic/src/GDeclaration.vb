Option Strict Off
Option Explicit On

''' <summary>
''' The suite's shared enumerations. A module, so that its enums are reached unqualified by every
''' file that imports GBasic.
''' </summary>
Public Module GDeclaration

    ''' <summary>How serious a recorded error is, from none to one that stops the program.</summary>
    Public Enum EErrorLevel
        ENone = 0
        EErrorWarning = 1
        EError = 2
        EErrorFatal = 3
    End Enum

    ''' <summary>
    ''' The database a connection speaks to: the SQL dialect the converters and the typed values
    ''' write for it.
    ''' </summary>
    Public Enum EDBDriverType
        ESQLServer = 0
        EAccess = 1
        ''' <summary>Any other ODBC source, reported where no connection is open yet.</summary>
        EODBC = 2
    End Enum

    ''' <summary>The job a database configurator describes.</summary>
    Public Enum EDBJob
        ENone = 0
        EDBJMain = 1
        EDBJISManager = 2
    End Enum

    ''' <summary>How an amount is rounded to its rounding unit.</summary>
    Public Enum ERoundDoubleMode
        ERDRound = 0
        ERDFloor = 1
        ERDCeiling = 2
    End Enum

    ''' <summary>The file formats a picture is converted to for the printers.</summary>
    Public Enum EPictureFormat
        EPFBmp = 0
        EPFPcx = 1
    End Enum

    ''' <summary>The registry roots a GRegistry reads from.</summary>
    Public Enum HKEY_REGISTRY
        HKEY_NONE = 0
        HKEY_CLASSES_ROOT = 1
        HKEY_CURRENT_USER = 2
        HKEY_LOCAL_MACHINE = 3
        HKEY_USERS = 4
    End Enum

    ''' <summary>Compression level of a ZIP archive (0 stores, 9 compresses most).</summary>
    Public Enum EZipFactor
        EZFStore = 0
        EZFFast = 1
        EZFNormal = 5
        EZFMaximum = 9
    End Enum

    ''' <summary>Message domains of shared forms.</summary>
    Public Enum EForm
        fAgeMgr = 0
    End Enum

    ''' <summary>Panels of a status bar.</summary>
    Public Enum EStatusBar
        SBOperation = 1
    End Enum

End Module
