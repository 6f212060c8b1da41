Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A company's definitions in a table of the database, edited in a list window: Load reads the
''' company's rows (the columns Columns, named so), Save writes back the rows added, changed and
''' deleted, by the key CompanyCode and Key, in one transaction.
''' </summary>
Public Class GDefinitionTable
    Private ReadOnly mvarMDB As GMDB

    Public ReadOnly Property TableName As String
    Public ReadOnly Property CompanyCode As String
    Public ReadOnly Property Key As String()
    Public ReadOnly Property Columns As String()

    Public Sub New(ByVal MDB As GMDB, ByVal TableName As String, ByVal CompanyCode As String, ByVal Key As String(), ByVal ParamArray Columns As String())
        mvarMDB = MDB
        Me.TableName = TableName
        Me.CompanyCode = CompanyCode
        Me.Key = Key
        Me.Columns = Columns
    End Sub

    ''' <summary>The company's rows in key order; Nothing when they cannot be read (GB.Error).</summary>
    Public Function Load() As DataTable
        Dim rs As GMDBResultSet = Nothing
        If Not mvarMDB.ExecuteParameterQueryWithResult("SELECT " & String.Join(", ", Columns) & " FROM " & TableName & " WHERE CompanyCode=? ORDER BY " & String.Join(", ", Key), rs, CompanyCode) Then Return Nothing
        Dim table As DataTable = rs.Table
        For i As Integer = 0 To Columns.Length - 1
            table.Columns(i).ColumnName = Columns(i)
            table.Columns(i).ReadOnly = False
        Next
        table.AcceptChanges()
        Return table
    End Function

    ''' <summary>Writes the table's changes; False (nothing written, GB.Error) when one fails.</summary>
    Public Function Save(ByVal Table As DataTable) As Boolean
        Dim ok As Boolean = mvarMDB.BeginTransaction()
        Dim keyWhere As String = " WHERE CompanyCode=?" & String.Concat(Array.ConvertAll(Key, Function(k) " AND " & k & "=?"))
        For Each row As DataRow In Table.Rows
            If Not ok Then Exit For
            Select Case row.RowState
                Case DataRowState.Added
                    Dim values As New List(Of Object) From {CompanyCode}
                    For Each c As String In Columns
                        values.Add(row(c))
                    Next
                    ok = mvarMDB.ExecuteParameterQuery("INSERT INTO " & TableName & " (CompanyCode, " & String.Join(", ", Columns) & ") VALUES (?" & String.Concat(Array.ConvertAll(Columns, Function(c) ", ?")) & ")", values.ToArray())
                Case DataRowState.Modified
                    Dim values As New List(Of Object)
                    For Each c As String In Columns
                        values.Add(row(c))
                    Next
                    values.AddRange(KeyValues(row))
                    ok = mvarMDB.ExecuteParameterQuery("UPDATE " & TableName & " SET " & String.Join(", ", Array.ConvertAll(Columns, Function(c) c & "=?")) & keyWhere, values.ToArray())
                Case DataRowState.Deleted
                    ok = mvarMDB.ExecuteParameterQuery("DELETE FROM " & TableName & keyWhere, KeyValues(row).ToArray())
            End Select
        Next
        ok = mvarMDB.EndTransaction(ok) And ok
        If ok Then Table.AcceptChanges()
        Return ok
    End Function

    Private Function KeyValues(ByVal Row As DataRow) As List(Of Object)
        Dim values As New List(Of Object) From {CompanyCode}
        For Each k As String In Key
            values.Add(Row(k, DataRowVersion.Original))
        Next
        Return values
    End Function
End Class
