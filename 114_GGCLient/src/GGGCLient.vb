Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The customer library (the GGC object): the customers, their cards (badge history), miles and
''' orders, on the client database. GLocalPath\LocalIni\GGClient.ini [Database] GGClient names
''' its ODBC DSN (by default GGClient) and [Photo] Path the folder of the customers' photos (by
''' default GPath\Photo). Failures are recorded on GB.Error and answered with False.
''' </summary>
Public Class GGGCLient
    Private mvarInitOK As Boolean
    Private mvarMDB As GMDB
    Private mvarDSN As String = ""
    Private mvarPhotoPath As String = ""
    Private ReadOnly mvarCompanyCode As New GBString()
    Private ReadOnly mvarCConfig As New GCConfig()

    ''' <summary>The customer the screens work on (chosen by the cashier), Nothing when none.</summary>
    Public Property Client() As GClient
    ''' <summary>Set by the card screens when the customer's print-out is to be dropped.</summary>
    Public Property DelPrintClient() As Boolean
    ''' <summary>The number of the next control ticket printed for a customer's card.</summary>
    Public Property NumTicketControl() As Long
    Private mvarByQuery As Boolean
    Private mvarApplicationName As String = ""

    ''' <summary>As the caller of Init asked it (customers looked up by query).</summary>
    Public ReadOnly Property ByQuery() As Boolean
        Get
            Return mvarByQuery
        End Get
    End Property
    ''' <summary>The program that started the library (Init's AppName), named in its errors.</summary>
    Public ReadOnly Property ApplicationName() As String
        Get
            Return mvarApplicationName
        End Get
    End Property

    Private Shared ReadOnly Property GB() As GGBasic
        Get
            Return GBasicGlobal.GB
        End Get
    End Property

    Public ReadOnly Property IsConnected() As Boolean
        Get
            Return mvarMDB IsNot Nothing AndAlso mvarMDB.IsConnected
        End Get
    End Property
    Public ReadOnly Property BaseType() As EDBDriverType
        Get
            If mvarMDB Is Nothing Then Return EDBDriverType.ESQLServer
            Return mvarMDB.BaseType
        End Get
    End Property
    Public ReadOnly Property DSN() As String
        Get
            Return mvarDSN
        End Get
    End Property
    ''' <summary>The connection to the client database.</summary>
    Public ReadOnly Property BASE() As GMDB
        Get
            Return mvarMDB
        End Get
    End Property
    ''' <summary>The company whose customers are handled.</summary>
    Public ReadOnly Property CompanyCode() As GBString
        Get
            Return mvarCompanyCode
        End Get
    End Property
    ''' <summary>The company's customer settings (ClientConfig).</summary>
    Public ReadOnly Property CConfig() As GCConfig
        Get
            Return mvarCConfig
        End Get
    End Property
    Public ReadOnly Property GClientPhotoPath() As String
        Get
            Return mvarPhotoPath
        End Get
    End Property

    ''' <summary>
    ''' Starts GB and GD, reads GGClient.ini and opens the client database for GD's company, whose
    ''' customer settings it loads. Runs once: later calls return True at once.
    ''' </summary>
    Public Function Init(ByVal ByQuery As Boolean, ByVal AppName As String) As Boolean
        If mvarInitOK Then Return True
        mvarByQuery = ByQuery
        mvarApplicationName = If(AppName, "")
        If Not GB.Init(True) Then Return False
        Dim gd As GData.GGData = New GData.GDGlobal().GD
        If Not gd.Init() Then
            GB.Error = gd.Error
            Return False
        End If
        ReadConfig(GB.GLocalPath & "\LocalIni\GGClient.ini", "GGClient", "GGClient")
        mvarCompanyCode.Value = gd.CompanyCode.Value
        If Not ConnectDB() Then Return False
        mvarCConfig.Find(mvarCompanyCode)
        mvarInitOK = True
        Return True
    End Function

    ''' <summary>
    ''' The web service's start (no cash desk, no general database): GPath\INI\IniName.ini names the
    ''' DSN (by default IniName) for the company CompanyCode.
    ''' </summary>
    Public Function InitFromWebService(ByVal IniName As String, ByVal CompanyCode As String) As Boolean
        If mvarInitOK Then Return True
        mvarApplicationName = IniName
        If Not GB.Init(False) Then Return False
        ReadConfig(GB.GPath & "\INI\" & IniName & ".ini", "DSN", IniName)
        mvarCompanyCode.Value = CompanyCode
        If Not ConnectDB() Then Return False
        mvarCConfig.Find(mvarCompanyCode)
        mvarInitOK = True
        Return True
    End Function

    Private Sub ReadConfig(ByVal FileName As String, ByVal DSNKey As String, ByVal DefaultDSN As String)
        Dim config As New GConfig(FileName)
        config.ReadString("Database", DSNKey, DefaultDSN, mvarDSN)
        config.ReadString("Photo", "Path", GB.GPath & "\Photo", mvarPhotoPath)
    End Sub

    ''' <summary>Opens the client database.</summary>
    Public Function ConnectDB() As Boolean
        If mvarMDB IsNot Nothing Then mvarMDB.Dispose()
        mvarMDB = New GMDB()
        If mvarMDB.Init(mvarDSN) Then Return True
        mvarMDB = Nothing
        Return False
    End Function
    ''' <summary>Opens a connection of its own to the client database (a web session's) in MDB.</summary>
    Public Function ConnectDB(ByVal MDB As GMDB) As Boolean
        Return MDB.Init(mvarDSN)
    End Function

    ''' <summary>MDB, or the library's connection when Nothing; False (error recorded) when there is none.</summary>
    Friend Function Connection(ByVal MDB As GMDB, ByVal Method As String) As GMDB
        If MDB Is Nothing Then MDB = mvarMDB
        If MDB Is Nothing Then GB.Error.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " " & mvarDSN, EErrorLevel.EError, "GGGCLient", Method, ApplicationName, "", GMDB.ERR_CONNECTION)
        Return MDB
    End Function

    Public Function BeginTransaction() As Boolean
        Dim db As GMDB = Connection(Nothing, "BeginTransaction")
        Return db IsNot Nothing AndAlso db.BeginTransaction()
    End Function
    Public Function EndTransaction(ByVal GCommit As Boolean) As Boolean
        Dim db As GMDB = Connection(Nothing, "EndTransaction")
        Return db IsNot Nothing AndAlso db.EndTransaction(GCommit)
    End Function
    Public Function ExecuteQuery(ByVal Query As String) As Boolean
        Dim db As GMDB = Connection(Nothing, "ExecuteQuery")
        Return db IsNot Nothing AndAlso db.ExecuteQuery(Query)
    End Function
    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
        Dim db As GMDB = Connection(Nothing, "ExecuteQueryWithResult")
        Return db IsNot Nothing AndAlso db.ExecuteQueryWithResult(Query, Result, Nbr)
    End Function
    Public Function ExecuteQueryWithResultNoNbr(ByVal Query As String, ByRef Result As GMDBResultSet) As Boolean
        Dim nbr As Integer
        Return ExecuteQueryWithResult(Query, Result, nbr)
    End Function

    ''' <summary>The table of the orders (or of their payments) at the stage Table.</summary>
    Public Function GetOrderTableName(ByVal Table As EOrderWorkTable) As String
        If Table = EOrderWorkTable.ETCompleted Then Return "EditOrder"
        Return "CurrentOrder"
    End Function
    Public Function GetPaymentTableName(ByVal Table As EPaymentOrderWorkTable) As String
        If Table = EPaymentOrderWorkTable.ETCompleted Then Return "EncashPaymentOrder"
        Return "CurrentPaymentOrder"
    End Function

    '--- Customers

    ''' <summary>
    ''' Reads the customer Code of the company CompanyCode into Client, with its favourite card as
    ''' CurrentBadgeHisto; False when there is none (or the database fails).
    ''' </summary>
    Public Function FindClient(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Client As GClient, Optional ByVal MDB As GMDB = Nothing) As Boolean
        Dim list As List(Of GClient) = GClient.FindAll(Connection(MDB, "FindClient"), "CompanyCode=? AND Code=?", CompanyCode.Value, Code.Value)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        If Client Is Nothing Then Client = New GClient()
        Client.CopyFrom(list(0))
        Dim badge As New GBadgeHisto()
        Client.CurrentBadgeHisto = If(FindFavouriteBadgeHisto(CompanyCode, Code, badge, MDB), badge, Nothing)
        Return True
    End Function

    ''' <summary>The company's customers changed after LastModif; Nothing when the database fails.</summary>
    Public Function FindAllClientPerModificationDate(ByVal CompanyCode As String, ByVal LastModif As Date, ByVal MDB As GMDB) As List(Of GClient)
        Return GClient.FindAll(Connection(MDB, "FindAllClientPerModificationDate"), "CompanyCode=? AND UpdateDate>?", CompanyCode, LastModif)
    End Function

    ''' <summary>
    ''' The company's customers with these name and surname, and with this birth date and mail when
    ''' given (a date of 1900-01-01 or before, as the web partners send for none, an empty mail: any);
    ''' Nothing when the database fails.
    ''' </summary>
    Public Function FindAllClientPerNameSurnameBirthdateMail(ByVal CompanyCode As String, ByVal Name As String, ByVal SurName As String, ByVal BirthDate As Date, ByVal Mail As String, ByVal MDB As GMDB) As List(Of GClient)
        Dim where As String = "CompanyCode=? AND Name=? AND SurName=?"
        Dim values As New List(Of Object) From {CompanyCode, Name, SurName}
        If BirthDate > New Date(1900, 1, 1) Then
            where &= " AND BirthDate=?"
            values.Add(BirthDate.Date)
        End If
        If Not String.IsNullOrEmpty(Mail) Then
            where &= " AND Mail=?"
            values.Add(Mail)
        End If
        Return GClient.FindAll(Connection(MDB, "FindAllClientPerNameSurnameBirthdateMail"), where, values.ToArray())
    End Function

    ''' <summary>
    ''' The highest number among the codes the cash desk CashDeskCode gave its customers (its code
    ''' followed by 7 digits); 0 when it gave none.
    ''' </summary>
    Public Function FindLastClientCodeInDB(ByVal CashDeskCode As GBString, ByRef Value As Integer, ByVal MDB As GMDB) As Boolean
        Dim db As GMDB = Connection(MDB, "FindLastClientCodeInDB")
        Dim rs As GMDBResultSet = Nothing
        Value = 0
        If db Is Nothing OrElse Not db.ExecuteParameterQueryWithResult("SELECT Code FROM Client WHERE Code LIKE ?", rs, CashDeskCode.Value & "%") Then Return False
        While Not rs.EOF
            Dim number As String = GBString.ConvertFromSQL(rs.rdoColumns("Code").Value).Trim().Substring(CashDeskCode.Value.Length)
            Dim n As Integer
            If number.Length = 7 AndAlso Integer.TryParse(number, n) AndAlso n > Value Then Value = n
            rs.MoveNext()
        End While
        Return True
    End Function

    '--- Cards

    ''' <summary>The customer's favourite card (else its last valid one) into BadgeHisto.</summary>
    Public Function FindFavouriteBadgeHisto(ByVal CompanyCode As GBString, ByVal ClientCode As GBString, ByRef BadgeHisto As GBadgeHisto, Optional ByVal MDB As GMDB = Nothing) As Boolean
        Dim list As List(Of GBadgeHisto) = GBadgeHisto.FindAll(Connection(MDB, "FindFavouriteBadgeHisto"), "CompanyCode=? AND Client_Code=? AND Valid<>0 ORDER BY Favourite DESC, CreationDate DESC", CompanyCode.Value, ClientCode.Value)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        If BadgeHisto Is Nothing Then BadgeHisto = New GBadgeHisto()
        BadgeHisto.CopyFrom(list(0))
        Return True
    End Function

    ''' <summary>The card numbered SerialNumber into BadgeHisto (only a valid one when OnlyValid).</summary>
    Public Function FindBadgeHistoFromSerialNumber(ByVal CompanyCode As GBString, ByVal SerialNumber As GBString, ByVal OnlyValid As Boolean, ByRef BadgeHisto As GBadgeHisto) As Boolean
        Dim list As List(Of GBadgeHisto) = GBadgeHisto.FindAll(Connection(Nothing, "FindBadgeHistoFromSerialNumber"), "CompanyCode=? AND NumBadge=?" & If(OnlyValid, " AND Valid<>0", ""), CompanyCode.Value, SerialNumber.Value)
        If list Is Nothing OrElse list.Count = 0 Then Return False
        If BadgeHisto Is Nothing Then BadgeHisto = New GBadgeHisto()
        BadgeHisto.CopyFrom(list(0))
        Return True
    End Function

    '--- Labels of the customer's list codes (GData's lists named by the customer settings)

    Public Function GetCountryLabel(ByVal ListCode As GBString) As String
        Return GetLabel(mvarCConfig.ILCountry_CompanyCode, mvarCConfig.InfoListCountry, ListCode)
    End Function
    Public Function GetNationalityLabel(ByVal ListCode As GBString) As String
        Return GetLabel(mvarCConfig.ILNationality_CompanyCode, mvarCConfig.InfoListNationality, ListCode)
    End Function
    Public Function GetHeadingLabel(ByVal ListCode As GBString) As String
        Return GetLabel(mvarCConfig.ILHeading_CompanyCode, mvarCConfig.InfoListHeading, ListCode)
    End Function
    Private Function GetLabel(ByVal CompanyCode As GBString, ByVal InfoList As GBString, ByVal Code As GBString) As String
        Dim item As New GData.GInfoListItem()
        If New GData.GDGlobal().GD.FindInfoListItem(CompanyCode, InfoList, Code, item) Then Return item.Label.Value
        Return ""
    End Function
End Class

''' <summary>Each part's handle on the customer library: every instance gives the same GGGCLient (GGC).</summary>
Public Class GGCGlobal
    Private Shared ReadOnly mvarGGC As New GGGCLient()

    Friend Shared ReadOnly Property Instance() As GGGCLient
        Get
            Return mvarGGC
        End Get
    End Property
    Public ReadOnly Property GGC() As GGGCLient
        Get
            Return mvarGGC
        End Get
    End Property
End Class

''' <summary>The customer library's global object for files that import GGCLient.</summary>
Public Module GGCLientGlobal
    Public ReadOnly Property GGC() As GGGCLient
        Get
            Return GGCGlobal.Instance
        End Get
    End Property
End Module
