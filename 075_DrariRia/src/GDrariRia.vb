' Rental module entry point: it initialises the shared services and the rental database, wraps the
' rental, guarantee and query helpers, and exchanges rental data with badges through device
' requests. The constructor creates the helper objects, and Init must then run once to read
' DrariRia.ini, connect the database and load configuration and ticket types; the query and find
' wrappers depend on the connection that ConnectDB creates. SetCodeDecodeParameter must run before
' CodeRental or DecodeRental, because both read its print support when they build and poll a
' device request. The class also answers the IDatabaseConfigurator questions with mostly fixed
' values.
Option Strict Off
Option Explicit On

Imports COMCTL = AxMSComctlLib
Imports System.Convert
Imports Microsoft.VisualBasic.Compatibility

Public Class GDrariRia
    Implements GBasic.IDatabaseConfigurator

    ''' <summary>
    ''' Assigned once in Init from GB.Error, right after the first initialisation step; nothing else
    ''' in this class writes it.
    ''' </summary>
    Public [Error] As GBasic.GError
    ''' <summary>
    ''' Report document whose Connect string is built by InitCR from DSNReport and the user
    ''' credentials.
    ''' </summary>
    Friend CR As New GUI.GReportDoc
    ''' <summary>
    ''' Filled in Init from the GReportRental key of the [Database] section of DrariRia.ini, and
    ''' read back by InitCR through GRentI.
    ''' </summary>
    Public DSNReport As String
    ''' <summary>
    ''' Filled in Init with the trimmed [Parameters] SiteCode value; UpdateSiteCode writes the ini
    ''' but does not touch this field.
    ''' </summary>
    Public SiteCode As GBasic.GBString
    ''' <summary>
    ''' Holds the relative name from the [Database] Message key until Init prefixes it with
    ''' GB.G7Path and a backslash and passes it to MMessage.Init.
    ''' </summary>
    Friend MDataBaseName As String
    Friend DriverType As String
    ''' <summary>
    ''' Scratch value shared by three reads in Init: the DrariRia DSN name, the report DSN name and
    ''' the registry DBQ path, so afterwards it holds whichever was read last.
    ''' </summary>
    Private pathFile As String
    ''' <summary>
    ''' Set by Init when the DrariRia DSN cannot be found or created or ConnectDB fails; Init then
    ''' carries on and only skips RConfig.Find.
    ''' </summary>
    Public NoNet As Boolean 'Indique qu'il n'y a pas de connexion serveur
    ''' <summary>
    ''' Copied from the initByQuery argument and passed to GGC.Init.
    ''' </summary>
    Public ByQuery As Boolean ' Indique si on est en mode query ou pas
    ''' <summary>
    ''' When True, Init skips the database error message but still falls back to NoNet.
    ''' </summary>
    Public Nomsg As Boolean ' Indique si on affiche le message d'erreur de controle de la compatibilité de la base

    '___________________________________________________________________
    'Rental
    Public Rental As GRental
    Public Location As Boolean ' Previens que l'on va rentrer dans le location

    Public RConfig As GRConfig
    Public RFunction As GDeclaration.ERentalFunction
    Public returnWithPayment As GBasic.GBBoolean
    Public defautlPriceGroup As New GBasic.GBString
    Public BadgeRentals As GCollectionGRental
    Public ReturnRentals As GCollectionGRental
    Public ExchangeRentals As GCollectionGRental

    ''' <summary>
    ''' CompanyCode is copied from Init's argument; the cash desk codes and Cashier are copied into
    ''' every device request, so the caller must set them before CodeRental or DecodeRental runs.
    ''' </summary>
    Public CompanyCode As GBasic.GBString
    Public CashdeskCode As GBasic.GBString
    Public CashdeskModelCode As GBasic.GBString
    Public Cashier As GData.GCashier

    Public SelectBadge As GBasic.GBString

    ''' <summary>
    ''' Keyed by trimmed ticket code plus minimal unit, each item a GBString holding that key, a
    ''' space and the ticket label; built by loadTypes and read by FindTicketLabel.
    ''' </summary>
    Dim Types As Collection

    Public frmMainSale As Windows.Forms.Form


    ''' <summary>
    ''' These three callbacks and frmMainSale are stored by ShowMainRental just before the rental
    ''' dialog opens, and they keep their values after it closes.
    ''' </summary>
    Friend GetPriceGroupOfContractCustomer As FuncPriceGroupOfContractCustomer
    Friend GetStandardReqPriceGroup As FuncStandardReqPriceGroup
    Friend GetFindTicketShortcutKey As FuncFindTicketShortcutKey

    ''' <summary>
    ''' Set by SetCodeDecodeParameter; CodeRental and RequestRental read its printer source, printer
    ''' codes and support label, so they need it set first.
    ''' </summary>
    Private _printSupport As GData.GPrintSupport ' la gestion de la carte de fidélité nécessite la connaissance du printing support dans la classe GDrariRia
    ''' <summary>
    ''' Loaded at most once by SetCodeDecodeParameter; Nothing means not loaded yet or not found,
    ''' and CodeRental then submits the request with a plain AddNew.
    ''' </summary>
    Private PrintingFormat As GData.GPrintingFormat
    ''' <summary>
    ''' DSN name read from the ini by Init or InitDB; exposed through DSN and used by ConnectDB and
    ''' GetDSN.
    ''' </summary>
    Private _DSN As String

    ''' <summary>
    ''' The helper objects must exist before Init runs, because Init assigns into members such as
    ''' CompanyCode.Value rather than replacing them.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        ' This method will initialize all parameters
        Class_Initialize_Renamed()

    End Sub

    ''' <summary>
    ''' Guarded by InitOk, which is set at the end whether or not the steps succeeded, so only the
    ''' first call does any work and later calls return True. Each step runs only while Init is
    ''' still True, and a False result stops the chain and usually shows an init message naming the
    ''' file involved.
    ''' </summary>
    Public Function Init(ByRef PCompanyCode As GBasic.GBString, ByRef initByQuery As Boolean) As Boolean

        Dim Site As String = ""
        Dim Code As New GBasic.GBString
        Dim Registry As New GBasic.GRegistry
        Dim ODBC As New GBasic.GDsn

        Init = True
        If Not InitOk Then
            CompanyCode.Value = PCompanyCode.Value

            ByQuery = initByQuery

            Init = GB.Init(True)
            [Error] = GB.Error
            If Init Then Init = GD.Init

            If Init Then Init = GGQ.Init

            If Init Then Init = GGPLApplication_definst.Init()

            If Init Then Init = GU.Init

            If Init Then Init = GGC.Init(ByQuery, "DrariRia")
            ' The connection test is ANDed in even when an earlier step failed, and the company
            ' config is looked up whenever GGC reports a connection, whatever Init holds.
            Init = Init And GGC.IsConnected()
            If GGC.IsConnected Then GGC.CConfig.Find(PCompanyCode)


            ' lecture du fichier DrariRia.ini pour obtenir le nom de la dll des articles s'il en existe une

            If Init Then Init = GART.Init()
            If Init Then Init = GWGC.Init()
            ' Config.Init's result is not checked; the ReadString calls that follow decide whether
            ' Init succeeds.
            If Init Then Config.Init(GB.GLocalPath & "\LocalIni\DrariRia.ini")


            ' LECTURE DU FICHIER DrariRia.ini

            ' Database (chemin d'accces base sans Dns)

            If Init Then
                Init = Config.ReadString("Database", "Message", "", MDataBaseName)
                If Not Init Then
                    GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " DrariRia.ini", Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
                End If
                If Init Then
                    ' With Message set to Msg\Base.mdb and G7Path C:\G7, MMessage.Init receives
                    ' C:\G7\Msg\Base.mdb.
                    MDataBaseName = GB.G7Path & "\" & MDataBaseName

                    Init = MMessage.Init(MDataBaseName)
                    If Not Init Then
                        GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " DrariRia", Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
                    End If

                End If
            End If

            ' Lecture de L'ODBC DrariRia
            If Init Then
                ' If the key cannot be read, Init becomes False and every later step, including
                ' InitOk-independent ones such as the site code read, is skipped.
                Init = Config.ReadString("Database", "DrariRia", "", pathFile)
                If Init Then
                    _DSN = pathFile

                    ' If the DSN is not yet registered, it is created as an Access DSN on the
                    ' shared DB\DrariRia.MDB.
                    Init = ODBC.Find(DSN, 0)
                    If Not Init Then
                        ODBC.InitAccess(DSN, GB.ConcatDirectoryFile(GD.GSharedPath, "DB\DrariRia.MDB"))
                        Init = ODBC.AddNew(False)
                    End If

                    If Init Then
                        Init = ConnectDB()
                    End If

                    ' A connection failure does not stop Init: the message is shown unless Nomsg
                    ' is set, Init is put back to True and NoNet records that the database is
                    ' unavailable.
                    If Not Init Then
                        If Nomsg = False Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " DrariRia.mdb", Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
                        Init = True
                        NoNet = True
                    Else
                        NoNet = False
                    End If
                End If
            End If

            ' Lecture des Parametres de Site
            If Init Then
                ' The result is not checked, so a missing SiteCode key does not stop Init.
                Config.ReadString("Parameters", "SiteCode", "", Site)
                SiteCode.Value = Trim$(Site)
            End If

            ' Initialisation de la configuration
            If Init And Not NoNet Then Init = RConfig.Find()
            If Init Then Init = RConfig.FindDiscountRate()
            If Init Then Init = RConfig.FindPostPones()

            ' Récupération des diff types pour remplir le combo type
            If Init Then loadTypes()
            If Init Then
                Init = Config.ReadString("Database", "GReportRental", "", pathFile)
                If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " GReportRental.ini", Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)
                DSNReport = pathFile
            End If

            ' Lecture de L'ODBC GReportRental            
            If Init Then
                ' DBQ under the GReportRental ODBC entry in HKEY_LOCAL_MACHINE holds the report
                ' database file path, which is then opened through MDBReport.Init.
                Registry.Hkey = GBasic.GDeclaration.HKEY_REGISTRY.HKEY_LOCAL_MACHINE
                Registry.Path = "Software\ODBC\ODBC.INI\GReportRental"
                Init = Registry.ReadString("DBQ", pathFile)
                If Init Then
                    Init = GGlobal.MDBReport.Init(pathFile)
                End If
                If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " GReportRental.mdb", Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name)

            End If

            InitOk = True
        End If

    End Function

    ''' <summary>
    ''' Rereads the DSN name from DrariRia.ini and reconnects without running the rest of Init. The
    ''' returned value is ConnectDB's result alone; the ODBC.Find lookup does not affect it and,
    ''' unlike Init, no DSN is created here. If the key cannot be read, nothing changes and False is
    ''' returned.
    ''' </summary>
    Public Function InitDB() As Boolean '' CU
        Dim ODBC As New GBasic.GDsn

        Config.Init(GB.GLocalPath & "\LocalIni\DrariRia.ini")
        ' Database (chemin d'accces base sans Dns)
        If Config.ReadString("Database", "DrariRia", "", pathFile) Then

            _DSN = pathFile
            ' BaseType is evaluated here, before ConnectDB replaces MDB, so it reflects the
            ' previous connection, or the enum default when there is none.
            InitDB = ODBC.Find(DSN, BaseType)
            InitDB = ConnectDB()

        End If


    End Function

    ''' <summary>
    ''' Builds the ticket-type lookup used by FindTicketLabel from the rental groups whose code
    ''' appears in GART.ConfArticles.
    ''' </summary>
    Private Sub loadTypes()
        Dim req As String
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim label As GBasic.GBString

        Types = New Collection

        ' With no configured articles no query is run and Types stays empty, so FindTicketLabel
        ' returns raw codes.
        If GART.ConfArticles.Count > 0 Then
            ' SCode joins the trimmed ticket code with the converted minimal unit, which is the
            ' same key shape FindTicketLabel builds; code SKI with unit 1 gives key SKI1 and label
            ' SKI1 followed by the ticket label.
            req = "SELECT lTRIM(rtrim(Ticket.Code)) + " & GB.SQLConverter.GCStr(GD.BaseType, "Ticket_minUnit") ' obtenir le code du ticket
            req &= " AS SCode, SCode + ' ' +  Ticket.Label AS SLabel"
            req &= " FROM GroupTicket, Ticket"
            req &= " WHERE GroupTicket.CompanyCode" & CompanyCode.VBtoSQLEgal
            req &= " AND GroupTicket.CompanyCode=Ticket.CompanyCode"
            req &= " AND GroupTicket.Group_Type" & GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.GroupRental).VBtoSQLEgal() ' on ne recupere que les groupes de type location
            req &= " AND Ticket.Code=GroupTicket.Ticket_Code"
            req &= " AND Ticket.MinUnit=GroupTicket.Ticket_MinUnit"

            req &= " AND ("
            Dim i As Short
            ' OR is written only from the second item on, so two configured groups produce one
            ' parenthesised clause with two Group_Code tests and never a leading OR.
            For i = 1 To GART.ConfArticles.Count
                If i > 1 Then req &= " OR "
                req &= "Group_Code=" & GART.ConfArticles.Item(i).VBtoSQL
            Next

            req &= ")"



            If GD.ExecuteQueryWithResultNoNbr(req, rs) Then
                Do While Not rs.EOF
                    label = New GBasic.GBString
                    label.Value = Trim$(rs.rdoColumns("SLabel").Value)
                    ' Collection.Add raises an error on a duplicate key and there is no handler
                    ' here, so the query must not return the same SCode twice.
                    Types.Add(label, Trim$(rs.rdoColumns("SCode").Value))
                    rs.MoveNext()
                Loop
            End If
        End If

        ' rs stays Nothing when no query was run, hence the check before Close.
        If Not (rs Is Nothing) Then rs.Close()
    End Sub

    ''' <summary>
    ''' Looks up TicketCode concatenated with TicketMinunit, so SKI and 1 look up SKI1; a missing or
    ''' empty entry returns that concatenation itself.
    ''' </summary>
    Public Function FindTicketLabel(ByRef TicketCode As String, ByRef TicketMinunit As String) As String
        Dim label As New GBasic.GBString
        label = GB.FindColItem(Types, TicketCode & TicketMinunit)

        If label Is Nothing OrElse label.Value = "" Then
            FindTicketLabel = TicketCode & TicketMinunit
        Else
            FindTicketLabel = label.Value
        End If

    End Function


    ''' <summary>
    ''' These wrappers forward to MDB, which exists only after ConnectDB; once DisconnectDB has
    ''' cleared it, calling them raises a NullReferenceException.
    ''' </summary>
    Public Overloads Function BeginTransaction() As Boolean
        BeginTransaction = MDB.BeginTransaction()
    End Function

    Public Overloads Function EndTransaction(ByRef result As Boolean) As Boolean
        EndTransaction = MDB.EndTransaction(result)
    End Function
    Public Overloads Function ExecuteQuery(ByRef req As String) As Boolean
        ExecuteQuery = MDB.ExecuteQuery(req)
    End Function
    Public Overloads Function ExecuteQueryWithResult(ByRef req As String, ByRef result As GBasic.GMDBResultSet, ByRef nbr As Integer) As Boolean
        ExecuteQueryWithResult = MDB.ExecuteQueryWithResult(req, result, nbr)
    End Function
    Public Overloads Function ExecuteQueryWithResultNoNbr(ByRef Query As String, ByRef result As GBasic.GMDBResultSet) As Boolean
        ExecuteQueryWithResultNoNbr = MDB.ExecuteQueryWithResultNoNbr(Query, result)
    End Function

    ''' <summary>
    ''' The lookup wrappers pass their arguments ByRef unchanged, so whatever MRental or MGuarantee
    ''' assigns to them reaches the caller.
    ''' </summary>
    Public Function FindRental(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As GBasic.GBDouble, ByRef Rental As GRental) As Boolean
        FindRental = MRental.FindRental(CompanyCode, InternalRef, Rental)
    End Function
    Public Function FindRentalHisto(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As GBasic.GBDouble, ByRef Rental As GRental) As Boolean
        FindRentalHisto = MRental.FindRentalHisto(CompanyCode, InternalRef, Rental)
    End Function
    Public Function FindRentalWithArticleCode(ByRef CompanyCode As GBasic.GBString, ByRef articleCode As GBasic.GBString, ByRef Rentals As Collection) As Boolean
        FindRentalWithArticleCode = MRental.FindRentalWithArticleCode(CompanyCode, articleCode, Rentals)
    End Function
    Public Function FindRentalWithClientCode(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef Rentals As Collection) As Boolean
        FindRentalWithClientCode = MRental.FindRentalWithClientCode(CompanyCode, ClientCode, Rentals)
    End Function

    Public Overloads Function FindGuarantee(ByRef CompanyCode As GBasic.GBString, ByRef InternalRef As GBasic.GBDouble, ByRef Guarantee As GGuarantee) As Boolean
        FindGuarantee = MGuarantee.FindGuarantee(CompanyCode, InternalRef, Guarantee)
    End Function

    Public Overloads Function FindGuaranteeWithClientCode(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef Guarantees As GCollectionGGuarantee) As Boolean
        FindGuaranteeWithClientCode = MGuarantee.FindGuaranteeWithClientCode(CompanyCode, ClientCode, Guarantees)
    End Function


    ''' <summary>
    ''' The form is modal; the fields set here stay in place after ShowDialog returns and are
    ''' overwritten by the next call.
    ''' </summary>
    Public Sub ShowMainRental(ByVal frm As Windows.Forms.Form, ByVal FuncStdReq As FuncStandardReqPriceGroup, ByVal FuncContractReq As FuncPriceGroupOfContractCustomer, ByVal FuncFindTicket As FuncFindTicketShortcutKey)
        Dim f As New frmMainRental
        frmMainSale = frm
        GetStandardReqPriceGroup = FuncStdReq
        GetPriceGroupOfContractCustomer = FuncContractReq
        GetFindTicketShortcutKey = FuncFindTicket
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only the first three characters of StockTA reach the form, so ABCDE becomes ABC and a
    ''' shorter value passes whole; both values go into new GBString objects, so the caller's
    ''' StockSite object is not handed to the form.
    ''' </summary>
    Public Sub ShowStock(ByRef StockSite As GBasic.GBString, ByRef StockTA As String)
        Dim f As New frmRentalStock
        f.StockTA = New GBasic.GBString
        f.StockSite = New GBasic.GBString
        f.StockTA.Value = Left(StockTA, 3)
        f.StockSite.Value = StockSite.Value
        f.ShowDialog()
    End Sub


    ''' <summary>
    ''' Creates the helper objects the rest of the class assigns into; PrintingFormat,
    ''' _printSupport, Types and MDB stay Nothing until their own loaders run.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        Location = False

        Config = New GBasic.GConfig
        MMessage = New GBasic.GMMessage
        MRental = New GMRental
        MGuarantee = New GMGuarantee
        Rental = New GRental
        RConfig = New GRConfig
        returnWithPayment = New GBasic.GBBoolean
        CompanyCode = New GBasic.GBString
        CashdeskCode = New GBasic.GBString
        CashdeskModelCode = New GBasic.GBString
        SiteCode = New GBasic.GBString
        MDBReport = New GBasic.GMDBDAO
        MRRentalBook = New GMRRentalBook

    End Sub

    ''' <summary>
    ''' The article wrappers pass GCommit through unchanged, so whether MRental commits is decided
    ''' by the caller.
    ''' </summary>
    Public Function AddArticle(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef DivisionBadgeNumber As GBasic.GBInteger, ByRef articleCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean
        AddArticle = MRental.AddArticle(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, articleCode, GCommit)
    End Function
    Public Function ExchangeArticle(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef DivisionBadgeNumber As GBasic.GBInteger, ByRef articleCode As GBasic.GBString, ByRef NewArticleCode As GBasic.GBString) As Boolean
        ExchangeArticle = MRental.ExchangeArticle(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, articleCode, NewArticleCode)
    End Function
    Public Function CancelArticle(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef DivisionBadgeNumber As GBasic.GBInteger, ByRef TicketCode As GBasic.GBString, ByRef TicketMinunit As GBasic.GBInteger, ByRef GCommit As Boolean) As Boolean
        CancelArticle = MRental.CancelArticle(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, TicketCode, TicketMinunit, GCommit)
    End Function
    Public Function ChangeArticleCode(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef DivisionBadgeNumber As GBasic.GBInteger, ByRef articleCode As GBasic.GBString, ByRef NewArticleCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean
        ChangeArticleCode = MRental.ChangeArticleCode(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, articleCode, NewArticleCode, GCommit)
    End Function
    Public Function SetArticleCode(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef DivisionBadgeNumber As GBasic.GBInteger, ByRef TicketCode As GBasic.GBString, ByRef TicketMinunit As GBasic.GBInteger, ByRef articleCode As GBasic.GBString, ByRef GCommit As Boolean) As Boolean
        SetArticleCode = MRental.SetArticleCode(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, TicketCode, TicketMinunit, articleCode, GCommit)
    End Function
    Public Function FindArticleOnBadge(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef DivisionBadgeNumber As GBasic.GBInteger, ByRef articleCode As GBasic.GBString, ByRef Rental As GRental) As Boolean
        FindArticleOnBadge = MRental.FindArticleOnBadge(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, articleCode, Rental)
    End Function
    Public Function FindTicketOnBadge(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef DivisionBadgeNumber As GBasic.GBInteger, ByRef TicketCode As GBasic.GBString, ByRef TicketMinunit As GBasic.GBInteger, ByRef Rental As GRental) As Boolean
        FindTicketOnBadge = MRental.FindTicketOnBadge(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, TicketCode, TicketMinunit, Rental)
    End Function
    Public Function IsAlreadyRent(ByRef CompanyCode As GBasic.GBString, ByRef articleCode As GBasic.GBString) As Boolean
        IsAlreadyRent = MRental.IsAlreadyRent(CompanyCode, articleCode)
    End Function
    ''' <summary>
    ''' Duration and end date are computed by MRental; the result is written into the ByRef duration
    ''' or EndDate argument.
    ''' </summary>
    Public Function CalculateDuration(ByRef startDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef DurationType As GDeclaration.ETypeDuration, ByRef duration As GBasic.GBDouble) As Boolean
        CalculateDuration = MRental.CalculateDuration(startDate, EndDate, DurationType, duration)
    End Function
    Public Function CalculateEndDate(ByRef startDate As GBasic.GBDate, ByRef DurationType As GDeclaration.ETypeDuration, ByRef duration As GBasic.GBDouble, ByRef EndDate As GBasic.GBDate) As Boolean
        CalculateEndDate = MRental.CalculateEndDate(startDate, DurationType, duration, EndDate)
    End Function
    Public Function FindArticleOnBadge2(ByRef CompanyCode As GBasic.GBString, ByRef ClientCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef DivisionBadgeNumber As GBasic.GBInteger, ByRef articleCode As GBasic.GBString, ByRef Rental As GRental) As Boolean
        FindArticleOnBadge2 = MRental.FindArticleOnBadge2(CompanyCode, ClientCode, BadgeNumber, DivisionBadgeNumber, articleCode, Rental)
    End Function

    Public Function FindForReturnArticle(ByRef CompanyCode As GBasic.GBString, ByRef CliCode As GBasic.GBString, ByRef BadgeNumber As GBasic.GBString, ByRef EndDate As GBasic.GBDate, ByRef Amount As GBasic.GBDouble) As Boolean
        FindForReturnArticle = MRental.FindForReturnArticle(CompanyCode, CliCode, BadgeNumber, EndDate, Amount)
    End Function

    ''' <summary>
    ''' Stores the print support on every call, but resolves the printing format only while
    ''' PrintingFormat is Nothing. The card system is looked up with GGC.CompanyCode and its
    ''' configured card system code, while the printing format is looked up with this class's
    ''' CompanyCode. An empty format code leaves PrintingFormat Nothing, so the lookup is tried
    ''' again on the next call.
    ''' </summary>
    Public Sub SetCodeDecodeParameter(ByVal ps As GData.GPrintSupport)
        Dim printingFormatCode As New GBasic.GBString
        Dim cardSystem As New GGCardSystem.GCardSystem
        _printSupport = ps
        If PrintingFormat Is Nothing Then ' pas deja charger
            If cardSystem.Find(GGC.CompanyCode, GGC.CConfig.CardSystemCode.Value) Then
                printingFormatCode.Value = cardSystem.PrintingFormatCode.Value
            End If
            If printingFormatCode.Value <> "" Then
                PrintingFormat = New GData.GPrintingFormat
                If GD.FindPrintingFormat(CompanyCode, printingFormatCode, PrintingFormat) = False Then

                    ' Reset so a failed lookup is not mistaken for a loaded format and is retried
                    ' later.
                    PrintingFormat = Nothing
                End If
            End If
        End If

    End Sub

