' Administers a SQL Server instance without holding a connection. Connect stores the server, login
' and password, and every call then opens a fresh ODBC connection through Open and disposes it.
' Each query goes through Command, which rewrites the T-SQL when the driver is psqlodbc. Failures
' are reported through Fail into the global error and returned as False. CreateDatabase chains
' ExecuteQuery calls, first on master and then on the new database. GMDBAdoSql instead keeps one
' SqlConnection from Init until Dispose, and GMDBAdoOleDb reuses GMDBDAO's Init.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient

''' <summary>
''' A SQL Server instance administered by name (Connect): its databases created from the
''' modules' scripts, queried and changed, its logins' passwords changed. The instance is reached
''' by ODBC through the driver of the DSN master (Server as host[\instance][,port]); on SQL Server's
''' stand-in (PostgreSQL, stubs/sqlserver) the T-SQL goes through TSql.ToPostgreSQL.
''' </summary>
Public Class GSQLServer
    Private mvarServer As String = ""
    Private mvarUser As String = ""
    Private mvarPassword As String = ""
    ''' <summary>
    ''' Empty until a successful Connect and again after Disconnect, which makes IsSQLServer2000
    ''' False.
    ''' </summary>
    Private mvarVersion As String = ""

    ''' <summary>
    ''' Example: Server "host\inst,1433" gives Servername=host and Port=1433; the instance part is
    ''' not passed on. The database name is lowercased. The caller owns the returned open connection
    ''' and must dispose it.
    ''' </summary>
    Private Function Open(ByVal Database As String) As Odbc.OdbcConnection
        Dim host As String = mvarServer.Split(","c)(0).Split("\"c)(0)
        Dim cs As String = "DSN=master;Servername=" & host & ";Database=" & Database.ToLowerInvariant() & ";UID=" & mvarUser & ";PWD=" & mvarPassword
        If mvarServer.Contains(",") Then cs &= ";Port=" & mvarServer.Split(","c)(1)
        Dim c As New Odbc.OdbcConnection(cs)
        c.Open()
        Return c
    End Function

    Private Shared Function Command(ByVal c As Odbc.OdbcConnection, ByVal Query As String) As Odbc.OdbcCommand
        ' The driver name is only known once the connection is open, so the rewrite is decided per
        ' connection.
        If c.Driver.ToLowerInvariant().Contains("psqlodbc") Then Query = TSql.ToPostgreSQL(Query)
        Return New Odbc.OdbcCommand(Query, c)
    End Function

    Private Function Fail(ByVal Method As String, ByVal Info As String, ByVal ex As Exception) As Boolean
        ' Every failure, including plain query errors, is recorded with GMDB.ERR_CONNECTION and
        ' the server name.
        GBGlobal.Instance.Error.InitWithString(ex.Message, EErrorLevel.EError, "GSQLServer", Method, Info, ex.Message, GMDB.ERR_CONNECTION, mvarServer)
        Return False
    End Function

    ''' <summary>Connects to the instance Server with a SQL Server login.</summary>
    Public Function Connect(ByVal Server As String, ByVal UserName As String, ByVal Password As String) As Boolean
        ' The credentials are stored before the attempt, so they are kept even when Connect fails.
        mvarServer = Server
        mvarUser = UserName
        mvarPassword = Password
        Try
            ' The connection is closed right after reading the version; it only proves the login
            ' works.
            Using c As Odbc.OdbcConnection = Open("master")
                mvarVersion = c.ServerVersion
            End Using
            Return True
        Catch ex As Exception
            Return Fail("Connect", Server, ex)
        End Try
    End Function
    Public Sub Disconnect()
        ' Only the version is cleared; the stored credentials remain, so later calls still open
        ' connections.
        mvarVersion = ""
    End Sub

    ''' <summary>True for a SQL Server 2000 instance (version 8).</summary>
    Public ReadOnly Property IsSQLServer2000() As Boolean
        Get
            ' Compares the prefix of the version the driver reported at Connect; with an empty
            ' version the result is False.
            Return mvarVersion.StartsWith("08.")
        End Get
    End Property

    Public Function ExecuteQuery(ByVal Database As String, ByVal Query As String) As Boolean
        Try
            Using c As Odbc.OdbcConnection = Open(Database), cmd As Odbc.OdbcCommand = Command(c, Query)
                cmd.ExecuteNonQuery()
            End Using
            Return True
        Catch ex As Exception
            Return Fail("ExecuteQuery", Query, ex)
        End Try
    End Function
    Public Function ExecuteQueryWithResult(ByVal Database As String, ByVal Query As String, ByRef Result As DataSet) As Boolean
        Try
            ' Result is replaced by a new DataSet only once the connection is open and before Fill
            ' runs.
            Using c As Odbc.OdbcConnection = Open(Database), adapter As New Odbc.OdbcDataAdapter(Command(c, Query))
                Result = New DataSet()
                adapter.Fill(Result)
            End Using
            Return True
        Catch ex As Exception
            Return Fail("ExecuteQueryWithResult", Query, ex)
        End Try
    End Function

    Public Function IsExistDatabase(ByVal Database As String) As Boolean
        Dim ds As DataSet = Nothing
        ' AndAlso keeps ds untouched when the query failed; the lookup runs in master's
        ' sysdatabases.
        Return ExecuteQueryWithResult("master", "SELECT name FROM sysdatabases WHERE name=" & GBString.VBtoSQL(Database), ds) AndAlso ds.Tables(0).Rows.Count > 0
    End Function

    Public Function ChangePassword(ByVal Login As String, ByVal OldPassword As String, ByVal NewPassword As String) As Boolean
        ' sp_password takes the old password, the new one and then the login, each quoted by
        ' VBtoSQL.
        Return ExecuteQuery("master", "EXEC sp_password " & GBString.VBtoSQL(OldPassword) & "," & GBString.VBtoSQL(NewPassword) & "," & GBString.VBtoSQL(Login))
    End Function

    ''' <summary>
    ''' Creates the database Name in the file FileName and runs the script ScriptPath in it (its
    ''' batches separated by GO lines).
    ''' </summary>
    Public Function CreateDatabase(ByVal Name As String, ByVal ScriptPath As String, ByVal FileName As String) As Boolean
        ' Doubling "]" keeps the name a single bracketed identifier.
        Dim create As String = "CREATE DATABASE [" & Name.Replace("]", "]]") & "]"
        ' The logical file name is the database name; without FileName the server chooses where
        ' the file goes.
        If FileName <> "" Then create &= " ON (NAME=" & GBString.VBtoSQL(Name) & ", FILENAME=" & GBString.VBtoSQL(FileName) & ")"
        ' If the database cannot be created, the script is not read. A later script failure leaves
        ' the created database in place.
        If Not ExecuteQuery("master", create) Then Return False
        Dim batch As New System.Text.StringBuilder()
        Try
            For Each line As String In IO.File.ReadAllLines(ScriptPath, System.Text.Encoding.Default)
                ' A GO line is matched after trimming and ignoring case. Each non-blank batch runs
                ' in the new database, and the first failing batch stops the run with the earlier
                ' batches already applied.
                If line.Trim().Equals("GO", StringComparison.OrdinalIgnoreCase) Then
                    If batch.ToString().Trim() <> "" AndAlso Not ExecuteQuery(Name, batch.ToString()) Then Return False
                    batch.Length = 0
                Else
                    batch.AppendLine(line)
                End If
            Next
        Catch ex As Exception
            ' Catches only exceptions such as file read errors, since ExecuteQuery reports its
            ' failures as False.
            Return Fail("CreateDatabase", ScriptPath, ex)
        End Try
        ' Text after the last GO, or a whole script with no GO, runs as the final batch.
        Return batch.ToString().Trim() = "" OrElse ExecuteQuery(Name, batch.ToString())
    End Function

    ''' <summary>Where the modules' database scripts are: G7Path\Script\Name.</summary>
    Public Shared Function GetScriptPath(ByVal Name As String) As String
        Return GBGlobal.Instance.G7Path & "\Script\" & Name
    End Function

    ''' <summary>The SQL Server instances announced on the network.</summary>
    Public Shared Function GetAvailableServerNames() As String()
        Dim names As New List(Of String)
        Try
            ' Enumeration errors are swallowed, so the result may be empty or partial.
            For Each row As DataRow In Sql.SqlDataSourceEnumerator.Instance.GetDataSources().Rows
                Dim instance As String = GBString.ConvertFromSQL(row("InstanceName"))
                ' Example: server "SRV" with instance "INST" gives "SRV\INST"; an empty instance
                ' gives just "SRV".
                names.Add(CStr(row("ServerName")) & If(instance = "", "", "\" & instance))
            Next
        Catch ex As Exception
        End Try
        Return names.ToArray()
    End Function
End Class

''' <summary>A SQL Server database reached by server name (ADO.NET), read into result sets.</summary>
Public Class GMDBAdoSql
    Implements IDisposable

    Private mvarConnection As SqlConnection

    ''' <summary>Opens Database on Server, with Windows authentication or GB's database user.</summary>
    Public Function Init(ByVal Server As String, ByVal Database As String, ByVal IntegratedSecurity As Boolean) As Boolean
        Dim b As New SqlConnectionStringBuilder()
        b.DataSource = Server
        b.InitialCatalog = Database
        b.IntegratedSecurity = IntegratedSecurity
        If Not IntegratedSecurity Then
            b.UserID = GBGlobal.Instance.UserName
            b.Password = GBGlobal.Instance.Password
        End If
        Try
            mvarConnection = New SqlConnection(b.ConnectionString)
            ' The connection stays open until Dispose and is shared by every query.
            mvarConnection.Open()
            Return True
        Catch ex As Exception
            GBGlobal.Instance.Error.InitWithString(ex.Message, EErrorLevel.EError, "GMDBAdoSql", "Init", Server & " " & Database, ex.Message, GMDB.ERR_CONNECTION)
            Return False
        End Try
    End Function

    Public Function ExecuteQueryWithResultNoNbr(ByVal Query As String, ByRef Result As GMDBResultSet) As Boolean
        Try
            Using adapter As New SqlDataAdapter(Query, mvarConnection)
                Dim table As New DataTable()
                adapter.Fill(table)
                Result = New GMDBResultSet(table)
            End Using
            Return True
        Catch ex As Exception
            ' Unlike Init, no error number is passed here.
            GBGlobal.Instance.Error.InitWithString(ex.Message, EErrorLevel.EError, "GMDBAdoSql", "ExecuteQueryWithResultNoNbr", Query, ex.Message)
            Return False
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If mvarConnection IsNot Nothing Then mvarConnection.Dispose()
        mvarConnection = Nothing
    End Sub
End Class

''' <summary>An Access (Jet) database opened by its file, as GMDBDAO.</summary>
Public Class GMDBAdoOleDb
    Inherits GMDBDAO

    Public Function InitJet(ByVal FileName As String) As Boolean
        ' Same as Init, so it closes any previous file and traces the open.
        Return Init(FileName)
    End Function
End Class
