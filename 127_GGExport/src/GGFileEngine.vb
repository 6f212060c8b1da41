Option Strict Off
Option Explicit On

Imports GBasic
Imports GData

''' <summary>
''' What the export engine (GGGExport) and the import engine (GGImport.GGGImport) share: their
''' settings in GPath\INI\Name.ini ([Database] DSN, default GData, and Message, default
''' Message\GMName.mdb; [Parameters] FolderNamePath, default GLocalPath\FolderName), the messages, the
''' folder of their files, their log GLocalPath\Log\Name.log, the database of their definitions and
''' the definitions' list windows. Both message files number their domains as EGGExportDomain does.
''' </summary>
Public MustInherit Class GGFileEngine
    Private ReadOnly mvarName As String
    Private ReadOnly mvarFolderName As String
    Private mvarMDB As GMDB
    Private mvarDSN As String = "GData"
    Private mvarFolder As String = ""
    Private mvarAutomatic As Boolean
    Private ReadOnly mvarMessage As New GMMessage
    Private ReadOnly mvarLog As New GLogFile

    ''' <summary>Who runs the definitions (its CompanyCode is the company of the run).</summary>
    Public Property Cashier As New GCashier
    Public Property Company As New GCompany

    ''' <param name="Name">GGExport or GGImport: the name of its settings, messages and log.</param>
    ''' <param name="FolderName">Export or Import: the folder of its files.</param>
    Protected Sub New(ByVal Name As String, ByVal FolderName As String)
        mvarName = Name
        mvarFolderName = FolderName
    End Sub

    ''' <summary>True when started unattended (Init(True)): nothing is shown.</summary>
    Public ReadOnly Property Automatic() As Boolean
        Get
            Return mvarAutomatic
        End Get
    End Property

    ''' <summary>The folder of the files.</summary>
    Public ReadOnly Property Folder() As String
        Get
            Return mvarFolder
        End Get
    End Property

    Public ReadOnly Property MMessage() As GMMessage
        Get
            Return mvarMessage
        End Get
    End Property

    ''' <summary>The database of the definitions, opened by OpenDatabase.</summary>
    Public ReadOnly Property MDB() As GMDB
        Get
            Return mvarMDB
        End Get
    End Property

    ''' <summary>Starts GB and reads the settings and the messages; Automatic for an unattended run.</summary>
    Public Overridable Function Init(ByVal Automatic As Boolean) As Boolean
        Dim value As String = ""
        Dim config As New GConfig()
        If Not GB.Init(True) Then Return False
        If Not config.Init(GB.GPath & "\INI\" & mvarName & ".ini") Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " " & mvarName & ".ini", "G" & mvarName, "Init", config.Filename)
            Return False
        End If
        config.ReadString("Database", "DSN", "GData", mvarDSN)
        config.ReadString("Database", "Message", "Message\GM" & mvarName & ".mdb", value)
        If Not mvarMessage.Init(GB.G7Path & "\" & value) Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " " & mvarName, "G" & mvarName, "Init", value)
            Return False
        End If
        config.ReadString("Parameters", mvarFolderName & "Path", "", mvarFolder)
        If mvarFolder = "" Then mvarFolder = GB.GLocalPath & "\" & mvarFolderName
        mvarLog.Init(GB.GLocalPath & "\Log\" & mvarName & ".log")
        mvarAutomatic = Automatic
        Return True
    End Function

    ''' <summary>Makes Path the folder of the files, in the settings too.</summary>
    Public Function SaveFolder(ByVal Path As String) As Boolean
        Dim config As New GConfig(GB.GPath & "\INI\" & mvarName & ".ini")
        If Not config.WriteString("Parameters", mvarFolderName & "Path", Path) Then Return False
        mvarFolder = Path
        Return True
    End Function

    ''' <summary>Opens the database of the definitions (the settings' DSN).</summary>
    Protected Function OpenDatabase() As Boolean
        Dim db As New GMDB()
        If Not db.Init(mvarDSN) Then Return False
        mvarMDB = db
        Return True
    End Function

    ''' <summary>
    ''' The list window of the company's rows of Table (key Key, columns Columns), titled with the
    ''' plural name of ObjectName; Run, when given, runs a row's Code.
    ''' </summary>
    Protected Sub ShowList(ByVal ObjectName As Integer, ByVal Table As String, ByVal Key As String(), ByVal Run As Func(Of String, Boolean), ByVal ParamArray Columns As String())
        frmList.Open(mvarMessage.FindMessage(EGGExportDomain.EGEDPluralObjectName, ObjectName), New GDefinitionTable(mvarMDB, Table, Company.Code.Value, Key, Columns), Run, mvarMessage)
    End Sub

    Protected Friend Sub Log(ByVal Text As String)
        mvarLog.Log(Text)
    End Sub
End Class
