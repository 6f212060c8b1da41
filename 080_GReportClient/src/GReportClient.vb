' Builds and fills a MailingClient table of client contact data, and writes a semicolon-separated
' copy of each inserted row to a CSV file. GGReportClient is the entry point. Its Init reads an
' INI file and an ODBC registry entry to open the message database and the working database, and
' its mailing methods forward to GGlobal.MMailingClient. CopyClientToMailingClient fills a
' GMailingClient from a client, and GMailingClient.AddNew inserts it. The CSV file is opened only
' by CreateMailingClientTable, so that call comes before the inserts. Column names in the table,
' the INSERT and the CSV header all come from message group 12, so the message numbers used in
' those places must stay in step.
Option Strict Off
Option Explicit On

#Region "GGReportClient"
Public Class GGReportClient
    ''' <summary>
    ''' Init points this at the Error object exposed through GB; the mailing code records class,
    ''' method and detail on GGlobal.GRCI.Error when a statement fails.
    ''' </summary>
    Public [Error] As GBasic.GError
    ''' <summary>
    ''' Holds the INI value under Database/GReportClient, not the file path read from the registry;
    ''' InitCR builds its connect string from GRCI.DSN.
    ''' </summary>
    Public DSN As String
    ''' <summary>
    ''' Nothing until Init first runs, and replaced by a new document on every Init call, even when
    ''' InitOK skips the rest of the work, so InitCR must come after Init.
    ''' </summary>
    Friend CR As GUI.GReportDoc
    ''' <summary>
    ''' These three functions forward unchanged to GGlobal.MMailingClient; GCommit decides whether
    ''' that call opens and ends its own transaction.
    ''' </summary>
    Public Function DeleteAllMailingClient(ByRef GCommit As Boolean) As Boolean
        DeleteAllMailingClient = GGlobal.MMailingClient.DeleteAllMailingClient(GCommit)
    End Function
    Public Function CopyClientToMailingClient(ByRef Client As GGCLient.GClient, ByRef MailingClient As GReportClient.GMailingClient) As Boolean
        CopyClientToMailingClient = GGlobal.MMailingClient.CopyClientToMailingClient(Client, MailingClient)
    End Function
    Public Function CreateMailingClientTable(ByRef GCommit As Boolean) As Boolean
        CreateMailingClientTable = GGlobal.MMailingClient.CreateMailingClientTable(GCommit)
    End Function
    ''' <summary>
    ''' Runs a chain of setup steps in which each runs only if all earlier ones succeeded, and
    ''' reports a missing INI entry or database through ErrorInitMessage. Returns True only when
    ''' every step worked. The connection check is the one step that runs after a failure too.
    ''' </summary>
    Public Function Init() As Boolean
        Dim DBF As String
        Dim Registry As GBasic.GRegistry
        CR = New GUI.GReportDoc
        DBF = ""
        Registry = New GBasic.GRegistry
        Init = True
        ' Initialisation runs only once when it succeeds. InitOK is set at the end only when every
        ' step succeeded, so a later call after a failure runs this block again.
        If Not InitOK Then
            ' The three library Init calls come first because the INI path, G7Path and the error
            ' object used below are read from them.
            If Init Then Init = UpgradeSupport.GBasicGBGlobal_definst.GB.Init(True)
            If Init Then Init = UpgradeSupport.GDataGDGlobal_definst.GD.Init()
            If Init Then Init = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Init(False, "")
            ' Uses And instead of If, so this runs even after a failure; a False result stays
            ' False, and a successful start without a live connection still fails Init.
            Init = Init And UpgradeSupport.GGCLientGGCGlobal_definst.GGC.IsConnected
            ' Copied whatever the outcome so far, before the INI and database steps.
            [Error] = UpgradeSupport.GBasicGBGlobal_definst.GB.Error
            ' The INI file is GPath\INI\GReportClient.ini.
            If Init Then Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath & "\INI\GReportClient.ini")
            If Init Then
                ' DBF is reused three times: first as the message database file name from
                ' Database/Message, then as the Database/GReportClient entry, then as the path
                ' from the registry.
                Init = Config.ReadString("Database", "Message", "", DBF, False)
                If Not Init Then UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GReportClient.ini", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
            End If
            If Init Then
                ' The message database path is G7Path, a backslash, then the INI value; the
                ' messages loaded here supply every column name and CSV header used by
                ' GMMailingClient.
                Init = MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & DBF)
                If Not Init Then UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMInitComponent) & " GReportClient", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
            End If
            If Init Then
                Init = Config.ReadString("Database", "GReportClient", "", DBF, False)
                If Not Init Then UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GReportClient.mdb", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
                ' DSN keeps this INI value; the registry read below overwrites DBF but not DSN.
                DSN = DBF
            End If
            If Init Then
                ' The database file actually opened comes from the DBQ value of the GReportClient
                ' ODBC data source under HKEY_LOCAL_MACHINE, not from the INI; a missing value and
                ' a failed MDB.Init give the same error message.
                Registry.Hkey = GBasic.GDeclaration.HKEY_REGISTRY.HKEY_LOCAL_MACHINE
                Registry.Path = "Software\ODBC\ODBC.INI\GReportClient"
                Init = Registry.ReadString("DBQ", DBF)
                If Init Then Init = MDB.Init(DBF)
                If Not Init Then UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GReportClient.mdb", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
            End If
            ' Set on every pass through this block, whether or not the steps above succeeded.
            DATEFORM = GBasic.GBDate.StringFormatOfDate
            InitOK = Init
        End If
    End Function
    ''' <summary>
    ''' Points the report document at the ODBC source named by GRCI.DSN, with user name and password
    ''' from GB, then closes and reopens MDB on the same database. Needs Init first, because CR is
    ''' created and MDB opened there. Example: DSN "GReportClient", user "u", password "p" give
    ''' "DSN=GReportClient;UID=u;PWD=p;".
    ''' </summary>
    Public Sub InitCR()
        Dim TDBName As String
        CR.Connect = "DSN=" + GRCI.DSN + ";UID=" + UpgradeSupport.GBasicGBGlobal_definst.GB.UserName + ";PWD=" + UpgradeSupport.GBasicGBGlobal_definst.GB.Password + ";"
        ' The name is saved before Dispose because it is read from the object about to be
        ' disposed.
        TDBName = MDB.Base.Name
        MDB.Dispose()
        MDB.Init(TDBName)
    End Sub
    ''' <summary>
    ''' Creates the config, message and database helpers and the report managers used through the
    ''' rest of the program; each new GGReportClient assigns fresh objects, so any state the
    ''' previous ones held is dropped.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Config = New GBasic.GConfig
        MMessage = New GBasic.GMMessage
        MDB = New GBasic.GMDBDAO
        MRSaleHisto = New GReportClient.GMRSaleHisto
        MRPaymentHisto = New GReportClient.GMRPaymentHisto
        MROrderHisto = New GReportClient.GMROrderHisto
        MRPaymentOrderHisto = New GReportClient.GMRPaymentOrderHisto
        MROrderList = New GReportClient.GMROrderList
        MRPaymentOrderList = New GReportClient.GMRPaymentOrderList
        MRClientFollowup = New GReportClient.GMRClientFollowup
        MRMileHisto = New GReportClient.GMRMileHisto
        MMailingClient = New GReportClient.GMMailingClient
        MRClient = New GReportClient.GMRClient
    End Sub
    ''' <summary>
    ''' The helpers must exist before Init, which calls Config.Init, MMessage.Init and MDB.Init on
    ''' them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