#Region "Interface d'impression par code barre"

    ''' <summary>
    ''' Sends the rented entries of Rentals to the device as badge divisions, then polls the request
    ''' until it reaches a final status. It returns the result of the last lookup of the request, so
    ''' it is True when the request was still found on the final pass, even after an UnknownDevice
    ''' or printer error that the operator closed. It is False when submission fails, the start wait
    ''' fails, the request disappears or a runtime error occurs.
    ''' </summary>
    Public Function CodeRental(ByRef WithPrintingFormat As Boolean, ByRef Rentals As GCollectionGRental, ByRef Request As GDevice.GRequest) As Boolean

        Dim GF As New GBasic.GBasicFile
        Dim Rental As GRental
        Dim RRental As GDevice.GRRental
        ' Any runtime error, for example when _printSupport or Cashier is Nothing, jumps to
        ' ErrorHandler and the function returns False.
        On Error GoTo ErrorHandler


        ' le message de status n'est traité que dans la caisse de lancement
        ' ajout d'une demande au device
        Request.RequestType = GDevice.GDeclaration.ERequestType.PrintRental
        Request.PaperSource = _printSupport.PrinterSource.Value
        Request.Support = New GBasic.GCodeAndCompany(_printSupport.Support.Code.Value, _printSupport.Support.CompanyCode.Value)
        Request.CompanyCode.Value = RConfig.SDCompanyCode.Value ' societe à prendre dans la config
        Request.CashDeskCode.Value = CashdeskCode.Value
        Request.CashDeskModelCode.Value = CashdeskModelCode.Value
        Request.UserCode.Value = Cashier.Code.Value ' on prend le caissier dans le device manager
        Request.LocalPrinterCode = _printSupport.Printer.LocalPrinterCode
        Request.DistantPrinterCode = _printSupport.Printer.DistantPrinterCode
        ' The code identifies the request together with the cash desk and printer codes when it is
        ' polled; client C42 gives RentalC42.
        Request.Code.Value = "Rental" & GGC.Client.Code.Value
        Request.Status = GDevice.GDeclaration.ERequestStatus.ReRequest
        Request.ClientCode.Value = GGC.Client.Code.Value

        ' Divisions are assigned before the loop so each rented entry carries a slot from 0 to 8
        ' onto the badge.
        SetDivisionBadgeNumber(Rentals)
        For Each Rental In Rentals
            ' Only entries in the ERSRent state are written; the others still get a division and,
            ' later, the serial number.
            If Rental.State = GDeclaration.ERentState.ERSRent Then
                RRental = New GDevice.GRRental
                RRental.Division = Rental.DivisionBadgeNumber.Value
                ' An entry without an article code is written as a ticket division with Stick
                ' False; one with an article code is written as an article division with its stick
                ' flag. DecodeRental reverses this mapping.
                If Rental.articleCode.Value = "" Then
                    RRental.DivisionState = GKDLibCS.Coding.Rental.DIVISION_STATE.STICKS
                    RRental.TicketCode = Rental.TicketCode.Value
                    RRental.Stick = False
                Else
                    RRental.DivisionState = GKDLibCS.Coding.Rental.DIVISION_STATE.SCARCITY
                    RRental.ArticleCode = Rental.articleCode.Value
                    RRental.Stick = Rental.WithStick

                End If

                Request.RRentals.Add(RRental)

            End If
        Next
        Dim bOk As Boolean
        ' With a loaded format, PrepareToEdit submits the request in place of AddNew, after the
        ' format code is copied in.
        If WithPrintingFormat And Not PrintingFormat Is Nothing Then ' recuperer ce format d'impression et l'assigner a la requete
            Request.PrintingFormatCode.Value = PrintingFormat.Code.Value ' assigner une requete avec un autre format                
            bOk = PrintingFormat.PrepareToEdit(Request, False) ' preparer l'injection du format dans la requete

        Else
            bOk = Request.AddNew()
        End If

        If bOk = False Then
            CodeRental = False
            Exit Function
        End If


        ' If the device has not begun treating the request when this wait returns False, the else
        ' branch removes the waiting request and stops the paused print.
        bOk = Request.WaitUntilBeginningTreatingRequest(10) ' attendre le début du traitement avant d'annuler la requete.

        Dim bEncore As Boolean
        Dim choix As Short
        If bOk Then
            bEncore = True
            Do While bEncore
                ' Each pass reloads Request from the in-process store, refreshing its status and
                ' serial number; when it is no longer found, the loop ends with bOk False.
                bOk = GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, Request)
                If bOk Then
                    ' A non-empty serial number is copied into every entry of Rentals, including
                    ' those not written to the badge.
                    If Request.SerialNumber.Value <> "" Then ' le gestionnaire de matériel à attribué un numéro de badge
                        For Each Rental In Rentals
                            Rental.BadgeNumber.Value = Request.SerialNumber.Value
                        Next
                    End If

                    Select Case Request.Status
                        ' These statuses keep the loop polling without showing anything.
                        Case GDevice.GDeclaration.ERequestStatus.CodePossible, GDevice.GDeclaration.ERequestStatus.WaitToBeginTreatingRequest, GDevice.GDeclaration.ERequestStatus.TreatedByOperator, GDevice.GDeclaration.ERequestStatus.WaitResult, GDevice.GDeclaration.ERequestStatus.Waiting, GDevice.GDeclaration.ERequestStatus.DistantDeviceError
                            bEncore = True
                        Case GDevice.GDeclaration.ERequestStatus.Ok
                            bEncore = False
                        Case GDevice.GDeclaration.ERequestStatus.UnknownDevice
                            MsgBox(GDevice.GRequest.GetStatus(Request.Status), , _printSupport.Support.Label.Value & " (" & _printSupport.Printer.PrinterName & " " & Trim(Str(_printSupport.Printer.LocalPrinterCode)) & ")")
                            bEncore = False


                        ' Printing errors are shown once, written back as TreatedByOperator and
                        ' end the loop.
                        Case GDevice.GDeclaration.ERequestStatus.ErrorCopyBMPToPrinterTray, _
                            GDevice.GDeclaration.ERequestStatus.ErrorCopyBMPToNetworkTray, _
                            GDevice.GDeclaration.ERequestStatus.ErrorCopyFileToPrinterTray, _
                            GDevice.GDeclaration.ERequestStatus.ErrorPrinterNotFound, _
                            GDevice.GDeclaration.ERequestStatus.ErrorCreateReportJob
                            MsgBox(GDevice.GRequest.GetStatus(Request.Status), , _printSupport.Support.Label.Value & " (" & _printSupport.Printer.PrinterName & " " & Trim(Str(_printSupport.Printer.LocalPrinterCode)) & ")")

                            Request.Status = GDevice.GDeclaration.ERequestStatus.TreatedByOperator
                            Request.UpdateInProcess()
                            bEncore = False

                        Case Else
                            ' Retry writes DistantDeviceError, which is in the keep-polling list,
                            ' so the loop waits again; Cancel writes TreatedByOperator and ends
                            ' it.
                            choix = MsgBox(GDevice.GRequest.GetStatus(Request.Status), MsgBoxStyle.RetryCancel, _printSupport.Support.Label.Value & " (" & _printSupport.Printer.PrinterName & " " & Trim(Str(_printSupport.Printer.LocalPrinterCode)) & ")")
                            If choix = MsgBoxResult.Cancel Then
                                Request.Status = GDevice.GDeclaration.ERequestStatus.TreatedByOperator
                                Request.UpdateInProcess()
                                bEncore = False
                            Else
                                Request.Status = GDevice.GDeclaration.ERequestStatus.DistantDeviceError
                                Request.UpdateInProcess()
                                bEncore = True
                            End If
                    End Select

                    ' A finished request is removed from the in-process store; otherwise
                    ' Sleep(250) pauses before the next lookup.
                    If bEncore = False Then
                        Request.DeleteInProcess(False)
                    Else
                        Sleep(250)
                    End If
                Else
                    bEncore = False
                End If
            Loop
            CodeRental = bOk
        Else
            Request.DeleteWait()
            GDev.StopPausePrint(Request.LocalPrinterCode)
            CodeRental = bOk
        End If
        Exit Function
ErrorHandler:
        CodeRental = False
    End Function

    ''' <summary>
    ''' Asks the user to present the badge, sends a decode request and turns each division read back
    ''' into a GRental added to Rentals. It fails when the user does not answer Yes, the request
    ''' fails, the badge belongs to another client than the current one, or its client cannot be
    ''' found.
    ''' </summary>
    Friend Function DecodeRental(ByRef Rentals As GCollectionGRental, ByRef BadgeNumber As GBasic.GBString) As Boolean

        Dim RRental As New GDevice.GRRental
        Dim Rental As GRental
        Dim Request As New GDevice.GRequest
        Dim i As Short
        Dim bOk As Boolean

        ' message d'avertissement juste ici pour préviser l'utilisateur
        If GUI.GMessageBox.Question(MMessage.FindMessage(8, EGDrariRia.EmsgPutBadge), MMessage.FindMessage(8, EGDrariRia.EputBadgeTitle), MsgBoxStyle.OkOnly) <> MsgBoxResult.Yes Then
            DecodeRental = False
            Exit Function
        End If
        If RequestRental(GDevice.GDeclaration.ERequestType.DecodeRentals, Request) Then
            ' An existing current client must match the badge's client; with no current client,
            ' the badge's client is loaded, and GGC.Client is reset to Nothing if that lookup
            ' fails.
            If Not GGC.Client Is Nothing Then
                If GGC.Client.Code.Value <> Request.ClientCode.Value Then
                    GUI.GMessageBox.Exclamation(MMessage.FindMessage(8, EGDrariRia.EmsgOtherClient), MMessage.FindMessage(8, EGDrariRia.EputBadgeTitle))
                    DecodeRental = False
                    Exit Function
                End If
            Else
                GGC.Client = New GGCLient.GClient
                If GGC.FindClient(CompanyCode, Request.ClientCode, GGC.Client) = False Then
                    GGC.Client = Nothing
                    GUI.GMessageBox.Exclamation(MMessage.FindMessage(8, EGDrariRia.EmsgEmptyBadge), MMessage.FindMessage(8, EGDrariRia.EputBadgeTitle))
                    DecodeRental = False
                    Exit Function
                End If

            End If
            bOk = Request.FindFirstRental(RRental)
            ' The ByRef BadgeNumber receives the serial number even when the badge holds no
            ' rental.
            BadgeNumber.Value = Request.SerialNumber.Value
            i = 1
            Do While bOk

                Rental = New GRental
                Rental.BadgeNumber.Value = Request.SerialNumber.Value
                Rental.DivisionBadgeNumber.Value = RRental.Division
                Rental.WithStick = RRental.Stick
                Rental.State = GDeclaration.ERentState.ERSRent
                Rental.IsOnBadge = True

                ' Ticket divisions are matched with minimal unit 1 and article divisions by
                ' article code; both lookups fill the same Rental object through GRentI.
                If RRental.DivisionState = GKDLibCS.Coding.Rental.DIVISION_STATE.STICKS Then
                    Rental.TicketCode.Value = RRental.TicketCode
                    Rental.TicketMinunit.Value = 1
                    bOk = GRentI.FindTicketOnBadge(CompanyCode, GGC.Client.Code, Rental.BadgeNumber, Rental.DivisionBadgeNumber, Rental.TicketCode, Rental.TicketMinunit, Rental)
                Else
                    Rental.articleCode.Value = CStr(RRental.ArticleCode)
                    bOk = GRentI.FindArticleOnBadge(CompanyCode, GGC.Client.Code, Rental.BadgeNumber, Rental.DivisionBadgeNumber, Rental.articleCode, Rental)
                End If

                ' A matched rental is keyed by its InternalRef and an unmatched one by its
                ' position; if the first division matches InternalRef 1532 and the second does
                ' not, the keys are 1532 and 2.
                If bOk Then
                    Rental.XKey = CStr(Rental.InternalRef.Value)
                    Rentals.Add(Rental, CStr(Rental.InternalRef.Value))
                Else
                    Rental.XKey = CStr(i)
                    Rentals.Add(Rental, CStr(i))

                End If
                ' The counter advances for every division read, so fallback keys follow position
                ' on the badge, not the count of unmatched entries.
                i = i + 1
                bOk = Request.FindNextRental(RRental)
            Loop
            DecodeRental = True

        Else
            DecodeRental = False

        End If
    End Function

    ''' <summary>
    ''' Submits a request of the given type and polls it the same way as CodeRental, without
    ''' division data or a serial-number copy; the caller reads the result from the updated Request.
    ''' The code is one per cash desk, so cash desk 03 gives RentalDecode-03. It returns False when
    ''' AddNew or the start wait fails or the request disappears.
    ''' </summary>
    Private Function RequestRental(ByRef RequestType As GDevice.GDeclaration.ERequestType, ByRef Request As GDevice.GRequest) As Boolean

        Dim GF As New GBasic.GBasicFile

        ' le message de status n'est traité que dans la caisse de lancement
        ' ajout d'une demande au device
        Request.RequestType = RequestType
        Request.PaperSource = _printSupport.PrinterSource.Value
        Request.CompanyCode.Value = RConfig.SDCompanyCode.Value ' societe à prendre dans la config
        Request.CashDeskCode.Value = CashdeskCode.Value
        Request.CashDeskModelCode.Value = CashdeskModelCode.Value
        Request.LocalPrinterCode = _printSupport.Printer.LocalPrinterCode
        Request.DistantPrinterCode = _printSupport.Printer.DistantPrinterCode
        Request.Code.Value = "RentalDecode" & "-" & CashdeskCode.Value
        Request.Status = GDevice.GDeclaration.ERequestStatus.ReRequest

        If Request.AddNew() = False Then
            RequestRental = False
            Exit Function
        End If
        Dim bEncore, bOk As Boolean
        Dim choix As Short
        If Request.WaitUntilBeginningTreatingRequest(10) Then
            bEncore = True
            Do While bEncore
                bOk = GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, Request)
                If bOk Then

                    Select Case Request.Status
                        Case GDevice.GDeclaration.ERequestStatus.CodePossible, GDevice.GDeclaration.ERequestStatus.WaitToBeginTreatingRequest, GDevice.GDeclaration.ERequestStatus.TreatedByOperator, GDevice.GDeclaration.ERequestStatus.WaitResult, GDevice.GDeclaration.ERequestStatus.Waiting, GDevice.GDeclaration.ERequestStatus.DistantDeviceError
                            bEncore = True

                        Case GDevice.GDeclaration.ERequestStatus.Ok
                            bEncore = False
                        Case GDevice.GDeclaration.ERequestStatus.UnknownDevice
                            MsgBox(GDevice.GRequest.GetStatus(Request.Status), , _printSupport.Support.Label.Value & " (" & _printSupport.Printer.PrinterName & " " & Trim(Str(_printSupport.Printer.LocalPrinterCode)) & ")")
                            bEncore = False


                        Case GDevice.GDeclaration.ERequestStatus.ErrorCopyBMPToPrinterTray, _
                            GDevice.GDeclaration.ERequestStatus.ErrorCopyBMPToNetworkTray, _
                            GDevice.GDeclaration.ERequestStatus.ErrorCopyFileToPrinterTray, _
                            GDevice.GDeclaration.ERequestStatus.ErrorPrinterNotFound, _
                            GDevice.GDeclaration.ERequestStatus.ErrorCreateReportJob
                            MsgBox(GDevice.GRequest.GetStatus(Request.Status), , _printSupport.Support.Label.Value & " (" & _printSupport.Printer.PrinterName & " " & Trim(Str(_printSupport.Printer.LocalPrinterCode)) & ")")
                            Request.Status = GDevice.GDeclaration.ERequestStatus.TreatedByOperator
                            Request.UpdateInProcess()
                            bEncore = False

                        Case Else
                            choix = MsgBox(GDevice.GRequest.GetStatus(Request.Status), MsgBoxStyle.RetryCancel, _printSupport.Support.Label.Value & " (" & _printSupport.Printer.PrinterName & " " & Trim(Str(_printSupport.Printer.LocalPrinterCode)) & ")")
                            If choix = MsgBoxResult.Cancel Then
                                Request.Status = GDevice.GDeclaration.ERequestStatus.TreatedByOperator
                                Request.UpdateInProcess()

                                bEncore = False
                            Else
                                Request.Status = GDevice.GDeclaration.ERequestStatus.DistantDeviceError
                                Request.UpdateInProcess()
                                bEncore = True
                            End If
                    End Select

                    If bEncore = False Then
                        Request.DeleteInProcess(False)
                    Else
                        Sleep(250)
                    End If
                Else
                    bEncore = False
                End If
            Loop
            RequestRental = bOk
        Else
            Request.DeleteWait()  ' pour tuer le message device
            GDev.StopPausePrint(Request.LocalPrinterCode)

            RequestRental = bOk
        End If


    End Function


    ''' <summary>
    ''' Gives every rental with a negative division the lowest free slot from 0 to 8, after a first
    ''' pass marks the slots already taken. With slots 0 and 2 taken, two new rentals get 1 and 3.
    ''' When all nine are taken, a new rental keeps its negative value. Existing divisions must lie
    ''' in 0 to 8, the bounds of the array.
    ''' </summary>
    Private Sub SetDivisionBadgeNumber(ByVal Rentals As GCollectionGRental)

        Dim Rental As GRental
        Dim DivisionDisponible(8) As Boolean
        Dim Division As Short

        For Each Rental In Rentals
            If Rental.DivisionBadgeNumber.Value >= 0 Then
                DivisionDisponible(Rental.DivisionBadgeNumber.Value) = True
            End If
        Next
        For Each Rental In Rentals
            If Rental.DivisionBadgeNumber.Value < 0 Then
                For Division = 0 To 8
                    If Not DivisionDisponible(Division) Then
                        Rental.DivisionBadgeNumber.Value = Division
                        DivisionDisponible(Division) = True
                        Exit For
                    End If
                Next
            End If
        Next
    End Sub

#End Region

    ''' <summary>
    ''' The parameter shadows the SiteCode field, so only the ini value changes here.
    ''' </summary>
    Public Function UpdateSiteCode(ByRef SiteCode As GBasic.GBString) As Boolean
        UpdateSiteCode = Config.WriteString("Parameters", "SiteCode", SiteCode.Value)
    End Function

    ''' <summary>
    ''' With DSNReport GReportRental, the string becomes DSN=GReportRental;UID= followed by the user
    ''' name, then ;PWD= and the password, ending with a semicolon.
    ''' </summary>
    Public Sub InitCR()
        CR.Connect = "DSN=" & GRentI.DSNReport & ";UID=" & GB.UserName & ";PWD=" & GB.Password & ";"
    End Sub

    ' supprimer un historique de location
    Public Overloads Function DeleteRentalHisto(ByRef Rental As GRental, ByRef GCommit As Boolean) As Boolean
        DeleteRentalHisto = MRental.DeleteRentalHisto(Rental, GCommit)
    End Function

    ''' <summary>
    ''' Returns the enum's default value when there is no connection.
    ''' </summary>
    Public ReadOnly Property BaseType() As GBasic.GDeclaration.EDBDriverType

        Get

            If Not MDB Is Nothing Then
                BaseType = MDB.BaseType
            End If
        End Get

    End Property

    Public ReadOnly Property DSN() As String
        Get
            Return _DSN
        End Get
    End Property


    ''' <summary>
    ''' Without a connection the query is returned unchanged.
    ''' </summary>
    Function MakeQueryUnicode(ByVal query As String) As String

        If Not MDB Is Nothing Then
            MakeQueryUnicode = MDB.MakeQueryUnicode(query)
        Else
            MakeQueryUnicode = query
        End If

    End Function

    ''' <summary>
    ''' Creates a new GMDB on each call and opens it with the current DSN; MDB stays assigned even
    ''' when Init fails, so BaseType and the wrappers still reach it.
    ''' </summary>
    Public Function ConnectDB() As Boolean

        MDB = New GBasic.GMDB
        ConnectDB = MDB.Init(DSN)
    End Function

    ''' <summary>
    ''' After this, BaseType and MakeQueryUnicode fall back to their no-connection results, while
    ''' the query wrappers raise on the cleared MDB.
    ''' </summary>
    Public Sub DisconnectDB()

        If Not MDB Is Nothing Then
            MDB.Dispose()
            MDB = Nothing
        End If
    End Sub

    Public ReadOnly Property JobType() As GBasic.GDeclaration.EDBJob Implements GBasic.IDatabaseConfigurator.JobType
        Get
            Return GBasic.GDeclaration.EDBJob.EDBJMain
        End Get
    End Property

    ''' <summary>
    ''' The CompanyCode argument is not used; the local Config shadows the shared one, so this
    ''' lookup leaves the shared Config untouched.
    ''' </summary>
    Public Function GetDSN(ByVal CompanyCode As String) As GBasic.GDsn Implements GBasic.IDatabaseConfigurator.GetDSN
        Dim dsnName As String = DSN
        ' Before Init has set the DSN, it is read from the ini, defaulting to DrariRia when the
        ' key is absent.
        If String.IsNullOrEmpty(dsnName) Then
            Dim Config As New GBasic.GConfig
            Config.Init(GB.GLocalPath & "\LocalIni\DrariRia.ini")
            Config.ReadString("Database", "DrariRia", "DrariRia", dsnName)
        End If
        Return GBasic.GDsn.GetDSN(dsnName)
    End Function

    Public ReadOnly Property DataTransfertScriptName() As String Implements GBasic.IDatabaseConfigurator.DataTransfertScriptName
        Get
            Return "CDrariRia.G7"
        End Get
    End Property

    Public ReadOnly Property ScriptName() As String Implements GBasic.IDatabaseConfigurator.ScriptName
        Get
            Return "CDrariRia.JPA"
        End Get
    End Property

    ''' <summary>
    ''' The same name is returned whatever company or season is passed.
    ''' </summary>
    Public ReadOnly Property SQLServerDBName(ByVal CompanyCode As String) As String Implements GBasic.IDatabaseConfigurator.SQLServerDBName
        Get
            Return "DrariRia"
        End Get
    End Property

    Public ReadOnly Property SQLServerFileName(ByVal CompanyCode As String, ByVal SeasonCode As String) As String Implements GBasic.IDatabaseConfigurator.SQLServerFileName
        Get
            Return "DrariRia"
        End Get
    End Property

    ''' <inheritdoc />
    Public ReadOnly Property HasPhotoPath() As Boolean Implements GBasic.IDatabaseConfigurator.HasPhotoPath
        Get
            ' No photo path is offered: the getter returns Nothing and the setter ignores its
            ' value.
            Return False
        End Get
    End Property

    ''' <inheritdoc />
    Public Property PhotoPath() As String Implements GBasic.IDatabaseConfigurator.PhotoPath
        Get
            Return Nothing
        End Get
        Set(ByVal value As String)
            ' Not implemented
        End Set
    End Property

    ''' <summary>
    ''' Message numbers passed with 8 to MMessage.FindMessage when DecodeRental builds its prompts
    ''' and warnings.
    ''' </summary>
    Private Enum EGDrariRia
        '__________________________________________________________________________________
        ' message pour la prise de badge
        EmsgPutBadge = 0
        EputBadgeTitle = 1
        EmsgEmptyBadge = 2
        EmsgOtherClient = 3

    End Enum


    ''' <summary>
    ''' Callback types supplied to ShowMainRental; the shortcut callback reports a match through its
    ''' Boolean result and returns the ticket code through its ByRef argument.
    ''' </summary>
    Delegate Function FuncPriceGroupOfContractCustomer(ByVal ContractCustomer As GData.GContractCustomer) As String
    Delegate Function FuncStandardReqPriceGroup(ByVal CompanyCode As GBasic.GBString) As String

    Delegate Function FuncFindTicketShortcutKey(ByVal KeyCode As Short, ByVal Shift As Short, ByRef TicketCode As String) As Boolean

End Class
