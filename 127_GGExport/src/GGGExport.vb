Option Strict Off
Option Explicit On

Imports System.IO
Imports GBasic
Imports GData

''' <summary>
''' The export engine: batches (table ExportBatch) of exports (table Export), each export a query of
''' the export database whose rows are written as a text file in the export folder. Its settings are
''' in GPath\INI\GGExport.ini: [Database] DSN (default GData) and Message (default
''' Message\GMGGExport.mdb), [Parameters] ExportPath (default GLocalPath\Export). Each run is logged
''' in GLocalPath\Log\GGExport.log.
''' </summary>
Public Class GGGExport
    Private mvarMDB As GMDB
    Private mvarDSN As String = "GData"
    Private mvarExportPath As String = ""
    Private mvarAutomatic As Boolean
    Private ReadOnly mvarMessage As New GMMessage
    Private ReadOnly mvarLog As New GLogFile

    ''' <summary>Who runs the exports (its CompanyCode is the company of the run).</summary>
    Public Property Cashier As New GCashier
    Public Property Company As New GCompany

    ''' <summary>True when started unattended (Init(True)): nothing is shown.</summary>
    Public ReadOnly Property Automatic() As Boolean
        Get
            Return mvarAutomatic
        End Get
    End Property

    Public ReadOnly Property ExportPath() As String
        Get
            Return mvarExportPath
        End Get
    End Property

    Public ReadOnly Property MMessage() As GMMessage
        Get
            Return mvarMessage
        End Get
    End Property

    ''' <summary>The export database, opened by ConnectDBUnderCompany.</summary>
    Public ReadOnly Property MDB() As GMDB
        Get
            Return mvarMDB
        End Get
    End Property

    ''' <summary>Starts GB and reads the settings and the messages; Automatic for an unattended run.</summary>
    Public Function Init(ByVal Automatic As Boolean) As Boolean
        Dim value As String = ""
        Dim config As New GConfig()
        If Not GB.Init(True) Then Return False
        If Not config.Init(GB.GPath & "\INI\GGExport.ini") Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GGExport.ini", "GGGExport", "Init", config.Filename)
            Return False
        End If
        config.ReadString("Database", "DSN", "GData", mvarDSN)
        config.ReadString("Database", "Message", "Message\GMGGExport.mdb", value)
        If Not mvarMessage.Init(GB.G7Path & "\" & value) Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GGExport", "GGGExport", "Init", value)
            Return False
        End If
        config.ReadString("Parameters", "ExportPath", "", mvarExportPath)
        If mvarExportPath = "" Then mvarExportPath = GB.GLocalPath & "\Export"
        mvarLog.Init(GB.GLocalPath & "\Log\GGExport.log")
        mvarAutomatic = Automatic
        Return True
    End Function

    ''' <summary>Makes Path the export folder, in GGExport.ini too.</summary>
    Public Function SaveExportPath(ByVal Path As String) As Boolean
        Dim config As New GConfig(GB.GPath & "\INI\GGExport.ini")
        If Not config.WriteString("Parameters", "ExportPath", Path) Then Return False
        mvarExportPath = Path
        Return True
    End Function

    ''' <summary>Opens the data layer and the export database for the cashier's company.</summary>
    Public Function ConnectDBUnderCompany() As Boolean
        If Not GD.Init() Then
            GB.Error = GD.Error
            Return False
        End If
        Dim db As New GMDB()
        If Not db.Init(mvarDSN) Then Return False
        mvarMDB = db
        Return True
    End Function

    ''' <summary>The dates of an unattended run: the whole previous day.</summary>
    Public Sub SetDefaultRunningDates(ByVal Batch As GBatch)
        Batch.StartDate.Value = Today.AddDays(-1)
        Batch.EndDate.Value = Today.AddSeconds(-1)
    End Sub

    Public Function GetPluralObjectName(ByVal ObjectName As EObjectName) As String
        Return mvarMessage.FindMessage(EGGExportDomain.EGEDPluralObjectName, ObjectName)
    End Function

    ''' <summary>The batches of the company, to define and run.</summary>
    Public Sub ShowBatchList()
        Dim table As New GDefinitionTable(mvarMDB, "ExportBatch", Company.Code.Value, {"Code"}, "Code", "Label", "AllowAutomatic")
        frmList.Open(GetPluralObjectName(EObjectName.eoBatch), table, Function(Code As String) RunBatch(Code), mvarMessage)
    End Sub

    ''' <summary>The exports of the company's batches.</summary>
    Public Sub ShowExportList()
        Dim table As New GDefinitionTable(mvarMDB, "Export", Company.Code.Value, {"Batch_Code", "Code"}, "Batch_Code", "Code", "Position", "Label", "Query", "FileName", "Separator", "WithHeader")
        frmList.Open(GetPluralObjectName(EObjectName.eoExport), table, Nothing, mvarMessage)
    End Sub

    ''' <summary>Runs a batch of the company from the list: the user gives its dates when it needs them.</summary>
    Private Function RunBatch(ByVal Code As String) As Boolean
        Dim batch As New GBatch
        If Not batch.Find(Company.Code, New GBString(Code)) Then Return False
        If batch.NeedDates() Then
            SetDefaultRunningDates(batch)
            If Not AskDates(batch) Then Return False
        End If
        Return batch.Run()
    End Function

    ''' <summary>Asks the batch's period; False when the user gives it up.</summary>
    Private Function AskDates(ByVal Batch As GBatch) As Boolean
        Dim cancel As New GBBoolean
        GUI.GUIGlobal.GU.AskPeriod(Batch.StartDate, Batch.EndDate, Nothing, Nothing, cancel, GetPluralObjectName(EObjectName.eoBatch) & " " & Batch.Code.Value)
        If cancel.Value Then Return False
        Batch.EndDate.Value = Batch.EndDate.Value.Date.AddDays(1).AddSeconds(-1)
        Return True
    End Function

    Friend Sub Log(ByVal Text As String)
        mvarLog.Log(Text)
    End Sub
End Class

''' <summary>Each part's handle on the export engine: every instance gives the same GGEXP.</summary>
Public Class GGExportGlobal
    Private Shared ReadOnly mvarGGEXP As New GGGExport()

    Public ReadOnly Property GGEXP() As GGGExport
        Get
            Return mvarGGEXP
        End Get
    End Property

    Friend Shared ReadOnly Property Instance() As GGGExport
        Get
            Return mvarGGEXP
        End Get
    End Property
End Class
