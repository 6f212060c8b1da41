Option Strict Off
Option Explicit On

Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports GBasic

''' <summary>
''' A batch of exports (table ExportBatch): its exports (table Export, by Position) run together,
''' from StartDate to EndDate when they need dates. AllowAutomatic lets it run unattended.
''' </summary>
Public Class GBatch
    Public Property CompanyCode As New GBString
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property AllowAutomatic As New GBBoolean
    Public Property StartDate As New GBDate
    Public Property EndDate As New GBDate
    Public ReadOnly Property Exports As New List(Of GExport)

    Private Shared ReadOnly Property GGEXP() As GGGExport
        Get
            Return GGExportGlobal.Instance
        End Get
    End Property

    ''' <summary>Reads the batch Code of the company and its exports; False when there is none.</summary>
    Public Function Find(ByVal CompanyCode As GBString, ByVal Code As GBString) As Boolean
        Dim rs As GMDBResultSet = Nothing
        If GGEXP.MDB Is Nothing Then Return False
        If Not GGEXP.MDB.ExecuteParameterQueryWithResult("SELECT Code, Label, AllowAutomatic FROM ExportBatch WHERE CompanyCode=? AND Code=?", rs, CompanyCode.Value, Code.Value) Then Return False
        If rs.EOF Then
            GB.Error.Init(GGEXP.MMessage, EGGExportDomain.EGEDMessage, EExportMessage.EEMBatchNotFound, EErrorLevel.EError, "GBatch", "Find", Code.Value)
            Return False
        End If
        Me.CompanyCode.Value = CompanyCode.Value
        Me.Code.SQLToVB(rs.rdoColumns("Code"))
        Label.SQLToVB(rs.rdoColumns("Label"))
        AllowAutomatic.SQLToVB(rs.rdoColumns("AllowAutomatic"))
        Exports.Clear()
        If Not GGEXP.MDB.ExecuteParameterQueryWithResult("SELECT Code, Label, Query, FileName, Separator, WithHeader FROM Export WHERE CompanyCode=? AND Batch_Code=? ORDER BY Position, Code", rs, CompanyCode.Value, Code.Value) Then Return False
        Do While Not rs.EOF
            Dim e As New GExport
            e.Code.SQLToVB(rs.rdoColumns("Code"))
            e.Label.SQLToVB(rs.rdoColumns("Label"))
            e.Query.SQLToVB(rs.rdoColumns("Query"))
            e.FileName.SQLToVB(rs.rdoColumns("FileName"))
            e.Separator.SQLToVB(rs.rdoColumns("Separator"))
            e.WithHeader.SQLToVB(rs.rdoColumns("WithHeader"))
            Exports.Add(e)
            rs.MoveNext()
        Loop
        Return True
    End Function

    ''' <summary>True when one of its exports asks for the run's dates.</summary>
    Public Function NeedDates() As Boolean
        Return Exports.Exists(Function(e) e.NeedDates())
    End Function

    ''' <summary>Runs every export, even after one failed; True when all succeeded.</summary>
    Public Function Run() As Boolean
        Dim ok As Boolean = Exports.Count > 0
        For Each e As GExport In Exports
            ok = e.Run(Me) And ok
        Next
        Return ok
    End Function
End Class

''' <summary>
''' An export (table Export): the rows of its Query written in the file FileName of the export
''' folder, their values joined by Separator (a tab when empty), the columns' names first when
''' WithHeader. In the query @COMPANY, @STARTDATE and @ENDDATE stand for the batch's company and
''' dates; FileName may hold {0:format} for the start date.
''' </summary>
Public Class GExport
    Public Property Code As New GBString
    Public Property Label As New GBString
    Public Property Query As New GBString
    Public Property FileName As New GBString
    Public Property Separator As New GBString
    Public Property WithHeader As New GBBoolean

    Private Shared ReadOnly Tokens As New Regex("@(COMPANY|STARTDATE|ENDDATE)\b", RegexOptions.IgnoreCase)

    Public Function NeedDates() As Boolean
        For Each m As Match In Tokens.Matches(Query.Value)
            If m.Groups(1).Value.ToUpperInvariant() <> "COMPANY" Then Return True
        Next
        Return False
    End Function

    ''' <summary>The file the export writes for the batch.</summary>
    Public Function GetFilePath(ByVal Batch As GBatch) As String
        Dim name As String = String.Format(CultureInfo.InvariantCulture, FileName.Value, Batch.StartDate.Value)
        Return GB.ConcatDirectoryFile(GGExportGlobal.Instance.ExportPath, name)
    End Function

    Public Function Run(ByVal Batch As GBatch) As Boolean
        Dim GGEXP As GGGExport = GGExportGlobal.Instance
        Dim values As New List(Of Object)
        Dim sql As String = Tokens.Replace(Query.Value, Function(m As Match)
                                                            Select Case m.Groups(1).Value.ToUpperInvariant()
                                                                Case "COMPANY" : values.Add(Batch.CompanyCode.Value)
                                                                Case "STARTDATE" : values.Add(Batch.StartDate.Value)
                                                                Case Else : values.Add(Batch.EndDate.Value)
                                                            End Select
                                                            Return "?"
                                                        End Function)
        Dim rs As GMDBResultSet = Nothing
        Dim path As String = GetFilePath(Batch)
        If Not GGEXP.MDB.ExecuteParameterQueryWithResult(sql, rs, values.ToArray()) Then
            GGEXP.Log(GGEXP.MMessage.FindMessage(EGGExportDomain.EGEDMessage, EExportMessage.EEMFailed) & " " & Batch.Code.Value & "/" & Code.Value & ": " & GB.Error.message.Message)
            Return False
        End If
        Dim sep As String = If(Separator.Value = "", vbTab, Separator.Value)
        Dim text As New StringBuilder()
        Dim count As Integer = 0
        If WithHeader.Value Then
            Dim names As New List(Of String)
            For i As Integer = 0 To rs.Table.Columns.Count - 1
                names.Add(rs.Table.Columns(i).ColumnName)
            Next
            text.Append(String.Join(sep, names)).Append(vbCrLf)
        End If
        Do While Not rs.EOF
            Dim line As New List(Of String)
            For i As Integer = 0 To rs.Table.Columns.Count - 1
                line.Add(Format(rs.rdoColumns(i).Value))
            Next
            text.Append(String.Join(sep, line)).Append(vbCrLf)
            count += 1
            rs.MoveNext()
        Loop
        Try
            Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            File.WriteAllText(path, text.ToString(), New UTF8Encoding(False))
        Catch ex As Exception
            GB.Error.InitWithString(ex.Message, EErrorLevel.EError, "GExport", "Run", path)
            GGEXP.Log(GGEXP.MMessage.FindMessage(EGGExportDomain.EGEDMessage, EExportMessage.EEMFailed) & " " & Batch.Code.Value & "/" & Code.Value & ": " & ex.Message)
            Return False
        End Try
        GGEXP.Log(GGEXP.MMessage.FindMessage(EGGExportDomain.EGEDMessage, EExportMessage.EEMExported) & " " & Batch.Code.Value & "/" & Code.Value & ": " & path & " (" & count & ")")
        Return True
    End Function

    ''' <summary>A value as the file writes it: dates yyyy-MM-dd (with the time when it has one), numbers with a point.</summary>
    Private Shared Function Format(ByVal Value As Object) As String
        If Value Is Nothing OrElse IsDBNull(Value) Then Return ""
        If TypeOf Value Is Date Then
            Dim d As Date = CDate(Value)
            Return d.ToString(If(d.TimeOfDay = TimeSpan.Zero, "yyyy-MM-dd", "yyyy-MM-dd HH:mm:ss"), CultureInfo.InvariantCulture)
        End If
        If TypeOf Value Is IFormattable Then Return CType(Value, IFormattable).ToString(Nothing, CultureInfo.InvariantCulture)
        Return Value.ToString().Trim()
    End Function
End Class