#End Region
#Region "GMailingClient"
''' <summary>
''' One row of the MailingClient table. Each field holds a GBString or GBDate object. The getters
''' return that same object, so callers fill a row by setting .Value, as CopyClientToMailingClient
''' does; the setters swap in another object. The ProgId attribute gives the class its COM name.
''' </summary>
<System.Runtime.InteropServices.ProgId("GMailingClient_NET.GMailingClient")> Public Class GMailingClient
    Private mvarName As GBasic.GBString 'local copy
    Private mvarSurName As GBasic.GBString 'local copy
    Private mvarBirthDate As GBasic.GBDate 'local copy
    Private mvarAddress1 As GBasic.GBString 'local copy
    Private mvarAddress2 As GBasic.GBString 'local copy
    Private mvarAddress3 As GBasic.GBString 'local copy
    Private mvarAddress4 As GBasic.GBString 'local copy
    Private mvarPostCode As GBasic.GBString 'local copy
    Private mvarTown As GBasic.GBString 'local copy
    Private mvarCountryCode As GBasic.GBString 'local copy
    Private mvarCountryLabel As GBasic.GBString 'local copy
    Private mvarNationalityCode As GBasic.GBString 'local copy
    Private mvarNationalityLabel As GBasic.GBString 'local copy
    Private mvarTelephonNumber As GBasic.GBString 'local copy
    Private mvarMobilePhone As GBasic.GBString 'local copy
    Private mvarFaxNumber As GBasic.GBString 'local copy
    Private mvarMail As GBasic.GBString 'local copy
    Private mvarIdentityCode As GBasic.GBString 'local copy
    Private mvarIdentityLabel As GBasic.GBString 'local copy
    Private mvarIdentityNum As GBasic.GBString 'local copy
    Private mvarComment As GBasic.GBString 'local copy
    Private mvarHeadingCode As GBasic.GBString 'local copy
    Private mvarHeadingLabel As GBasic.GBString 'local copy

    ''' <summary>
    ''' Inserts this object as a new row through GGlobal.MMailingClient and logs it to the CSV. The
    ''' insert can change "*" codes on this object to empty strings.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = True
        AddNew = GGlobal.MMailingClient.AddNewMailingClient(Me, GCommit)
    End Function
    Public Property Name() As GBasic.GBString
        Get
            Name = mvarName
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarName = Value
        End Set
    End Property
    Public Property SurName() As GBasic.GBString
        Get
            SurName = mvarSurName
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarSurName = Value
        End Set
    End Property
    Public Property BirthDate() As GBasic.GBDate
        Get
            BirthDate = mvarBirthDate
        End Get
        Set(ByVal Value As GBasic.GBDate)
            mvarBirthDate = Value
        End Set
    End Property
    Public Property Address1() As GBasic.GBString
        Get
            Address1 = mvarAddress1
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarAddress1 = Value
        End Set
    End Property
    Public Property Address2() As GBasic.GBString
        Get
            Address2 = mvarAddress2
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarAddress2 = Value
        End Set
    End Property
    Public Property Address3() As GBasic.GBString
        Get
            Address3 = mvarAddress3
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarAddress3 = Value
        End Set
    End Property
    Public Property Address4() As GBasic.GBString
        Get
            Address4 = mvarAddress4
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarAddress4 = Value
        End Set
    End Property
    Public Property PostCode() As GBasic.GBString
        Get
            PostCode = mvarPostCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarPostCode = Value
        End Set
    End Property
    Public Property Town() As GBasic.GBString
        Get
            Town = mvarTown
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarTown = Value
        End Set
    End Property
    Public Property CountryCode() As GBasic.GBString
        Get
            CountryCode = mvarCountryCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCountryCode = Value
        End Set
    End Property
    Public Property CountryLabel() As GBasic.GBString
        Get
            CountryLabel = mvarCountryLabel
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarCountryLabel = Value
        End Set
    End Property
    Public Property NationalityCode() As GBasic.GBString
        Get
            NationalityCode = mvarNationalityCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarNationalityCode = Value
        End Set
    End Property
    Public Property NationalityLabel() As GBasic.GBString
        Get
            NationalityLabel = mvarNationalityLabel
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarNationalityLabel = Value
        End Set
    End Property
    Public Property TelephonNumber() As GBasic.GBString
        Get
            TelephonNumber = mvarTelephonNumber
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarTelephonNumber = Value
        End Set
    End Property
    Public Property MobilePhone() As GBasic.GBString
        Get
            MobilePhone = mvarMobilePhone
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarMobilePhone = Value
        End Set
    End Property
    Public Property FaxNumber() As GBasic.GBString
        Get
            FaxNumber = mvarFaxNumber
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarFaxNumber = Value
        End Set
    End Property
    Public Property Mail() As GBasic.GBString
        Get
            Mail = mvarMail
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarMail = Value
        End Set
    End Property
    Public Property IdentityCode() As GBasic.GBString
        Get
            IdentityCode = mvarIdentityCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarIdentityCode = Value
        End Set
    End Property
    Public Property IdentityLabel() As GBasic.GBString
        Get
            IdentityLabel = mvarIdentityLabel
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarIdentityLabel = Value
        End Set
    End Property
    Public Property IdentityNum() As GBasic.GBString
        Get
            IdentityNum = mvarIdentityNum
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarIdentityNum = Value
        End Set
    End Property
    Public Property Comment() As GBasic.GBString
        Get
            Comment = mvarComment
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarComment = Value
        End Set
    End Property
    Public Property HeadingCode() As GBasic.GBString
        Get
            HeadingCode = mvarHeadingCode
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarHeadingCode = Value
        End Set
    End Property
    Public Property HeadingLabel() As GBasic.GBString
        Get
            HeadingLabel = mvarHeadingLabel
        End Get
        Set(ByVal Value As GBasic.GBString)
            mvarHeadingLabel = Value
        End Set
    End Property
    ''' <summary>
    ''' Writes through .Value, so it depends on New having created every field object first. Texts
    ''' start empty, and BirthDate starts at the current date and time, so a row that is never
    ''' filled still carries a date.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        mvarName.Value = ""
        mvarSurName.Value = ""
        mvarBirthDate.Value = Now
        mvarAddress1.Value = ""
        mvarAddress2.Value = ""
        mvarAddress3.Value = ""
        mvarAddress4.Value = ""
        mvarPostCode.Value = ""
        mvarTown.Value = ""
        mvarCountryCode.Value = ""
        mvarCountryLabel.Value = ""
        mvarNationalityCode.Value = ""
        mvarNationalityLabel.Value = ""
        mvarTelephonNumber.Value = ""
        mvarMobilePhone.Value = String.Empty
        mvarFaxNumber.Value = ""
        mvarMail.Value = ""
        mvarIdentityCode.Value = ""
        mvarIdentityLabel.Value = ""
        mvarIdentityNum.Value = ""
        mvarComment.Value = ""
        mvarHeadingCode.Value = ""
        mvarHeadingLabel.Value = ""
    End Sub
    ''' <summary>
    ''' Each field object is created before Class_Initialize_Renamed runs, which is why that call
    ''' comes last.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        mvarName = New GBasic.GBString
        mvarSurName = New GBasic.GBString
        mvarBirthDate = New GBasic.GBDate
        mvarAddress1 = New GBasic.GBString
        mvarAddress2 = New GBasic.GBString
        mvarAddress3 = New GBasic.GBString
        mvarAddress4 = New GBasic.GBString
        mvarPostCode = New GBasic.GBString
        mvarTown = New GBasic.GBString
        mvarCountryCode = New GBasic.GBString
        mvarCountryLabel = New GBasic.GBString
        mvarNationalityCode = New GBasic.GBString
        mvarNationalityLabel = New GBasic.GBString
        mvarTelephonNumber = New GBasic.GBString
        mvarMobilePhone = New GBasic.GBString
        mvarFaxNumber = New GBasic.GBString
        mvarMail = New GBasic.GBString
        mvarIdentityCode = New GBasic.GBString
        mvarIdentityLabel = New GBasic.GBString
        mvarIdentityNum = New GBasic.GBString
        mvarComment = New GBasic.GBString
        mvarHeadingCode = New GBasic.GBString
        mvarHeadingLabel = New GBasic.GBString
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Builds the row for the MailingClient.csv log, with values separated by semicolons. Only the
    ''' label columns appear, not CountryCode, NationalityCode, IdentityCode or HeadingCode. That
    ''' gives 19 values in the same order as the MakeTitle header. BirthDate uses the current
    ''' culture's short date format, so the text depends on machine settings.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mvarName.ToStringFile() & ";" & mvarSurName.ToStringFile() & ";" & mvarBirthDate.Value.ToShortDateString() & ";" & mvarAddress1.ToStringFile() & ";" & mvarAddress2.ToStringFile() & ";" & mvarAddress3.ToStringFile() & ";" & mvarAddress4.ToStringFile() & ";" & mvarPostCode.ToStringFile() & ";" & mvarTown.ToStringFile() & ";" & mvarCountryLabel.ToStringFile() & ";" & mvarNationalityLabel.ToStringFile() & ";" & mvarTelephonNumber.ToStringFile() & ";" & mvarMobilePhone.ToStringFile() & ";" & mvarFaxNumber.ToStringFile() & ";" & mvarMail.ToStringFile() & ";" & mvarIdentityLabel.ToStringFile() & ";" & mvarIdentityNum.ToStringFile() & ";" & mvarComment.ToStringFile() & ";" & mvarHeadingLabel.ToStringFile()
    End Function
