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
''' is logged in GLocalPath\Log\GGImport.log.
''' </summary>
Public Class GGGImport
    Private mvarMDB As GMDB
    Private mvarDSN As String = "GData"
    Private mvarImportPath As String = ""
    Private mvarAutomatic As Boolean
    Private ReadOnly mvarMessage As New GMMessage
    Private ReadOnly mvarLog As New GLogFile

    Public Property Cashier As New GCashier
    Public Property CashDesk As New GCashDesk
    Public Property Company As New GCompany

    ''' <summary>True when started unattended (Init(True)): nothing is shown.</summary>
    Public ReadOnly Property Automatic() As Boolean
        Get
            Return mvarAutomatic
        End Get
    End Property

    Public ReadOnly Property ImportPath() As String
        Get
            Return mvarImportPath
        End Get
    End Property

    Public ReadOnly Property MMessage() As GMMessage
        Get
            Return mvarMessage
        End Get
    End Property

    ''' <summary>The import database, opened by InitAfterConnect.</summary>
    Public ReadOnly Property MDB() As GMDB
        Get
            Return mvarMDB
        End Get
    End Property

    ''' <summary>
    ''' Starts GB and reads the settings and the messages; Automatic for an unattended run, which
    ''' also starts the data layer (an interactive program starts it itself).
    ''' </summary>
    Public Function Init(ByVal Automatic As Boolean) As Boolean
        Dim value As String = ""
        Dim config As New GConfig()
        If Not GB.Init(True) Then Return False
        If Not config.Init(GB.GPath & "\INI\GGImport.ini") Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GGImport.ini", "GGGImport", "Init", config.Filename)
            Return False
        End If
        config.ReadString("Database", "DSN", "GData", mvarDSN)
        config.ReadString("Database", "Message", "Message\GMGGImport.mdb", value)
        If Not mvarMessage.Init(GB.G7Path & "\" & value) Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GGImport", "GGGImport", "Init", value)
            Return False
        End If
        config.ReadString("Parameters", "ImportPath", "", mvarImportPath)
        If mvarImportPath = "" Then mvarImportPath = GB.GLocalPath & "\Import"
        mvarLog.Init(GB.GLocalPath & "\Log\GGImport.log")
        mvarAutomatic = Automatic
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
        Dim db As New GMDB()
        If Not db.Init(mvarDSN) Then Return False
        mvarMDB = db
        Return True
    End Function

    ''' <summary>Makes Path the import folder, in GGImport.ini too.</summary>
    Public Function SaveImportPath(ByVal Path As String) As Boolean
        Dim config As New GConfig(GB.GPath & "\INI\GGImport.ini")
        If Not config.WriteString("Parameters", "ImportPath", Path) Then Return False
        mvarImportPath = Path
        Return True
    End Function

    ''' <summary>The unattended run: the company's batch whose code is Mode.</summary>
    Public Function RunAutomatic(ByVal Mode As String) As Boolean
        Return RunBatch(Mode)
    End Function

    ''' <summary>Runs the company's batch Code: its imports in order, all of them even after one failed.</summary>
    Public Function RunBatch(ByVal Code As String) As Boolean
        Dim rs As GMDBResultSet = Nothing
        If mvarMDB Is Nothing OrElse Not mvarMDB.ExecuteParameterQueryWithResult("SELECT Import_Code FROM ImportBatch WHERE CompanyCode=? AND Code=? ORDER BY Position", rs, Company.Code.Value, Code) Then Return False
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
        Return mvarMessage.FindMessage(EGGImportDomain.EGIDPluralObjectName, ObjectName)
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

    Private Sub ShowList(ByVal ObjectName As EObjectName, ByVal Table As String, ByVal Key As String(), ByVal Run As Func(Of String, Boolean), ByVal ParamArray Columns As String())
        frmList.Open(GetPluralObjectName(ObjectName), New GDefinitionTable(mvarMDB, Table, Company.Code.Value, Key, Columns), Run, mvarMessage)
    End Sub

    Friend Sub Log(ByVal Message As EImportMessage, ByVal Text As String)
        mvarLog.Log(mvarMessage.FindMessage(EGGImportDomain.EGIDMessage, Message) & " " & Text)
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
