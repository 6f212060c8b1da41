' Holds the data layer's entry object and the helpers that reach it. GGData.Init must succeed
' first. It reads GData.ini, loads the messages, starts GSafe, opens the general database through
' ConnectDB and caches the configuration record, the currencies and the companies. The Find
' methods, ExtractTax and the one-argument overloads all depend on that cached state. Each Find
' method builds a keyed SELECT and fills the caller's record through GMData. Each
' FindFirst/FindNext pair shares a private list that every Next call consumes. GDGlobal,
' GDataGlobal, GDataProxy and GCodeGenerator all work on the object GDI returns.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports GBasic
Imports GSafe

''' <summary>
''' The data layer's entry object (GD): Init connects it to the general database, Connect logs a
''' cashier in, and the Find methods read the suite's objects. Its Error holds the last failure
''' or refusal.
''' </summary>
''' <remarks>
''' GPath\INI\GData.ini: [Database] DSN (default GData) and Message (default
''' Message\GMGData.mdb under G7Path); [Config] ReservedPriceGroup, ReservedPeriodType (codes the
''' lists leave out) and LongProductCode.
''' </remarks>
Public Class GGData
    ''' <summary>
    ''' Init replaces this object outright with another component's error, and so does Connect when
    ''' the profile lookup fails. A caller should read Error again after each call rather than keep
    ''' an earlier reference.
    ''' </summary>
    Private mvarError As New GError()
    ''' <summary>
    ''' Set only from ReadConfiguration's result. A failed Init therefore leaves it False, and the
    ''' next call runs every step again, including a new message object.
    ''' </summary>
    Private mvarInitOK As Boolean
    ''' <summary>
    ''' Filled from [Database] DSN during Init. ConnectDB opens whatever it holds, so Init reads it
    ''' before connecting.
    ''' </summary>
    Private mvarDSN As String = ""
    ''' <summary>
    ''' Stays Nothing until ReadConfiguration runs. FindCurrency without a company code reads
    ''' MainCurrency_CompanyCode from it, so that overload needs a successful Init.
    ''' </summary>
    Private mvarConfig As GConfig
    ''' <summary>
    ''' Looked up by the configuration's own company and code. ExtractTax rounds with it, so
    ''' ExtractTax also needs a successful Init.
    ''' </summary>
    Private mvarMainCurrency As GCurrency
    ''' <summary>
    ''' Picked from the main currency's company by its SecondCurrency flag. It stays Nothing when no
    ''' currency of that company carries the flag.
    ''' </summary>
    Private mvarSecondCurrency As GCurrency
    ''' <summary>
    ''' Picked from the same company list by its currency type. It stays Nothing when that company
    ''' has no euro-type currency.
    ''' </summary>
    Private mvarEuroCurrency As GCurrency
    ''' <summary>
    ''' ReadConfiguration replaces this with a new GBString. The GBString keeps no value when the
    ''' Company table is empty. The two-argument FindPaymentType searches this company.
    ''' </summary>
    Private mvarCompanyCode As New GBString
    ''' <summary>
    ''' The row count of the Company table, as of the last ReadConfiguration.
    ''' </summary>
    Private mvarNumberOfCompany As Integer
    ''' <summary>
    ''' Read from [Config] ReservedPriceGroup. FindAllPriceGroup, and therefore FindFirstPriceGroup,
    ''' skip a price group with this code.
    ''' </summary>
    Private mvarReservedPriceGroup As New GBString
    ''' <summary>
    ''' Read from [Config] ReservedPeriodType. FindFirstPeriodType skips a period type with this
    ''' code.
    ''' </summary>
    Private mvarReservedPeriodType As New GBString
    Private mvarIsLongProductCode As Boolean
    ''' <summary>
    ''' Keyed by ProgID. A component that could not be created or started is stored as Nothing, so
    ''' it is tried only once per GGData.
    ''' </summary>
    Private ReadOnly mvarComponents As New Dictionary(Of String, GAbstractSYSALIXComponent)

    Public Property [Error]() As GError
        Get
            Return mvarError
        End Get
        Set(ByVal Value As GError)
            mvarError = Value
        End Set
    End Property

    Public ReadOnly Property DSN() As String
        Get
            Return mvarDSN
        End Get
    End Property
    ''' <summary>
    ''' Falls back to SQL Server when no database is open. Dates formatted before ConnectDB, or
    ''' after DisconnectDB, therefore use that server's form.
    ''' </summary>
    Public ReadOnly Property BaseType() As EDBDriverType
        Get
            Return If(MDB Is Nothing, EDBDriverType.ESQLServer, MDB.BaseType)
        End Get
    End Property
    Public ReadOnly Property MMessage() As GMMessage
        Get
            Return GGlobal.MMessage
        End Get
    End Property
    ''' <summary>The suite's shared data folder (GPath).</summary>
    Public ReadOnly Property GSharedPath() As String
        Get
            Return GB.GPath
        End Get
    End Property
    Public ReadOnly Property GDConfig() As GDataConfig
        Get
            Return mvarConfig
        End Get
    End Property
    Public ReadOnly Property MainCurrency() As GCurrency
        Get
            Return mvarMainCurrency
        End Get
    End Property
    ''' <summary>The currency amounts are also shown in; Nothing when there is none.</summary>
    Public ReadOnly Property SecondCurrency() As GCurrency
        Get
            Return mvarSecondCurrency
        End Get
    End Property
    Public ReadOnly Property EuroCurrency() As GCurrency
        Get
            Return mvarEuroCurrency
        End Get
    End Property
    ''' <summary>The first company (in code order): the one a single-company site works with.</summary>
    Public ReadOnly Property CompanyCode() As GBString
        Get
            Return mvarCompanyCode
        End Get
    End Property
    Public ReadOnly Property NumberOfCompany() As Integer
        Get
            Return mvarNumberOfCompany
        End Get
    End Property
    Public ReadOnly Property ReservedPriceGroup() As GBString
        Get
            Return mvarReservedPriceGroup
        End Get
    End Property
    Public ReadOnly Property ReservedPeriodType() As GBString
        Get
            Return mvarReservedPeriodType
        End Get
    End Property
    Public ReadOnly Property IsLongProductCode() As Boolean
        Get
            Return mvarIsLongProductCode
        End Get
    End Property

    ' What the printing formats print (the device layer reads them when it edits a request).
    Public Property CardNumberToEdit As New GBString
    Public Property CardGroupLabelToEdit As New GBString
    Public Property UserToEdit As New GBString
    Public Property CompanyToEdit As New GBString
    Public Property CashDeskToEdit As New GBString
    Public Property CashDeskModelToEdit As New GBString
    Public Property LoyaltyCardCreationToEdit As New GBDate
    Public Property LoyaltyCardDeliveryToEdit As New GBDate
    Public Property LoyaltyCardExpirationToEdit As New GBDate
    Public Property LoyaltyContractCodeToEdit As New GBString
    Public Property LoyaltyContractLabelToEdit As New GBString
    Public Property NumControlTicketToEdit As Long
    ''' <summary>
    ''' Nothing until SetAllClientValues is called.
    ''' </summary>
    Public Property ClientValuesToEdit As GGenericCollection(Of String)

    ''' <summary>Keeps the client's values (keyed by field name) for the next edit.</summary>
    Public Sub SetAllClientValues(ByVal Values As GGenericCollection(Of String))
        ClientValuesToEdit = Values
    End Sub

    ''' <summary>
    ''' Starts the basic library and GSafe, reads GData.ini and the messages, opens the general
    ''' database and reads the configuration, the currencies and the companies. Runs once: later
    ''' calls return True at once.
    ''' </summary>
    Public Function Init() As Boolean
        ' A second call after success skips every step, so a changed GData.ini is not read again.
        If mvarInitOK Then Return True
        Dim value As String = ""
        Dim config As New GBasic.GConfig()
        ' On failure the error object of that call is handed back whole, instead of a new GGData
        ' message being built.
        If Not GB.Init(True) Then
            mvarError = GB.Error
            Return False
        End If
        ' A missing or unreadable GData.ini is fatal. The message names the file, and the info
        ' field carries the reader's file name.
        If Not config.Init(GB.GPath & "\INI\GData.ini") Then
            mvarError.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GData.ini", EErrorLevel.EErrorFatal, "GGData", "Init", config.Filename)
            Return False
        End If
        ' The variable value is reused for each string key. Each read must therefore be used
        ' before the next one overwrites it.
        config.ReadString("Database", "Message", "Message\GMGData.mdb", value)
        ' The message object is shared through GGlobal, which the MMessage property returns. Each
        ' Init attempt replaces it.
        GGlobal.MMessage = New GMMessage()
        ' The message database path is relative to G7Path, while GData.ini lives under GPath.
        If Not GGlobal.MMessage.Init(GB.G7Path & "\" & value) Then
            mvarError.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GData", EErrorLevel.EErrorFatal, "GGData", "Init", value, GB.Error.System)
            Return False
        End If
        config.ReadString("Database", "DSN", "GData", mvarDSN)
        ' Both reserved codes default to empty, so by default no price group or period type is
        ' singled out.
        config.ReadString("Config", "ReservedPriceGroup", "", value)
        mvarReservedPriceGroup.Value = value
        config.ReadString("Config", "ReservedPeriodType", "", value)
        mvarReservedPeriodType.Value = value
        config.ReadBoolean("Config", "LongProductCode", False, mvarIsLongProductCode)
        ' GSafe is started after the ini settings and before the database. On failure its own
        ' error replaces this object's Error.
        Dim gsa As GGSafe = New GSGlobal().GSA
        If Not gsa.Init() Then
            mvarError = gsa.Error
            Return False
        End If
        ' ConnectDB has already written its own fatal error, so Init only stops here.
        If Not ConnectDB() Then Return False
        ' Init counts as done only when the configuration, currencies and companies were all read.
        mvarInitOK = ReadConfiguration()
        Return mvarInitOK
    End Function

    ''' <summary>Opens the general database (GD.DSN).</summary>
    Public Function ConnectDB() As Boolean
        ' Closes any open connection first, so repeated calls replace the connection rather than
        ' leave one behind.
        DisconnectDB()
        MDB = New GMDB()
        If MDB.Init(mvarDSN) Then Return True
        mvarError.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " " & mvarDSN, EErrorLevel.EErrorFatal, "GGData", "ConnectDB", mvarDSN, GB.Error.System)
        ' Cleared on failure, so BaseType falls back to SQL Server and DisconnectDB finds nothing
        ' to dispose.
        MDB = Nothing
        Return False
    End Function
    Public Sub DisconnectDB()
        ' Safe to call when nothing is open: the connection is disposed only when it exists, and
        ' the field is cleared either way.
        If MDB IsNot Nothing Then MDB.Dispose()
        MDB = Nothing
    End Sub

    ''' <summary>The configuration record, the main, second and euro currencies and the companies.</summary>
    Private Function ReadConfiguration() As Boolean
        ' A new record on every call, so a failed read cannot leave values from a previous Init in
        ' it.
        mvarConfig = New GConfig()
        If Not GMConfig.Find(mvarConfig) Then
            ' The failure is reported under method Init, the public entry point, rather than under
            ' ReadConfiguration.
            GMData.CopyError("GGData", "Init")
            Return False
        End If
        mvarMainCurrency = New GCurrency()
        ' A missing main currency aborts Init. The other currencies and the companies are then not
        ' read, and mvarInitOK stays False.
        If Not FindCurrency(mvarConfig.MainCurrency_CompanyCode, mvarConfig.MainCurrency_Code, mvarMainCurrency) Then Return False
        ' Loads every currency of the main currency's company, in code order. The two picks below
        ' come only from this list, so a second or euro currency of another company is never
        ' chosen.
        Dim currencies As List(Of GCurrency) = GMData.FindAll(Of GCurrency)("SELECT * FROM TCurrency" & GMData.Where("CompanyCode", mvarConfig.MainCurrency_CompanyCode) & " ORDER BY Code", "Init")
        If currencies Is Nothing Then Return False
        ' List.Find returns the first match, or Nothing. If two currencies are flagged as second
        ' currency, the one with the lower code wins.
        mvarSecondCurrency = currencies.Find(Function(c) c.SecondCurrency.Value)
        mvarEuroCurrency = currencies.Find(Function(c) c.CurrencyType = ECurrencyType.ETypeEuro)
        ' Reads only the codes, in order. For rows A01 and B02, NumberOfCompany becomes 2 and
        ' CompanyCode becomes A01.
        Dim companies As DataTable = GMData.Query("SELECT Code FROM Company ORDER BY Code", "GGData", "Init")
        If companies Is Nothing Then Return False
        mvarNumberOfCompany = companies.Rows.Count
        mvarCompanyCode = New GBString()
        If mvarNumberOfCompany > 0 Then mvarCompanyCode.SQLToVB(companies.Rows(0)(0))
        Return True
    End Function

    '--- Queries and transactions on the general database

    Public Function BeginTransaction() As Boolean
        ' Uses the connection directly, without copying its error. Call it only after a successful
        ' ConnectDB.
        Return MDB.BeginTransaction()
    End Function
    ''' <summary>
    ''' GCommit selects between commit and rollback on the open connection, which must exist.
    ''' </summary>
    Public Function EndTransaction(ByVal GCommit As Boolean) As Boolean
        Return MDB.EndTransaction(GCommit)
    End Function
    Public Function ExecuteQuery(ByVal Query As String) As Boolean
        ' On failure the connection's error is copied onto this object's Error under ExecuteQuery.
        If MDB.ExecuteQuery(Query) Then Return True
        GMData.CopyError("GGData", "ExecuteQuery")
        Return False
    End Function
    ''' <summary>
    ''' Result receives the result set and Nbr the number the connection reports. Both are passed
    ''' straight through from the connection.
    ''' </summary>
    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
        If MDB.ExecuteQueryWithResult(Query, Result, Nbr) Then Return True
        GMData.CopyError("GGData", "ExecuteQueryWithResult")
        Return False
    End Function
    Public Function ExecuteQueryWithResultNoNbr(ByVal Query As String, ByRef Result As GMDBResultSet) As Boolean
        Dim nbr As Integer
        ' The count is received into a local variable and then discarded.
        Return ExecuteQueryWithResult(Query, Result, nbr)
    End Function

    ''' <summary>A pick list of Query's rows (code, company code and label columns) on the general database.</summary>
    Public Shared Function MakeItemList(ByVal Sorted As Boolean, ByVal DisplaySuffix As Boolean, ByVal Query As String, ByVal CodeField As String, ByVal CompanyCodeField As String, ByVal LabelField As String) As GItemList
        ' Shared, so it runs on whatever connection is currently open, not one tied to an
        ' instance.
        Return GItemList.MakeListCodeAndCompany(MDB, Sorted, DisplaySuffix, Query, CodeField, CompanyCodeField, LabelField)
    End Function

    ''' <summary>The records of Table whose ExternalRef is ExternalRef; Nothing (error on GD.Error) when the query fails.</summary>
    Friend Shared Function FindByExternalRef(Of T As New)(ByVal Table As String, ByVal ExternalRef As GBString) As GGenericCollection(Of T)
        ' Table is pasted into the SQL as given. Only the ExternalRef condition goes through
        ' GMData.Where.
        Dim list As List(Of T) = GMData.FindAll(Of T)("SELECT * FROM " & Table & GMData.Where("ExternalRef", ExternalRef), "FindByExternalRef")
        If list Is Nothing Then Return Nothing
        Dim c As New GGenericCollection(Of T)
        ' Copies in query order into the collection type the callers expect.
        list.ForEach(Sub(i) c.Add(i))
        Return c
    End Function

    '--- Login

    ''' <summary>
    ''' Logs the cashier UserCode of CompanyCode in: with CheckPassword his password must be
    ''' Password. His rights (his GSafe profile) are loaded into Cashier, and CashDesk receives this
    ''' computer's cash desk when it has one. False, with the reason on Error and on GB.Error (which
    ''' the login windows show), when the cashier is unknown or the password wrong.
    ''' </summary>
    Public Function Connect(ByVal CompanyCode As GBString, ByVal UserCode As GBString, ByVal Password As GBString, ByVal CheckPassword As Boolean, ByRef Cashier As GCashier, ByRef CashDesk As GCashDesk) As Boolean
        Dim found As New GCashier()
        ' The info text joins the company code and user code with a space, so the report says
        ' which login failed.
        If Not GMData.FindOne("SELECT * FROM Cashier" & GMData.Where("CompanyCode", CompanyCode, "Code", UserCode), found, "Connect", CompanyCode.Value & " " & UserCode.Value) Then
            ' A warning-level miss, meaning no such cashier, is restated as connect message 0
            ' naming the user. A failed query keeps the query's own error.
            If mvarError.Level = EErrorLevel.EErrorWarning Then GMData.Warning(EGDataDomain.EGDDConnect, 0, "GGData", "Connect", UserCode.Value)
            ' Copies the reason onto the error object the login windows show, and returns False.
            Return CopyError(mvarError, GB.Error)
        End If
        ' Checked only when asked. The texts are compared with the default binary compare, so case
        ' matters.
        If CheckPassword AndAlso found.Password.Value <> Password.Value Then
            ' Connect message 1 reports a wrong password.
            GMData.Warning(EGDataDomain.EGDDConnect, 1, "GGData", "Connect", UserCode.Value)
            Return CopyError(mvarError, GB.Error)
        End If
        ' Profiles are loaded only for cashiers who have a profile code. FindProfile fills
        ' found.Profile from the cashier's company and profile code.
        If found.Profile_Code.Value <> "" AndAlso Not New GSGlobal().GSA.FindProfile(found.CompanyCode, found.Profile_Code, found.Profile) Then
            ' GSafe's error replaces this object's Error outright before it is copied on.
            mvarError = New GSGlobal().GSA.Error
            Return CopyError(mvarError, GB.Error)
        End If
        ' Cashier is assigned only after every check has passed, so a refused login leaves the
        ' caller's variable unchanged.
        Cashier = found
        Dim desk As New GCashDesk()
        Dim key As New GBString(GB.GetLockKey())
        ' Without a lock key, or without a matching desk, CashDesk keeps whatever the caller
        ' passed in, and the login still succeeds.
        If key.Value <> "" AndAlso FindCashDeskWithLockKey(CompanyCode, key, desk) Then CashDesk = desk
        Return True
    End Function

    ''' <summary>Puts the reason Source holds on Target, the error object a caller reads; False.</summary>
    Friend Shared Function CopyError(ByVal Source As GError, ByVal Target As GError) As Boolean
        ' Skipped when both are the same object. Always returns False, so callers can write Return
        ' CopyError(...).
        If Source IsNot Target Then Target.InitWithString(Source.message.Message, Source.Level, Source.Class, Source.Method, Source.Info, Source.System, Source.ErrNumber)
        Return False
    End Function

    ''' <summary>The cashiers of the company who asked for the invoicing mails of that type.</summary>
    Public Function GetCashiersWithInvoiceMailAlert(ByVal CompanyCode As GBString, ByVal MailType As GCashier.EMailAdvertType) As List(Of GCashier)
        ' Reads every cashier of the company in code order, then filters in memory.
        Dim all As List(Of GCashier) = GMData.FindAll(Of GCashier)("SELECT * FROM Cashier" & GMData.Where("CompanyCode", CompanyCode) & " ORDER BY Code", "GetCashiersWithInvoiceMailAlert")
        If all Is Nothing Then Return Nothing
        ' InvoiceMailAlert is tested as a bit set and the cashier must also have a mail address.
        ' An alert of 5 matches a MailType of 4, since 5 And 4 = 4, but not a MailType of 2.
        Return all.FindAll(Function(c) (c.InvoiceMailAlert And MailType) <> 0 AndAlso c.Mail.Value <> "")
    End Function

    '--- Companies, cash desks

    Private Function FindOne(ByVal Table As String, ByVal Record As Object, ByVal ParamArray Key() As Object) As Boolean
        ' Key alternates column names and values. Only the values, at the odd indexes, go into the
        ' info text.
        Dim info As New List(Of String)
        For i As Integer = 1 To Key.Length - 1 Step 2
            ' GBString values give their text. Any other value, such as a Short or an enum, goes
            ' through CStr and becomes its number.
            info.Add(If(TypeOf Key(i) Is GBString, CType(Key(i), GBString).Value, CStr(Key(i))))
        Next
        ' The reported method name is Find plus the record type's name without its first letter,
        ' so a GCompany record reports FindCompany. For Code X of company C the info reads "C X".
        Return GMData.FindOne("SELECT * FROM " & Table & GMData.Where(Key), Record, "Find" & Record.GetType().Name.Substring(1), String.Join(" ", info.ToArray()))
    End Function

    Public Function FindCompany(ByVal Code As GBString, ByRef Company As GCompany) As Boolean
        ' Callers may pass Nothing and get a new record. The Find methods below follow the same
        ' pattern.
        If Company Is Nothing Then Company = New GCompany()
        Return FindOne("Company", Company, "Code", Code)
    End Function
    Public Function FindCashDesk(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef CashDesk As GCashDesk) As Boolean
        If CashDesk Is Nothing Then CashDesk = New GCashDesk()
        Return FindOne("CashDesk", CashDesk, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    ''' <summary>The company's cash desk installed with the machine key LockKey.</summary>
    Public Function FindCashDeskWithLockKey(ByVal CompanyCode As GBString, ByVal LockKey As GBString, ByRef CashDesk As GCashDesk) As Boolean
        If CashDesk Is Nothing Then CashDesk = New GCashDesk()
        Return FindOne("CashDesk", CashDesk, "CompanyCode", CompanyCode, "LockKey", LockKey)
    End Function
    Public Function FindCashDeskModel(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef CashDeskModel As GCashDeskModel) As Boolean
        If CashDeskModel Is Nothing Then CashDeskModel = New GCashDeskModel()
        Return FindOne("CashDeskModel", CashDeskModel, "CompanyCode", CompanyCode, "Code", Code)
    End Function

    ''' <summary>
    ''' Loaded by FindFirstCashDesk and consumed by FindNextCashDesk. Calling FindFirstCashDesk
    ''' again reloads it and restarts the walk.
    ''' </summary>
    Private mvarCashDesks As List(Of GCashDesk)
    Public Function FindFirstCashDesk(ByVal CompanyCode As GBString, ByRef CashDesk As GCashDesk) As Boolean
        ' If the query fails the list is Nothing, and the first NextOf call returns False.
        mvarCashDesks = GMData.FindAll(Of GCashDesk)("SELECT * FROM CashDesk" & GMData.Where("CompanyCode", CompanyCode) & " ORDER BY Code", "FindFirstCashDesk")
        Return FindNextCashDesk(CashDesk)
    End Function
    Public Function FindNextCashDesk(ByRef CashDesk As GCashDesk) As Boolean
        Return NextOf(mvarCashDesks, CashDesk)
    End Function

    ''' <summary>Takes the next record of a list FindFirst... read; False past the last.</summary>
    Private Shared Function NextOf(Of T)(ByVal List As List(Of T), ByRef Record As T) As Boolean
        ' A list that is Nothing, from a failed load or a Next call with no First before it, ends
        ' the walk just like an empty list.
        If List Is Nothing OrElse List.Count = 0 Then Return False
        Record = List(0)
        ' Removing the head is what advances the walk, so a list cannot be walked twice without
        ' reloading it.
        List.RemoveAt(0)
        Return True
    End Function

    '--- Currencies, payments, taxes

    Public Function FindCurrency(ByVal Code As GBString, ByRef Currency As GCurrency) As Boolean
        ' Searches the main currency's company, which needs a successful Init.
        Return FindCurrency(mvarConfig.MainCurrency_CompanyCode, Code, Currency)
    End Function
    Public Function FindCurrency(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Currency As GCurrency) As Boolean
        If Currency Is Nothing Then Currency = New GCurrency()
        Return FindOne("TCurrency", Currency, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    Public Function FindPaymentType(ByVal Code As GBString, ByRef PaymentType As GPaymentType) As Boolean
        ' Searches the first company, the one ReadConfiguration stored.
        Return FindPaymentType(mvarCompanyCode, Code, PaymentType)
    End Function
    Public Function FindPaymentType(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef PaymentType As GPaymentType) As Boolean
        If PaymentType Is Nothing Then PaymentType = New GPaymentType()
        Return FindOne("PaymentType", PaymentType, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    Public Function FindAccount(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Account As GAccount) As Boolean
        If Account Is Nothing Then Account = New GAccount()
        Return FindOne("Account", Account, "CompanyCode", CompanyCode, "Code", Code)
    End Function

    ''' <summary>The rate (percent) of the tax at [Date]: the last TaxPeriod started by then.</summary>
    Public Function FindTaxRate(ByVal CompanyCode As GBString, ByVal TaxCode As GBString, ByVal [Date] As GBDate, ByRef Rate As GBDouble) As Boolean
        ' Only periods started by [Date] qualify, newest first. With periods starting at S1 < S2
        ' and [Date] between them, only S1's row remains, and its rate is returned.
        Dim t As DataTable = GMData.Query("SELECT Rate FROM TaxPeriod" & GMData.Where("CompanyCode", CompanyCode, "Tax_Code", TaxCode) & " AND StartDate<=" & [Date].DateTimeVBtoSQL(BaseType) & " ORDER BY StartDate DESC", "GGData", "FindTaxRate")
        If t Is Nothing Then Return False
        ' No period started by then, or an unknown tax: find message 0 with the tax code, and
        ' False.
        If t.Rows.Count = 0 Then
            GMData.Warning(EGDataDomain.EGDDFind, 0, "GGData", "FindTaxRate", TaxCode.Value)
            Return False
        End If
        If Rate Is Nothing Then Rate = New GBDouble()
        Rate.SQLToVB(t.Rows(0)(0))
        Return True
    End Function
    ''' <summary>The code of the tax whose rate today is Rate.</summary>
    Public Function FindTaxCode(ByVal CompanyCode As GBString, ByVal Rate As Double, ByRef TaxCode As GBString) As Boolean
        ' Rows come sorted by tax code, then newest start first. The first row of each code
        ' therefore holds that tax's rate in force today.
        Dim t As DataTable = GMData.Query("SELECT Tax_Code, Rate, StartDate FROM TaxPeriod" & GMData.Where("CompanyCode", CompanyCode) & " AND StartDate<=" & New GBDate(Now).DateTimeVBtoSQL(BaseType) & " ORDER BY Tax_Code, StartDate DESC", "GGData", "FindTaxCode")
        If t Is Nothing Then Return False
        Dim seen As New List(Of String)
        For Each r As DataRow In t.Rows
            Dim code As String = GBString.ConvertFromSQL(r(0))
            ' Older periods of a tax already checked are skipped. If tax A's rows are 8.1
            ' (current) and 7.7 (older), a Rate of 7.7 does not return A.
            If seen.Contains(code) Then Continue For
            seen.Add(code)
            ' The first current rate equal to Rate wins, so when two taxes share a rate the lower
            ' tax code is returned.
            If GB.IsDoubleEQ(CDbl(r(1)), Rate) Then
                If TaxCode Is Nothing Then TaxCode = New GBString()
                TaxCode.Value = code
                Return True
            End If
        Next
        ' No tax currently has that rate: find message 0 names the rate.
        GMData.Warning(EGDataDomain.EGDDFind, 0, "GGData", "FindTaxCode", CStr(Rate))
        Return False
    End Function
    ''' <summary>The tax an amount holds at Rate percent, at the main currency's precision.</summary>
    Public Function ExtractTax(ByVal Amount As GBDouble, ByVal Rate As GBDouble) As GBDouble
        ' Amount includes tax. The net amount is Amount / (1 + Rate/100), and the tax is the
        ' difference. For 108.10 at 8.1, the net is 100 and the tax is 8.10, rounded to the main
        ' currency.
        Return New GBDouble(mvarMainCurrency.RoundCurrencyPrecision(Amount.Value - Amount.Value / (1 + Rate.Value / 100)))
    End Function

    '--- Products and prices

    Public Function FindPriceGroup(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef PriceGroup As GPriceGroup) As Boolean
        If PriceGroup Is Nothing Then PriceGroup = New GPriceGroup()
        Return FindOne("PriceGroup", PriceGroup, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    ''' <summary>The company's default price group (Company.PriceGroup_*).</summary>
    Public Function FindDefaultPriceGroup(ByVal CompanyCode As GBString, ByRef PriceGroup As GPriceGroup) As Boolean
        Dim company As New GCompany()
        ' The price group is searched only when the company exists. It is looked up under the
        ' company's own PriceGroup_CompanyCode, which may differ from CompanyCode.
        Return FindCompany(CompanyCode, company) AndAlso FindPriceGroup(company.PriceGroup_CompanyCode, company.PriceGroup_Code, PriceGroup)
    End Function
    ''' <summary>Adds the company's price groups (but the reserved one), in code order, to List.</summary>
    Public Function FindAllPriceGroup(ByVal CompanyCode As GBString, ByVal List As List(Of GPriceGroup)) As Boolean
        ' The IS NULL branch keeps rows whose code is NULL, which a comparison with the reserved
        ' code alone would not return.
        Dim found As List(Of GPriceGroup) = GMData.FindAll(Of GPriceGroup)("SELECT * FROM PriceGroup" & GMData.Where("CompanyCode", CompanyCode) & " AND (Code" & mvarReservedPriceGroup.VBtoSQLDiff() & " OR Code IS NULL) ORDER BY Code", "FindAllPriceGroup")
        If found Is Nothing Then Return False
        ' Appends to List without clearing it, so rows already in the caller's list stay.
        List.AddRange(found)
        Return True
    End Function
    Private mvarPriceGroups As List(Of GPriceGroup)
    Public Function FindFirstPriceGroup(ByVal CompanyCode As GBString, ByRef PriceGroup As GPriceGroup) As Boolean
        ' A new list each time, because FindAllPriceGroup appends and the previous walk's
        ' leftovers must not mix in.
        mvarPriceGroups = New List(Of GPriceGroup)
        If Not FindAllPriceGroup(CompanyCode, mvarPriceGroups) Then Return False
        Return NextOf(mvarPriceGroups, PriceGroup)
    End Function
    Public Function FindNextPriceGroup(ByRef PriceGroup As GPriceGroup) As Boolean
        Return NextOf(mvarPriceGroups, PriceGroup)
    End Function

    ''' <summary>
    ''' The SQL of the price groups of the contract customer's contract (ContractPriceGroup), as
    ''' the combos list them: CCode and CodeLabel.
    ''' </summary>
    Public Function MakeReqPriceGroupOfContractCustomer(ByVal CompanyCode As GBString, ByVal ContractCustomerCode As GBString) As String
        ' Only builds the SQL, it does not run it. The query goes from the contract customer to
        ' its contract's ContractPriceGroup rows, then to the price groups. Codes are trimmed for
        ' CCode.
        Return "SELECT ltrim(rtrim(PG.Code)) AS CCode, PG.Code+' '+PG.Label AS CodeLabel FROM PriceGroup PG, ContractPriceGroup CPG, ContractCustomer CC" &
            GMData.Where("CC.CompanyCode", CompanyCode, "CC.Code", ContractCustomerCode) &
            " AND CPG.CompanyCode=CC.Contract_CompanyCode AND CPG.Contract_Code=CC.Contract_Code AND PG.CompanyCode=CPG.PriceGroup_CompanyCode AND PG.Code=CPG.PriceGroup_Code ORDER BY PG.Code, PG.Label"
    End Function

    Public Function FindTicket(ByVal CompanyCode As GBString, ByVal Code As GBString, ByVal MinUnit As Short, ByRef Ticket As GTicket) As Boolean
        If Ticket Is Nothing Then Ticket = New GTicket()
        ' MinUnit belongs to the ticket key, so the same code can exist once for each MinUnit.
        Return FindOne("Ticket", Ticket, "CompanyCode", CompanyCode, "Code", Code, "MinUnit", MinUnit)
    End Function
    ''' <summary>The ticket Code sold for Usage units (MinUnit &lt;= Usage &lt;= MaxUnit).</summary>
    Public Function FindTicketWithoutKey(ByVal CompanyCode As GBString, ByVal Code As GBString, ByVal Usage As Short, ByRef Ticket As GTicket) As Boolean
        If Ticket Is Nothing Then Ticket = New GTicket()
        ' Finds the ticket whose unit range contains Usage. The info text joins code and usage
        ' with no separator, so code X with usage 3 reads X3.
        Return GMData.FindOne("SELECT * FROM Ticket" & GMData.Where("CompanyCode", CompanyCode, "Code", Code) & " AND MinUnit<=" & Usage & " AND MaxUnit>=" & Usage, Ticket, "FindTicketWithoutKey", Code.Value & Usage)
    End Function
    ''' <summary>As FindTicketWithoutKey, among the tickets of the price group's group.</summary>
    Public Function FindTicketWithoutKeyInPG(ByVal PriceGroup_CompanyCode As GBString, ByVal PriceGroup_Code As GBString, ByVal CompanyCode As GBString, ByVal Code As GBString, ByVal Usage As Short, ByRef Ticket As GTicket) As Boolean
        Dim pg As New GPriceGroup()
        ' The price group's group decides which tickets are allowed. If the price group is
        ' missing, that miss is the reason returned.
        If Not FindPriceGroup(PriceGroup_CompanyCode, PriceGroup_Code, pg) Then Return False
        If Ticket Is Nothing Then Ticket = New GTicket()
        ' GroupTicket is joined on the full ticket key (company, code and MinUnit). A ticket is
        ' found only if its exact range row belongs to the group.
        Return GMData.FindOne("SELECT T.* FROM Ticket T, GroupTicket GT" & GMData.Where("T.CompanyCode", CompanyCode, "T.Code", Code, "GT.Group_CompanyCode", pg.Group_CompanyCode, "GT.Group_Type", pg.Group_Type, "GT.Group_Code", pg.Group_Code) &
            " AND T.MinUnit<=" & Usage & " AND T.MaxUnit>=" & Usage & " AND GT.Ticket_CompanyCode=T.CompanyCode AND GT.Ticket_Code=T.Code AND GT.Ticket_MinUnit=T.MinUnit", Ticket, "FindTicketWithoutKeyInPG", Code.Value & Usage)
    End Function
    ''' <summary>The same, price group and ticket of one company.</summary>
    Public Function FindTicketWithoutKeyInPG(ByVal PriceGroup_Code As GBString, ByVal CompanyCode As GBString, ByVal Code As GBString, ByVal Usage As Short, ByRef Ticket As GTicket) As Boolean
        ' Used when the price group and the ticket belong to the same company.
        Return FindTicketWithoutKeyInPG(CompanyCode, PriceGroup_Code, CompanyCode, Code, Usage, Ticket)
    End Function

    ''' <summary>
    ''' Fills TmpAllTicket with one row per ticket of the company and usage it is sold for
    ''' (Ticket_Usage from MinUnit to MaxUnit), the list the card parts pick tickets from.
    ''' </summary>
    Public Function ExtractAllTicket(ByVal CompanyCode As GBString) As Boolean
        ' Sorted by code and MinUnit, so the rows are written in that order.
        Dim tickets As List(Of GTicket) = GMData.FindAll(Of GTicket)("SELECT * FROM Ticket" & GMData.Where("CompanyCode", CompanyCode) & " ORDER BY Code, MinUnit", "ExtractAllTicket")
        If tickets Is Nothing Then Return False
        Dim rows As GInsert = GMData.InsertRows("TmpAllTicket", "Ticket_CompanyCode", "Ticket_Code", "Ticket_MinUnit", "Ticket_Usage", "Ticket_Label")
        For Each t As GTicket In tickets
            ' Writes one row per usage from MinUnit to MaxUnit. MinUnit 2 and MaxUnit 4 give
            ' usages 2, 3 and 4. When MaxUnit is below MinUnit, Math.Max still writes one row, at
            ' MinUnit.
            For usage As Integer = t.MinUnit To Math.Max(t.MinUnit, t.MaxUnit)
                ' The label goes through GMData.ParamValue, while the other columns are written as
                ' plain values.
                rows.Rows.Rows.Add(t.CompanyCode.Value, t.Code.Value, t.MinUnit, CShort(usage), GMData.ParamValue(t.Label))
            Next
        Next
        ' Hands GMData.Execute the delete of this company's previous rows together with the new
        ' rows, so other companies' rows in TmpAllTicket stay.
        Return GMData.Execute(True, "GGData", "ExtractAllTicket", "DELETE FROM TmpAllTicket" & GMData.Where("Ticket_CompanyCode", CompanyCode), rows)
    End Function

    Public Function FindPrice(ByVal PriceGroup_CompanyCode As GBString, ByVal PriceGroup_Code As GBString, ByVal Ticket_CompanyCode As GBString, ByVal Ticket_Code As GBString, ByVal Ticket_MinUnit As Short, ByVal Calendar_CompanyCode As GBString, ByVal Calendar_Code As GBString, ByVal Calendar_Type As ECalendarType, ByVal PeriodType_Code As GBString, ByVal Currency_CompanyCode As GBString, ByVal Currency_Code As GBString, ByRef Price As GPrice) As Boolean
        If Price Is Nothing Then Price = New GPrice()
        ' All eleven key columns must match. The Calendar_Type enum and the Ticket_MinUnit short
        ' appear in the info text as numbers.
        Return FindOne("Price", Price, "PriceGroup_CompanyCode", PriceGroup_CompanyCode, "PriceGroup_Code", PriceGroup_Code, "Ticket_CompanyCode", Ticket_CompanyCode, "Ticket_Code", Ticket_Code, "Ticket_MinUnit", Ticket_MinUnit,
            "Calendar_CompanyCode", Calendar_CompanyCode, "Calendar_Code", Calendar_Code, "Calendar_Type", Calendar_Type, "PeriodType_Code", PeriodType_Code, "Currency_CompanyCode", Currency_CompanyCode, "Currency_Code", Currency_Code)
    End Function

    Public Function FindGroup(ByVal CompanyCode As GBString, ByVal GroupType As GBString, ByVal Code As GBString, ByRef Group As GGroup) As Boolean
        If Group Is Nothing Then Group = New GGroup()
        ' The type column holds a code, not an enum. Callers pass the result of GetGroupTypeCode
        ' so that it matches the stored codes.
        Return FindOne("TGroup", Group, "CompanyCode", CompanyCode, "GroupType_Code", GroupType, "Code", Code)
    End Function
    ''' <summary>The code stored in Group_Type columns for a group type.</summary>
    Public Function GetGroupTypeCode(ByVal GroupType As EGroupTypeCode) As GBString
        ' The contingents' groups are stored under the code the stock library (030) selects them by.
        If GroupType = EGroupTypeCode.EContingent Then Return New GBString("CNTGT")
        ' The discount groups' code fits the loyalty models' Debit_TGroupType (varchar(10)).
        If GroupType = EGroupTypeCode.ETGroupDiscountING Then Return New GBString("DISCOUNT")
        ' Any other type is stored under its enum member name in capitals, prefix included: a
        ' member named EFoo gives EFOO.
        Return New GBString(GroupType.ToString().ToUpperInvariant())
    End Function

    Public Function FindUnit(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Unit As GUnit) As Boolean
        If Unit Is Nothing Then Unit = New GUnit()
        Return FindOne("Unit", Unit, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    Friend Function FindValidity(ByVal CompanyCode As GBString, ByVal Code As GBString, ByVal Usage As Short, ByRef Validity As GValidity) As Boolean
        If Validity Is Nothing Then Validity = New GValidity()
        ' Validity rows are keyed by their unit and a usage count, not by a code of their own.
        Return FindOne("Validity", Validity, "Unit_CompanyCode", CompanyCode, "Unit_Code", Code, "Usage", Usage)
    End Function
    Friend Function FindSupport(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Support As GSupport) As Boolean
        If Support Is Nothing Then Support = New GSupport()
        Return FindOne("Support", Support, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    Friend Function FindCustomerType(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef CustomerType As GCustomerType) As Boolean
        If CustomerType Is Nothing Then CustomerType = New GCustomerType()
        Return FindOne("CustomerType", CustomerType, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    Private mvarCustomerTypes As List(Of GCustomerType)
    Public Function FindFirstCustomerType(ByVal CompanyCode As GBString, ByRef CustomerType As GCustomerType) As Boolean
        ' Same walk as the cash desks: loaded here, then consumed by FindNextCustomerType.
        mvarCustomerTypes = GMData.FindAll(Of GCustomerType)("SELECT * FROM CustomerType" & GMData.Where("CompanyCode", CompanyCode) & " ORDER BY Code", "FindFirstCustomerType")
        Return NextOf(mvarCustomerTypes, CustomerType)
    End Function
    Public Function FindNextCustomerType(ByRef CustomerType As GCustomerType) As Boolean
        Return NextOf(mvarCustomerTypes, CustomerType)
    End Function
    Public Function FindPrintingFormat(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef PrintingFormat As GPrintingFormat) As Boolean
        If PrintingFormat Is Nothing Then PrintingFormat = New GPrintingFormat()
        Return FindOne("PrintingFormat", PrintingFormat, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    Public Function FindMoreInfo(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef MoreInfo As GMoreInfo) As Boolean
        If MoreInfo Is Nothing Then MoreInfo = New GMoreInfo()
        Return FindOne("MoreInfo", MoreInfo, "CompanyCode", CompanyCode, "Code", Code)
    End Function

    '--- Calendars

    Public Function FindCalendar(ByVal CompanyCode As GBString, ByVal Code As GBString, ByVal CalendarType As ECalendarType, ByRef Calendar As GCalendar) As Boolean
        If Calendar Is Nothing Then Calendar = New GCalendar()
        ' The calendar's key includes its type, so one code can exist once for each calendar type.
        Return FindOne("Calendar", Calendar, "CompanyCode", CompanyCode, "Code", Code, "Type", CalendarType)
    End Function
    Public Function FindPeriodType(ByVal CompanyCode As GBString, ByVal Calendar_Code As GBString, ByVal Calendar_Type As ECalendarType, ByVal Code As GBString, ByRef PeriodType As GPeriodType) As Boolean
        If PeriodType Is Nothing Then PeriodType = New GPeriodType()
        Return FindOne("PeriodType", PeriodType, "CompanyCode", CompanyCode, "Calendar_Code", Calendar_Code, "Calendar_Type", Calendar_Type, "Code", Code)
    End Function
    Private mvarPeriodTypes As List(Of GPeriodType)
    ''' <summary>The first period type of the calendar (in code order, the reserved one left out).</summary>
    Public Function FindFirstPeriodType(ByVal Calendar_CompanyCode As GBString, ByVal Calendar_Type As ECalendarType, ByVal Calendar_Code As GBString, ByRef PeriodType As GPeriodType) As Boolean
        ' Lists the calendar's period types without the reserved one. The IS NULL branch again
        ' keeps rows with no code.
        mvarPeriodTypes = GMData.FindAll(Of GPeriodType)("SELECT * FROM PeriodType" & GMData.Where("CompanyCode", Calendar_CompanyCode, "Calendar_Code", Calendar_Code, "Calendar_Type", Calendar_Type) & " AND (Code" & mvarReservedPeriodType.VBtoSQLDiff() & " OR Code IS NULL) ORDER BY Code", "FindFirstPeriodType")
        Return NextOf(mvarPeriodTypes, PeriodType)
    End Function
    Public Function FindNextPeriodType(ByRef PeriodType As GPeriodType) As Boolean
        Return NextOf(mvarPeriodTypes, PeriodType)
    End Function

    '--- Lists of values

    ''' <summary>The system list of values for a kind of list (its code is the kind's name).</summary>
    Public Function GetSystemInfoList(ByVal ListType As EInfoListType) As GInfoList
        Dim l As New GInfoList()
        ' Reads nothing from the database: only Code is set, to the list type's name in capitals.
        l.Code.Value = ListType.ToString().ToUpperInvariant()
        Return l
    End Function
    Public Function FindInfoList(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef InfoList As GInfoList) As Boolean
        If InfoList Is Nothing Then InfoList = New GInfoList()
        Return FindOne("InfoList", InfoList, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    Public Function FindInfoListItem(ByVal CompanyCode As GBString, ByVal InfoList_Code As GBString, ByVal Code As GBString, ByRef Item As GInfoListItem) As Boolean
        If Item Is Nothing Then Item = New GInfoListItem()
        Return FindOne("InfoListItem", Item, "CompanyCode", CompanyCode, "InfoList_Code", InfoList_Code, "Code", Code)
    End Function

    '--- Contract customers and contracts

    Public Function FindContractCustomer(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef ContractCustomer As GContractCustomer) As Boolean
        If ContractCustomer Is Nothing Then ContractCustomer = New GContractCustomer()
        Return FindOne("ContractCustomer", ContractCustomer, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    Public Function FindAllContractCustomer(ByVal CompanyCode As GBString, ByVal List As List(Of GContractCustomer)) As Boolean
        ' Appends to List as FindAllPriceGroup does. On a failed query the list is left as it was.
        Dim found As List(Of GContractCustomer) = GMData.FindAll(Of GContractCustomer)("SELECT * FROM ContractCustomer" & GMData.Where("CompanyCode", CompanyCode) & " ORDER BY Code", "FindAllContractCustomer")
        If found Is Nothing Then Return False
        List.AddRange(found)
        Return True
    End Function
    ''' <summary>The contract customers of a contract type, of the customer type CustomerType (Nothing: any).</summary>
    Public Function FindAllContractCustomerByContractAndType(ByVal CustomerType As GBString, ByVal ContractType As EContractCUType) As GGenericCollection(Of GContractCustomer)
        ' Not limited to one company, hence the ordering by company and then by code.
        Dim sql As String = "SELECT * FROM ContractCustomer" & GMData.Where("ContractType", ContractType)
        ' A CustomerType of Nothing adds no condition, so customers of every type are returned.
        If CustomerType IsNot Nothing Then sql &= " AND CustomerType" & CustomerType.VBtoSQLEgal()
        Dim found As List(Of GContractCustomer) = GMData.FindAll(Of GContractCustomer)(sql & " ORDER BY CompanyCode, Code", "FindAllContractCustomerByContractAndType")
        If found Is Nothing Then Return Nothing
        Dim c As New GGenericCollection(Of GContractCustomer)
        found.ForEach(Sub(i) c.Add(i))
        Return c
    End Function

    Public Function FindContract(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Contract As GContract) As Boolean
        If Contract Is Nothing Then Contract = New GContract()
        Return FindOne("Contract", Contract, "CompanyCode", CompanyCode, "Code", Code)
    End Function
    ''' <summary>The company's standard contracts (with WithSuppliers, those of its configuration supplier too).</summary>
    Public Function FindAllContracts(ByVal CompanyCode As GBString, ByVal WithSuppliers As Boolean, ByRef List As GCollectionGAbstractGContract) As Boolean
        Dim company As New GCompany()
        ' The company record supplies the comparison for its contracts, so an unknown company
        ' returns False before any contract is read.
        If Not FindCompany(CompanyCode, company) Then Return False
        ' The text after CompanyCode comes from company.ConfigCodeToSQLEgal, and WithSuppliers
        ' chooses which companies it matches.
        Dim found As List(Of GContract) = GMData.FindAll(Of GContract)("SELECT * FROM Contract WHERE CompanyCode" & company.ConfigCodeToSQLEgal(WithSuppliers) & " ORDER BY Code", "FindAllContracts")
        If found Is Nothing Then Return False
        ' List is replaced only after the query succeeds, so a failure leaves the caller's
        ' collection untouched.
        List = New GCollectionGAbstractGContract()
        For Each c As GContract In found
            List.Add(c)
        Next
        Return True
    End Function

    '--- Contract components

    ''' <summary>The components GData knows, by their ProgID (the class's full name).</summary>
    Private Shared ReadOnly ComponentProgIDs() As String = {"SYSALIXBlock.GGDCBlock", "SYSALIXComm.GGDCComm", "SYSALIXRide.GGDCRide", "BraleDor.GBraleDor", "RallaVel.GRallaVel"}

    ''' <summary>
    ''' The component of ProgID, created and started on first use; Nothing when its library is not
    ''' installed or it does not start.
    ''' </summary>
    Private Function Component(ByVal ProgID As String) As GAbstractSYSALIXComponent
        Dim c As GAbstractSYSALIXComponent = Nothing
        ' TryGetValue also succeeds for a stored Nothing, so a component that failed before is not
        ' created again.
        If mvarComponents.TryGetValue(ProgID, c) Then Return c
        c = TryCast(CreateComponent(ProgID), GAbstractSYSALIXComponent)
        ' A component whose Init fails is dropped and cached as missing, so callers never receive
        ' a component that did not start.
        If c IsNot Nothing AndAlso Not c.Init() Then c = Nothing
        mvarComponents(ProgID) = c
        Return c
    End Function
    ''' <summary>A new object of the class ProgID names, from the loaded assemblies or the library of its first part.</summary>
    Private Shared Function CreateComponent(ByVal ProgID As String) As Object
        Try
            ' Tries creation by ProgID first. Any exception is ignored so that the reflection
            ' attempt below still runs.
            Return CreateObject(ProgID)
        Catch ex As Exception
        End Try
        Try
            ' The assembly name is the ProgID's text before its first dot, so
            ' SYSALIXBlock.GGDCBlock loads SYSALIXBlock. A ProgID without a dot throws here, and
            ' the catch turns that into Nothing.
            Dim asm As Reflection.Assembly = Reflection.Assembly.Load(ProgID.Substring(0, ProgID.IndexOf("."c)))
            Dim t As Type = asm.GetType(ProgID)
            ' The type is looked up by the whole ProgID as its full name. An unknown type leads to
            ' Nothing.
            If t IsNot Nothing Then Return Activator.CreateInstance(t)
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

    Public ReadOnly Property GDCB() As GAbstractSYSALIXComponent
        Get
            ' Entry 0 of ComponentProgIDs.
            Return Component(ComponentProgIDs(0))
        End Get
    End Property
    Public ReadOnly Property SYSALIXComm() As GAbstractSYSALIXComponent
        Get
            Return Component(ComponentProgIDs(1))
        End Get
    End Property
    Public ReadOnly Property SYSALIXRide() As GAbstractSYSALIXComponent
        Get
            Return Component(ComponentProgIDs(2))
        End Get
    End Property
    Public ReadOnly Property BraleDor() As GAbstractSYSALIXComponent
        Get
            Return Component(ComponentProgIDs(3))
        End Get
    End Property
    Public ReadOnly Property RallaVel() As GAbstractSYSALIXComponent
        Get
            Return Component(ComponentProgIDs(4))
        End Get
    End Property

    ''' <summary>The installed contract components.</summary>
    Public Function GetAllSYSALIXComponents() As GCollectionGAbstractSYSALIXComponent
        Dim list As New GCollectionGAbstractSYSALIXComponent()
        ' Walks the ProgIDs in array order, so the list order is fixed. The first walk creates and
        ' starts every installed component.
        For Each p As String In ComponentProgIDs
            Dim c As GAbstractSYSALIXComponent = Component(p)
            If c IsNot Nothing Then list.Add(c)
        Next
        Return list
    End Function
    ''' <summary>The installed component of a contract type (EContractCUType); Nothing when none.</summary>
    Public Function GetSYSALIXComponentFromEnum(ByVal ContractType As Long) As GAbstractSYSALIXComponent
        For Each c As GAbstractSYSALIXComponent In GetAllSYSALIXComponents()
            ' Returns the first match in ProgID order, and may create components that have not
            ' been used yet.
            If c.GetContractType() = ContractType Then Return c
        Next
        Return Nothing
    End Function
End Class

''' <summary>Each part's handle on the data layer: every instance gives the same GGData (GD).</summary>
<ProgId("GDGlobal_NET.GDGlobal")> Public Class GDGlobal
    ''' <summary>
    ''' The ProgId attribute lets the class be created by that name. Each instance hands back
    ''' whatever GDI returns.
    ''' </summary>
    Public ReadOnly Property GD() As GGData
        Get
            Return GDI
        End Get
    End Property
End Class

''' <summary>The data layer's global object for files that import GData.GDataGlobal.</summary>
Public Module GDataGlobal
    ''' <summary>
    ''' Returns the same object as GDGlobal.GD.
    ''' </summary>
    Public ReadOnly Property GD() As GGData
        Get
            Return GDI
        End Get
    End Property
End Module

''' <summary>
''' The suite's objects found by their keys (or by an id made by GGBasic.FormatId): Nothing when
''' there is none, with the reason on GD.Error.
''' </summary>
Public Class GDataProxy
    Private Shared Function Company(ByVal Id As String) As GBString
        ' Reads the company part of an id built by GGBasic.FormatId.
        Return New GBString(GGBasic.GetParentCompanyCodeFromId(Id))
    End Function
    Private Shared Function Code(ByVal Id As String) As GBString
        ' Reads the code part of the same kind of id.
        Return New GBString(GGBasic.GetParentCodeFromId(Id))
    End Function

    ''' <summary>The ticket Code sold for Usage units.</summary>
    Public Shared Function GetTicket(ByVal CompanyCode As GBString, ByVal Code As GBString, ByVal Usage As Short) As GTicket
        Dim t As New GTicket()
        ' Returns Nothing on a miss. The reason is whatever the Find method left on GD.Error.
        Return If(GDI.FindTicketWithoutKey(CompanyCode, Code, Usage, t), t, Nothing)
    End Function
    ''' <summary>The ticket of the id company|code|usage sold in the price group of the id company|code.</summary>
    Public Shared Function GetTicket(ByVal PriceGroupId As String, ByVal TicketId As String) As GTicket
        Dim t As New GTicket()
        ' The usage comes from the validity unit part of the ticket id. Val gives 0 for text that
        ' is not a number, and CShort fails above 32767.
        Dim usage As Short = CShort(Val(GGBasic.GetParentValidityUnitFromId(TicketId)))
        Return If(GDI.FindTicketWithoutKeyInPG(Company(PriceGroupId), Code(PriceGroupId), Company(TicketId), Code(TicketId), usage, t), t, Nothing)
    End Function
    Public Shared Function GetPriceGroup(ByVal CompanyCode As GBString, ByVal Code As GBString) As GPriceGroup
        Dim pg As New GPriceGroup()
        Return If(GDI.FindPriceGroup(CompanyCode, Code, pg), pg, Nothing)
    End Function
    Public Shared Function GetPriceGroup(ByVal Id As String) As GPriceGroup
        Return GetPriceGroup(Company(Id), Code(Id))
    End Function
    Public Shared Function GetContractCustomer(ByVal CompanyCode As GBString, ByVal Code As GBString) As GContractCustomer
        Dim cc As New GContractCustomer()
        Return If(GDI.FindContractCustomer(CompanyCode, Code, cc), cc, Nothing)
    End Function
    Public Shared Function GetContractCustomer(ByVal Id As String) As GContractCustomer
        Return GetContractCustomer(Company(Id), Code(Id))
    End Function
    Public Shared Function GetSupport(ByVal CompanyCode As GBString, ByVal Code As GBString) As GSupport
        Dim s As New GSupport()
        Return If(GDI.FindSupport(CompanyCode, Code, s), s, Nothing)
    End Function
    Public Shared Function GetUnit(ByVal CompanyCode As GBString, ByVal Code As GBString) As GUnit
        Dim u As New GUnit()
        Return If(GDI.FindUnit(CompanyCode, Code, u), u, Nothing)
    End Function
    ''' <summary>The label of Usage units of the unit Code.</summary>
    Public Shared Function GetValidity(ByVal CompanyCode As GBString, ByVal Code As GBString, ByVal Usage As Short) As GValidity
        Dim v As New GValidity()
        Return If(GDI.FindValidity(CompanyCode, Code, Usage, v), v, Nothing)
    End Function
    Public Shared Function GetCurrency(ByVal Id As String) As GCurrency
        Dim c As New GCurrency()
        Return If(GDI.FindCurrency(Company(Id), Code(Id), c), c, Nothing)
    End Function
    Public Shared Function GetCustomerType(ByVal Id As String) As GCustomerType
        Dim c As New GCustomerType()
        Return If(GDI.FindCustomerType(Company(Id), Code(Id), c), c, Nothing)
    End Function
    Public Shared Function GetMoreInfo(ByVal Key As GCodeAndCompany) As GMoreInfo
        Dim m As New GMoreInfo()
        ' The key's plain strings are wrapped in new GBString objects for the Find call.
        Return If(GDI.FindMoreInfo(New GBString(Key.CompanyCode), New GBString(Key.Code), m), m, Nothing)
    End Function
    ''' <summary>The cash desk installed on this computer (its machine key); Nothing when none.</summary>
    Public Shared Function GetThisComputerCashDesk() As GCashDesk
        ' Without a machine key there is no query and no error, just Nothing.
        Dim key As String = GB.GetLockKey()
        If key = "" Then Return Nothing
        ' The query is not limited to a company. When several desks carry the key, the first row
        ' returned is used.
        Dim found As List(Of GCashDesk) = GMData.FindAll(Of GCashDesk)("SELECT * FROM CashDesk" & GMData.Where("LockKey", key), "GetThisComputerCashDesk")
        If found Is Nothing OrElse found.Count = 0 Then Return Nothing
        Return found(0)
    End Function
End Class

''' <summary>Generates the next free numeric code of a company's groups, sale profiles and calendars.</summary>
Public Class GCodeGenerator
    Private Shared Function NextCode(ByVal Table As String, ByVal Condition As String, ByRef Code As String) As Boolean
        ' Reads every code matching Condition. Condition must begin with a WHERE clause, as
        ' GMData.Where builds it.
        Dim t As DataTable = GMData.Query("SELECT Code FROM " & Table & Condition, "GCodeGenerator", "NextCode")
        If t Is Nothing Then Return False
        Dim max As Long = 0, n As Long
        For Each r As DataRow In t.Rows
            ' Codes that are not numbers are ignored. With codes 3, 10 and A7 the maximum is 10,
            ' so the result is 11.
            If Long.TryParse(GBString.ConvertFromSQL(r(0)), n) AndAlso n > max Then max = n
        Next
        ' With no numeric code, including an empty table, the result is 1.
        Code = CStr(max + 1)
        Return True
    End Function
    Public Shared Function GetNextGroupCode(ByVal Company As GCompany, ByVal GroupType As EGroupTypeCode, ByRef Code As String) As Boolean
        ' The group type is turned into its stored code first, so the filter matches the rows
        ' FindGroup reads.
        Return NextCode("TGroup", GMData.Where("CompanyCode", Company.Code, "GroupType_Code", GDI.GetGroupTypeCode(GroupType)), Code)
    End Function
    Public Shared Function GetNextCashDeskModelCode(ByVal Company As GCompany, ByRef Code As String) As Boolean
        Return NextCode("CashDeskModel", GMData.Where("CompanyCode", Company.Code), Code)
    End Function
    Public Shared Function GetNextCalendarCode(ByVal Company As GCompany, ByRef Code As String) As Boolean
        Return NextCode("Calendar", GMData.Where("CompanyCode", Company.Code), Code)
    End Function
End Class
