Option Strict Off
Option Explicit On

''' <summary>The export library's enumerations.</summary>
Public Module GDeclaration

    ''' <summary>The objects the export defines: their names are the messages of this domain.</summary>
    Public Enum EObjectName
        eoBatch = 1
        eoExport = 2
    End Enum

    ''' <summary>The message domains of GMGGExport.mdb (GMGGImport.mdb numbers them alike).</summary>
    Public Enum EGGExportDomain
        ''' <summary>The objects' names in the plural (EObjectName).</summary>
        EGEDPluralObjectName = 1
        ''' <summary>The list windows' captions (EListCaption).</summary>
        EGEDList = 2
        ''' <summary>The errors and the log's lines (EExportMessage).</summary>
        EGEDMessage = 3
    End Enum

    Public Enum EListCaption
        ELSave = 1
        ELRun = 2
        ELClose = 3
        ELSaved = 4
        ELRunOK = 5
        ELRunFailed = 6
    End Enum

    Public Enum EExportMessage
        ''' <summary>"Batch not found".</summary>
        EEMBatchNotFound = 1
        ''' <summary>"Export": an export's log line, then its file and number of lines.</summary>
        EEMExported = 2
        ''' <summary>"Export failed".</summary>
        EEMFailed = 3
    End Enum

End Module
