Option Strict Off
Option Explicit On

Imports System.Data.Odbc

''' <summary>
''' A connection to one of the suite's databases, opened by its ODBC DSN. Its BaseType tells the
''' SQL dialect to write: an Access (Jet) source is EAccess, any other source is taken as SQL
''' Server, whose SQL the suite writes. Failures are recorded on GB.Error (ErrNumber 10 when the
''' connection itself is lost) and answered with False.
''' </summary>
Public Class GMDB
    Implements IDisposable

    Public Const ERR_CONNECTION As Integer = 10

    Private mvarConnection As OdbcConnection
    Private mvarTransaction As OdbcTransaction
    Private mvarTransactionDepth As Integer
    Private mvarTransactionOK As Boolean
    Private mvarDSN As String = ""
    ''' <summary>SQL Server's stand-in here (stubs/sqlserver) is PostgreSQL, and Jet's (stubs/DAO) SQLite.</summary>
    Private mvarPostgreSQL As Boolean
    Private mvarSQLite As Boolean

    Public Property BaseType() As EDBDriverType = EDBDriverType.ESQLServer

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return mvarConnection IsNot Nothing AndAlso mvarConnection.State = ConnectionState.Open
        End Get
    End Property

    Public ReadOnly Property DSN() As String
        Get
            Return mvarDSN
        End Get
    End Property

    ''' <summary>True for a SQL Server database: its text columns take Unicode (N'...') literals.</summary>
    Public ReadOnly Property IsSQLServerUnicode() As Boolean
        Get
            Return BaseType = EDBDriverType.ESQLServer
        End Get
    End Property

    Private Shared ReadOnly Property [Error]() As GError
        Get
            Return GBGlobal.Instance.Error
        End Get
    End Property

    Private Sub Fail(ByVal Method As String, ByVal Query As String, ByVal ex As Exception)
        Dim number As Integer = 1
        Dim oex As OdbcException = TryCast(ex, OdbcException)
        If mvarConnection Is Nothing OrElse mvarConnection.State <> ConnectionState.Open Then
            number = ERR_CONNECTION
        ElseIf oex IsNot Nothing AndAlso oex.Errors.Count > 0 Then
            If oex.Errors(0).SQLState.StartsWith("08") Then number = ERR_CONNECTION Else If oex.Errors(0).NativeError <> 0 Then number = oex.Errors(0).NativeError
        End If
        [Error].InitWithString(ex.Message, EErrorLevel.EError, "GMDB", Method, Query, ex.Message, number, mvarDSN)
    End Sub

    ''' <summary>Opens the DSN with the suite's database user (GB.UserName, GB.Password).</summary>
    Public Function Init(ByVal DSN As String) As Boolean
        Dispose()
        mvarDSN = If(DSN, "")
        If Open("DSN=" & mvarDSN) Then Return True
        ' unixODBC keeps the data sources it read at the first lookup: an Access one written since
        ' (GDsn.AddNew) is opened by its file.
        Dim d As GDsn = GDsn.GetDSN(mvarDSN)
        If d Is Nothing OrElse d.BaseType <> EDBDriverType.EAccess Then Return False
        Return Open("Driver=SQLite3;Database=" & d.FileName)
    End Function
    ''' <summary>
    ''' Opens the Access database file FileName itself, with no DSN: here its SQLite stand-in
    ''' (stubs/DAO), through the SQLite ODBC driver GDsn names for an Access file.
    ''' </summary>
    Public Function InitAccess(ByVal FileName As String) As Boolean
        Dispose()
        mvarDSN = If(FileName, "")
        Return Open("Driver=SQLite3;Database=" & mvarDSN.Replace("\"c, IO.Path.DirectorySeparatorChar))
    End Function
    Private Function Open(ByVal cs As String) As Boolean
        Dim gb As GGBasic = GBGlobal.Instance
        If gb.UserName <> "" Then cs &= ";UID=" & gb.UserName & ";PWD=" & gb.Password
        Try
            mvarConnection = New OdbcConnection(cs)
            mvarConnection.Open()
            Dim driver As String = mvarConnection.Driver.ToLowerInvariant()
            ' An Access database is a SQLite file here (the Jet stand-in, stubs/DAO).
            BaseType = If(driver.Contains("odbcjt") OrElse driver.Contains("aceodbc") OrElse driver.Contains("sqlite"), EDBDriverType.EAccess, EDBDriverType.ESQLServer)
            mvarPostgreSQL = driver.Contains("psqlodbc")
            mvarSQLite = driver.Contains("sqlite")
            Return True
        Catch ex As Exception
            [Error].InitWithString(ex.Message, EErrorLevel.EError, "GMDB", "Init", mvarDSN, ex.Message, ERR_CONNECTION, mvarDSN)
            mvarConnection = Nothing
            Return False
        End Try
    End Function

    ''' <summary>True while the connection answers a trivial query.</summary>
    Public Function TestConnection() As Boolean
        Dim rs As GMDBResultSet = Nothing
        Return mvarConnection IsNot Nothing AndAlso ExecuteQueryWithResultNoNbr("SELECT 1", rs)
    End Function

    ''' <summary>
    ''' Starts a transaction. Transactions nest: only the outermost EndTransaction ends it, with a
    ''' commit only if every level asked for one.
    ''' </summary>
    Public Function BeginTransaction() As Boolean
        If mvarTransactionDepth > 0 Then
            mvarTransactionDepth += 1
            Return True
        End If
        Try
            mvarTransaction = mvarConnection.BeginTransaction()
            mvarTransactionDepth = 1
            mvarTransactionOK = True
            Return True
        Catch ex As Exception
            Fail("BeginTransaction", "", ex)
            Return False
        End Try
    End Function

    ''' <summary>Commits when GCommit is True, rolls back otherwise. Returns False when that fails.</summary>
    Public Function EndTransaction(ByVal GCommit As Boolean) As Boolean
        If mvarTransactionDepth = 0 Then Return False
        mvarTransactionOK = mvarTransactionOK AndAlso GCommit
        mvarTransactionDepth -= 1
        If mvarTransactionDepth > 0 Then Return True
        Try
            If mvarTransactionOK Then mvarTransaction.Commit() Else mvarTransaction.Rollback()
            Return True
        Catch ex As Exception
            Fail("EndTransaction", "", ex)
            Return False
        Finally
            mvarTransaction = Nothing
        End Try
    End Function

    Private Function NewCommand(ByVal Query As String) As OdbcCommand
        ' The Jet SQL sent to an Access database goes to its SQLite file in SQLite's words.
        If mvarSQLite Then Query = DAO.JetSql.Translate(Query)
        If mvarPostgreSQL Then Query = NationalTypes(UpdateSetNames(UnionOrderBy(QuotedNames(DateDiffUnit(TopAsLimit(Query))))))
        Dim cmd As New OdbcCommand(Query, mvarConnection)
        cmd.Transaction = mvarTransaction
        Return cmd
    End Function

    ''' <summary>
    ''' The ORDER BY of a UNION naming its columns by a table of the queries (ORDER BY S.Code), as
    ''' SQL Server takes it, as PostgreSQL takes it: by the columns of the result (ORDER BY Code).
    ''' </summary>
    Private Shared Function UnionOrderBy(ByVal Query As String) As String
        Dim at As Integer = If(Query Is Nothing, -1, Query.LastIndexOf(" ORDER BY ", StringComparison.OrdinalIgnoreCase))
        If at < 0 OrElse Query.IndexOf(" UNION ", StringComparison.OrdinalIgnoreCase) < 0 OrElse Query.IndexOf(")"c, at) >= 0 Then Return Query
        Return Query.Substring(0, at) & Text.RegularExpressions.Regex.Replace(Query.Substring(at), "\b[A-Za-z_]\w*\.([A-Za-z_]\w*)", "$1")
    End Function

    ''' <summary>SQL Server's Unicode column types of a CREATE or ALTER TABLE (nchar, nvarchar) as PostgreSQL's (char, varchar: its text is Unicode).</summary>
    Private Shared Function NationalTypes(ByVal Query As String) As String
        If Query Is Nothing OrElse Not Text.RegularExpressions.Regex.IsMatch(Query, "^\s*(CREATE|ALTER)\s+TABLE\s", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Return Query
        Return Text.RegularExpressions.Regex.Replace(Query, "\bn(char|varchar)\b", "$1", Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' The columns an UPDATE sets named with their table (UPDATE Invoice SET Invoice.Rest=...), as SQL
    ''' Server takes them, as PostgreSQL takes them: by their own name (SET Rest=...).
    ''' </summary>
    Private Shared Function UpdateSetNames(ByVal Query As String) As String
        Dim m As Text.RegularExpressions.Match = If(Query Is Nothing, Nothing, Text.RegularExpressions.Regex.Match(Query, "^\s*UPDATE\s+(\w+)\s+SET\s", Text.RegularExpressions.RegexOptions.IgnoreCase))
        If m Is Nothing OrElse Not m.Success Then Return Query
        Dim tail As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(Query.Substring(m.Length), "\s(FROM|WHERE)\s", Text.RegularExpressions.RegexOptions.IgnoreCase)
        Dim setEnd As Integer = If(tail.Success, m.Length + tail.Index, Query.Length)
        Return Query.Substring(0, m.Length) & Text.RegularExpressions.Regex.Replace(Query.Substring(m.Length, setEnd - m.Length), "(^\s*|,\s*)" & m.Groups(1).Value & "\.(\w+\s*=)", "$1$2", Text.RegularExpressions.RegexOptions.IgnoreCase) & Query.Substring(setEnd)
    End Function

    ''' <summary>SQL Server's DATEDIFF(minute, a, b) as the stand-in's datediff('minute', a, b) (stubs/sqlserver).</summary>
    Private Shared Function DateDiffUnit(ByVal Query As String) As String
        If Query Is Nothing OrElse Query.IndexOf("DATEDIFF(", StringComparison.OrdinalIgnoreCase) < 0 Then Return Query
        Return Text.RegularExpressions.Regex.Replace(Query, "\bDATEDIFF\(\s*([A-Za-z]+)\s*,", "DATEDIFF('$1',", Text.RegularExpressions.RegexOptions.IgnoreCase)
    End Function

    ''' <summary>SQL Server's SELECT TOP n ... as PostgreSQL's SELECT ... LIMIT n.</summary>
    Private Shared Function TopAsLimit(ByVal Query As String) As String
        Dim m As Text.RegularExpressions.Match = If(Query Is Nothing, Nothing, Text.RegularExpressions.Regex.Match(Query, "^\s*SELECT\s+TOP\s+(\d+)\s+", Text.RegularExpressions.RegexOptions.IgnoreCase))
        If m Is Nothing OrElse Not m.Success Then Return Query
        Return "SELECT " & Query.Substring(m.Length) & " LIMIT " & m.Groups(1).Value
    End Function

    ''' <summary>SQL Server's bracketed names ([Order]) as PostgreSQL's quoted ones ("order", folded as PostgreSQL folds plain names).</summary>
    Private Shared Function QuotedNames(ByVal Query As String) As String
        If Query Is Nothing OrElse Not Query.Contains("[") Then Return Query
        Dim r As New System.Text.StringBuilder(Query.Length)
        Dim inText As Boolean = False
        Dim i As Integer = 0
        While i < Query.Length
            Dim c As Char = Query(i)
            Dim close As Integer = If(c = "["c AndAlso Not inText, Query.IndexOf("]"c, i), -1)
            If close > i Then
                r.Append(ChrW(34)).Append(Query.Substring(i + 1, close - i - 1).ToLowerInvariant()).Append(ChrW(34))
                i = close + 1
                Continue While
            End If
            If c = "'"c Then inText = Not inText
            r.Append(c)
            i += 1
        End While
        Return r.ToString()
    End Function

    ''' <summary>Runs a statement that returns no rows.</summary>
    Public Function ExecuteQuery(ByVal Query As String) As Boolean
        Try
            Using cmd As OdbcCommand = NewCommand(Query)
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            Fail("ExecuteQuery", Query, ex)
            Return False
        End Try
    End Function

    ''' <summary>Runs a query; Result holds its rows and Nbr their count.</summary>
    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
        Dim table As DataTable = Nothing
        Nbr = 0
        If Not ExecuteQueryWithResultNoNbr(Query, table) Then Return False
        Result = New GMDBResultSet(table)
        Nbr = table.Rows.Count
        Return True
    End Function
    Public Function ExecuteQueryWithResultNoNbr(ByVal Query As String, ByRef Result As GMDBResultSet) As Boolean
        Dim nbr As Integer
        Return ExecuteQueryWithResult(Query, Result, nbr)
    End Function
    Public Function ExecuteQueryWithResultNoNbr(ByVal Query As String, ByRef Result As DataTable) As Boolean
        Try
            Using cmd As OdbcCommand = NewCommand(Query), adapter As New OdbcDataAdapter(cmd)
                Result = New DataTable()
                adapter.Fill(Result)
            End Using
            Return True
        Catch ex As Exception
            Fail("ExecuteQueryWithResult", Query, ex)
            Return False
        End Try
    End Function

    ''' <summary>Inserts the rows of Table into the table TableName (columns matched by name).</summary>
    Public Function InsertDataTable(ByVal Table As DataTable, ByVal TableName As String) As Boolean
        Dim cols As New List(Of String)
        For Each c As DataColumn In Table.Columns
            cols.Add(c.ColumnName)
        Next
        Dim query As String = "INSERT INTO " & TableName & " (" & String.Join(",", cols.ToArray()) & ") VALUES (" & String.Join(",", cols.ConvertAll(Function(c) "?").ToArray()) & ")"
        Try
            For Each row As DataRow In Table.Rows
                Using cmd As OdbcCommand = NewCommand(query)
                    For Each c As DataColumn In Table.Columns
                        cmd.Parameters.AddWithValue(c.ColumnName, row(c))
                    Next
                    cmd.ExecuteNonQuery()
                End Using
            Next
            Return True
        Catch ex As Exception
            Fail("InsertDataTable", query, ex)
            Return False
        End Try
    End Function

    ''' <summary>Runs a statement whose ? marks take Values, in order (Nothing for NULL).</summary>
    Public Function ExecuteParameterQuery(ByVal Query As String, ByVal ParamArray Values() As Object) As Boolean
        Try
            Using cmd As OdbcCommand = NewCommand(Query)
                AddParameters(cmd, Values)
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            Fail("ExecuteParameterQuery", Query, ex)
            Return False
        End Try
    End Function
    ''' <summary>Runs a query whose ? marks take Values; Result holds its rows.</summary>
    Public Function ExecuteParameterQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByVal ParamArray Values() As Object) As Boolean
        Try
            Using cmd As OdbcCommand = NewCommand(Query), adapter As New OdbcDataAdapter(cmd)
                AddParameters(cmd, Values)
                Dim table As New DataTable()
                adapter.Fill(table)
                Result = New GMDBResultSet(table)
            End Using
            Return True
        Catch ex As Exception
            Fail("ExecuteParameterQueryWithResult", Query, ex)
            Return False
        End Try
    End Function
    Private Shared Sub AddParameters(ByVal cmd As OdbcCommand, ByVal Values() As Object)
        For i As Integer = 0 To Values.Length - 1
            cmd.Parameters.AddWithValue("p" & i, If(Values(i), DBNull.Value))
        Next
    End Sub

    ''' <summary>Writes Data into the binary column Column of the rows of Table that WhereClause selects.</summary>
    Public Function UpdateBlob(ByVal Table As String, ByVal Column As String, ByVal WhereClause As String, ByVal Data As Byte()) As Boolean
        Dim query As String = "UPDATE " & Table & " SET " & Column & "=? " & WhereClause
        Try
            Using cmd As OdbcCommand = NewCommand(query)
                cmd.Parameters.Add("data", OdbcType.VarBinary).Value = If(Data Is Nothing, CObj(DBNull.Value), Data)
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            Fail("UpdateBlob", query, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Marks the query's text literals as Unicode (N'...') on a Unicode SQL Server database. On
    ''' PostgreSQL, whose text is Unicode, they stay plain: an N'...' literal there is a char that a
    ''' date column does not compare with.
    ''' </summary>
    Public Function MakeQueryUnicode(ByVal Query As String) As String
        If Not IsSQLServerUnicode OrElse mvarPostgreSQL OrElse Query Is Nothing Then Return Query
        Dim r As New System.Text.StringBuilder(Query.Length + 8)
        Dim inText As Boolean = False
        For i As Integer = 0 To Query.Length - 1
            Dim c As Char = Query(i)
            If c = "'"c AndAlso Not inText Then
                If i = 0 OrElse Not Char.IsLetterOrDigit(Query(i - 1)) Then r.Append("N"c)
                inText = True
            ElseIf c = "'"c Then
                If i + 1 < Query.Length AndAlso Query(i + 1) = "'"c Then
                    r.Append("''")
                    i += 1
                    Continue For
                End If
                inText = False
            End If
            r.Append(c)
        Next
        Return r.ToString()
    End Function

    ''' <summary>Keeps other sessions from writing to Table until UnLockTable (or the transaction's end).</summary>
    Public Function LockTable(ByVal Table As String) As Boolean
        If BaseType = EDBDriverType.EAccess Then Return True
        Dim rs As GMDBResultSet = Nothing
        Return ExecuteQueryWithResultNoNbr("SELECT COUNT(*) FROM " & Table & " WITH (TABLOCKX, HOLDLOCK)", rs)
    End Function
    Public Function UnLockTable(ByVal Table As String) As Boolean
        Return True
    End Function
    ''' <summary>Starts the transaction that holds the locks taken while the database is locked.</summary>
    Public Function LockDatabase() As Boolean
        Return BeginTransaction()
    End Function
    Public Function UnLockDatabase() As Boolean
        Return EndTransaction(True)
    End Function

    ''' <summary>Ends an open transaction (rolled back) and closes the connection.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            If mvarTransaction IsNot Nothing Then mvarTransaction.Rollback()
        Catch
        End Try
        mvarTransaction = Nothing
        mvarTransactionDepth = 0
        If mvarConnection IsNot Nothing Then
            mvarConnection.Dispose()
            mvarConnection = Nothing
        End If
    End Sub
End Class

''' <summary>One column of a result set's current row.</summary>
Public Class GMDBColumn
    Private ReadOnly mvarRS As GMDBResultSet
    Private ReadOnly mvarIndex As Integer

    Friend Sub New(ByVal rs As GMDBResultSet, ByVal index As Integer)
        mvarRS = rs
        mvarIndex = index
    End Sub
    Public ReadOnly Property Name() As String
        Get
            Return mvarRS.Table.Columns(mvarIndex).ColumnName
        End Get
    End Property
    ''' <summary>The value in the current row; DBNull.Value for NULL.</summary>
    Public ReadOnly Property Value() As Object
        Get
            Return mvarRS.Table.Rows(mvarRS.Position)(mvarIndex)
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return GBString.ConvertFromSQL(Value)
    End Function
End Class

''' <summary>The rows a query returned, read forward from the first (EOF past the last).</summary>
Public Class GMDBResultSet
    Private mvarTable As DataTable
    Private mvarPosition As Integer

    Public Sub New()
        mvarTable = New DataTable()
    End Sub
    Public Sub New(ByVal Table As DataTable)
        mvarTable = Table
    End Sub

    Public ReadOnly Property Table() As DataTable
        Get
            Return mvarTable
        End Get
    End Property
    Friend ReadOnly Property Position() As Integer
        Get
            Return mvarPosition
        End Get
    End Property

    ''' <summary>The column of the current row by name or by position (from 0).</summary>
    Public ReadOnly Property rdoColumns(ByVal Key As Object) As GMDBColumn
        Get
            Dim index As Integer
            If TypeOf Key Is String Then
                index = mvarTable.Columns.IndexOf(CStr(Key))
                If index < 0 Then Throw New ArgumentException("Column not found: " & CStr(Key))
            Else
                index = CInt(Key)
            End If
            If EOF Then Throw New InvalidOperationException("No current row")
            Return New GMDBColumn(Me, index)
        End Get
    End Property

    Public ReadOnly Property EOF() As Boolean
        Get
            Return mvarPosition >= mvarTable.Rows.Count
        End Get
    End Property
    Public ReadOnly Property RowCount() As Integer
        Get
            Return mvarTable.Rows.Count
        End Get
    End Property
    Public Sub MoveNext()
        If Not EOF Then mvarPosition += 1
    End Sub
    Public Sub MoveFirst()
        mvarPosition = 0
    End Sub
    Public Sub Close()
        mvarPosition = mvarTable.Rows.Count
    End Sub
End Class
