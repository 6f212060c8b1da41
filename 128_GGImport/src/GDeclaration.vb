Option Strict Off
Option Explicit On

''' <summary>The import library's enumerations.</summary>
Public Module GDeclaration

    ''' <summary>The objects the import defines: their names are the messages of this domain.</summary>
    Public Enum EObjectName
        eoBatch = 1
        eoImport = 2
        eoLine = 3
        eoBuilder = 4
        eoTranslation = 5
    End Enum

    ''' <summary>The message domains of GMGGImport.mdb.</summary>
    Public Enum EGGImportDomain
        ''' <summary>The objects' names in the plural (EObjectName).</summary>
        EGIDPluralObjectName = 1
        ''' <summary>The list windows' captions (GGExport.EListCaption).</summary>
        EGIDList = 2
        ''' <summary>The errors and the log's lines (EImportMessage).</summary>
        EGIDMessage = 3
    End Enum

    Public Enum EImportMessage
        ''' <summary>"Batch not found".</summary>
        EIMBatchNotFound = 1
        ''' <summary>"Import not found".</summary>
        EIMImportNotFound = 2
        ''' <summary>"Import": an import's log line, then its file and its lines read, written and rejected.</summary>
        EIMImported = 3
        ''' <summary>"Line rejected": a line that could not be written, then why.</summary>
        EIMRejected = 4
        ''' <summary>"No translation".</summary>
        EIMNoTranslation = 5
        ''' <summary>"File not found".</summary>
        EIMFileNotFound = 6
    End Enum

End Module
