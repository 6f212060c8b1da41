' Owns the stock database connection and is the one entry point through which the data modules run
' their SQL. Init runs once. InitBase loads GBasic and GData, reads the DSN name from GStock.ini
' and, from the cash desk's site profile, points that DSN at SQL Server or at a local Access file.
' Init then loads the message store, and InitDB opens the connection. The shared MDB, _DSN,
' _isConnected and _serverName are used by the query wrappers and by the nested managers, which
' the shared getters create lazily.
Option Strict On
Option Explicit On
Option Compare Binary
Imports GBasic.GDeclaration
Imports GBasic


Public Class GGStock
    Public Shared DriverType As String
    ''' <summary>
    ''' Assigned by the constructor from GGlobal.MMessage and read by Init, so an instance must
    ''' exist before Init runs.
    ''' </summary>
    Public Shared MMessage As GMMessage
    Private Shared MDB As New GMDB
    Private Shared _DSN As String

    Private Shared _serverName As String = String.Empty
    Private Shared _databaseManager As GDatabaseManager
    Private Shared _serverManager As GServerManager

    ''' <summary>
    ''' Starts True. It is cleared by the query wrappers on error 10, set from ConnectDB's result
    ''' and, on request, by TestConnection; GServerManager.IsConnected reports it.
    ''' </summary>
    Friend Shared _isConnected As Boolean = True

    ''' <summary>
    ''' Returns the driver type of the open connection, or the enum's default value when
    ''' DisconnectDB has left MDB as Nothing.
    ''' </summary>
    Public Shared ReadOnly Property BaseType() As GBasic.GDeclaration.EDBDriverType
        Get
            If (MDB IsNot Nothing) Then
                BaseType = MDB.BaseType
            End If
        End Get
    End Property

    Public Shared ReadOnly Property DSN() As String
        Get
            DSN = _DSN
        End Get
    End Property

    ''' <summary>
    ''' Without a connection object the query is returned unchanged.
    ''' </summary>
    Public Shared Function MakeQueryUnicode(ByVal query As String) As String
        If (MDB IsNot Nothing) Then
            MakeQueryUnicode = MDB.MakeQueryUnicode(query)
        Else
            MakeQueryUnicode = query
        End If
    End Function

    ''' <summary>
    ''' Set only after InitBase finishes every step, so a failed attempt is retried on the next
    ''' call, unlike Init's guard.
    ''' </summary>
    Private Shared IsBaseInitialized As Boolean
    Private Shared Function InitBase() As Boolean
        If (IsBaseInitialized) Then
            Return True
        End If
        ' The module-level error is bound to GBasic's shared error before anything can fail, so
        ' later InitWithString calls and ErrNumber checks use that object.
        [Error] = GBasicGBGlobal.GB.Error
        'Init GBasic
        If (GBasicGBGlobal.GB.Init(True) = False) Then
            Return False
        End If
        'Init GData
        If (GD.Init = False) Then
            Return False
        End If
        ' Config is shared with Init, which reads the message database path from the same file, so
        ' InitBase must run first.
        Config = New GBasic.GConfig(GBasicGBGlobal.GB.GPath & "\INI\GStock.ini")

        ' Reads the DSN name from section Database, key GStock, and falls back to GStock when the
        ' key is absent.
        Config.ReadString("Database", "GStock", "GStock", _DSN, False)

        ' With no profile for the current cash desk, the DSN is left as configured, and InitDB
        ' later creates it if it does not exist.
        Dim profile As GData.GSiteProfile = GData.GSiteProfile.FindProfileOfCurrentCashDesk()

        If (profile IsNot Nothing) Then
            Dim item As GData.GSiteProfileItem = profile.FindItem(GData.GDeclaration.EDatabaseDescriptor.EStock)
            If (item IsNot Nothing AndAlso item.Enabled = True) Then
                ' An enabled stock item points the DSN at SQL Server on the item's server, with
                ' database GStock; the result of Save decides success.
                If (GDsn.MakeDsnSQLServer(_DSN, item.ServerName, GDatabaseManager.SQLServerDBName).Save(False) = False) Then
                    Return False
                End If
            Else
                ' For a disabled or missing item, the Access file under GPath\DB is copied from
                ' the model under G7Path only when it is absent, so existing data is kept.
                Dim mdbName As String = "GStock.mdb"
                Dim modelFile As String = System.IO.Path.Combine(GBasicGBGlobal.GB.G7Path, "ModelDB\" & mdbName)
                Dim dbFile As String = System.IO.Path.Combine(GBasicGBGlobal.GB.GPath, "DB\" & mdbName)
                If Not System.IO.File.Exists(dbFile) Then
                    System.IO.File.Copy(modelFile, dbFile)
                End If
                If (GDsn.MakeDsnAccess(_DSN, dbFile).Save(False) = False) Then
                    Return False
                End If
            End If
        End If

        IsBaseInitialized = True

        Return True
    End Function

    ''' <summary>
    ''' IsBaseInit marks that Init has been tried, and _IsBaseInit caches its result. Later calls
    ''' return the first outcome without retrying, even when it was False.
    ''' </summary>
    Private Shared IsBaseInit As Boolean
    Private Shared _IsBaseInit As Boolean

    Public Shared Function Init() As Boolean
        If (IsBaseInit) Then Return _IsBaseInit

        ' Set before any work, so a repeated or re-entrant call returns the cached result instead
        ' of initializing twice.
        IsBaseInit = True
        Dim ret As Boolean = InitBase()
        If (ret) Then
            ' The message database path, by default Message\GMGStock.mdb, goes into the shared
            ' PathFile and is opened relative to G7Path.
            ret = Config.ReadString("Database", "Message", "Message\GMGStock.mdb", PathFile, False)
            If (ret) Then
                ret = MMessage.Init(GBasicGBGlobal.GB.G7Path & "\" & PathFile)
            End If
            If (ret = False) Then
                ' A failure to read the path or open the message store is reported as a component
                ' init error, and the server name lookup and InitDB are then skipped.
                [Error].InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMInitComponent) & " GStock", EErrorLevel.EError, _
                "GGStock", Reflection.MethodInfo.GetCurrentMethod.Name, "", "", 0, "")
            End If
            If (ret) Then
                ' The name reported by GServerManager comes from message 0 of the name type.
                _serverName = MMessage.FindMessage(ServerMessageType.EName, 0)
            End If
        End If
        If (ret) Then
            ret = InitDB()
        End If
        _IsBaseInit = ret
        Return _IsBaseInit
    End Function

    ''' <summary>
    ''' Registers this instance as GSTK and takes the shared message store from GGlobal; GGlobal's
    ''' own GSTK initializer creates an instance this way.
    ''' </summary>
    Public Sub New()
        GSTK = Me
        MMessage = GGlobal.MMessage
    End Sub

    ''' <summary>
    ''' Each query wrapper forwards to MDB. On failure with error number 10 in the shared error, it
    ''' marks the connection lost, so IsConnected reports False until ConnectDB or TestConnection
    ''' sets it again.
    ''' </summary>
    Public Shared Function ExecuteQueryWithResult(ByRef req As String, ByRef result As GBasic.GMDBResultSet, ByRef nbr As Integer) As Boolean
        ExecuteQueryWithResult = MDB.ExecuteQueryWithResult(req, result, nbr) 'retourne si erreur
        If ExecuteQueryWithResult = False And [Error].ErrNumber = 10 Then _isConnected = False
    End Function

    '20110215 ExecuteQueryWithResultNoNbr
    Public Shared Function ExecuteQueryWithResultNoNbr(ByRef req As String, ByRef result As GBasic.GMDBResultSet) As Boolean
        ExecuteQueryWithResultNoNbr = MDB.ExecuteQueryWithResultNoNbr(req, result) 'retourne si erreur
        If ExecuteQueryWithResultNoNbr = False And [Error].ErrNumber = 10 Then _isConnected = False
    End Function

    Friend Shared Function ExecuteParameterQuery(ByVal req As String, ByVal ParamArray values() As Object) As Boolean
        ExecuteParameterQuery = MDB.ExecuteParameterQuery(req, values)
        If ExecuteParameterQuery = False And [Error].ErrNumber = 10 Then _isConnected = False
    End Function

    Friend Shared Function ExecuteParameterQueryWithResult(ByVal req As String, ByRef result As GBasic.GMDBResultSet, ByVal ParamArray values() As Object) As Boolean
        ExecuteParameterQueryWithResult = MDB.ExecuteParameterQueryWithResult(req, result, values)
        If ExecuteParameterQueryWithResult = False And [Error].ErrNumber = 10 Then _isConnected = False
    End Function

    Public Shared Function ExecuteQuery(ByRef req As String) As Boolean
        ExecuteQuery = MDB.ExecuteQuery(req)
        If ExecuteQuery = False And [Error].ErrNumber = 10 Then _isConnected = False
    End Function

    'Management of the transaction
    Public Shared Function BeginTransaction() As Boolean
        BeginTransaction = MDB.BeginTransaction
    End Function

    ''' <summary>
    ''' GCommit carries the caller's outcome; the data modules pass their step result here after
    ''' BeginTransaction.
    ''' </summary>
    Public Shared Function EndTransaction(ByRef GCommit As Boolean) As Boolean
        EndTransaction = MDB.EndTransaction(GCommit)
    End Function

    ''' <summary>
    ''' Disposes the connection and leaves MDB as Nothing. BaseType and MakeQueryUnicode handle that
    ''' state, and ConnectDB must run before further queries.
    ''' </summary>
    Public Shared Sub DisconnectDB()
        If (MDB IsNot Nothing) Then
            MDB.Dispose()
            MDB = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Always builds a fresh connection on the current _DSN and records the outcome in
    ''' _isConnected.
    ''' </summary>
    Public Shared Function ConnectDB() As Boolean
        MDB = New GMDB
        _isConnected = MDB.Init(_DSN)
        Return _isConnected
    End Function

    ''' <summary>
    ''' Creates one configurator on first call and returns that same instance afterwards;
    ''' GetServerManager works the same way.
    ''' </summary>
    Public Shared Function GetDatabaseConfigurator() As GBasic.IDatabaseConfigurator
        If (_databaseManager Is Nothing) Then
            _databaseManager = New GDatabaseManager()
        End If
        Return _databaseManager
    End Function

    Public Shared Function GetServerManager() As GBasic.IServerManager
        If (_serverManager Is Nothing) Then
            _serverManager = New GServerManager()
        End If
        Return _serverManager
    End Function

    ''' <summary>
    ''' When the configured DSN cannot be found, creates GPath\DB if needed, copies the model
    ''' database when the file is absent, and registers an Access DSN on it before connecting. When
    ''' InitBase has already saved a DSN, Find succeeds and only ConnectDB runs.
    ''' </summary>
    Private Shared Function InitDB() As Boolean
        Dim stockDsn As New GBasic.GDsn
        Dim baseDriverType As GBasic.GDeclaration.EDBDriverType
        If stockDsn.Find(_DSN, baseDriverType) = False Then
            GBasicGBGlobal.GB.MakeDirectory(GBasicGBGlobal.GB.GPath & "\DB")
            If GBasicGBGlobal.GB.ExistFile(GBasicGBGlobal.GB.GPath & "\DB\GStock.mdb", True) = "" Then
                GBasicGBGlobal.GB.CopyFile(GBasicGBGlobal.GB.G7Path & "\ModelDB\GStock.mdb", GBasicGBGlobal.GB.GPath & "\DB\GStock.mdb", True)
            End If
            stockDsn.InitAccess(_DSN, GBasicGBGlobal.GB.GPath & "\DB\GStock.mdb")
            stockDsn.AddNew(False)
        End If

        Dim ret As Boolean = ConnectDB() 'Databases initialization
        If (ret = False) Then [Error].InitWithString("Impossible d'ouvrir la base de Stock" & vbCrLf & "[DSN=" & _DSN & "]", _
        EErrorLevel.EError, "GGStock", Reflection.MethodInfo.GetCurrentMethod.Name, "", "", 0, "")
        Return ret
    End Function

    Public Shared Function GetPreferedStockList(ByVal owner As GOwner, ByRef articleTicketList As GGenericCollection(Of GArticleTicket), ByRef stockList As GCollectionGStock) As Boolean
        Return MStock.GetPreferedSaleStockList(owner, articleTicketList, stockList)
    End Function

    Public Shared Function GetPreferedStock(ByVal owner As GOwner, ByVal articleCompanyCode As GBasic.GBString, ByVal articleCode As GBasic.GBString, ByRef preferedStock As GStock) As Boolean
        Return MStock.GetPreferedStock(owner, articleCompanyCode, articleCode, preferedStock)
    End Function

    Public Shared Function GetFlowQuantity(ByVal stock As GStock, ByVal Type As GDeclaration.EFlowType, ByVal startDate As GBasic.GBDate, ByVal endDate As GBasic.GBDate, ByRef quantity As Integer) As Boolean
        Return MFlow.GetFlowQuantity(stock, Type, startDate, endDate, quantity)
    End Function

    Public Shared Function DeleteFlowInPeriod(ByVal stock As GStock, ByVal Type As GDeclaration.EFlowType, ByVal startDate As GBasic.GBDate, ByVal endDate As GBasic.GBDate, ByVal GCommit As Boolean) As Boolean
        Return MFlow.DeleteFlowInPeriod(stock, Type, startDate, endDate, GCommit)
    End Function

    Public Shared Function GetReports(ByVal CompanyCode As GBasic.GBString, ByVal Type As GDeclaration.EReportType, ByRef ReportList As List(Of GReport)) As Boolean
        Return MReport.GetAllReports(CompanyCode, Type, ReportList)
    End Function

    Public Shared Function ResetAllFlows(ByVal CompanyCode As String, ByVal Type As GDeclaration.EFlowType, ByVal GCommit As Boolean) As Boolean
        Return MFlow.ResetAll(CompanyCode, Type, GCommit)
    End Function

    ''' <summary>
    ''' Clears all stock data of a company: stocks, articles with their tickets, reports, capacities
    ''' and contingents, in that order. Each module gets GCommit False, so with GCommit True they
    ''' all share this one transaction. The chain stops at the first failure, and a failing
    ''' EndTransaction also makes the result False.
    ''' </summary>
    Public Shared Function ResetAllData(ByVal CompanyCode As String, ByVal GCommit As Boolean) As Boolean
        Dim ret As Boolean = True
        If (GCommit) Then
            ret = BeginTransaction()
        End If
        If (ret) Then
            ret = MStock.ResetAll(CompanyCode, False)
        End If
        If (ret) Then
            ret = MArticle.ResetAll(CompanyCode, False)
        End If
        If (ret) Then
            ret = MReport.ResetAll(CompanyCode, False)
        End If
        If (ret) Then
            ret = MCapacity.ResetAll(New GBString(CompanyCode), False)
        End If
        If (ret) Then
            ret = MContingent.ResetAll(New GBString(CompanyCode), False)
        End If
        If (GCommit) Then
            If (EndTransaction(ret) = False) Then
                ret = False
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Contingents count as managed once the company has at least one.
    ''' </summary>
    Public Shared Function AreContingentManaged(ByVal CompanyCode As GBasic.GBString) As Boolean
        Return MContingent.CountContingent(CompanyCode) > 0
    End Function

    ''' <summary>
    ''' contingents always receives the lookup result; False is returned when that result is Nothing
    ''' or empty.
    ''' </summary>
    Public Shared Function IsProductInContingent(ByVal group As GBasic.GCodeAndCompany, ByVal B2B As GBasic.GCodeAndCompany, ByVal pricat As GBasic.GCodeAndCompany, ByRef contingents As List(Of GContingent)) As Boolean
        contingents = MContingent.GetAllContingents(group, B2B, pricat)
        If (contingents Is Nothing OrElse contingents.Count = 0) Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function GetAllContingents(ByVal CompanyCode As GBasic.GBString) As List(Of GContingent)
        Return MContingent.GetAllContingents(CompanyCode)
    End Function

    Public Shared Function RAZContingent(ByVal CashDesk As GBasic.GCodeAndCompany, ByVal Commit As Boolean) As Boolean
        Return MCapacity.DeleteAllCapacity(CashDesk, Commit)
    End Function

    Public Shared Function ResetAllContingent(ByVal Companycode As GBasic.GBString, ByVal Commit As Boolean) As Boolean
        Return MCapacity.ResetAll(Companycode, Commit)
    End Function

    Private Class GDatabaseManager
        Implements GBasic.IDatabaseConfigurator

        ''' <summary>
        ''' Runs InitBase so the DSN exists, then looks it up by name. CompanyCode is not used, and
        ''' Nothing is returned when InitBase fails.
        ''' </summary>
        Public Function GetDSN(ByVal CompanyCode As String) As GDsn Implements IDatabaseConfigurator.GetDSN
            If (InitBase() = False) Then
                Return Nothing
            End If
            Return GDsn.GetDSN(DSN)
        End Function

        Public ReadOnly Property JobType() As GBasic.GDeclaration.EDBJob Implements IDatabaseConfigurator.JobType
            Get
                Return GBasic.GDeclaration.EDBJob.ENone
            End Get
        End Property

        #Region "UpdateDBObjectList"
        Public ReadOnly Property DataTransfertScriptName() As String Implements IDatabaseConfigurator.DataTransfertScriptName
            Get
                Return "CGStock.G7"
            End Get
        End Property

        Public ReadOnly Property ScriptName() As String Implements IDatabaseConfigurator.ScriptName
            Get
                Return SCRIPT_NAME
            End Get
        End Property
        Private Const SCRIPT_NAME As String = "CGStock.JPA"

        ''' <summary>
        ''' The database name and the file name below both return GStock, whatever company or season
        ''' is passed.
        ''' </summary>
        Public ReadOnly Property SQLServerDBName(ByVal CompanyCode As String) As String Implements IDatabaseConfigurator.SQLServerDBName
            Get
                Return GDatabaseManager.SQLServerDBName
            End Get
        End Property

        Public ReadOnly Property SQLServerFileName(ByVal CompanyCode As String, ByVal SeasonCode As String) As String Implements IDatabaseConfigurator.SQLServerFileName
            Get
                Return GDatabaseManager.SQLServerDBName
            End Get
        End Property

        Public Shared ReadOnly Property SQLServerDBName() As String
            Get
                Return "GStock"
            End Get
        End Property

        Public ReadOnly Property HasPhotoPath() As Boolean Implements IDatabaseConfigurator.HasPhotoPath
            Get
                Return False
            End Get
        End Property

        Public Property PhotoPath() As String Implements IDatabaseConfigurator.PhotoPath
            Get

            End Get
            Set(ByVal value As String)

            End Set
        End Property
        #End Region
    End Class

    Private Class GServerManager
        Implements GBasic.IServerManager

