Option Strict Off
Option Explicit On

Module GGlobal
    ''' <summary>Shared by every GGICSector: only the first successful Init loads anything.</summary>
    Public InitOK As Boolean
    Public Config As New GBasic.GConfig
    ''' <summary>The workbook templates (SectorSheet.xls, SectorRecap.xls) and where the workbooks made go (GICSector.ini [Excel]).</summary>
    Public TemplatePath As String = ""
    Public OutputPath As String = ""
    ''' <summary>The latest GGICSector created.</summary>
    Public GICSI As GGICSector
End Module
