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
    Inherits GGFileEngine

    Public Sub New()
        MyBase.New("GGExport", "Export")
    End Sub

    Public ReadOnly Property ExportPath() As String
        Get
            Return Folder
        End Get
    End Property

    ''' <summary>Opens the data layer and the export database for the cashier's company.</summary>
    Public Function ConnectDBUnderCompany() As Boolean
        If Not GD.Init() Then
            GB.Error = GD.Error
            Return False
        End If
        Return OpenDatabase()
    End Function

    ''' <summary>The dates of an unattended run: the whole previous day.</summary>
    Public Sub SetDefaultRunningDates(ByVal Batch As GBatch)
        Batch.StartDate.Value = Today.AddDays(-1)
        Batch.EndDate.Value = Today.AddSeconds(-1)
    End Sub

    Public Function GetPluralObjectName(ByVal ObjectName As EObjectName) As String
        Return MMessage.FindMessage(EGGExportDomain.EGEDPluralObjectName, ObjectName)
    End Function

    ''' <summary>The batches of the company, to define and run.</summary>
    Public Sub ShowBatchList()
        ShowList(EObjectName.eoBatch, "ExportBatch", {"Code"}, Function(Code As String) RunBatch(Code), "Code", "Label", "AllowAutomatic")
    End Sub

    ''' <summary>The exports of the company's batches.</summary>
    Public Sub ShowExportList()
        ShowList(EObjectName.eoExport, "Export", {"Batch_Code", "Code"}, Nothing, "Batch_Code", "Code", "Position", "Label", "Query", "FileName", "Separator", "WithHeader")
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