#Region "IServerManager"
        ''' <summary>
        ''' Reports the shared flag as last set by ConnectDB, the query wrappers or TestConnection,
        ''' without contacting the server.
        ''' </summary>
        Public ReadOnly Property IsConnected() As Boolean Implements IServerManager.IsConnected
            Get
                Return _isConnected
            End Get
        End Property

        Public ReadOnly Property Name() As String Implements IServerManager.Name
            Get
                Return _serverName
            End Get
        End Property

        ''' <summary>
        ''' Disposes the current connection and opens a new one on the same DSN; ConnectDB also
        ''' updates _isConnected.
        ''' </summary>
        Public Function Reconnect() As Boolean Implements IServerManager.Reconnect
            DisconnectDB()
            Return ConnectDB()
        End Function

        'Servermanager
        Public Function TestConnection(ByVal UpdateStatus As Boolean) As Boolean Implements IServerManager.TestConnection
            Dim ret As Boolean = False
            If (GGStock.MDB IsNot Nothing) Then
                ret = GGStock.MDB.TestConnection()
            End If
            If (UpdateStatus) Then
                _isConnected = ret
            End If

            Return ret
        End Function

        Public Overrides Function ToString() As String
            Return _serverName
        End Function
#End Region
    End Class

    Private Enum EServerManager
        EName
    End Enum

End Class
