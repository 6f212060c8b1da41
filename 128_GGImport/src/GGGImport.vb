Option Strict Off
Option Explicit On

Imports GBasic
Imports GData

''' <summary>
''' The import engine: imports (table Import) read a text file of the import folder, cut each line
''' into fields as their line (table ImportLine) says and write a row of a table of the import
''' database per line as their builder (table ImportBuilder) says, a field's code translated through
''' a translation (table ImportTranslation) when asked; batches (table ImportBatch) run imports
''' together. Its settings are in GPath\INI\GGImport.ini: [Database] DSN (default GData) and Message
''' (default Message\GMGGImport.mdb), [Parameters] ImportPath (default GLocalPath\Import). Each run
''' is logged in GLocalPath\Log\GGImport.log. What it shares with the export engine is in
''' GGExport.GGFileEngine.
''' </summary>
Public Class GGGImport
    Inherits GGExport.GGFileEngine

    Public Property CashDesk As New GCashDesk

    Public Sub New()
        MyBase.New("GGImport", "Import")
    End Sub

    Public ReadOnly Property ImportPath() As String
        Get
            Return Folder
        End Get
    End Property

    ''' <summary>
    ''' Starts GB and reads the settings and the messages; Automatic for an unattended run, which
    ''' also starts the data layer (an interactive program starts it itself).
    ''' </summary>
    Public Overrides Function Init(ByVal Automatic As Boolean) As Boolean
        If Not MyBase.Init(Automatic) Then Return False
        If Automatic AndAlso Not GD.Init() Then
            GB.Error = GD.Error
            Return False
        End If
        Return True
    End Function

    ''' <summary>Who imports, on which cash desk, for which company: opens the import database.</summary>
    Public Function InitAfterConnect(ByVal Cashier As GCashier, ByVal CashDesk As GCashDesk, ByVal Company As GCompany) As Boolean
        Me.Cashier = Cashier
        Me.CashDesk = CashDesk
        Me.Company = Company
        Return OpenDatabase()
    End Function

    ''' <summary>The unattended run: the company's batch whose code is Mode.</summary>
    Public Function RunAutomatic(ByVal Mode As String) As Boolean
        Return RunBatch(Mode)
    End Function

    ''' <summary>Runs the company's batch Code: its imports in order, all of them even after one failed.</summary>
    Public Function RunBatch(ByVal Code As String) As Boolean
        Dim rs As GMDBResultSet = Nothing
        If MDB Is Nothing OrElse Not MDB.ExecuteParameterQueryWithResult("SELECT Import_Code FROM ImportBatch WHERE CompanyCode=? AND Code=? ORDER BY Position", rs, Company.Code.Value, Code) Then Return False
        If rs.EOF Then
            Log(EImportMessage.EIMBatchNotFound, Code)
            Return False
        End If
        Dim codes As New List(Of String)
        Do While Not rs.EOF
            codes.Add(GBString.ConvertFromSQL(rs.rdoColumns(0).Value))
            rs.MoveNext()
        Loop
        Dim ok As Boolean = True
        For Each importCode As String In codes
            ok = RunImport(importCode) And ok
        Next
        Return ok
    End Function

    ''' <summary>Runs the company's import Code; False when it is unknown, its file cannot be read or a line was rejected.</summary>
    Public Function RunImport(ByVal Code As String) As Boolean
        Dim definition As New GImport
        If Not definition.Find(Company.Code.Value, Code) Then
            Log(EImportMessage.EIMImportNotFound, Code)
            Return False
        End If
        Return definition.Run()
    End Function

    Public Function GetPluralObjectName(ByVal ObjectName As EObjectName) As String
        Return MMessage.FindMessage(EGGImportDomain.EGIDPluralObjectName, ObjectName)
    End Function

    Public Sub ShowLineList()
        ShowList(EObjectName.eoLine, "ImportLine", {"Code"}, Nothing, "Code", "Label", "Separator", "Fields", "SkipFirstLine")
    End Sub

    Public Sub ShowImportList()
        ShowList(EObjectName.eoImport, "Import", {"Code"}, Function(Code As String) RunImport(Code), "Code", "Label", "FileName", "Line_Code", "Builder_Code", "TableName")
    End Sub

    Public Sub ShowBatchList()
        ShowList(EObjectName.eoBatch, "ImportBatch", {"Code", "Position"}, Function(Code As String) RunBatch(Code), "Code", "Position", "Import_Code", "Label")
    End Sub

    Public Sub ShowTranslationList()
        ShowList(EObjectName.eoTranslation, "ImportTranslation", {"Code", "Source"}, Nothing, "Code", "Source", "Target")
    End Sub

    Public Sub ShowBuilderList()
        ShowList(EObjectName.eoBuilder, "ImportBuilder", {"Code", "ColumnName"}, Nothing, "Code", "ColumnName", "Source", "Translation_Code", "IsKey")
    End Sub

    Friend Overloads Sub Log(ByVal Message As EImportMessage, ByVal Text As String)
        Log(MMessage.FindMessage(EGGImportDomain.EGIDMessage, Message) & " " & Text)
    End Sub
End Class

''' <summary>Each part's handle on the import engine: every instance gives the same GGIMP.</summary>
Public Class GGImportGlobal
    Private Shared ReadOnly mvarGGIMP As New GGGImport()

    Public ReadOnly Property GGIMP() As GGGImport
        Get
            Return mvarGGIMP
        End Get
    End Property

    Friend Shared ReadOnly Property Instance() As GGGImport
        Get
            Return mvarGGIMP
        End Get
    End Property
End Class