End Class

''' <summary>
''' Runs the SQL for the MailingClient table on GGlobal.MDB and keeps the CSV log. Each write
''' follows the same pattern. When GCommit is True it begins a transaction, runs the statement only
''' if that worked, and passes the outcome to EndTransaction. When GCommit is False no transaction
''' is begun or ended here. On failure it records class, method and detail in GGlobal.GRCI.Error.
''' </summary>
Public Class GMMailingClient
    ''' <summary>
    ''' Only CreateMailingClientTable sets the file for this log, so that call must come before
    ''' AddNewMailingClient on the same instance for rows to reach MailingClient.csv.
    ''' </summary>
    Private FileLog As New GBasic.GLogFile
    ''' <summary>
    ''' Column names come from message texts, so they are trimmed and bracketed to be usable as SQL
    ''' identifiers even with spaces; for example " Post code " becomes "[Post code]".
    ''' </summary>
    Private Function MakeColumnName(ByVal Src As String) As String
        MakeColumnName = "[" & Src.Trim & "]"
    End Function
    ''' <summary>
    ''' The column list and the value list are built in the same order. Message 22 sits between 6
    ''' and 7 because it names Address4, and message 23 sits between 13 and 14 because it names
    ''' MobilePhone, matching the ECreateTable values. Reordering one list without the other puts
    ''' values in the wrong columns.
    ''' </summary>
    Public Function AddNewMailingClient(ByRef MailingClient As GReportClient.GMailingClient, ByRef GCommit As Boolean) As Boolean
        Dim SQL As String
        AddNewMailingClient = True
        SQL = "INSERT INTO MailingClient("
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 1)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 2)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 3)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 4)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 5)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 6)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 22)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 7)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 8)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 9)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 10)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 11)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 12)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 13)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 23)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 14)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 15)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 16)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 17)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 18)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 19)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 20)) & ","
        SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 21)) & ")"
        ' Each value is turned into an SQL literal by VBtoSQL and placed straight into the
        ' statement text.
        SQL = SQL & " VALUES (" & MailingClient.Name.VBtoSQL()
        SQL = SQL & "," & MailingClient.SurName.VBtoSQL()
        ' The date literal is formatted according to MDB.BaseType, the kind of database opened in
        ' Init.
        SQL = SQL & "," & MailingClient.BirthDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        SQL = SQL & "," & MailingClient.Address1.VBtoSQL()
        SQL = SQL & "," & MailingClient.Address2.VBtoSQL()
        SQL = SQL & "," & MailingClient.Address3.VBtoSQL()
        SQL = SQL & "," & MailingClient.Address4.VBtoSQL()
        SQL = SQL & "," & MailingClient.PostCode.VBtoSQL()
        SQL = SQL & "," & MailingClient.Town.VBtoSQL()
        ' A code of "*" is stored as an empty string; the change is made on the caller's object,
        ' so it remains after the call. The same rule is applied below to the nationality,
        ' identity and heading codes.
        If MailingClient.CountryCode.Value = "*" Then
            MailingClient.CountryCode.Value = ""
        End If
        SQL = SQL & "," & MailingClient.CountryCode.VBtoSQL()
        SQL = SQL & "," & MailingClient.CountryLabel.VBtoSQL()
        If MailingClient.NationalityCode.Value = "*" Then
            MailingClient.NationalityCode.Value = ""
        End If
        SQL = SQL & "," & MailingClient.NationalityCode.VBtoSQL()
        SQL = SQL & "," & MailingClient.NationalityLabel.VBtoSQL()
        SQL = SQL & "," & MailingClient.TelephonNumber.VBtoSQL()
        SQL = SQL & "," & MailingClient.MobilePhone.VBtoSQL()
        SQL = SQL & "," & MailingClient.FaxNumber.VBtoSQL()
        SQL = SQL & "," & MailingClient.Mail.VBtoSQL()
        If MailingClient.IdentityCode.Value = "*" Then
            MailingClient.IdentityCode.Value = ""
        End If
        SQL = SQL & "," & MailingClient.IdentityCode.VBtoSQL
        SQL = SQL & "," & MailingClient.IdentityLabel.VBtoSQL()
        SQL = SQL & "," & MailingClient.IdentityNum.VBtoSQL()
        SQL = SQL & "," & MailingClient.Comment.VBtoSQL()
        If MailingClient.HeadingCode.Value = "*" Then
            MailingClient.HeadingCode.Value = ""
        End If
        SQL = SQL & "," & MailingClient.HeadingCode.VBtoSQL()
        SQL = SQL & "," & MailingClient.HeadingLabel.VBtoSQL()
        SQL = SQL & ")"
        ' With GCommit False the insert runs without a transaction being begun or ended in this
        ' method.
        If GCommit Then AddNewMailingClient = GGlobal.MDB.BeginTransaction()
        If AddNewMailingClient Then AddNewMailingClient = GGlobal.MDB.ExecuteQuery(SQL)
        If GCommit Then GGlobal.MDB.EndTransaction(AddNewMailingClient)
        ' Info names the client by name and surname so the failed row can be identified.
        If Not AddNewMailingClient Then
            GGlobal.GRCI.Error.Class = "GMMailingClient"
            GGlobal.GRCI.Error.Method = "AddNewMailingClient"
            GGlobal.GRCI.Error.Info = MailingClient.Name.Value & " " & MailingClient.SurName.Value
        End If
        ' Runs whether or not the insert succeeded, so the CSV can hold rows that are not in the
        ' table.
        FileLog.Log(MailingClient.ToString, False, True)
    End Function
    ''' <summary>
    ''' Removes every row but keeps the table and its columns; uses the same transaction and error
    ''' pattern as the insert.
    ''' </summary>
    Public Function DeleteAllMailingClient(ByRef GCommit As Boolean) As Boolean
        Dim SQL As String
        SQL = "DELETE FROM MailingClient"
        DeleteAllMailingClient = True
        If GCommit Then DeleteAllMailingClient = GGlobal.MDB.BeginTransaction()
        If DeleteAllMailingClient Then DeleteAllMailingClient = GGlobal.MDB.ExecuteQuery(SQL)
        If GCommit Then GGlobal.MDB.EndTransaction(DeleteAllMailingClient)
        If Not DeleteAllMailingClient Then
            GGlobal.GRCI.Error.Class = "GMMailingClient"
            GGlobal.GRCI.Error.Method = "DeleteAllMailingClient"
            GGlobal.GRCI.Error.Info = "DeleteAllMailingClient"
        End If
    End Function
    ''' <summary>
    ''' Copies the client's fields into MailingClient and looks up a label for each of the four list
    ''' codes: country, nationality, identity and heading. The result is False only when the copied
    ''' Name is empty; missing labels do not make it fail. The client's MobilNumber goes to
    ''' MobilePhone.
    ''' </summary>
    Public Function CopyClientToMailingClient(ByRef Client As GGCLient.GClient, ByRef MailingClient As GReportClient.GMailingClient) As Boolean
        CopyClientToMailingClient = True
        MailingClient.Name.Value = Client.Name.Value
        MailingClient.SurName.Value = Client.SurName.Value
        MailingClient.BirthDate.Value = Client.BirthDate.Value
        MailingClient.Address1.Value = Client.Address1.Value
        MailingClient.Address2.Value = Client.Address2.Value
        MailingClient.Address3.Value = Client.Address3.Value
        MailingClient.Address4.Value = Client.Address4.Value
        MailingClient.PostCode.Value = Client.PostCode.Value
        MailingClient.Town.Value = Client.Town.Value
        MailingClient.CountryCode.Value = Client.Country_ListCode.Value
        ' Each label lookup uses the client's CompanyCode and the matching list code from
        ' GGC.CConfig; a code without exactly one match leaves the label empty.
        MailingClient.CountryLabel.Value = FindInfo(Client.CompanyCode, UpgradeSupport.GGCLientGGCGlobal_definst.GGC.CConfig.InfoListCountry, Client.Country_ListCode).Value
        MailingClient.NationalityCode.Value = Client.Nationality_ListCode.Value
        MailingClient.NationalityLabel.Value = FindInfo(Client.CompanyCode, UpgradeSupport.GGCLientGGCGlobal_definst.GGC.CConfig.InfoListNationality, Client.Nationality_ListCode).Value
        MailingClient.TelephonNumber.Value = Client.TelephonNumber.Value
        MailingClient.MobilePhone.Value = Client.MobilNumber.Value
        MailingClient.FaxNumber.Value = Client.FaxNumber.Value
        MailingClient.Mail.Value = Client.Mail.Value
        MailingClient.IdentityCode.Value = Client.Identity_ListCode.Value
        MailingClient.IdentityLabel.Value = FindInfo(Client.CompanyCode, UpgradeSupport.GGCLientGGCGlobal_definst.GGC.CConfig.InfoListIdentity, Client.Identity_ListCode).Value
        MailingClient.Comment.Value = Client.Comment.Value
        MailingClient.HeadingCode.Value = Client.Heading_ListCode.Value
        MailingClient.HeadingLabel.Value = FindInfo(Client.CompanyCode, UpgradeSupport.GGCLientGGCGlobal_definst.GGC.CConfig.InfoListHeading, Client.Heading_ListCode).Value
        ' Name is the only field checked; an empty name makes the result False even though every
        ' field has already been written.
        If (MailingClient Is Nothing OrElse MailingClient.Name.Value = "") Then
            CopyClientToMailingClient = False
        End If
    End Function
    ''' <summary>
    ''' Reads the label for one code from tmpInfoLabel, filtered by company, list, code and InfoType
    ''' EIT2AS, through the GGC database rather than GGlobal.MDB. Exactly one matching row is
    ''' required. With zero rows, several rows or a failed query, the label is empty. Each call
    ''' returns a new GBString.
    ''' </summary>
    Private Function FindInfo(ByRef CompanyCode As GBasic.GBString, ByRef InfoList_Code As GBasic.GBString, ByRef Code As GBasic.GBString) As GBasic.GBString
        Dim SQL As String
        Dim RowHit As Integer
        Dim RSet As GBasic.GMDBResultSet
        Dim ReturnValue As Boolean
        Dim Label As GBasic.GBString
        RSet = Nothing
        Label = New GBasic.GBString
        SQL = "SELECT " & "Label" & " FROM tmpInfoLabel"
        ' Nothing is placed between the column name and the VBtoSQLEgal result, so that result
        ' supplies the whole comparison, operator included.
        SQL = SQL & " WHERE CompanyCode" & CompanyCode.VBtoSQLEgal()
        SQL = SQL & " AND InfoList_Code" & InfoList_Code.VBtoSQLEgal()
        SQL = SQL & " AND Code" & Code.VBtoSQLEgal()
        SQL = SQL & " AND InfoType=" & GGCLient.GCast.EIT2AS
        ReturnValue = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BASE.ExecuteQueryWithResult(SQL, RSet, RowHit)
        If ReturnValue And RowHit = 1 Then
            Call Label.SQLToVB(RSet.rdoColumns("Label").Value)
        Else
            Label.Value = ""
        End If
        ' RSet can still be Nothing when the query fails, hence the check before Close.
        If Not RSet Is Nothing Then
            Call RSet.Close()
        End If
        FindInfo = Label
    End Function
    ''' <summary>
    ''' Rebuilds MailingClient from scratch. A SELECT checks whether the table exists; if it
    ''' succeeds, the table is dropped, and then CREATE TABLE builds it again with columns named
    ''' from message group 12. Afterwards, whatever the outcome, the CSV log is reset so it holds
    ''' only the header row.
    ''' </summary>
    Public Function CreateMailingClientTable(ByRef GCommit As Boolean) As Boolean
        Dim SQL As String
        Dim RSet As DAO.Recordset
        Dim RowHit As Integer
        RSet = Nothing
        SQL = "SELECT * FROM MailingClient"
        CreateMailingClientTable = GGlobal.MDB.ExecuteQueryWithResult(SQL, RSet, RowHit)
        If Not RSet Is Nothing Then
            Call RSet.Close()
        End If
        ' A failed SELECT is taken to mean the table does not exist, so the result is set back to
        ' True and only the create runs.
        If CreateMailingClientTable Then
            SQL = "DROP TABLE MailingClient"
            ' With GCommit True, the drop and the create each get their own transaction, so a
            ' failed create leaves the table dropped.
            If GCommit Then CreateMailingClientTable = GGlobal.MDB.BeginTransaction()
            If CreateMailingClientTable Then CreateMailingClientTable = GGlobal.MDB.ExecuteQuery(SQL)
            If GCommit Then GGlobal.MDB.EndTransaction(CreateMailingClientTable)
        Else
            CreateMailingClientTable = True
        End If
        If CreateMailingClientTable Then
            ' Code columns are VARCHAR(5), the post code column is 16 characters and the identity
            ' number 15. BirthDate is DATETIME and every other text column is 64 characters; every
            ' column accepts NULL. The column order matches AddNewMailingClient.
            SQL = "CREATE TABLE MailingClient ("
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 1)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 2)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 3)) & " DATETIME NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 4)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 5)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 6)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 22)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 7)) & " VARCHAR(16) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 8)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 9)) & " VARCHAR(5) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 10)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 11)) & " VARCHAR(5) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 12)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 13)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 23)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 14)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 15)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 16)) & " VARCHAR(5) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 17)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 18)) & " VARCHAR(15) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 19)) & " VARCHAR(64) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 20)) & " VARCHAR(5) NULL,"
            SQL = SQL & MakeColumnName(GGlobal.MMessage.FindMessage(12, 21)) & " VARCHAR(64) NULL"
            SQL = SQL & ")"
            If GCommit Then CreateMailingClientTable = GGlobal.MDB.BeginTransaction()
            If CreateMailingClientTable Then CreateMailingClientTable = GGlobal.MDB.ExecuteQuery(SQL)
            If GCommit Then GGlobal.MDB.EndTransaction(CreateMailingClientTable)
        End If
        ' Info holds message 0 of group 12 as the error detail.
        If Not CreateMailingClientTable Then
            GGlobal.GRCI.Error.Class = "GMMailingClient"
            GGlobal.GRCI.Error.Method = "CreateMailingClientTable"
            GGlobal.GRCI.Error.Info = GGlobal.MMessage.FindMessage(12, 0)
        End If
        ' The log path is G7Path\workdb\MailingClient.csv. Reset empties the file before the
        ' header is written, so each table rebuild also starts a fresh CSV.
        FileLog.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\workdb\MailingClient.csv")
        FileLog.Reset()
        FileLog.Log(MakeTitle(), False, True)
    End Function
    ''' <summary>
    ''' Header row for the CSV: the message texts for the 19 label columns, in the same order as
    ''' ToString. Messages 9, 11, 16 and 20 name the code columns and are left out. No trailing
    ''' separator is added, as in ToString.
    ''' </summary>
    Private Function MakeTitle() As String
        MakeTitle = GGlobal.MMessage.FindMessage(12, 1) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 2) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 3) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 4) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 5) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 6) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 22) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 7) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 8) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 10) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 12) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 13) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 23) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 14) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 15) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 17) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 18) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 19) & ";"
        MakeTitle = MakeTitle & GGlobal.MMessage.FindMessage(12, 21)
    End Function
    ''' <summary>
    ''' Each value equals the group 12 message number that names that column, for example
    ''' ECTAddress4 = 22 and ECTMobilePhone = 23, with ECTNotExist at 0.
    ''' </summary>
    Private Enum ECreateTable
        ECTNotExist = 0
        ECTName
        ECTSurname
        ECTBirthDate
        ECTAddress1
        ECTAddress2
        ECTAddress3
        ECTPostCode
        ECTTown
        ECTCountryCode
        ECTCountryLabel
        ECTNationalityCode
        ECTNationalityLabel
        ECTTelephonNumber
        ECTFaxNumber
        ECTMail
        ECTIdentityCode
        ECTIdentityLabel
        ECTIdentityNum
        ECTComment
        ECTHeadingCode
        ECTHeadingLabel
        ECTAddress4
        ECTMobilePhone
    End Enum
End Class
#End Region
