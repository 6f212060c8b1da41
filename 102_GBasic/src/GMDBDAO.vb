' Opens an Access file through DAO and passes each operation through Run. Run times the operation,
' reports it to OnTrace and turns any exception into False plus a filled global error.
' Transactions are counted rather than nested in DAO. Only the outermost BeginTransaction opens a
' DAO transaction, and only the matching last EndTransaction commits or rolls back it. One
' overload of ExecuteQueryWithResult copies rows into a GMDBResultSet, and the other hands back
' the open recordset. Init and Dispose share the cleanup: an open transaction is rolled back and
' the database closed before a new file is opened.
Option Strict Off
Option Explicit On

''' <summary>
''' A connection to an Access database file through DAO (the Jet engine): the same calls as GMDB,
''' with the DAO database itself in Base. Every statement is traced through OnTrace.
''' </summary>
Public Class GMDBDAO
    Implements IDisposable

    ''' <summary>
    ''' Nothing until Init succeeds and again after Dispose; IsConnected and Run's error number both
    ''' depend on it.
    ''' </summary>
    Private mvarBase As DAO.Database
    ''' <summary>
    ''' Nesting count: only the step from 0 to 1 calls BeginTrans, and only the step from 1 to 0
    ''' calls CommitTrans or Rollback.
    ''' </summary>
    Private mvarTransactionDepth As Integer
    ''' <summary>
    ''' Set True by the outermost begin and ANDed with every EndTransaction's GCommit, so a single
    ''' False at any level makes the final step a rollback.
    ''' </summary>
    Private mvarTransactionOK As Boolean

    Public ReadOnly Property Base() As DAO.Database
        Get
            Return mvarBase
        End Get
    End Property
    Public ReadOnly Property BaseType() As EDBDriverType
        Get
            Return EDBDriverType.EAccess
        End Get
    End Property
    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return mvarBase IsNot Nothing
        End Get
    End Property

    Private Shared ReadOnly Property [Error]() As GError
        Get
            Return GBGlobal.Instance.Error
        End Get
    End Property

    ''' <summary>Called after each statement: its time (ms), "OK" or the error, and the SQL.</summary>
    Public Overridable Sub OnTrace(ByVal level As GBasicCS.TraceLevel, ByVal BaseName As String, ByVal Method As String, ByVal executionTime As Double, ByVal status As String, ByVal query As String)
        GBasicCS.GTrace.GetTrace().Print(level, "[{0}] {1} {2} ms {3} {4}", BaseName, Method, executionTime, status, query)
    End Sub

    ''' <summary>
    ''' The time traced includes the time spent up to an exception, so failures are traced with
    ''' their real duration.
    ''' </summary>
    Private Function Run(ByVal Method As String, ByVal Query As String, ByVal Action As Action) As Boolean
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Try
            Action()
            ' mvarBase is read after Action, so a successful Init traces the name of the database
            ' it just opened.
            OnTrace(GBasicCS.TraceLevel.Request, If(mvarBase Is Nothing, "", mvarBase.Name), Method, watch.Elapsed.TotalMilliseconds, "OK", Query)
            Return True
        Catch ex As Exception
            OnTrace(GBasicCS.TraceLevel.Request, If(mvarBase Is Nothing, "", mvarBase.Name), Method, watch.Elapsed.TotalMilliseconds, ex.Message, Query)
            ' The error number is GMDB.ERR_CONNECTION when no database is open (a failed Init, or
            ' a call before Init) and 1 for any other failure.
            [Error].InitWithString(ex.Message, EErrorLevel.EError, "GMDBDAO", Method, Query, ex.Message, If(mvarBase Is Nothing, GMDB.ERR_CONNECTION, 1))
            Return False
        End Try
    End Function

    ''' <summary>Opens the Access file FileName.</summary>
    Public Function Init(ByVal FileName As String) As Boolean
        ' Closing first means a second Init releases the previous file and rolls back its pending
        ' transaction; if the open then fails, mvarBase stays Nothing.
        Dispose()
        Return Run("Init", FileName, Sub() mvarBase = New DAO.DBEngine().OpenDatabase(FileName))
    End Function

    Public Function BeginTransaction() As Boolean
        ' Example: Begin, Begin leaves the depth at 2 with a single DAO BeginTrans.
        If mvarTransactionDepth > 0 Then
            mvarTransactionDepth += 1
            Return True
        End If
        mvarTransactionOK = True
        ' On failure the depth stays 0, so the matching EndTransaction returns False without
        ' touching DAO.
        If Not Run("BeginTransaction", "", Sub() mvarBase.BeginTrans()) Then Return False
        mvarTransactionDepth = 1
        Return True
    End Function
    ''' <summary>Commits when GCommit is True (and every nested level agreed), rolls back otherwise.</summary>
    Public Function EndTransaction(ByVal GCommit As Boolean) As Boolean
        ' An unmatched EndTransaction returns False without tracing or setting the error.
        If mvarTransactionDepth = 0 Then Return False
        mvarTransactionOK = mvarTransactionOK AndAlso GCommit
        mvarTransactionDepth -= 1
        ' Example: at depth 2, End(False) sets the flag False, leaves depth 1 and returns True; a
        ' later End(True) reaches depth 0 and rolls back.
        If mvarTransactionDepth > 0 Then Return True
        If mvarTransactionOK Then Return Run("EndTransaction", "COMMIT", Sub() mvarBase.CommitTrans())
        Return Run("EndTransaction", "ROLLBACK", Sub() mvarBase.Rollback())
    End Function

    Public Function ExecuteQuery(ByVal Query As String) As Boolean
        Return Run("ExecuteQuery", Query, Sub() mvarBase.Execute(Query))
    End Function

    ''' <summary>Runs a query; Result holds its rows and Nbr their count.</summary>
    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
        ' Filled inside Run's closure; if anything throws, the partial table is dropped and Result
        ' keeps the value the caller passed.
        Dim table As New DataTable()
        Dim ok As Boolean = Run("ExecuteQueryWithResult", Query, Sub()
                                                                  Dim rs As DAO.Recordset = mvarBase.OpenRecordset(Query)
                                                                  For Each f As DAO.Field In rs.Fields
                                                                      ' Columns are typed Object so any DAO field type
                                                                      ' fits, and their order follows rs.Fields, so row(i)
                                                                      ' matches rs.Fields(i).
                                                                      table.Columns.Add(f.Name, GetType(Object))
                                                                  Next
                                                                  Do While Not rs.EOF
                                                                      Dim row As DataRow = table.NewRow()
                                                                      For i As Integer = 0 To table.Columns.Count - 1
                                                                          ' A Null DAO value is stored as DBNull.Value.
                                                                          row(i) = If(rs.Fields(i).Value, DBNull.Value)
                                                                      Next
                                                                      table.Rows.Add(row)
                                                                      rs.MoveNext()
                                                                  Loop
                                                                  rs.Close()
                                                              End Sub)
        Nbr = If(ok, table.Rows.Count, 0)
        If ok Then Result = New GMDBResultSet(table)
        Return ok
    End Function
    ''' <summary>Runs a query; Result is the DAO recordset on its first row (to be closed by the caller), Nbr its count.</summary>
    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As DAO.Recordset, ByRef Nbr As Integer) As Boolean
        Dim rs As DAO.Recordset = Nothing
        Dim count As Integer = 0
        Dim ok As Boolean = Run("ExecuteQueryWithResult", Query, Sub()
                                                                  rs = mvarBase.OpenRecordset(Query)
                                                                  If Not rs.EOF Then
                                                                      ' DAO's RecordCount counts only the rows reached so
                                                                      ' far, so the code moves to the last row to get the
                                                                      ' full count and then back to the first. An empty
                                                                      ' result skips this and the count stays 0.
                                                                      rs.MoveLast()
                                                                      count = rs.RecordCount
                                                                      rs.MoveFirst()
                                                                  End If
                                                              End Sub)
        Nbr = count
        If ok Then Result = rs
        Return ok
    End Function
    ''' <summary>Adds Column (Definition: its SQL type and nullability) to Table unless it is there already;
    ''' DefaultValue (an SQL literal, or Nothing) becomes its default and UpdateValue (likewise) the value of the rows already there.</summary>
    Public Function AddColumn(ByVal Table As String, ByVal Column As String, ByVal Definition As String, ByVal DefaultValue As String, ByVal UpdateValue As String) As Boolean
        Dim exists As Boolean
        ' A missing table makes TableDefs throw inside Run, so the call returns False with the
        ' error set. Column names are compared ignoring case.
        If Not Run("AddColumn", Table & "." & Column, Sub() exists = mvarBase.TableDefs(Table).Fields.Cast(Of DAO.Field)().Any(Function(f) String.Equals(f.Name, Column, StringComparison.OrdinalIgnoreCase))) Then Return False
        If exists Then Return True
        If Not ExecuteQuery("ALTER TABLE [" & Table & "] ADD COLUMN [" & Column & "] " & Definition & If(DefaultValue Is Nothing, "", " DEFAULT " & DefaultValue)) Then Return False
        ' The update runs only after the column was added; if it fails, the new column stays and
        ' the call returns False.
        Return UpdateValue Is Nothing OrElse ExecuteQuery("UPDATE [" & Table & "] SET [" & Column & "]=" & UpdateValue)
    End Function
    ''' <summary>Gives Column of Table the new Definition (a wider type), keeping its values.</summary>
    Public Function ExtendColumn(ByVal Table As String, ByVal Column As String, ByVal Definition As String) As Boolean
        Return ExecuteQuery("ALTER TABLE [" & Table & "] ALTER COLUMN [" & Column & "] " & Definition)
    End Function
    Public Function ExecuteQueryWithResultNoNbr(ByVal Query As String, ByRef Result As GMDBResultSet) As Boolean
        Dim nbr As Integer
        Return ExecuteQueryWithResult(Query, Result, nbr)
    End Function

    ''' <summary>
    ''' Rollback errors are swallowed so the database is still closed, and the depth is reset even
    ''' when nothing was open.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If mvarBase IsNot Nothing Then
            If mvarTransactionDepth > 0 Then
                Try
                    mvarBase.Rollback()
                Catch
                End Try
            End If
            mvarBase.Close()
            mvarBase = Nothing
        End If
        mvarTransactionDepth = 0
    End Sub
End Class
