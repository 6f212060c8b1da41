' Computes invoices for contract customers. It connects to the per-company invoicing database and
' creates it when missing, builds turnover and payment follow-up figures, turns cash-desk sale or
' order operations into invoice lines, and produces control and customer-account reports. Init or
' InitForInventory must run first: it loads GInvoicing.ini into config, loads the message
' catalogue, sets _DSN, opens MDB and sets GGlobal.InitOK so that later calls skip it. An invoice
' is built by AddNewInvoice through GII.CalculateInvoice, which runs CalculateInvoiceDetail
' (operation lines, then CalculateAdjustment and the follow-up's extra lines) and
' CalculatePaymentDetail, adding up the totals on the GInvoice as it goes. Most lookups simply
' delegate to the GGlobal managers, and the constructor replaces those managers for every new
' instance.
Imports GBasic
Imports GBasic.GDeclaration
Imports GAccount.GAAccount
Imports GAccount.GADeclaration
Imports GData.GDataProxy

Public Class GGInvoicing
    Implements IDatabaseConfigurator
    ''' <summary>
    ''' Receives GB.Error when Init or InitForInventory starts the base module.
    ''' CalculateInvoiceDetail reports a missing ticket label through GII.Error_Renamed, not through
    ''' this field.
    ''' </summary>
    Public Error_Renamed As GError
    ''' <summary>
    ''' Data source name for this company. InitDB or InitForInventory build it from the GInvoicing
    ''' key of the ini followed by the company code. While it is empty, GetDSN reads the ini itself.
    ''' </summary>
    Private _DSN As String
    ''' <summary>
    ''' Invoicing config row for the company. Init loads it with FindConfig; when no row exists,
    ''' Init stamps the company code on it and inserts it. Later code reads NullInvoice and
    ''' IMoreInfo from the instance reached through GII.
    ''' </summary>
    Public IConfig As GIConfig
    ''' <summary>
    ''' Message catalogue, the same object as GGlobal.MMessage. Init loads it from the file named by
    ''' the Message key of the ini, relative to GB.G7Path. CalculateInvoiceDetail reads error texts
    ''' from it.
    ''' </summary>
    Public MMessage As GMMessage
    ''' <summary>
    ''' GInvoicing.ini once Init or InitForInventory has called config.Init on it. InitDB reads the
    ''' Database section from it, WriteDriverTypeInConfig writes to that section, and InitDB reads
    ''' the application version from it when it creates a SQL Server database.
    ''' </summary>
    Public config As GBasic.GConfig
    ''' <summary>
    ''' Contract customer codes checked by CalculateInvoiceDetail on global runs (IGlobal True) for
    ''' order-entry customers. A listed code makes the more-info query include the
    ''' remaining-quantity part.
    ''' </summary>
    Public ExistOrderMIs As New GBasic.GCollectionGBString
    ''' <summary>
    ''' Same role as ExistOrderMIs for sale-operation customers, checked when the customer is not on
    ''' order entry.
    ''' </summary>
    Public ExistSaleMIs As New GBasic.GCollectionGBString
    ''' <summary>
    ''' Detail presentation flag sets built in Class_Initialize_Renamed. MInvoice1 combines every
    ''' column: operation date, reference, label, quantity, unit price, tax, amount and voucher.
    ''' </summary>
    Public MInvoice1 As GDeclaration.EIDetailPresentation
    ''' <summary>
    ''' The MInvoice1 columns without the voucher.
    ''' </summary>
    Public MInvoice2 As GDeclaration.EIDetailPresentation
    ''' <summary>
    ''' The MInvoice2 columns without the operation date.
    ''' </summary>
    Public MInvoice3 As GDeclaration.EIDetailPresentation
    ''' <summary>
    ''' True only when InitForInventory found the database and MDB.Init succeeded on it.
    ''' ExistInvoicesForInventory returns False without querying while this is False.
    ''' </summary>
    Private _DatabaseExist As Boolean

#Region "IDatabaseConfigurator implementation"
    ''' <summary>
    ''' Driver type of MDB, or 0 when MDB is Nothing. Callers such as CopyConf's setup and the SQL
    ''' builders can read it before a connection exists.
    ''' </summary>
    Public ReadOnly Property BaseType() As EDBDriverType
        Get
            If MDB IsNot Nothing Then
                BaseType = MDB.BaseType
            Else
                BaseType = 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Exposes _DSN, which stays empty until InitDB or InitForInventory has run.
    ''' </summary>
    Public ReadOnly Property DSN() As String
        Get
            Return _DSN
        End Get
    End Property

    ''' <summary>
    ''' Passes the query through MDB's Unicode rewrite. When there is no MDB object, the query comes
    ''' back unchanged.
    ''' </summary>
    Public Function MakeQueryUnicode(ByVal query As String) As String
        If MDB IsNot Nothing Then
            Return MDB.MakeQueryUnicode(query)
        Else
            Return query
        End If
    End Function

    ''' <summary>
    ''' False when there is no MDB object; otherwise MDB's own SQL Server Unicode check decides.
    ''' </summary>
    Public Function IsDataBaseUnicode() As Boolean
        If MDB IsNot Nothing Then
            Return MDB.IsSQLServerUnicode
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Replaces MDB with a new GMDB and opens it on DSN, so _DSN must already be set. The previous
    ''' MDB object is not disposed here.
    ''' </summary>
    Public Function ConnectDB() As Boolean
        MDB = New GBasic.GMDB
        Return MDB.Init(DSN)
    End Function

    ''' <summary>
    ''' Disposes whatever MDB currently holds, so MDB must have been created by ConnectDB or
    ''' Class_Initialize_Renamed first.
    ''' </summary>
    Public Sub DisconnectDB()
        MDB.Dispose()
    End Sub

    ''' <summary>
    ''' Always reports EDBJISManager as the job type for this database.
    ''' </summary>
    Public ReadOnly Property JobType() As GBasic.GDeclaration.EDBJob Implements GBasic.IDatabaseConfigurator.JobType
        Get
            JobType = GBasic.GDeclaration.EDBJob.EDBJISManager
        End Get
    End Property

    ''' <summary>
    ''' Resolves the GDsn for this database. It uses _DSN when Init has already set it. Otherwise it
    ''' reads the GInvoicing key of the Database section, with "GInvoicing" passed as the default,
    ''' and appends CompanyCode. For company "01" with the default kept, the name is "GInvoicing01".
    ''' The name is then resolved through GDsn.GetDSN.
    ''' </summary>
    Public Function GetDSN(ByVal CompanyCode As String) As GDsn Implements GBasic.IDatabaseConfigurator.GetDSN
        Dim DSN As String

        DSN = Me.DSN
        ' CompanyCode matters only on this path. Once _DSN is set, the argument is ignored and the
        ' stored name is used whatever company is passed.
        If String.IsNullOrEmpty(DSN) Then
            Dim config As GConfig = New GConfig()
            config.Init(GB.GPath & "\INI\GInvoicing.ini")

            config.ReadString("Database", "GInvoicing", "GInvoicing", DSN, False)
            DSN = GetDSNName(DSN, CompanyCode)
        End If

        GetDSN = GDsn.GetDSN(DSN)
    End Function

    ''' <summary>
    ''' Fixed name of the data-transfer script reported through the configurator interface.
    ''' </summary>
    Public ReadOnly Property DataTransfertScriptName() As String Implements GBasic.IDatabaseConfigurator.DataTransfertScriptName
        Get
            Return "CGInvoicing.G7"
        End Get
    End Property

    ''' <summary>
    ''' Fixed name of the creation script. InitDB passes it to GSQLServer.GetScriptPath when it has
    ''' to create the SQL Server database.
    ''' </summary>
    Public ReadOnly Property ScriptName() As String Implements GBasic.IDatabaseConfigurator.ScriptName
        Get
            Return "CGInvoicing.JPA"
        End Get
    End Property

    ''' <summary>
    ''' SQL Server database name: "GInvoicing" plus the company code, with "_" and
    ''' GB.ActiveSeasonCode added when the active season is not the current one. Company "A1" in a
    ''' past season "S2" gives "GInvoicingA1_S2"; in the current season it gives "GInvoicingA1".
    ''' </summary>
    Public ReadOnly Property SQLServerDBName(ByVal CompanyCode As String) As String Implements GBasic.IDatabaseConfigurator.SQLServerDBName
        Get
            If GB.IsSeasonCurrent Then
                Return "GInvoicing" & CompanyCode

            Else
                Return "GInvoicing" & CompanyCode & "_" & GB.ActiveSeasonCode
            End If
        End Get
    End Property

    ''' <summary>
    ''' The file name always carries the season, e.g. "GInvoicingA1_S2", even in the current season
    ''' when SQLServerDBName leaves the season out.
    ''' </summary>
    Public ReadOnly Property SQLServerFileName(ByVal CompanyCode As String, ByVal SeasonCode As String) As String Implements GBasic.IDatabaseConfigurator.SQLServerFileName
        Get
            Return "GInvoicing" & CompanyCode & "_" & SeasonCode
        End Get
    End Property

    ''' <summary>
    ''' This database has no photo folder: HasPhotoPath is always False, PhotoPath always returns
    ''' Nothing, and assignments to PhotoPath are ignored.
    ''' </summary>
    Public ReadOnly Property HasPhotoPath() As Boolean Implements GBasic.IDatabaseConfigurator.HasPhotoPath
        Get
            Return False
        End Get
    End Property

    Public Property PhotoPath() As String Implements GBasic.IDatabaseConfigurator.PhotoPath
        Get
            Return Nothing
        End Get
        Set(ByVal Value As String)

        End Set
    End Property

    ''' <summary>
    ''' The lock, transaction and query members from here to the end of the region forward straight
    ''' to MDB and return its result. They therefore need MDB to be opened by Init, InitDB or
    ''' ConnectDB first.
    ''' </summary>
    Public Function LockDatabase() As Boolean
        Return MDB.LockDatabase()
    End Function

    Public Function UnLockDatabase() As Boolean
        Return MDB.UnLockDatabase()
    End Function

    Public Function LockTable(ByRef table As String) As Boolean
        Return MDB.LockTable(table)
    End Function

    Public Function UnLockTable(ByRef table As String) As Boolean
        Return MDB.UnLockTable(table)
    End Function

    Public Function BeginTransaction() As Boolean
        Return MDB.BeginTransaction()
    End Function

    Public Function EndTransaction(ByRef result As Boolean) As Boolean
        Return MDB.EndTransaction(result)
    End Function

    Public Function ExecuteQuery(ByRef query As String) As Boolean
        Return MDB.ExecuteQuery(query)
    End Function

    ''' <summary>
    ''' Nbr receives the row count reported by MDB. GenerateSalePaymentInvoice relies on it to tell
    ''' an empty result from a filled one.
    ''' </summary>
    Public Function ExecuteQueryWithResult(ByRef query As String, ByRef result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
        Return MDB.ExecuteQueryWithResult(query, result, Nbr)
    End Function

    Public Function ExecuteQueryWithResultNoNbr(ByRef query As String, ByRef result As GMDBResultSet) As Boolean
        Return MDB.ExecuteQueryWithResultNoNbr(query, result)
    End Function

#End Region

    ''' <summary>
    ''' The lookups below delegate to the GGlobal managers created in Class_Initialize_Renamed and
    ''' return their success flag. Found records come back through the ByRef arguments, so callers
    ''' must pass instances to be filled.
    ''' </summary>
    Public Function FindCCFollowup(ByRef CompanyCode As GBString, ByRef CCCompanyCode As GBString, ByRef CCCode As GBString, ByRef InvType As EInvoiceType, ByRef CCFollowup As GCCFollowUp) As Boolean
        FindCCFollowup = GGlobal.MFollowUp.FindCCFollowup(CompanyCode, CCCompanyCode, CCCode, InvType, CCFollowup)
    End Function

    Public Function FindInvoice(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Invoice As GInvoice) As Boolean
        FindInvoice = GGlobal.MInvoice.FindInvoice(CompanyCode, Code, Invoice)
    End Function

    Public Function FindPayment(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Payment As GPayment) As Boolean
        FindPayment = GGlobal.MPayment.FindPayment(CompanyCode, Code, Payment)
    End Function

    Public Function FindAdjustmentOperation(ByRef CompanyCode As GBString, ByRef InternalRef As Double, ByRef AdjustmentOperation As GAdjustmentOperation) As Boolean
        FindAdjustmentOperation = GGlobal.MInvoice.FindAdjustmentOperation(CompanyCode, InternalRef, AdjustmentOperation)
    End Function


    Public Function FindConfig(ByRef CompanyCode As GBString, ByRef InvoiceConfig As GIConfig) As Boolean
        FindConfig = GGlobal.MInvoice.FindConfig(CompanyCode, InvoiceConfig)
    End Function

    ''' <summary>
    ''' Delegates to MInvoice.FindControlInvoiceWithContractCustomer, whose name differs from this
    ''' method's. InvType is passed through unchanged.
    ''' </summary>
    Public Function FindInvoiceWithContractCustomer(ByRef CCCompanyCode As GBString, ByRef CCCode As GBString, ByRef group As GData.GGroup, ByRef InvType As EInvoiceType, ByRef Invoice As GInvoice) As Boolean
        FindInvoiceWithContractCustomer = GGlobal.MInvoice.FindControlInvoiceWithContractCustomer(CCCompanyCode, CCCode, group, InvType, Invoice)
    End Function

    Public Function FindAllControlInvoicesWithContractCustomer(ByVal CCCompanyCode As GBString, ByVal CCCode As GBString, ByVal group As GData.GGroup) As List(Of GInvoice)
        Return GGlobal.MInvoice.FindAllControlInvoicesWithContractCustomer(CCCompanyCode, CCCode, group)
    End Function

    Public Function FindLastInvoiceDateBeforeMe(ByRef CCCompanyCode As GBString, ByRef CCCode As GBString, ByRef InvoiceCode As GBString, ByRef group As GData.GGroup, ByRef InvType As EInvoiceType, ByRef Code As GBString, ByRef LDate As GBDate) As Boolean
        FindLastInvoiceDateBeforeMe = GGlobal.MInvoice.FindLastInvoiceDateBeforeMe(CCCompanyCode, CCCode, InvoiceCode, group, InvType, Code, LDate)
    End Function

    Public Function GetPaymentTotal(ByRef ContractCustomer As GData.GContractCustomer, ByRef Amount As GBDouble) As Boolean
        GetPaymentTotal = GGlobal.MPayment.GetPaymentTotal(ContractCustomer, Amount)
    End Function

    Public Function GetGuaranteeTotal(ByRef ContractCustomer As GData.GContractCustomer, ByRef Guarantee As GBDouble) As Boolean
        GetGuaranteeTotal = GGlobal.MPayment.GetGuaranteeTotal(ContractCustomer, Guarantee)
    End Function

    Public Function GetLastPaymentDate(ByVal B2B As GData.GContractCustomer, ByRef PaymentDate As GBDate) As Boolean
        Return GGlobal.MPayment.GetLastPaymentDate(B2B, PaymentDate)
    End Function

    Public Function GetInvoiceTotal(ByRef ContractCustomer As GData.GContractCustomer, ByRef Amount As GBDouble) As Boolean
        GetInvoiceTotal = GGlobal.MInvoice.GetInvoiceTotal(ContractCustomer, Amount)
    End Function

    Public Function GetSaleAmountTotal(ByRef ContractCustomer As GData.GContractCustomer, ByRef SaleAmount As GBDouble) As Boolean
        GetSaleAmountTotal = GGlobal.MInvoice.GetSaleAmountTotal(ContractCustomer, SaleAmount)
    End Function

    Public Function GetRemainMax(ByVal B2B As GCodeAndCompany, ByRef RemainMax As GBDouble) As Boolean
        Return GGlobal.MInvoice.GetRemainMax(B2B, RemainMax)
    End Function

    Public Function FindFirstInformationDetailByCustomer(ByRef CompanyCode As GBString, ByRef InfoDetail As GInformationDetail, ByRef CustomerCode As GBString) As Boolean
        FindFirstInformationDetailByCustomer = GGlobal.MInvoice.FindFirstInformationDetailByCustomer(CompanyCode, InfoDetail, CustomerCode)
    End Function


    Public Function FindNextInformationDetailByCustomer(ByRef InfoDetail As GInformationDetail, ByRef CustomerCode As GBString) As Boolean
        FindNextInformationDetailByCustomer = GGlobal.MInvoice.FindNextInformationDetailByCustomer(InfoDetail, CustomerCode)
    End Function

    ''' <summary>
    ''' Overload without Validated. It passes False for it to MInvoice.
    ''' </summary>
    Public Function FindFirstInvoiceDetailByCustomer(ByRef CompanyCode As GBString, ByRef InvoiceDetail As GInvoiceDetail, ByRef CustomerCode As GBString) As Boolean
        FindFirstInvoiceDetailByCustomer = GGlobal.MInvoice.FindFirstInvoiceDetailByCustomer(CompanyCode, InvoiceDetail, CustomerCode, False)
    End Function

    Public Function FindFirstInvoiceDetailByCustomer(ByRef CompanyCode As GBString, ByRef InvoiceDetail As GInvoiceDetail, ByRef CustomerCode As GBString, ByVal Validated As Boolean) As Boolean
        FindFirstInvoiceDetailByCustomer = GGlobal.MInvoice.FindFirstInvoiceDetailByCustomer(CompanyCode, InvoiceDetail, CustomerCode, Validated)
    End Function

    Public Function FindNextInvoiceDetailByCustomer(ByRef InvoiceDetail As GInvoiceDetail, ByRef CustomerCode As GBString) As Boolean
        FindNextInvoiceDetailByCustomer = GGlobal.MInvoice.FindNextInvoiceDetailByCustomer(InvoiceDetail, CustomerCode)
    End Function

    Public Function FindFirstTicketByTax(ByRef CompanyCode As GBString, ByRef CType_Renamed As ECommissionType, ByRef AdjAccount As GAdjAccount) As Boolean
        FindFirstTicketByTax = GGlobal.MInvoice.FindFirstTicketByTax(CompanyCode, CType_Renamed, AdjAccount)
    End Function

    Public Function FindNextTicketByTax(ByRef AdjAccount As GAdjAccount) As Boolean
        FindNextTicketByTax = GGlobal.MInvoice.FindNextTicketByTax(AdjAccount)
    End Function

    Public Function FindFirstMoreCommission(ByRef CompanyCode As GBString, ByRef MoreComm As GMoreCommission) As Boolean
        FindFirstMoreCommission = GGlobal.MInvoice.FindFirstMoreCommission(CompanyCode, MoreComm)
    End Function

    Public Function FindNextMoreCommission(ByRef MoreComm As GMoreCommission) As Boolean
        FindNextMoreCommission = GGlobal.MInvoice.FindNextMoreCommission(MoreComm)
    End Function

    Public Function MoreCommissionIsEmpty(ByRef CompanyCode As GBString) As Boolean
        MoreCommissionIsEmpty = GGlobal.MInvoice.MoreCommissionIsEmpty(CompanyCode)
    End Function

    Public Function FindFirstAdjBedContractbycustomer(ByRef CompanyCode As GBString, ByRef AdjBedContract As GAdjBedContract, ByRef CustomerCode As GBString, ByRef AdjType As GDeclaration.EInvoiceType) As Boolean
        FindFirstAdjBedContractbycustomer = GGlobal.MInvoice.FindFirstAdjBedContractbycustomer(CompanyCode, AdjBedContract, CustomerCode, AdjType)
    End Function


    Public Function FindNextAdjBedContractbycustomer(ByRef AdjBedContract As GAdjBedContract, ByRef CustomerCode As GBString) As Boolean
        FindNextAdjBedContractbycustomer = GGlobal.MInvoice.FindNextAdjBedContractbycustomer(AdjBedContract, CustomerCode)
    End Function

    ''' <summary>
    ''' The rides come back through the ByRef collection. The return value is only the success flag.
    ''' </summary>
    Public Function FindAllAdjInvoiceRide(ByVal CompanyCode As GBString, ByRef AdjInvoiceRides As GGenericCollection(Of GAdjInvoiceRide), ByVal AdjType As GDeclaration.EInvoiceType) As Boolean
        Return GGlobal.MInvoice.FindAllAdjInvoiceRide(CompanyCode, AdjInvoiceRides, AdjType)
    End Function


    Public Function DeleteUnprintLetter(ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MLetter.DeleteUnprintLetter(GCommit)
    End Function

    Public Function GetUnprintLetters() As List(Of GLetter)
        Return GGlobal.MLetter.GetUnprintLetters
    End Function

    ''' <summary>
    ''' Shared, so it needs no instance or Init. It calls GMInvoice directly rather than through
    ''' GGlobal.MInvoice.
    ''' </summary>
    Public Shared Function GetAllInvoiceRides(ByVal B2B As GData.GContractCustomer) As GGenericCollection(Of GInvoiceRide)
        Return GMInvoice.GetAllInvoiceRides(B2B)
    End Function


    ''' <summary>
    ''' Runs the startup sequence until it succeeds, guarded by GGlobal.InitOK. The order is
    ''' base, data and account modules, message file, database, then the invoicing config row.
    ''' Each step runs only if the previous one succeeded.
    ''' </summary>
    Public Function Init(ByRef CompanyCode As GBString) As Boolean
        ' Filled from the Message key of the ini and joined to GB.G7Path to locate the message
        ' file.
        Dim MessagesPath As String = ""
        Dim DSN As GDsn
        Dim start As Boolean = True

        DSN = New GDsn

        ' After a successful run, later calls return True without doing anything. A failed run
        ' leaves InitOK False, so the next call runs the whole sequence again from GB.Init.
        If GGlobal.InitOK = False Then
            ' GB must start first: its GPath and G7Path build every path below, and its error
            ' object is captured here right after its own start.
            start = GB.Init(True)
            Error_Renamed = GB.Error

            If start Then start = GD.Init()
            If start Then start = GA.Init(CompanyCode)
            ' Reading GInvoicing.ini
            If start Then
                ' config is loaded here and reused by InitDB, which reads the Database keys from
                ' it. Skipping this step would leave InitDB reading an unloaded config.
                config.Init(GB.GPath & "\INI\GInvoicing.ini")

                ' Initializing GMMessage object
                start = config.ReadString("Database", "Message", "", MessagesPath, False)
                ' A missing Message key is reported with the ini file name. start stays False, so
                ' no later step runs and InitOK stays False.
                If Not start Then
                    GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " " & "GInvoicing.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If

                If start Then
                    start = MMessage.Init(GB.G7Path & "\" & MessagesPath)
                    If Not start Then
                        GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " " & "GInvoicing", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                    End If
                End If
            End If
            If start Then
                ' InitDB sets _DSN and opens MDB, creating the database if needed, before the
                ' config row is looked up.
                start = InitDB(CompanyCode)
            End If

            If start Then
                ' When no config row exists for the company, IConfig gets the company code and is
                ' inserted. The first start on a fresh database therefore creates the row, and
                ' later starts find it.
                start = FindConfig(CompanyCode, IConfig)
                If Not start Then
                    IConfig.CompanyCode.Value = CompanyCode.Value
                    start = IConfig.AddNew(True)
                End If
            End If

            ' InitOK records only overall success. Any failed step above leaves it False, and the
            ' error has already been reported through GB.ErrorInitMessage.
            GGlobal.InitOK = start
        End If

        Init = start
    End Function

    ''' <summary>
    ''' Lighter start-up than Init, used to check whether invoices exist. It skips the GD and GA
    ''' starts and never creates or copies a database; _DatabaseExist records whether a database was
    ''' opened. It shares GGlobal.InitOK with Init, so whichever runs first successfully makes the
    ''' other return at once without starting anything.
    ''' </summary>
    Public Function InitForInventory(ByVal CompanyCode As GBString) As Boolean

        Dim MessagesPath As String = ""
        Dim DSN As GDsn
        Dim start As Boolean

        DSN = New GDsn
        start = True

        If Not GGlobal.InitOK Then
            start = GB.Init(True)
            Error_Renamed = GB.Error

            If start Then
                config.Init(GB.GPath & "\INI\GInvoicing.ini")

                ' Initializing GMMessage object
                start = config.ReadString("Database", "Message", "", MessagesPath, False)
                If Not start Then
                    GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " " & "GInvoicing.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If

                If start Then
                    start = MMessage.Init(GB.G7Path & "\" & MessagesPath)
                    If Not start Then
                        GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " " & "GInvoicing", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                    End If
                End If
            End If

            If start Then
                Dim CurrentDSN As String = String.Empty
                Dim CurrentServer As String = String.Empty
                Dim DriverType As String = String.Empty

                ' Same three keys as InitDB: the DSN root, the driver type (default ACCESS) and
                ' the server (default (local)). Each read runs only if the previous one succeeded.
                start = config.ReadString("Database", "GInvoicing", "", CurrentDSN, False)
                If start Then start = config.ReadString("Database", "DriverType", "ACCESS", DriverType, False)
                If start Then start = config.ReadString("Database", "Server", "(local)", CurrentServer, False)

                If Not start Then
                    GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " " & "GInvoicing.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                    Return False
                End If

                ' _DSN becomes the root followed by the company code, exactly as in InitDB, so
                ' both start-ups address the same data source.
                _DSN = GetDSNName(CurrentDSN, CompanyCode.Value)

                ' The driver type is compared upper-cased, so "sql" or "Sql" in the ini select the
                ' SQL branch. Any other value matches no case and leaves _DatabaseExist False
                ' while start stays True.
                Select Case DriverType.ToUpper
                    Case "ACCESS"

                        Dim dbpath As String = GB.GPath & "\DB\" & CompanyCode.Value & "\GInvoicing.mdb"
                        Dim dbmodelpath As String = GB.G7Path & "\ModelDB\GInvoicing.mdb"

                        ' The DSN entry is saved before the file check, so it exists even when the
                        ' Access file does not.
                        DSN.InitAccess(Me.DSN, dbpath)
                        DSN.Save()
                        ' A missing file exits the Select with start still True. InitOK is then
                        ' set and the call reports success, while _DatabaseExist stays False and
                        ' ExistInvoicesForInventory answers False.
                        If Not IO.File.Exists(dbpath) Then
                            _DatabaseExist = False

                            Exit Select
                        End If

                        _DatabaseExist = MDB.Init(Me.DSN)


                    Case "SQL"

                        ' The database name comes from SQLServerDBName, so it depends on whether
                        ' the active season is the current one.
                        DSN.InitSQLServer(Me.DSN, CurrentServer, SQLServerDBName(CompanyCode.Value))
                        DSN.Save()


                        If start Then
                            ' A failed open is not treated as an error here. It only leaves
                            ' _DatabaseExist False, and start keeps its True value.
                            _DatabaseExist = MDB.Init(Me.DSN)
                        End If
                End Select
            End If

            GGlobal.InitOK = start
        End If

        InitForInventory = start
    End Function

    ''' <summary>
    ''' True only when the database was opened by InitForInventory and MInvoice returns at least one
    ''' invoice for the customer. A Nothing list counts the same as an empty one.
    ''' </summary>
    Public Function ExistInvoicesForInventory(ByVal B2B As GData.GContractCustomer) As Boolean
        If _DatabaseExist = False Then
            Return False
        End If

        Dim Invoices As List(Of GInvoice)
        Invoices = GetAllInvoices(B2B)
        If Invoices Is Nothing OrElse Invoices.Count = 0 Then
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Sets _DSN from the ini and opens MDB, creating the database when it is missing. For Access
    ''' it copies the model file into the company folder; for SQL Server it creates the database
    ''' from ScriptName, stamps the application version and copies the config tables. config must
    ''' already be loaded from GInvoicing.ini. The result is True only when MDB ends up open; any
    ''' failure is reported with the DSN name.
    ''' </summary>
    Public Function InitDB(ByRef CompanyCode As GBString) As Boolean
        Dim start As Boolean = True
        Dim CurrentDSN As String = ""
        Dim CurrentServer As String = ""
        Dim DriverType As String = ""

        ' Each read runs only if the previous one succeeded. A failed read is reported against
        ' GInvoicing.ini and returns before _DSN is changed.
        start = config.ReadString("Database", "GInvoicing", "", CurrentDSN, False)
        If start Then start = config.ReadString("Database", "DriverType", "ACCESS", DriverType, False)
        If start Then start = config.ReadString("Database", "Server", "(local)", CurrentServer, False)

        If Not start Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " " & "GInvoicing.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            Return False
        End If

        _DSN = GetDSNName(CurrentDSN, CompanyCode.Value)

        Select Case DriverType.ToUpper
            Case "ACCESS"

                ' The company's Access file lives under GB.GPath\DB\<company>. The empty model is
                ' taken from GB.G7Path\ModelDB.
                Dim dbpath As String = GB.GPath & "\DB\" & CompanyCode.Value & "\GInvoicing.mdb"
                Dim dbmodelpath As String = GB.G7Path & "\ModelDB\GInvoicing.mdb"

                Dim DSN As GDsn
                DSN = New GDsn

                DSN.InitAccess(Me.DSN, dbpath)
                DSN.Save()
                ' First start for a company: create the folder and copy the model into it. An
                ' existing file is never replaced, so data already in it survives later starts.
                If Not IO.File.Exists(dbpath) Then
                    GB.MakeDirectory(GB.GPath & "\DB\" & CompanyCode.Value)

                    start = GB.CopyFile(dbmodelpath, dbpath, True)
                End If

                ' A failed copy skips MDB.Init and falls through to the error report after the
                ' Select.
                If Not start Then
                    Exit Select
                End If

                start = MDB.Init(Me.DSN)

            Case "SQL"

                Dim DSN As GDsn
                DSN = New GDsn

                ' The DSN entry is saved before the first open attempt. If that open fails, the
                ' creation branch below runs.
                DSN.InitSQLServer(Me.DSN, CurrentServer, SQLServerDBName(CompanyCode.Value))
                DSN.Save()
                If start Then
                    start = MDB.Init(Me.DSN)
                End If


                ' Creation path: connect to the server with GB.UserName and GB.Password, create
                ' the database and its season-named file from the script, disconnect, then open
                ' the database again.
                If Not start Then
                    Dim SQLServer As New GBasic.GSQLServer
                    start = SQLServer.Connect(CurrentServer, GB.UserName, GB.Password)
                    If start Then start = SQLServer.CreateDatabase(SQLServerDBName(CompanyCode.Value), GSQLServer.GetScriptPath(ScriptName), SQLServerFileName(CompanyCode.Value, GB.ActiveSeasonCode))
                    SQLServer.Disconnect()
                    ' start is reset from this open alone. Connect and CreateDatabase therefore
                    ' count only through whether the database can now be opened.
                    start = MDB.Init(Me.DSN)

                    'VERSION
                    If start Then
                        Dim APPVERSION As String = String.Empty
                        Dim VersionDate As New GBDate(DateAndTime.Now)
                        ' The application version is read from the ini. A failed read stops the
                        ' version stamp and the config copy, and the function reports failure.
                        start = config.ReadString("Ixnorel", "Version", "", APPVERSION, False)

                        ' Quotes in the version are doubled for the SQL literal. The UPDATE
                        ' has no WHERE, so every Ixnorel row gets the version.
                        If start Then start = MDB.ExecuteQuery("UPDATE Ixnorel SET VersionNumber='" & APPVERSION.Replace("'", "''") & "', VersionDate=" & VersionDate.DateVBtoSQL(MDB.BaseType))
                    End If


                    If start Then
                        ' The new database gets its config tables from the company's Access file
                        ' under GB.GPath\DB\<company>, which CopyConf opens under a temporary DSN.
                        start = CopyConf(GB.GPath & "\DB\" & CompanyCode.Value)
                    End If
                End If
        End Select

        If Not start Then
            GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " [DSN=" & Me.DSN & "]", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
        End If

        InitDB = start
    End Function

    ''' <summary>
    ''' Writes the driver type and the server to the Database section; for Access the server is
    ''' blanked. The value returned is the Server write's result, which replaces the DriverType
    ''' write's result. Any other driver type writes nothing and returns False.
    ''' </summary>
    Public Function WriteDriverTypeInConfig(ByRef BaseType As GBasic.GDeclaration.EDBDriverType, ByRef Server As String) As Boolean
        Select Case BaseType
            Case EDBDriverType.EAccess
                WriteDriverTypeInConfig = config.WriteString("Database", "DriverType", "ACCESS")
                WriteDriverTypeInConfig = config.WriteString("Database", "Server", "")
            Case EDBDriverType.ESQLServer
                WriteDriverTypeInConfig = config.WriteString("Database", "DriverType", "SQL")
                WriteDriverTypeInConfig = config.WriteString("Database", "Server", Server)
        End Select
    End Function

    ''' <summary>
    ''' Fills the follow-up CF for one contract customer in this order: turnover, sale payments
    ''' (only when not on order entry), term payments, and the sale amount already on paid invoices;
    ''' then it works out the rest to invoice. The CF totals are only ever added to, so a second run
    ''' on the same CF counts everything twice. A failed step stops the later steps, but the rest
    ''' and its conversion are always computed.
    ''' </summary>
    Public Function Generate(ByRef CF As GAbstractContractFollowup, ByRef NotNullAmount As Boolean) As Boolean
        Dim start As Boolean = True
        Dim Canadian As Double

        Trace.WriteStart("GUIInvoicing.GGInvoicing.Generate")
        If start Then start = GenerateTurnOver(CF, NotNullAmount)


        If Not CF.ContractCustomer.OrderEntry.Value Then
            If start Then start = GenerateSalePayment(CF)
        End If

        If start Then start = GenerateTermPayment(CF)

        If start Then start = GenerateSalePaymentInvoice(CF)

        ' Order entry: the TurnOver terms cancel, leaving TermPayment − (TurnOverInvoice −
        ' SalePaymentInvoice). TermPayment 400, TurnOverInvoice 600 and SalePaymentInvoice 50 give
        ' −150. Otherwise: TurnOver 1000, TurnOverInvoice 600, SalePayment 150 and
        ' SalePaymentInvoice 50 give 1000 − 600 − 100 = 300.
        If CF.ContractCustomer.OrderEntry.Value Then
            CF.InvoiceRest.Value = CF.TurnOver.Value - (CF.TurnOver.Value - CF.TermPayment.Value) - (CF.TurnOverInvoice.Value - CF.SalePaymentInvoice.Value)
        Else
            CF.InvoiceRest.Value = CF.TurnOver.Value - CF.TurnOverInvoice.Value - (CF.SalePayment.Value - CF.SalePaymentInvoice.Value)
        End If

        ' With a second currency, the rest is converted into InvoiceRestEUR, and start takes the
        ' conversion's result, replacing the outcome of the steps above.
        If GD.SecondCurrency IsNot Nothing Then
            start = GD.MainCurrency.Convert(CF.InvoiceRest.Value, GD.SecondCurrency, Canadian)
            CF.InvoiceRestEUR.Value = Canadian
        End If

        Trace.WriteEnd("GUIInvoicing.GGInvoicing.Generate")

        Generate = start
    End Function

    ''' <summary>
    ''' Maps each ticket of the customer's invoice groups to its group code. The key is the trimmed
    ''' Ticket_Code followed by the trimmed Ticket_MinUnit, so ticket "T1" with min unit 2 gives
    ''' "T12". Customers without group invoicing get an empty collection, so every lookup in it
    ''' misses.
    ''' </summary>
    Public Function MakeGroupTicketCollection(ByVal CC As GData.GContractCustomer) As GCollectionGBString
        If Not CC.InvoicingWithGroup.Value Then
            Return New GCollectionGBString

        End If
        Dim Groups() As String = CC.GetInvoiceGroups
        Dim Col As New GCollectionGBString
        Dim Group As String
        Dim query As String
        Dim result As GMDBResultSet = Nothing
        Dim GTCode As String
        Dim GroupCode As GBString
        ' Groups are read in the order GetInvoiceGroups returns them. The company comes from
        ' GII.IConfig, not from CC.
        For Each Group In Groups
            result = Nothing
            query = " SELECT Ticket_Code,Ticket_MinUnit "
            query &= " FROM GroupTicket "
            query &= " WHERE CompanyCode " & GII.IConfig.CompanyCode.VBtoSQLEgal
            query &= " AND Group_Type " & GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice).VBtoSQLEgal
            query &= " AND Group_Code" & New GBString(Group).VBtoSQLEgal
            GData.GDataGlobal.GD.ExecuteQueryWithResultNoNbr(query, result)
            GroupCode = New GBString(Group)
            Do While Not result.EOF
                GTCode = Trim$(CType(result.rdoColumns("Ticket_Code").Value, String)) & Trim$(CType(result.rdoColumns("Ticket_MinUnit").Value, String))
                ' A ticket in several groups raises on its second Add, and the exception is
                ' swallowed. The first group read therefore keeps the ticket.
                Try
                    Col.Add(GroupCode, GTCode)
                Catch ex As Exception

                End Try
                result.MoveNext()
            Loop
            result.Close()
        Next
        Return Col
    End Function

    ''' <summary>
    ''' Adds the customer's turnover per accounting day to CF.TurnOverDetails and CF.TurnOver, and
    ''' the invoiced part to CF.TurnOverInvoice. It reads OrderOperation for order-entry customers
    ''' and SaleOperation otherwise; invoiced rows are those joined to the matching
    ''' …OperationInvoice table. With group invoicing the figures are split per day and invoice
    ''' group, and tickets outside every group are left out; without it they are per day only. The
    ''' value returned is that of the last query or conversion.
    ''' </summary>
    Public Function GenerateTurnOver(ByRef CF As GAbstractContractFollowup, ByRef NotNullAmount As Boolean) As Boolean
        Dim SQL As String
        Dim Result As Boolean
        Dim TurnOverDetail, CollTurnOverDetail As GTurnOverDetail
        Dim rs As GMDBResultSet = Nothing
        Dim rsInvoice As GMDBResultSet = Nothing
        Dim CollTurnOver As New GCollectionGTurnOverDetail
        Dim Index As String
        Dim DBDate As New GBDate
        Dim Canadian As Double
        Dim Code As GBString


        ' Group mode: the first query sums all operations per day and ticket, and the second sums
        ' only operations linked to an invoice. Both are keyed later by day and group.
        If CF.ContractCustomer.InvoicingWithGroup.Value Then

            '------- All outside released from 
            If CF.ContractCustomer.OrderEntry.Value Then
                SQL = " SELECT CS.AccountingDate,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit,"
                SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
                SQL &= " FROM OrderOperation AS S, CashState as CS "
                SQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                SQL &= " AND S.ContractCustomerCode IS NOT NULL "
                SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
                SQL &= " AND S.TicketCompanyCode  " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                ' NotNullAmount drops zero-priced tickets. The same filter is applied to every
                ' query in this method, so the totals and the invoiced part cover the same
                ' operations.
                If NotNullAmount Then
                    SQL &= " AND S.TicketPrice <>0 "
                End If
                SQL &= " GROUP BY CS.AccountingDate,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit "

            Else

                SQL = " SELECT CS.AccountingDate,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit,"
                SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
                SQL &= " FROM SaleOperation AS S, CashState as CS "
                SQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                SQL &= " AND S.ContractCustomerCode IS NOT NULL "
                SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
                SQL &= " AND S.TicketCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                If NotNullAmount Then
                    SQL &= " AND S.TicketPrice <>0 "
                End If
                SQL &= " GROUP BY CS.AccountingDate,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit "

            End If

            ' rs holds the totals of all operations. It is read only after rsInvoice, so that each
            ' day-and-group entry already has its complete invoiced amount when it is created.
            Result = GA.ExecuteQueryWithResultNoNbr(SQL, rs)

            ' Built once here and used by both loops to turn a ticket key into its invoice group.
            Dim ColGroupeTicket As GCollectionGBString = MakeGroupTicketCollection(CF.ContractCustomer)


            '------------- ALL inside to invoice ------------------------
            If CF.ContractCustomer.OrderEntry.Value Then
                SQL = " SELECT CS.AccountingDate,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit,"
                SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
                SQL &= " FROM OrderOperation AS S, CashState as CS, OrderOperationInvoice as SOI "
                SQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                SQL &= " AND S.CompanyCode = SOI.OrderOperation_CompanyCode "
                SQL &= " AND S.CashState_InternalRef = SOI.OrderOperation_CashStateRef "
                SQL &= " AND S.InternalRef = SOI.OrderOperation_InternalRef "
                SQL &= " AND S.ContractCustomerCode IS NOT NULL "
                SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
                SQL &= " AND S.TicketCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                If NotNullAmount Then
                    SQL &= " AND S.TicketPrice <>0 "
                End If
                SQL &= " GROUP BY CS.AccountingDate,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit "

            Else

                SQL = " SELECT CS.AccountingDate,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit,"
                SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
                SQL &= " FROM SaleOperation AS S, CashState as CS, SaleOperationInvoice as SOI "
                SQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                SQL &= " AND S.CompanyCode = SOI.SaleOperation_CompanyCode "
                SQL &= " AND S.CashState_InternalRef = SOI.SaleOperation_CashStateRef "
                SQL &= " AND S.InternalRef = SOI.SaleOperation_InternalRef "
                SQL &= " AND S.ContractCustomerCode IS NOT NULL "
                SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
                SQL &= " AND S.TicketCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                If NotNullAmount Then
                    SQL &= " AND S.TicketPrice <>0 "
                End If
                SQL &= " GROUP BY CS.AccountingDate,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit "

            End If


            Result = GA.ExecuteQueryWithResultNoNbr(SQL, rsInvoice)


            ' Sums invoiced amounts into CollTurnOver, keyed by the day's DateFormatStringDB plus
            ' the group code. Several tickets of one group on one day arrive as separate rows and
            ' are merged: 30 and 20 for two tickets of group G1 on the same day become one entry
            ' of 50.
            Do While Not rsInvoice.EOF
                ' The key is the trimmed TicketCode plus the trimmed Str of TicketMinunit. Str
                ' puts a leading space before positive numbers, and the Trim removes it so the key
                ' matches MakeGroupTicketCollection's.
                Code = ColGroupeTicket.FindItem(Trim$(CType(rsInvoice.rdoColumns("TicketCode").Value, String)) & Trim$(Str(rsInvoice.rdoColumns("TicketMinunit").Value)))
                ' Tickets in no invoice group are skipped entirely, here and in the loop over all
                ' operations below.
                If Code IsNot Nothing Then

                    DBDate.SQLToVB(rsInvoice.rdoColumns("AccountingDate").Value)
                    Index = DBDate.DateFormatStringDB & Code.Value
                    CollTurnOverDetail = CollTurnOver.FindItem(Index)

                    If CollTurnOverDetail Is Nothing Then
                        CollTurnOverDetail = New GTurnOverDetail

                        CollTurnOverDetail.AccountingDate.SQLToVB(rsInvoice.rdoColumns("AccountingDate").Value)
                        CollTurnOverDetail.Amount.SQLToVB(rsInvoice.rdoColumns("SAmount").Value)
                        CF.TurnOverInvoice.Value = CF.TurnOverInvoice.Value + CDbl(rsInvoice.rdoColumns("SAmount").Value)

                        If Code IsNot Nothing Then
                            CollTurnOverDetail.Group_Code.Value = Trim(Code.Value)
                            CollTurnOver.Add(CollTurnOverDetail, CollTurnOverDetail.AccountingDate.DateFormatStringDB & CollTurnOverDetail.Group_Code.Value)
                        Else
                            CollTurnOver.Add(CollTurnOverDetail, CollTurnOverDetail.AccountingDate.DateFormatStringDB & "GESHINOGROUP")
                        End If

                    Else
                        CollTurnOverDetail.Amount.Value = CollTurnOverDetail.Amount.Value + CDbl(rsInvoice.rdoColumns("SAmount").Value)
                        CF.TurnOverInvoice.Value = CF.TurnOverInvoice.Value + CDbl(rsInvoice.rdoColumns("SAmount").Value)

                    End If

                End If
                rsInvoice.MoveNext()

            Loop

            '------- All
            Do While Not rs.EOF
                ' Builds CF.TurnOverDetails with the same day-plus-group key. AmountInvoice is
                ' copied only when an entry is first created; that value is already complete
                ' because the invoiced loop has finished. Later rows for the same key add only to
                ' Amount and TurnOver.
                Code = ColGroupeTicket.FindItem(Trim$(CType(rs.rdoColumns("TicketCode").Value, String)) & Trim$(Str((rs.rdoColumns("TicketMinunit").Value))))

                If Code IsNot Nothing Then

                    DBDate.SQLToVB(rs.rdoColumns("AccountingDate").Value)
                    Index = DBDate.DateFormatStringDB & Code.Value
                    TurnOverDetail = CF.TurnOverDetails.FindItem(Index)

                    If TurnOverDetail Is Nothing Then
                        TurnOverDetail = New GTurnOverDetail

                        TurnOverDetail.AccountingDate.SQLToVB(rs.rdoColumns("AccountingDate").Value)
                        TurnOverDetail.Amount.SQLToVB(rs.rdoColumns("SAmount").Value)
                        CF.TurnOver.Value = CF.TurnOver.Value + TurnOverDetail.Amount.Value

                        CollTurnOverDetail = CollTurnOver.FindItem(Index)
                        If CollTurnOverDetail Is Nothing Then
                            TurnOverDetail.AmountInvoice.Value = 0
                        Else
                            TurnOverDetail.AmountInvoice.Value = CollTurnOverDetail.Amount.Value
                        End If

                        If Code IsNot Nothing Then
                            TurnOverDetail.Group_Code.Value = Trim(Code.Value)
                            CF.TurnOverDetails.Add(TurnOverDetail, TurnOverDetail.AccountingDate.DateFormatStringDB & TurnOverDetail.Group_Code.Value)
                        Else
                            CF.TurnOverDetails.Add(TurnOverDetail, TurnOverDetail.AccountingDate.DateFormatStringDB & "GESHINOGROUP")
                        End If

                    Else
                        TurnOverDetail.Amount.Value = TurnOverDetail.Amount.Value + CDbl(rs.rdoColumns("SAmount").Value)
                        CF.TurnOver.Value = CF.TurnOver.Value + CDbl(rs.rdoColumns("SAmount").Value)

                    End If
                End If

                rs.MoveNext()
            Loop
        Else

            '--------- All out 
            If CF.ContractCustomer.OrderEntry.Value Then

                ' Without groups each row is one accounting day. Entries are keyed by the day
                ' alone, and no merging of rows is needed.
                SQL = " SELECT CS.AccountingDate, "
                SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
                SQL &= " FROM OrderOperation AS S, CashState as CS "
                SQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                SQL &= " AND S.ContractCustomerCode IS NOT NULL "
                SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
                SQL &= " AND S.TicketCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal

                If NotNullAmount Then
                    SQL &= " AND S.TicketPrice <>0 "
                End If

                SQL &= " GROUP BY CS.AccountingDate "

            Else

                SQL = " SELECT CS.AccountingDate, "
                SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
                SQL &= " FROM SaleOperation AS S, CashState as CS "
                SQL &= " WHERE CS.CompanyCode=S.CompanyCode"
                SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                SQL &= " AND S.ContractCustomerCode IS NOT NULL "
                SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
                SQL &= " AND S.TicketCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                If NotNullAmount Then
                    SQL &= " AND S.TicketPrice <>0 "
                End If
                SQL &= " GROUP BY CS.AccountingDate "

            End If


            Result = GA.ExecuteQueryWithResultNoNbr(SQL, rs)

            '--------- All inside optimisation 
            If CF.ContractCustomer.OrderEntry.Value Then

                SQL = " SELECT CS.AccountingDate, "
                SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
                SQL &= " FROM OrderOperation AS S, CashState as CS,OrderOperationInvoice AS SOI "
                SQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                SQL &= " AND S.CompanyCode = SOI.OrderOperation_CompanyCode "
                SQL &= " AND S.CashState_InternalRef = SOI.OrderOperation_CashStateRef "
                SQL &= " AND S.InternalRef = SOI.OrderOperation_InternalRef "
                SQL &= " AND S.ContractCustomerCode IS NOT NULL "
                SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
                SQL &= " AND S.TicketCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                If NotNullAmount Then
                    SQL &= " AND S.TicketPrice <>0 "
                End If
                SQL &= " GROUP BY CS.AccountingDate "

            Else
                SQL = " SELECT CS.AccountingDate, "
                SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
                SQL &= " FROM SaleOperation AS S, CashState as CS,SaleOperationInvoice AS SOI "
                SQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                SQL &= " AND S.CompanyCode = SOI.SaleOperation_CompanyCode "
                SQL &= " AND S.CashState_InternalRef = SOI.SaleOperation_CashStateRef "
                SQL &= " AND S.InternalRef = SOI.SaleOperation_InternalRef "
                SQL &= " AND S.ContractCustomerCode IS NOT NULL "
                SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
                SQL &= " AND S.TicketCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                If NotNullAmount Then
                    SQL &= " AND S.TicketPrice <>0 "
                End If
                SQL &= " GROUP BY CS.AccountingDate "

            End If

            Result = GA.ExecuteQueryWithResultNoNbr(SQL, rsInvoice)

            'SaleOperationInvoice
            Do While Not rsInvoice.EOF

                ' One entry per invoiced day, keyed by its DateFormatStringDB so that the loop
                ' below can find it.
                CollTurnOverDetail = New GTurnOverDetail

                CollTurnOverDetail.AccountingDate.SQLToVB(rsInvoice.rdoColumns("AccountingDate").Value)
                CollTurnOverDetail.Amount.SQLToVB(rsInvoice.rdoColumns("SAmount").Value)

                CF.TurnOverInvoice.Value = CF.TurnOverInvoice.Value + CDbl(rsInvoice.rdoColumns("SAmount").Value)
                CollTurnOver.Add(CollTurnOverDetail, CollTurnOverDetail.AccountingDate.DateFormatStringDB)

                rsInvoice.MoveNext()
            Loop

            Do While Not rs.EOF

                TurnOverDetail = New GTurnOverDetail

                TurnOverDetail.AccountingDate.SQLToVB(rs.rdoColumns("AccountingDate").Value)
                TurnOverDetail.Amount.SQLToVB(rs.rdoColumns("SAmount").Value)

                ' Days with operations but nothing invoiced get AmountInvoice 0.
                CollTurnOverDetail = CollTurnOver.FindItem(TurnOverDetail.AccountingDate.DateFormatStringDB)
                If CollTurnOverDetail Is Nothing Then
                    TurnOverDetail.AmountInvoice.Value = 0
                Else
                    TurnOverDetail.AmountInvoice.Value = CollTurnOverDetail.Amount.Value
                End If
                ' Added without a key, unlike the group case, because no later lookup by key is
                ' made.
                CF.TurnOverDetails.Add(TurnOverDetail)
                CF.TurnOver.Value = CF.TurnOver.Value + TurnOverDetail.Amount.Value

                rs.MoveNext()
            Loop


        End If

        ' With a second currency, TurnOverEUR receives the converted total, and Result takes the
        ' conversion's outcome.
        If GD.SecondCurrency IsNot Nothing Then
            Result = GD.MainCurrency.Convert(CF.TurnOver.Value, GD.SecondCurrency, Canadian)
            CF.TurnOverEUR.Value = Canadian
        End If

        GenerateTurnOver = Result
    End Function

    ''' <summary>
    ''' Adds the customer's non-term payments per accounting day to CF.PaymentDetails and
    ''' CF.SalePayment. It does nothing and returns True when the customer's own group code is in
    ''' CF.GroupOut.
    ''' </summary>
    Public Function GenerateSalePayment(ByRef CF As GAbstractContractFollowup) As Boolean
        Dim SQL As String
        Dim Result As Boolean
        Dim PaymentDetail As GPaymentDetail

        Dim rs As GMDBResultSet = Nothing

        Dim Canadian As Double
        Result = True

        If CF.GroupOut.ExistItem(CF.ContractCustomer.Group_Code.Value) = False Then

            SQL = " SELECT CS.AccountingDate, "
            SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
            SQL &= " FROM PaymentOperation AS S, CashState as CS "
            SQL &= " WHERE CS.CompanyCode = S.CompanyCode"
            SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
            SQL &= " AND S.ContractCustomerCode IS NOT NULL "
            SQL &= " AND S.ContractCustomerCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
            SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
            ' VBtoSQLDiff against the term-payment code keeps every payment type except term
            ' payment. GenerateTermPayment uses VBtoSQLEgal for the other side, so the two totals
            ' never share a payment.
            SQL &= " AND S.PaymentTypeCode " & GD.GDConfig.TermPayment_Code.VBtoSQLDiff
            SQL &= " GROUP BY CS.AccountingDate "

            Result = GA.ExecuteQueryWithResultNoNbr(SQL, rs)

            Do While Not rs.EOF
                PaymentDetail = New GPaymentDetail

                PaymentDetail.AccountingDate.SQLToVB(rs.rdoColumns("AccountingDate").Value)
                PaymentDetail.Amount.SQLToVB(rs.rdoColumns("SAmount").Value)
                CF.PaymentDetails.Add(PaymentDetail)
                CF.SalePayment.Value = CF.SalePayment.Value + PaymentDetail.Amount.Value
                rs.MoveNext()
            Loop

            If GD.SecondCurrency IsNot Nothing Then
                Result = GD.MainCurrency.Convert(CF.SalePayment.Value, GD.SecondCurrency, Canadian)
                CF.SalePaymentEUR.Value = Canadian
            End If
        End If

        GenerateSalePayment = Result
    End Function

    ''' <summary>
    ''' Sets CF.SalePaymentInvoice to the sum of SaleAmount over the customer's invoices in
    ''' EISPayment status, read through this class's ExecuteQueryWithResult and so through MDB, not
    ''' GA. A failed query, no row or a NULL sum leaves the value as CF already held it.
    ''' </summary>
    Public Function GenerateSalePaymentInvoice(ByRef CF As GAbstractContractFollowup) As Boolean
        Dim SQL As String
        Dim result As Boolean
        Dim rs As GMDBResultSet = Nothing
        Dim n As Integer

        SQL = " SELECT Sum(SaleAmount) AS SAmount"
        SQL &= " FROM Invoice "
        SQL &= " WHERE CompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
        SQL &= " AND ContractCustomer_CompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
        SQL &= " AND ContractCustomer_Code " & CF.ContractCustomer.Code.VBtoSQLEgal
        SQL &= " AND (status=" & EInvoiceStatus.EISPayment & ")"
        result = ExecuteQueryWithResult(SQL, rs, n)
        If result AndAlso n > 0 AndAlso IsDBNull(rs.rdoColumns("SAmount").Value) = False Then
            CF.SalePaymentInvoice.SQLToVB(rs.rdoColumns("SAmount").Value)
        End If

        GenerateSalePaymentInvoice = result
    End Function

    ''' <summary>
    ''' Counterpart of GenerateSalePayment for term payments only, with no CF.GroupOut check.
    ''' Per-day totals go to CF.TermPaymentDetails and are added to CF.TermPayment; with a second
    ''' currency the total is converted into TermPaymentEUR.
    ''' </summary>
    Public Function GenerateTermPayment(ByRef CF As GAbstractContractFollowup) As Boolean
        Dim SQL As String
        Dim Result As Boolean
        Dim PaymentDetail As GPaymentDetail

        Dim rs As GMDBResultSet = Nothing


        SQL = " SELECT CS.AccountingDate, "
        SQL &= " Sum(S.Amount+S.Difference) AS SAmount"
        SQL &= " FROM PaymentOperation AS S, CashState as CS "
        SQL &= " WHERE CS.CompanyCode = S.CompanyCode"
        SQL &= " AND CS.InternalRef = S.CashState_InternalRef "
        SQL &= " AND S.ContractCustomerCode IS NOT NULL "
        SQL &= " AND S.ContractCustomerCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
        SQL &= " AND S.ContractCustomerCode " & CF.ContractCustomer.Code.VBtoSQLEgal
        SQL &= " AND S.PaymentTypeCode " & GD.GDConfig.TermPayment_Code.VBtoSQLEgal
        SQL &= " GROUP BY CS.AccountingDate "

        Result = GA.ExecuteQueryWithResultNoNbr(SQL, rs)

        Do While Not rs.EOF
            PaymentDetail = New GPaymentDetail

            PaymentDetail.AccountingDate.SQLToVB(rs.rdoColumns("AccountingDate").Value)
            PaymentDetail.Amount.SQLToVB(rs.rdoColumns("SAmount").Value)

            CF.TermPaymentDetails.Add(PaymentDetail)
            CF.TermPayment.Value = CF.TermPayment.Value + PaymentDetail.Amount.Value
            rs.MoveNext()
        Loop

        Dim Canadian As Double
        If GD.SecondCurrency IsNot Nothing Then
            Result = GD.MainCurrency.Convert(CF.TermPayment.Value, GD.SecondCurrency, Canadian)
            CF.TermPaymentEUR.Value = Canadian
        End If

        GenerateTermPayment = Result
    End Function

    ''' <summary>
    ''' Builds one control invoice for CF's customer over a period that ends on EndDate, and stores
    ''' it unless it comes out empty. NbInvoice is raised on entry and lowered again when the
    ''' invoice is abandoned, so it counts only stored invoices. An abandoned invoice still returns
    ''' True; only a failed calculation or insert returns False. Vouchers must be loaded into
    ''' InvoiceVouchers before the call, because a non-empty list limits the invoice to those
    ''' vouchers.
    ''' </summary>
    Public Function AddNewInvoice(ByRef StartDate As GBDate, ByRef EndDate As GBDate, ByRef Inv As GBDate, ByRef group As GData.GGroup, ByRef CF As GAbstractContractFollowup, ByRef NotNullAmount As Boolean, ByRef Invoice As GInvoice, ByRef NbInvoice As Short, Optional ByVal ExcludedPriceGroup As GBasic.GCollectionGCodeAndCompany = Nothing) As Boolean
        Dim LastInvoiceDate As New GBDate
        Dim CCFollowup As New GCCFollowUp
        Dim start As Boolean = True
        Dim dt As Date
        Dim AllZero As Boolean = False
        Const TracerScope As String = "GInvoicing.GGInvoicing.AddNewInvoice"
        Trace.WriteStart(TracerScope)

        NbInvoice += 1

        ' The period starts where the last standard invoice left off. With no follow-up record, it
        ' starts at GD.GDConfig.StartDate.
        If GII.FindCCFollowup(CF.ContractCustomer.CompanyCode, CF.ContractCustomer.CompanyCode, CF.ContractCustomer.Code, EInvoiceType.EITStandard, CCFollowup) = False Then
            '------------
            'Set the date of the beginning of follow-up as date of last invoice 
            LastInvoiceDate.Value = GD.GDConfig.StartDate.Value
        Else

            If CF.ContractCustomer.InvoicingWithGroup.Value Then

                ' In group mode the follow-up's last invoice date for this group is used. A failed
                ' lookup or a null date falls back to the configured start date.
                If (CCFollowup.FindLastInvoiceDate(group, LastInvoiceDate) = False) Or LastInvoiceDate.DateIsNull = True Then
                    LastInvoiceDate.Value = GD.GDConfig.StartDate.Value
                Else
                    ' One second after the last invoice's end, so an operation stamped at the
                    ' previous end time is not taken again. A last end of 23:59:59 makes the new
                    ' start midnight of the next day.
                    LastInvoiceDate.Value = DateAdd(DateInterval.Second, 1, LastInvoiceDate.Value)
                End If

            Else

                If CCFollowup.LastInvoiceDate.DateIsNull = True Then
                    LastInvoiceDate.Value = GD.GDConfig.StartDate.Value
                Else
                    LastInvoiceDate.Value = DateAdd(DateInterval.Second, 1, CCFollowup.LastInvoiceDate.Value)
                End If
            End If
        End If

        ' A StartDate later than the computed start abandons the invoice. An earlier or equal
        ' StartDate replaces the computed start.
        If StartDate.DateIsNull = False Then
            If StartDate.Value > LastInvoiceDate.Value Then
                AllZero = True
            Else
                LastInvoiceDate.Value = StartDate.Value
            End If
        End If

        Invoice.CompanyCode.Value = CF.ContractCustomer.CompanyCode.Value
        Invoice.StartDate.Value = LastInvoiceDate.Value

        ' End of the last day: EndDate plus one day minus one second. An EndDate at midnight gives
        ' 23:59:59 of that same day.
        dt = EndDate.Value
        dt = DateAdd(DateInterval.Day, 1, dt)
        dt = DateAdd(DateInterval.Second, -1, dt)
        Invoice.EndDate.Value = dt

        Trace.WriteArgs(TracerScope, GBasicCS.TraceLevel.Detail, "Real invoice period: [{0} - {1}]", Invoice.StartDate.DateFormatString(), Invoice.EndDate.DateFormatString())

        ' A start on or after that end, for example a follow-up that already runs past EndDate,
        ' leaves an empty period and abandons the invoice.
        If Invoice.StartDate.Value >= Invoice.EndDate.Value Then
            AllZero = True
            Trace.WriteAbortedReason(TracerScope, Trace.AbortedReasonEnum.InvalidPeriod)
        Else

            Invoice.Status = EInvoiceStatus.EISControl

            Invoice.CurrencyCode.Value = GD.MainCurrency.Code.Value

            If group IsNot Nothing Then
                Invoice.Group_CompanyCode.Value = group.CompanyCode.Value
                Invoice.Group_Type.Value = group.GroupType_Code.Value
                Invoice.Group_Code.Value = group.Code.Value
            End If

            Invoice.ContractCustomer_CompanyCode.Value = CF.ContractCustomer.CompanyCode.Value
            Invoice.ContractCustomer_Code.Value = CF.ContractCustomer.Code.Value
            Invoice.InvoiceDate.Value = Inv.Value
            ' LimitVoucher is on exactly when vouchers were preloaded. CalculateInvoiceDetail and
            ' CalculatePaymentDetail then keep only those vouchers.
            Invoice.LimitVoucher.Value = (Invoice.InvoiceVouchers.Count > 0)
            ' Calculated without storing (WithPersist False) and as a non-global run (IGlobal True
            ' is not passed). The details are stored below only if the invoice is kept.
            start = GII.CalculateInvoice(Invoice, False, True, CF, NotNullAmount, ExcludedPriceGroup)
            ' Recomputed as DetailAmount − SaleAmount. This replaces the value CalculateInvoice
            ' left, which also subtracted ExtraDiscount and PartialPayment and was rounded.
            Invoice.InvoiceAmount.Value = Invoice.DetailAmount.Value - Invoice.SaleAmount.Value

            If Invoice.InvoiceDetails.Count = 0 Then
                AllZero = True
                Trace.WriteAbortedReason(TracerScope, Trace.AbortedReasonEnum.NoData)
            Else
                ' A zero invoice is dropped unless IConfig.NullInvoice allows its kind: all
                ' details cancelled (ENICancel), detail amount fully matched by a non-zero sale
                ' amount (ENISalePay), or all details free (ENIFree). Only the first matching kind
                ' is checked. A zero invoice that matches none of them is kept.
                If Invoice.InvoiceAmount.Value = 0 Then
                    ' Check if the invoice is about only free items or only pay in cash items
                    If Invoice.IsAllDetailCancelled = True And (GII.IConfig.NullInvoice And ENullInvoice.ENICancel) <> ENullInvoice.ENICancel Then
                        AllZero = True
                        Trace.WriteAbortedReason(TracerScope, Trace.AbortedReasonEnum.CancellationNotAllowed)
                    ElseIf Invoice.DetailAmount.Value = Invoice.SaleAmount.Value And Invoice.SaleAmount.Value <> 0 And (GII.IConfig.NullInvoice And ENullInvoice.ENISalePay) <> ENullInvoice.ENISalePay Then
                        AllZero = True
                        Trace.WriteAbortedReason(TracerScope, Trace.AbortedReasonEnum.CashNotAllowed)
                    ElseIf Invoice.NumberOfDetailFree = Invoice.InvoiceDetails.Count And (GII.IConfig.NullInvoice And ENullInvoice.ENIFree) <> ENullInvoice.ENIFree Then
                        AllZero = True
                        Trace.WriteAbortedReason(TracerScope, Trace.AbortedReasonEnum.FreeNotAllowed)
                    End If
                End If

                ' The header is inserted first, then the invoice, payment and information details,
                ' each only if the previous insert succeeded, and finally the vouchers when
                ' LimitVoucher is on.
                If start = True And AllZero = False Then

                    If start Then start = Invoice.AddNew(True)


                    If start Then
                        start = Invoice.AddNewAllInvoiceDetail(True)
                    End If

                    If start Then
                        start = Invoice.AddNewAllPaymentDetail(True)
                    End If

                    If start Then
                        start = Invoice.AddNewAllInformationDetail(True)
                    End If

                    If start = True Then
                        If Invoice.LimitVoucher.Value Then
                            Invoice.AddAllInvoiceVouchers()
                        End If
                    End If

                End If

            End If
        End If

        If AllZero Then
            NbInvoice -= 1
        End If

        Trace.WriteEnd(TracerScope)

        AddNewInvoice = start
    End Function


    ''' <summary>
    ''' Recomputes every amount of Invoice from scratch. It clears the totals and detail
    ''' collections, deletes stored details, and rebuilds operation, adjustment and payment lines.
    ''' It then reads the customer's invoice and payment totals and derives the payment date, the
    ''' sale amount and the final invoice amount. With WithPersist the new details are stored here;
    ''' AddNewInvoice passes False and stores them itself.
    ''' </summary>
    Public Function CalculateInvoice(ByRef Invoice As GInvoice, ByRef WithPersist As Boolean, ByRef IGlobal As Boolean, ByRef CF As GAbstractContractFollowup, ByRef NotNullAmount As Boolean, Optional ByVal ExcludedPriceGroup As GBasic.GCollectionGCodeAndCompany = Nothing) As Boolean
        Dim start As Boolean
        Dim Total As New GBDouble


        start = True
        Invoice.InvoiceAmount.Value = 0
        Invoice.DetailAmount.Value = 0

        Invoice.SalePayDetailAmount.Value = 0
        Invoice.TermPayDetailAmount.Value = 0
        Invoice.InvoiceAmountTotal.Value = 0
        Invoice.TaxAmount.Value = 0
        Invoice.PaymentAmountTotal.Value = 0
        Invoice.AdjustmentAmount.Value = 0
        Invoice.ContractDiscount.Value = 0
        Invoice.InformationAmount.Value = 0
        Invoice.TaxInformationAmount.Value = 0
        Invoice.InformationDetails = Nothing


        Invoice.InvoiceDetails = New GCollectionGInvoiceDetail
        Invoice.SalePaymentDetails = New GCollectionGSalePaymentDetail
        Invoice.TermPaymentDetails = New GCollectionGSalePaymentDetail
        Invoice.InformationDetails = New GCollectionGInvoiceDetail
        ' Stored details are deleted before rebuilding, so a recalculation never leaves old lines
        ' next to the new ones.
        start = Invoice.DeleteAllDetail(True)

        Trace.WriteStart("GInvoicing.GGInvoicing.CalculateInvoice")
        If start Then
            start = CalculateInvoiceDetail(Invoice, IGlobal, CF, NotNullAmount, ExcludedPriceGroup)
        End If

        If start Then
            ' An invoice for a group other than the customer's own group gets only term payments
            ' (WithAll False). Its own group, or invoicing without groups, gets every payment
            ' type.
            If CF.ContractCustomer.InvoicingWithGroup.Value And (CF.ContractCustomer.Group_Code.Value <> "") Then
                If Invoice.Group_Code.Value = CF.ContractCustomer.Group_Code.Value Then
                    start = CalculatePaymentDetail(Invoice, True, CF)
                Else
                    start = CalculatePaymentDetail(Invoice, False, CF)
                End If
            Else
                start = CalculatePaymentDetail(Invoice, True, CF)
            End If
        End If

        If start Then
            ' Total is reused for both reads, and each result is copied out before the next read
            ' replaces it.
            start = GII.GetInvoiceTotal(CF.ContractCustomer, Total)
            Invoice.InvoiceAmountTotal.Value = Total.Value
        End If
        If start Then
            start = GII.GetPaymentTotal(CF.ContractCustomer, Total)
            Invoice.PaymentAmountTotal.Value = Total.Value
        End If
        If start Then
            start = Invoice.CalculatePaymentDate()
            Invoice.CalculateInvoiceDate()
        End If
        If WithPersist = True Then
            If start Then
                start = Invoice.AddNewAllInvoiceDetail(True)
            End If

            If start Then
                start = Invoice.AddNewAllPaymentDetail(True)
            End If

            If start Then
                start = Invoice.AddNewAllInformationDetail(True)
            End If
        End If

        ' Unless a saved SaleAmount is kept, it is derived. Order entry with no group gives
        ' DetailAmount + ContractDiscount − AdjustmentAmount − TermPayDetailAmount, e.g. 500 + 0 −
        ' 20 − 300 = 180. Otherwise it is the sum of the non-term payment lines.
        If Invoice.SaveSaleAmount.Value = False Then
            If CF.ContractCustomer.OrderEntry.Value = True And Invoice.Group_Code.Value = "" Then
                Invoice.SaleAmount.Value = Invoice.DetailAmount.Value + Invoice.ContractDiscount.Value - Invoice.AdjustmentAmount.Value - Invoice.TermPayDetailAmount.Value
            Else
                Invoice.SaleAmount.Value = Invoice.SalePayDetailAmount.Value
            End If
        End If

        ' Invoice amount = DetailAmount − SaleAmount − ExtraDiscount − PartialPayment, then
        ' rounded. With the figures above and no discount or partial payment, 500 − 180 gives 320.
        Invoice.InvoiceAmount.Value = Invoice.DetailAmount.Value - Invoice.SaleAmount.Value
        Invoice.InvoiceAmount.Value = Invoice.InvoiceAmount.Value - Invoice.ExtraDiscount.Value
        Invoice.InvoiceAmount.Value = Invoice.InvoiceAmount.Value - Invoice.PartialPayment.Value
        Invoice.RoundAmount()
        Trace.WriteEnd("GInvoicing.GGInvoicing.CalculateInvoice")
        CalculateInvoice = start
    End Function

    ''' <summary>
    ''' Turns the customer's operations in the invoice period into numbered standard lines, then
    ''' appends adjustment lines and CF's extra lines. It first builds two lookups keyed by trimmed
    ''' ticket code plus min unit: ticket to invoice group, and ticket to label. It then runs one of
    ''' four grouped queries, chosen by order entry and by whether more-info labels apply. A row is
    ''' kept only if its ticket is in the invoice's group, its voucher is allowed and its price
    ''' group is not excluded.
    ''' </summary>
    Private Function CalculateInvoiceDetail(ByRef Invoice As GInvoice, ByRef IGlobal As Boolean, ByRef CF As GAbstractContractFollowup, ByRef NotNullAmount As Boolean, ByVal ExcludedPriceGroup As GBasic.GCollectionGCodeAndCompany) As Boolean
        Dim InvoiceDetail As GInvoiceDetail
        Dim idSQL As String
        Dim Result As Boolean
        Dim ListItem As GBString
        Dim lpt As Short
        Dim tmpTVA As Double
        Dim TicketGroup As New GBString
        Dim LabelList As New GCollectionGBString
        Dim CollGTIR As New GCollectionGBString
        Dim resultSet As GMDBResultSet = Nothing
        Dim resultTicket As GMDBResultSet = Nothing
        Dim rsRegroup As GMDBResultSet = Nothing
        Dim MIInfo As New GBString
        Dim Pg As New GBString
        Dim lab As New GBString
        Dim GetTicketGroup As Boolean
        Dim BMoreInfo As New GBBoolean
        Dim PreviousPriceGroup As New GBBoolean
        Dim ComCode As GData.GCompany = GData.GCompany.GetCompanyByCode(Invoice.CompanyCode.Value)
        Dim Code As New GBString
        Dim ppc As New GBString

        Dim Tvalues As Double
        Dim tableT As GBasic.GGenericCollection(Of Double)

        ' PreviousPriceGroup (True) and BMoreInfo (False) are used only as the True and False
        ' literals in the SQL below.
        PreviousPriceGroup.Value = True
        BMoreInfo.Value = False
        TicketGroup.Value = ""
        Result = True

        Const TracerScope As String = "GInvoicing.CalculateInvoiceDetail"
        Trace.WriteStart(TracerScope)

        ' DATEFORM is filled on first use with the date format string, and every formatted date
        ' column reuses it.
        If DATEFORM = "" Then
            DATEFORM = GBDate.StringFormatOfDate()
        End If

        ' Only the invoice's own group is loaded, so tickets of other groups miss this lookup and
        ' are dropped in the loop.
        If CF.ContractCustomer.InvoicingWithGroup.Value Then
            idSQL = " SELECT Group_Code,Ticket_Code,Ticket_MinUnit "
            idSQL &= " FROM GroupTicket "
            idSQL &= " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            idSQL &= " AND Group_Type " & GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice).VBtoSQLEgal
            idSQL &= " AND Group_Code " & Invoice.Group_Code.VBtoSQLEgal
            Result = GD.ExecuteQueryWithResultNoNbr(idSQL, resultSet)
            Do While Not resultSet.EOF
                Code.SQLToVB(resultSet.rdoColumns("Ticket_Code").Value)
                ListItem = New GBString()
                ListItem.SQLToVB(resultSet.rdoColumns("Group_Code").Value)
                CollGTIR.Add(ListItem, Trim$(Code.Value) & Trim$(CType(resultSet.rdoColumns("Ticket_MinUnit").Value, String)))
                resultSet.MoveNext()
            Loop

        End If
        ' Labels for all tickets of the company. A kept row whose ticket has no label stops the
        ' calculation with a fatal error.
        idSQL = "SELECT Code,MinUnit,Label"
        idSQL &= " FROM Ticket"
        idSQL &= " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
        Result = GD.ExecuteQueryWithResultNoNbr(idSQL, resultTicket)
        Do While Not resultTicket.EOF
            Code.SQLToVB(resultTicket.rdoColumns("Code").Value)
            ListItem = New GBString()
            ListItem.SQLToVB(resultTicket.rdoColumns("Label").Value)
            LabelList.Add(ListItem, Trim$(Code.Value) & Trim$(CType(resultTicket.rdoColumns("MinUnit").Value, String)))
            resultTicket.MoveNext()
        Loop

        If CF.ContractCustomer.OrderEntry.Value Then

            ' -------- all outside grouped by Voucher, CashDesk,Ticket,Price,Qte --------------
            ' This case Is not BMoreInfo 
            If Not (Trim(ComCode.TermBookInfo_Code.Value) <> "" And Invoice.MoreInfo.Value) Then

                ' Plain query, used unless the company has a term-book info code and the invoice
                ' asks for more info. Operations are summed per ticket, usage, price, voucher, day
                ' and price group, and sorted by day ascending.
                idSQL = "SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                idSQL &= ", " & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                idSQL &= ", " & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM) & " as OperationDate"
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                idSQL &= ",Sum(S.TicketQuantity) AS Quantity"
                idSQL &= ",Sum(S.Amount+ S.Difference) AS SAmount"
                idSQL &= " FROM OrderOperation AS S, CashState as CS "
                idSQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                idSQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                idSQL &= " AND CS.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND S.TicketCompanyCode = " & Invoice.CompanyCode.VBtoSQL
                idSQL &= " AND S.ContractCustomerCode IS NOT NULL"
                idSQL &= " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                If NotNullAmount Then
                    idSQL &= " AND S.TicketPrice <>0 "
                End If
                ' Only operations whose BInvoice is False are taken.
                idSQL &= " AND S.BInvoice=" & BMoreInfo.VBtoSQL(GA.BaseType)
                idSQL &= " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM)
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM)
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                idSQL &= " ORDER BY " & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")

                ' The order matters: when a ticket's sale line is reduced without MoreInfo,
                ' reducing only the ticket would otherwise put the same ticket twice on the invoice


                idSQL &= ",S.Voucher,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit"

            Else
                ' Outside global runs, BMoreInfo is first reset to False on all of the customer's
                ' order operations. It is then set to True on those that have a more-info row
                ' under the company's term-book info code; the union below relies on this marking.
                ' The joined UPDATE is written separately for Access and SQL Server because their
                ' syntax differs.
                If IGlobal = False Then
                    idSQL = "UPDATE OrderOperation SET BMoreInfo=" & BMoreInfo.VBtoSQL(GA.BaseType)
                    idSQL &= " WHERE OrderOperation.ContractCustomerCode IS NOT NULL "
                    idSQL &= " AND OrderOperation.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                    Result = GA.ExecuteQuery(idSQL)
                    Select Case GA.BaseType
                        Case EDBDriverType.EAccess
                            idSQL = "UPDATE OrderOperation,OrderMoreInfo SET OrderOperation.BMoreInfo=" & PreviousPriceGroup.VBtoSQL(GA.BaseType)
                        Case EDBDriverType.ESQLServer
                            idSQL = "UPDATE OrderOperation"
                            idSQL &= " SET OrderOperation.BMoreInfo=" & PreviousPriceGroup.VBtoSQL(GA.BaseType)
                            idSQL &= " FROM OrderMoreInfo"
                    End Select
                    idSQL &= " WHERE OrderOperation.ContractCustomerCode IS NOT NULL"
                    idSQL &= " AND OrderOperation.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                    idSQL &= " AND OrderMoreInfo.MoreInfoCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                    idSQL &= " AND OrderMoreInfo.MoreInfoCode " & ComCode.TermBookInfo_Code.VBtoSQLEgal
                    idSQL &= " AND OrderOperation.CompanyCode = OrderMoreInfo.OrderOperation_CompanyCode"
                    idSQL &= " AND OrderOperation.CashState_InternalRef = OrderMoreInfo.OrderOperation_CashStateRef"
                    idSQL &= " AND OrderOperation.InternalRef = OrderMoreInfo.OrderOperation_InternalRef"
                    Result = GA.ExecuteQuery(idSQL)
                End If

                ' First part of the union: quantities from the more-info rows of marked
                ' operations, with each group labelled by the upper-cased Info. The amount is
                ' quantity × TicketPrice, not Amount plus Difference.
                idSQL = "( SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM) & " as OperationDate"
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode,CS.AccountingDate as CSADate"
                idSQL &= ",Sum(MI.Quantity) AS Quantity"
                idSQL &= ",Sum(MI.Quantity*S.TicketPrice) AS SAmount"
                idSQL &= "," & GB.SQLConverter.GUCase(GA.BaseType, "MI.Info") & " AS MIInfo"
                idSQL &= " FROM OrderOperation AS S, CashState as CS,OrderMoreInfo as MI "
                idSQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                idSQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                idSQL &= " AND CS.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND S.TicketCompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
                idSQL &= " AND S.ContractCustomerCode IS NOT NULL"
                idSQL &= " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                idSQL &= " AND S.BInvoice=" & BMoreInfo.VBtoSQL(GA.BaseType)
                idSQL &= " AND S.BMoreInfo=" & PreviousPriceGroup.VBtoSQL(GA.BaseType)
                If NotNullAmount Then
                    idSQL &= " AND S.TicketPrice <>0 "
                End If
                idSQL &= " AND S.CompanyCode = MI.OrderOperation_CompanyCode"
                idSQL &= " AND S.CashState_InternalRef = MI.OrderOperation_CashStateRef"
                idSQL &= " AND S.InternalRef = MI.OrderOperation_InternalRef"
                idSQL &= " AND MI.MoreInfoCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                idSQL &= " AND MI.MoreInfoCode " & ComCode.TermBookInfo_Code.VBtoSQLEgal
                idSQL &= " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher,CS.AccountingDate"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM)
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM)
                idSQL &= "," & GB.SQLConverter.GUCase(GA.BaseType, "MI.Info")
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                idSQL &= ")"

                ' Second part: quantity not covered by more-info rows, i.e. TicketQuantity minus
                ' the Q column of QOrderMoreInfo, priced at TicketPrice. 5 tickets with Q 3 give
                ' quantity 2 and amount 2 × TicketPrice. This part is included outside global
                ' runs, for customers listed in ExistOrderMIs, or when the config's IMoreInfo is
                ' off but the invoice asks for more info.
                If (IGlobal = False) Or (IGlobal = True And ExistOrderMIs.ExistItem(Invoice.ContractCustomer_Code.Value) = True) Or (IGlobal = True And GII.IConfig.IMoreInfo.Value = False And Invoice.MoreInfo.Value = True) Then
                    idSQL &= " UNION "
                    idSQL &= "( SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM) & " as OperationDate"
                    idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode,CS.AccountingDate as CSADate"
                    idSQL &= ",Sum(S.TicketQuantity-Q) AS Quantity"
                    idSQL &= ",Sum((S.TicketQuantity-Q)*S.TicketPrice) AS SAmount,NULL AS MIInfo"
                    idSQL &= " FROM OrderOperation AS S, CashState as CS,QOrderMoreInfo "
                    idSQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                    idSQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                    idSQL &= " AND CS.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GA.BaseType)
                    idSQL &= " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GA.BaseType)
                    idSQL &= " AND S.TicketCompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
                    idSQL &= " AND S.ContractCustomerCode IS NOT NULL "
                    idSQL &= " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                    If NotNullAmount Then
                        idSQL &= " AND S.TicketPrice <>0 "
                    End If
                    idSQL &= " AND S.CompanyCode = QOrderMoreInfo.CC"
                    idSQL &= " AND S.CashState_InternalRef = QOrderMoreInfo.CI"
                    idSQL &= " AND S.InternalRef = QOrderMoreInfo.I"
                    idSQL &= " AND QOrderMoreInfo.MICC " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                    idSQL &= " AND QOrderMoreInfo.MIC " & ComCode.TermBookInfo_Code.VBtoSQLEgal
                    idSQL &= " AND S.BInvoice=" & BMoreInfo.VBtoSQL(GA.BaseType)
                    idSQL &= " AND S.TicketQuantity <> Q "
                    idSQL &= " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher,CS.AccountingDate"
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM)
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM)
                    idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                    idSQL &= ") "
                End If

                ' Third part: unmarked operations (BMoreInfo False), taken whole, with Amount plus
                ' Difference as the amount.
                idSQL &= " UNION "
                idSQL &= "( SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM) & " as OperationDate"
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode,CS.AccountingDate as CSADate"
                idSQL &= ",Sum(S.TicketQuantity) AS Quantity"
                idSQL &= ",Sum(S.Amount+ S.Difference) AS SAmount,NULL AS MIInfo"
                idSQL &= " FROM OrderOperation AS S, CashState as CS "
                idSQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                idSQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                idSQL &= " AND CS.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND S.TicketCompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
                idSQL &= " AND S.ContractCustomerCode IS NOT NULL "
                idSQL &= " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                If NotNullAmount Then
                    idSQL &= " AND S.TicketPrice <>0 "
                End If
                idSQL &= " AND S.BInvoice=" & BMoreInfo.VBtoSQL(GA.BaseType)
                idSQL &= " AND S.BMoreInfo=" & BMoreInfo.VBtoSQL(GA.BaseType)
                idSQL &= " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher,CS.AccountingDate"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM)
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM)
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                idSQL &= ")"
                ' The order matters: when a ticket's sale line is reduced without MoreInfo,
                ' reducing only the ticket would otherwise put the same ticket twice on the invoice
                idSQL &= " ORDER BY CSADate DESC"
                ' The union is sorted by the raw accounting date, newest first, through the
                ' CSADate alias that every part exposes, then by voucher and ticket.
                idSQL &= ",S.Voucher,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit"

            End If
        Else

            ' -------- all outside not grouped by Voucher, CashDesk,Ticket --------------

            ' This case Is not BMoreInfo

            If Not (Trim(ComCode.TermBookInfo_Code.Value) <> "" And Invoice.MoreInfo.Value) Then

                ' Sale-operation version of the plain query, with the same grouping and the same
                ' ascending day order.
                idSQL = "SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM) & " as OperationDate"
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                idSQL &= ",Sum(S.TicketQuantity) AS Quantity"
                idSQL &= ",Sum(S.Amount+ S.Difference) AS SAmount"
                idSQL &= " FROM SaleOperation AS S, CashState as CS "
                idSQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                idSQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                idSQL &= " AND CS.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND S.TicketCompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
                idSQL &= " AND S.ContractCustomerCode IS NOT NULL "
                idSQL &= " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                idSQL &= " AND S.BInvoice=" & BMoreInfo.VBtoSQL(GA.BaseType)
                If NotNullAmount Then
                    idSQL &= " AND S.TicketPrice <>0 "
                End If
                idSQL &= " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM)
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM)
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                idSQL &= " ORDER BY " & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")

                idSQL &= ",S.Voucher,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit"

            Else
                If IGlobal = False Then

                    ' Same two-step marking as for order operations, applied to SaleOperation and
                    ' SaleMoreInfo.
                    idSQL = "UPDATE SaleOperation SET BMoreInfo=" & BMoreInfo.VBtoSQL(GA.BaseType)
                    idSQL &= " WHERE SaleOperation.ContractCustomerCode IS NOT NULL"
                    idSQL &= " AND SaleOperation.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                    Result = GA.ExecuteQuery(idSQL)

                    Select Case GA.BaseType
                        Case EDBDriverType.EAccess
                            idSQL = "UPDATE SaleOperation,SaleMoreInfo SET SaleOperation.BMoreInfo=" & PreviousPriceGroup.VBtoSQL(GA.BaseType)

                        Case EDBDriverType.ESQLServer
                            idSQL = "UPDATE SaleOperation"
                            idSQL &= " SET SaleOperation.BMoreInfo=" & PreviousPriceGroup.VBtoSQL(GA.BaseType)
                            idSQL &= " FROM SaleMoreInfo"
                    End Select
                    idSQL &= " WHERE SaleOperation.ContractCustomerCode IS NOT NULL"
                    idSQL &= " AND SaleOperation.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                    idSQL &= " AND SaleMoreInfo.MoreInfoCompanyCode " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                    idSQL &= " AND SaleMoreInfo.MoreInfoCode " & ComCode.TermBookInfo_Code.VBtoSQLEgal
                    idSQL &= " AND SaleOperation.CompanyCode = SaleMoreInfo.SaleOperation_CompanyCode"
                    idSQL &= " AND SaleOperation.CashState_InternalRef = SaleMoreInfo.SaleOperation_CashStateRef"
                    idSQL &= " AND SaleOperation.InternalRef=SaleMoreInfo.SaleOperation_InternalRef"
                    Result = GA.ExecuteQuery(idSQL)
                End If


                ' This case Is BMoreInfo

                idSQL = " ( SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM) & " as OperationDate"
                idSQL &= ",S.PriceGroupCode, S.PriceGroupCompanyCode, CS.AccountingDate as CSADate"
                idSQL &= ",Sum(MI.Quantity) AS Quantity"
                idSQL &= ",Sum(MI.Quantity*S.TicketPrice) AS SAmount"
                idSQL &= "," & GB.SQLConverter.GUCase(GA.BaseType, "MI.Info") & " as MIInfo"

                ' Sale more-info part: quantities and the upper-cased Info from SaleMoreInfo,
                ' priced as quantity × TicketPrice.
                idSQL &= " FROM SaleOperation AS S, CashState as CS,SaleMoreInfo as MI "
                idSQL &= " WHERE CS.CompanyCode=S.CompanyCode"
                idSQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                idSQL &= " AND CS.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND S.TicketCompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
                idSQL &= " AND S.ContractCustomerCode IS NOT NULL "
                idSQL &= " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                idSQL &= " AND S.BInvoice=" & BMoreInfo.VBtoSQL(GA.BaseType)
                idSQL &= " AND S.BMoreInfo=" & PreviousPriceGroup.VBtoSQL(GA.BaseType)
                If NotNullAmount Then
                    idSQL &= " AND S.TicketPrice <>0 "
                End If
                idSQL &= " AND S.CompanyCode=MI.SaleOperation_CompanyCode"
                idSQL &= " AND S.CashState_InternalRef=MI.SaleOperation_CashStateRef"
                idSQL &= " AND S.InternalRef=MI.SaleOperation_InternalRef"
                idSQL &= " AND MI.MoreInfoCompanyCode=" & CF.ContractCustomer.CompanyCode.VBtoSQL
                idSQL &= " AND MI.MoreInfoCode=" & ComCode.TermBookInfo_Code.VBtoSQL

                idSQL &= " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher,CS.AccountingDate"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM)
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM)
                idSQL &= "," & GB.SQLConverter.GUCase(GA.BaseType, "MI.Info")
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                idSQL &= ")"

                ' Remaining-quantity part for sales, with the same inclusion rule as for orders
                ' but checked against ExistSaleMIs.
                If (IGlobal = False) Or (IGlobal = True And ExistSaleMIs.ExistItem(Invoice.ContractCustomer_Code.Value) = True) Or (IGlobal = True And GII.IConfig.IMoreInfo.Value = False And Invoice.MoreInfo.Value = True) Then
                    idSQL &= " UNION "
                    idSQL &= "( SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM) & " as OperationDate"
                    idSQL &= ",S.PriceGroupCode, S.PriceGroupCompanyCode, CS.AccountingDate as CSADate"
                    idSQL &= ",Sum(S.TicketQuantity-Q) AS Quantity"
                    idSQL &= ",Sum((S.TicketQuantity-Q)*S.TicketPrice) AS SAmount,NULL AS MIInfo"
                    idSQL &= " FROM SaleOperation AS S, CashState as CS,QSaleMoreInfo "
                    idSQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                    idSQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                    idSQL &= " AND CS.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GA.BaseType)
                    idSQL &= " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GA.BaseType)
                    idSQL &= " AND S.TicketCompanyCode  " & Invoice.CompanyCode.VBtoSQLEgal
                    idSQL &= " AND S.ContractCustomerCode IS NOT NULL "
                    idSQL &= " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                    If NotNullAmount Then
                        idSQL &= " AND S.TicketPrice <> 0  "
                    End If
                    idSQL &= " AND S.CompanyCode = QSaleMoreInfo.CC"
                    idSQL &= " AND S.CashState_InternalRef = QSaleMoreInfo.CI"
                    idSQL &= " AND S.InternalRef = QSaleMoreInfo.I"
                    idSQL &= " AND QSaleMoreInfo.MICC " & CF.ContractCustomer.CompanyCode.VBtoSQLEgal
                    idSQL &= " AND QSaleMoreInfo.MIC " & ComCode.TermBookInfo_Code.VBtoSQLEgal
                    idSQL &= " AND S.BInvoice=" & BMoreInfo.VBtoSQL(GA.BaseType)
                    idSQL &= " AND S.TicketQuantity <> Q "
                    idSQL &= " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher,CS.AccountingDate"
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM)
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                    idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM)
                    idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                    idSQL &= ")"
                End If

                ' Unmarked sale operations taken whole, so every operation shows up in exactly one
                ' of the parts it qualifies for.
                idSQL &= " UNION "
                idSQL &= "( SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM) & " as OperationDate"
                idSQL &= ",S.PriceGroupCode, S.PriceGroupCompanyCode, CS.AccountingDate as CSADate"
                idSQL &= ",Sum(S.TicketQuantity) AS Quantity"
                idSQL &= ",Sum(S.Amount+ S.Difference) AS SAmount,NULL AS MIInfo"
                idSQL &= " FROM SaleOperation AS S, CashState as CS "
                idSQL &= " WHERE CS.CompanyCode = S.CompanyCode"
                idSQL &= " AND CS.InternalRef = S.CashState_InternalRef "
                idSQL &= " AND CS.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GA.BaseType)
                idSQL &= " AND S.TicketCompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
                idSQL &= " AND S.ContractCustomerCode IS NOT NULL"
                idSQL &= " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
                idSQL &= " AND S.BInvoice=" & BMoreInfo.VBtoSQL(GA.BaseType)
                idSQL &= " AND S.BMoreInfo=" & BMoreInfo.VBtoSQL(GA.BaseType)
                If NotNullAmount Then
                    idSQL &= " AND S.TicketPrice <>0 "
                End If
                idSQL &= " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.Voucher,CS.AccountingDate"
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM)
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                idSQL &= "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM)
                idSQL &= ",S.PriceGroupCode,S.PriceGroupCompanyCode"
                idSQL &= ")"
                idSQL &= " ORDER BY CSADate Desc"
                idSQL &= ",S.Voucher,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit"

            End If
        End If

        ' A failed query returns False before any line is built. lpt starts at 1 and keeps
        ' counting into CalculateAdjustment and CF.CalculateMoreInvoiceDetail.
        Result = GA.ExecuteQueryWithResultNoNbr(idSQL, rsRegroup)

        lpt = 1
        If Not Result Then
            CalculateInvoiceDetail = False
            Exit Function
        End If

        tableT = New GBasic.GGenericCollection(Of Double)
        Do While Not rsRegroup.EOF

            ' Without group invoicing every row's group is empty, so rows are kept only when the
            ' invoice's group code is empty too.
            If CF.ContractCustomer.InvoicingWithGroup.Value Then
                Code.SQLToVB(rsRegroup.rdoColumns("TicketCode").Value)
                ListItem = CollGTIR.FindItem(Trim$(Code.Value) & Trim$(CType(rsRegroup.rdoColumns("TicketMinUnit").Value, String)))
                If ListItem Is Nothing Then
                    TicketGroup.Value = ""
                Else
                    TicketGroup.Value = ListItem.Value
                End If
            Else
                TicketGroup.Value = ""
            End If

            GetTicketGroup = (TicketGroup.Value = Invoice.Group_Code.Value)
            ' With LimitVoucher, a row whose voucher is not among the invoice's vouchers is
            ' dropped.
            If GetTicketGroup And Invoice.LimitVoucher.Value Then
                Code.SQLToVB(rsRegroup.rdoColumns("Voucher").Value)
                ListItem = Invoice.InvoiceVouchers.FindItem(Code.Value)
                If ListItem Is Nothing Then
                    GetTicketGroup = False
                End If
            End If

            If GetTicketGroup And CF.ContractCustomer.ContractType = GData.GDeclaration.EContractCUType.EGCFCUPriceGroup Then
                ' For price-group contracts, lines whose price group appears in
                ' ExcludedPriceGroup under the key "company-code" are left off the invoice. With no
                ' list (Nothing), no line is left off.
                Code.SQLToVB(rsRegroup.rdoColumns("PriceGroupCompanyCode").Value)
                ppc.SQLToVB(rsRegroup.rdoColumns("PriceGroupCode").Value)
                If ExcludedPriceGroup IsNot Nothing AndAlso ExcludedPriceGroup.FindItem(Trim$(Code.Value) & "-" & Trim$(ppc.Value)) IsNot Nothing Then
                    GetTicketGroup = False
                End If
            End If

            If GetTicketGroup Then
                InvoiceDetail = New GInvoiceDetail
                InvoiceDetail.IDType = EInvoiceDetailType.EIDTStandard
                InvoiceDetail.CompanyCode.SQLToVB(rsRegroup.rdoColumns("TicketCompanyCode").Value)
                InvoiceDetail.Invoice_Code.Value = Invoice.Code.Value
                ' Num also serves as the collection key (its trimmed Str), so the numbering must
                ' stay unique across all kinds of line.
                InvoiceDetail.Num = lpt
                lpt += 1
                InvoiceDetail.AccountingDate.SQLToVB(rsRegroup.rdoColumns("AccountingDate").Value)

                InvoiceDetail.OperationDate.SQLToVB(rsRegroup.rdoColumns("OperationDate").Value)
                InvoiceDetail.Reference.SQLToVB(rsRegroup.rdoColumns("TicketCode").Value)
                ' Reference is the ticket code followed by the trimmed usage: ticket "T1" with
                ' usage 3 gives "T13".
                InvoiceDetail.Reference.Value = InvoiceDetail.Reference.Value & Trim$(Str((rsRegroup.rdoColumns("TicketUsage").Value)))
                lab = LabelList.FindItem(Trim$(CType(rsRegroup.rdoColumns("TicketCode").Value, String)) & Trim$(Str((rsRegroup.rdoColumns("TicketMinUnit").Value))))
                ' The text of ETicketNotFound is logged as fatal through GII.Error_Renamed,
                ' together with the line's reference and date. The function then returns False at
                ' once, leaving the lines built so far on the invoice.
                If lab Is Nothing Then
                    Dim ErrorMessage As String = MMessage.FindMessage(0, ErrorLablel.ETicketNotFound)
                    Dim ErrorDetail As String = InvoiceDetail.Reference.Value & " " & InvoiceDetail.AccountingDate.DateFormatString()
                    GII.Error_Renamed.InitWithString(ErrorMessage, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GGinvoicing", "CalculateInvoiceDetail", ErrorDetail, "", 0, "")
                    Return False
                End If
                InvoiceDetail.Label.Value = lab.Value

                ' With PriceGroup on, the price group code is added in brackets after the label,
                ' e.g. "Adult (PG1)".
                If Invoice.PriceGroup.Value Then
                    Pg.SQLToVB(rsRegroup.rdoColumns("PriceGroupCode").Value)
                    InvoiceDetail.Label.Value = InvoiceDetail.Label.Value & " (" & Pg.Value & ")"
                    Pg.Value = ""
                End If

                ' More-info text goes on a second line unless it is empty or a single dot. Pg and
                ' MIInfo are cleared because they are reused across rows.
                If Trim(ComCode.TermBookInfo_Code.Value) <> "" And Invoice.MoreInfo.Value Then
                    MIInfo.SQLToVB(rsRegroup.rdoColumns("MIInfo").Value)
                    If (MIInfo.Value <> "") And (MIInfo.Value <> ".") Then InvoiceDetail.Label.Value = InvoiceDetail.Label.Value & vbCrLf & MIInfo.Value
                    MIInfo.Value = ""
                End If
                InvoiceDetail.Quantity.SQLToVB(rsRegroup.rdoColumns("Quantity").Value)
                InvoiceDetail.UnitPrice.SQLToVB(rsRegroup.rdoColumns("TicketPrice").Value)
                InvoiceDetail.TaxRate.SQLToVB(rsRegroup.rdoColumns("RateTax").Value)
                InvoiceDetail.Amount.SQLToVB(rsRegroup.rdoColumns("SAmount").Value)
                InvoiceDetail.Amount.Value = GD.MainCurrency.RoundCurrencyPrecision(InvoiceDetail.Amount.Value)
                '
                '-----------------
                tmpTVA = (100 * InvoiceDetail.Amount.Value / (100 + InvoiceDetail.TaxRate.Value)) * (InvoiceDetail.TaxRate.Value * 0.01)
                ' tmpTVA is the tax inside a tax-inclusive amount, amount × rate / (100 + rate):
                ' 120 at 20 % gives 20. It is summed per rate in tableT, keyed by the rate's
                ' string, by removing and re-adding the stored value.
                If tableT.ExistItem(InvoiceDetail.TaxRate.Value.ToString) Then
                    Tvalues = tableT.FindItem(InvoiceDetail.TaxRate.Value.ToString)
                    Tvalues = Tvalues + tmpTVA
                    tableT.Remove(InvoiceDetail.TaxRate.Value.ToString())
                    tableT.Add(Tvalues, InvoiceDetail.TaxRate.Value.ToString())
                Else
                    tableT.Add(tmpTVA, InvoiceDetail.TaxRate.Value.ToString())
                End If

                Invoice.DetailAmount.Value = Invoice.DetailAmount.Value + InvoiceDetail.Amount.Value


                InvoiceDetail.Voucher.SQLToVB(rsRegroup.rdoColumns("Voucher").Value)
                Invoice.InvoiceDetails.Add(InvoiceDetail, Trim$(Str(InvoiceDetail.Num)))
                Trace.WriteArgs(TracerScope, GBasicCS.TraceLevel.Detail, "Add new item [{0} {1}]", InvoiceDetail.Label, GD.MainCurrency.FormatCurrency(InvoiceDetail.Amount.Value, True))
            End If

            rsRegroup.MoveNext()
        Loop
        '------Round----
        For Each key As Double In tableT
            ' Each rate's sum is rounded once. Three lines of 10 at 20 % carry 1.6667 each and
            ' give 5.00, where rounding each line first would give 5.01.
            Invoice.TaxAmount.Value = Invoice.TaxAmount.Value + GD.MainCurrency.RoundCurrencyPrecision(key)
        Next
        '-----------------


        If Result Then Result = CalculateAdjustment(Invoice, lpt)
        ' CF adds its own lines after the adjustments, numbered on from the same lpt.
        If Result Then Result = CF.CalculateMoreInvoiceDetail(Invoice, lpt)

        Trace.WriteEnd(TracerScope)
        CalculateInvoiceDetail = Result
    End Function

    ''' <summary>
    ''' Appends one line per adjustment group (company, tax rate, reference, label, voucher, day)
    ''' for the invoice's customer and group in the period that has no Invoice_Code yet. Numbering
    ''' continues from n, which is ByRef so the caller's counter moves on. Each line has quantity 1
    ''' and a unit price equal to its amount; the amount is added to DetailAmount and
    ''' AdjustmentAmount. Adjustments are read through MDB, while operations come through GA.
    ''' </summary>
    Public Function CalculateAdjustment(ByRef Invoice As GInvoice, ByRef n As Short) As Boolean

        Dim InvoiceDetail As GInvoiceDetail
        Dim SQL As String
        Dim Result As Boolean
        Dim TVA As Double
        Dim RS_Adjustment As GMDBResultSet = Nothing
        Dim lab As New GBString
        Dim Pg As New GBString

        If DATEFORM = "" Then
            DATEFORM = GBDate.StringFormatOfDate()
        End If

        Result = True

        SQL = "SELECT S.CompanyCode,S.TaxRate,S.Reference,S.Label,S.Voucher,"
        SQL = SQL & GB.SQLConverter.GFormatDate(MDB.BaseType, "S.AccountingDate", DATEFORM) & " as AccountingDate,"
        SQL = SQL & " Sum(S.Amount) AS SAmount"
        SQL = SQL & " FROM AdjustmentOperation AS S "
        SQL = SQL & " WHERE S.CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
        SQL = SQL & " AND S.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(MDB.BaseType)
        SQL = SQL & " AND S.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(MDB.BaseType)
        SQL = SQL & " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
        SQL = SQL & " AND S.Invoice_Code IS NULL "
        SQL = SQL & " AND S.GroupCode " & Invoice.Group_Code.VBtoSQLEgal
        '
        SQL = SQL & " GROUP BY S.CompanyCode,S.TaxRate,S.Reference,S.Label,S.Voucher,"
        SQL = SQL & GB.SQLConverter.GFormatDate(MDB.BaseType, "S.AccountingDate", DATEFORM) & ","
        SQL = SQL & GB.SQLConverter.GFormatDate(MDB.BaseType, "S.AccountingDate", "yyyy/mm/dd")
        '
        SQL = SQL & " ORDER BY " & GB.SQLConverter.GFormatDate(MDB.BaseType, "S.AccountingDate", "yyyy/mm/dd")
        SQL = SQL & ",S.Voucher,S.Reference,S.Label"

        Result = MDB.ExecuteQueryWithResultNoNbr(SQL, RS_Adjustment)
        Do While Not RS_Adjustment.EOF

            InvoiceDetail = New GInvoiceDetail
            InvoiceDetail.CompanyCode.SQLToVB(RS_Adjustment.rdoColumns("CompanyCode").Value)
            InvoiceDetail.IDType = EInvoiceDetailType.EIDTAdjustment
            InvoiceDetail.Invoice_Code.Value = Invoice.Code.Value
            InvoiceDetail.Num = n
            n = n + 1
            InvoiceDetail.AccountingDate.SQLToVB(RS_Adjustment.rdoColumns("AccountingDate"))
            InvoiceDetail.OperationDate.SQLToVB(RS_Adjustment.rdoColumns("AccountingDate"))
            InvoiceDetail.Reference.SQLToVB(RS_Adjustment.rdoColumns("Reference").Value)
            InvoiceDetail.Label.SQLToVB(RS_Adjustment.rdoColumns("Label").Value)
            InvoiceDetail.Quantity.Value = 1
            InvoiceDetail.UnitPrice.SQLToVB(RS_Adjustment.rdoColumns("SAmount").Value)
            InvoiceDetail.TaxRate.SQLToVB(RS_Adjustment.rdoColumns("TaxRate").Value)
            InvoiceDetail.Amount.SQLToVB(RS_Adjustment.rdoColumns("SAmount").Value)

            'Tax part of an amount including tax
            TVA = (100 * InvoiceDetail.Amount.Value / (100 + InvoiceDetail.TaxRate.Value)) * (InvoiceDetail.TaxRate.Value * 0.01)

            ' Unlike operation lines, each adjustment's tax is added unrounded, line by line: 120
            ' at 20 % adds 20.
            Invoice.TaxAmount.Value = Invoice.TaxAmount.Value + TVA

            Invoice.DetailAmount.Value = Invoice.DetailAmount.Value + InvoiceDetail.Amount.Value
            Invoice.AdjustmentAmount.Value = Invoice.AdjustmentAmount.Value + InvoiceDetail.Amount.Value

            InvoiceDetail.Voucher.SQLToVB(RS_Adjustment.rdoColumns("Voucher").Value)
            Invoice.InvoiceDetails.Add(InvoiceDetail, Trim$(Str(InvoiceDetail.Num)))
            RS_Adjustment.MoveNext()
        Loop

        CalculateAdjustment = Result
    End Function

    ''' <summary>
    ''' Fills the invoice's payment lines for the period. Term payments go to TermPaymentDetails and
    ''' TermPayDetailAmount, all other types to SalePaymentDetails and SalePayDetailAmount. WithAll
    ''' False, or an order-entry customer, restricts the query to term payments. Otherwise all types
    ''' are read, minus vouchers already on the customer's other invoices. The totals are only added
    ''' to, so CalculateInvoice zeroes them first.
    ''' </summary>
    Public Function CalculatePaymentDetail(ByRef Invoice As GInvoice, ByRef WithAll As Boolean, ByRef CF As GAbstractContractFollowup) As Boolean
        Dim SalePaymentDetail As GSalePaymentDetail
        Dim SQL As String
        Dim Result As Boolean
        Dim GrandResult, RS_PaymentType As GMDBResultSet
        GrandResult = Nothing
        RS_PaymentType = Nothing
        Dim Nbr As Integer
        Dim i As Integer
        Dim Value As GBString
        Dim TypeList As New GCollectionGBString
        Result = True

        If DATEFORM = "" Then
            DATEFORM = GBDate.StringFormatOfDate()
        End If
        Const TracerScope As String = "GInvoicing.GGInvoicing.CalculatePaymentDetail"
        Trace.WriteStart(TracerScope)


        ' Payment type labels keyed by trimmed code. Every payment row looks up its label here.
        SQL = "SELECT Code,Label"
        SQL = SQL & " FROM PaymentType"

        Result = GD.ExecuteQueryWithResult(SQL, RS_PaymentType, Nbr)
        ' Walks exactly the Nbr rows reported by the query.
        For i = 1 To Nbr
            Value = New GBString
            Value.SQLToVB(RS_PaymentType.rdoColumns("Label").Value)
            TypeList.Add(Value, Trim(CType(RS_PaymentType.rdoColumns("Code").Value, String)))
            RS_PaymentType.MoveNext()
        Next

        SQL = "SELECT S.ContractCustomerCompanyCode,S.PaymentTypeCode,S.Voucher"
        SQL = SQL & "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
        SQL = SQL & "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM) & " as OperationDate"
        SQL = SQL & ", Sum(S.Amount+ S.Difference) AS SAmount"
        SQL = SQL & " FROM PaymentOperation AS S, CashState as CS"
        SQL = SQL & " WHERE CS.CompanyCode = S.CompanyCode"
        SQL = SQL & " AND CS.InternalRef = S.CashState_InternalRef"
        SQL = SQL & " AND CS.AccountingDate >= " & Invoice.StartDate.DateTimeVBtoSQL(GA.BaseType)
        SQL = SQL & " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(GA.BaseType)
        SQL = SQL & " AND S.ContractCustomerCode IS NOT NULL"
        SQL = SQL & " AND S.ContractCustomerCompanyCode " & Invoice.ContractCustomer_CompanyCode.VBtoSQLEgal
        SQL = SQL & " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal

        If (WithAll = False) Or CF.ContractCustomer.OrderEntry.Value = True Then
            SQL = SQL & " AND S.PaymentTypeCode " & GD.GDConfig.TermPayment_Code.VBtoSQLEgal
        Else
            ' Vouchers already on other invoices are excluded, so a payment is not listed twice.
            ' An empty list adds no filter.
            Dim NotIN As String = GetOldInvoiceVouchersList(Invoice, CF.ContractCustomer)
            If NotIN <> "" Then
                SQL = SQL & " AND S.Voucher NOT IN (" & NotIN & ")"
            End If
        End If
        ' A preloaded voucher list limits the payments to those vouchers, as it does for the
        ' operation lines.
        If Invoice.LimitVoucher.Value Then
            If Invoice.InvoiceVouchers.Count > 0 Then
                SQL = SQL & "AND S.Voucher IN(" & Invoice.GetInvoiceVouchersString & ")"
            End If
        End If
        SQL = SQL & " GROUP BY S.ContractCustomerCompanyCode,S.PaymentTypeCode,S.Voucher"
        SQL = SQL & "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", DATEFORM)
        SQL = SQL & "," & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
        SQL = SQL & "," & GB.SQLConverter.GFormatDate(GA.BaseType, "S.OperationDate", DATEFORM)

        SQL = SQL & " ORDER BY " & GB.SQLConverter.GFormatDate(GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
        SQL = SQL & ",S.Voucher,S.PaymentTypeCode"

        Result = GA.ExecuteQueryWithResultNoNbr(SQL, GrandResult)

        If Result Then
            i = 1
            Do While Not GrandResult.EOF
                SalePaymentDetail = New GSalePaymentDetail

                SalePaymentDetail.CompanyCode.SQLToVB(GrandResult.rdoColumns("ContractCustomerCompanyCode").Value)
                SalePaymentDetail.Invoice_Code.Value = Invoice.Code.Value
                SalePaymentDetail.Num = i
                i = i + 1
                SalePaymentDetail.AccountingDate.SQLToVB(GrandResult.rdoColumns("AccountingDate").Value)
                SalePaymentDetail.OperationDate.SQLToVB(GrandResult.rdoColumns("OperationDate").Value)
                SalePaymentDetail.PaymentTypeCode.SQLToVB(GrandResult.rdoColumns("PaymentTypeCode").Value)
                SalePaymentDetail.Label.Value = TypeList.FindItem(Trim$(CType(GrandResult.rdoColumns("PaymentTypeCode").Value, String))).Value
                SalePaymentDetail.Amount.SQLToVB(GrandResult.rdoColumns("SAmount").Value)
                ' Amount is normalised through FormatCurrWithPointDouble before it is added to
                ' either total.
                SalePaymentDetail.Amount.Value = GD.MainCurrency.FormatCurrWithPointDouble(SalePaymentDetail.Amount.Value)
                SalePaymentDetail.Voucher.SQLToVB(GrandResult.rdoColumns("Voucher").Value)

                If SalePaymentDetail.PaymentTypeCode.Value = GD.GDConfig.TermPayment_Code.Value Then
                    Invoice.TermPayDetailAmount.Value = Invoice.TermPayDetailAmount.Value + SalePaymentDetail.Amount.Value
                    Invoice.TermPaymentDetails.Add(SalePaymentDetail, Trim$(Str(SalePaymentDetail.Num)))
                Else
                    Invoice.SalePayDetailAmount.Value = Invoice.SalePayDetailAmount.Value + SalePaymentDetail.Amount.Value
                    Invoice.SalePaymentDetails.Add(SalePaymentDetail, Trim$(Str(SalePaymentDetail.Num)))
                End If
                Trace.WriteArgs(TracerScope, GBasicCS.TraceLevel.Detail, "Add new item [{0} {1}]", SalePaymentDetail.PaymentTypeCode, GD.MainCurrency.FormatCurrency(SalePaymentDetail.Amount.Value, True))
                GrandResult.MoveNext()
            Loop

        End If

        Trace.WriteEnd(TracerScope)

        CalculatePaymentDetail = Result
    End Function

    ''' <summary>
    ''' Returns the VBtoSQL forms of the vouchers that InvoiceVoucher records for this customer on
    ''' invoices other than Invoice, joined by commas for a NOT IN list; vouchers V1 and V2 give
    ''' their two literals separated by a comma. With group invoicing and a customer group, only
    ''' that group's vouchers count. No rows or a failed query give an empty string.
    ''' </summary>
    Private Function GetOldInvoiceVouchersList(ByRef Invoice As GInvoice, ByRef CC As GData.GContractCustomer) As String
        Dim rs As GMDBResultSet = Nothing
        Dim Result As String = ""
        Dim SQL As String
        Dim Voucher As New GBString
        SQL = "SELECT Voucher"
        SQL &= " FROM InvoiceVoucher"
        SQL &= " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
        SQL &= " AND ContractCustomer_CompanyCode" & CC.CompanyCode.VBtoSQLEgal
        SQL &= " AND ContractCustomer_Code" & CC.Code.VBtoSQLEgal
        SQL &= " AND Invoice_Code" & Invoice.Code.VBtoSQLDiff
        If CC.InvoicingWithGroup.Value Then
            If CC.Group_Code.Value <> "" Then
                SQL = SQL & " AND Group_Code" & CC.Group_Code.VBtoSQLEgal
            End If
        End If

        If MDB.ExecuteQueryWithResultNoNbr(SQL, rs) Then
            Do While Not rs.EOF
                Voucher.SQLToVB(rs.rdoColumns("Voucher"))
                Result &= IIf(Result <> "", ",", "") & Voucher.VBtoSQL
                rs.MoveNext()
            Loop
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Builds control rows for one accounting date for each contract customer code in CCodes. It
    ''' adds one row per grouped operation line, one per voucher with term payments, and, for
    ''' customers without order entry, one per voucher with other payments. Codes with no contract
    ''' customer are skipped. Rows are appended to ColCI, so a failed operation query returns False
    ''' with the rows of earlier customers already added.
    ''' </summary>
    Public Function MakeControl(ByVal CCodes As GBasic.GCollectionGBString, ByRef CCType As GData.GDeclaration.EContractCUType, ByRef ControlDate As GBasic.GBDate, ByRef ColCI As GCollectionGControlDetail) As Boolean
        Dim CI As GControlDetail
        Dim SQL As String
        Dim Result As Boolean
        Dim lab As GBString
        Dim ColTickets As New GCollectionGBString
        Dim ContractCU As GData.GCollectionGContractCustomer = New GData.GCollectionGContractCustomer
        Dim B2B As GData.GContractCustomer
        Dim rs As GMDBResultSet = Nothing
        Dim rs2 As GMDBResultSet = Nothing
        Dim j As Integer


        Result = True

        ' Ticket labels keyed by trimmed code plus min unit, looked up for every operation row
        ' that is kept.
        SQL = " SELECT Code,MinUnit,Label "
        SQL &= " FROM Ticket "
        SQL &= " WHERE CompanyCode " & GII.IConfig.CompanyCode.VBtoSQLEgal
        Result = GData.GDataGlobal.GD.ExecuteQueryWithResultNoNbr(SQL, rs)

        Do While Not rs.EOF
            lab = New GBString
            lab.SQLToVB(rs.rdoColumns("Label").Value)
            ColTickets.Add(lab, Trim$(CType(rs.rdoColumns("Code").Value, String)) & Trim$(CType(rs.rdoColumns("MinUnit").Value, String)))
            rs.MoveNext()
        Loop

        rs.Close()

        For Each Code As GBString In CCodes
            B2B = GData.GDataProxy.GetContractCustomer(GII.IConfig.CompanyCode, Code)
            If B2B IsNot Nothing Then ContractCU.Add(B2B)
        Next


        For j = 1 To ContractCU.Count
            B2B = ContractCU.Item(j)

            ' Needed only for group-invoicing customers; for the others it is empty and is not
            ' consulted.
            Dim CGT As GBasic.GCollectionGBString = MakeGroupTicketCollection(B2B)

            ' -------- all outside grouped by Voucher, CashDesk,Ticket --------------
            If B2B.OrderEntry.Value Then

                SQL = "SELECT S.Voucher,CS.UserCode,CS.CashDeskCode,CS.CashDeskModelCode,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.PriceGroupCode,S.TicketPrice,"
                SQL = SQL & " Sum(S.TicketQuantity) AS Quantity,"
                SQL = SQL & " Sum(S.Amount+ S.Difference) AS SAmount"
                SQL = SQL & " FROM OrderOperation AS S, CashState as CS "
                SQL = SQL & " WHERE CS.CompanyCode = S.CompanyCode"
                SQL = SQL & " AND CS.InternalRef = S.CashState_InternalRef "
                SQL = SQL & " AND CS.AccountingDate = " & ControlDate.DateVBtoSQL(GA.BaseType)
                SQL = SQL & " AND S.TicketCompanyCode " & GII.IConfig.CompanyCode.VBtoSQLEgal
                SQL = SQL & " AND S.ContractCustomerCode IS NOT NULL "
                SQL = SQL & " AND S.ContractCustomerCode " & B2B.Code.VBtoSQLEgal
                ' The control-tickets contract type leaves out zero-priced tickets.
                If CCType = GData.GDeclaration.EContractCUType.EGCFCUControlTickets Then
                    SQL = SQL & " AND S.TicketPrice <>0 "
                End If
                SQL = SQL & " GROUP BY S.Voucher,CS.UserCode,CS.CashDeskCode,CS.CashDeskModelCode,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.PriceGroupCode,S.TicketPrice"
                SQL = SQL & " ORDER BY S.Voucher,S.TicketCode,S.TicketMinUnit"

            Else

                SQL = "SELECT S.Voucher,CS.UserCode,CS.CashDeskCode,CS.CashDeskModelCode,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.PriceGroupCode,S.TicketPrice,"
                SQL = SQL & " Sum(S.TicketQuantity) AS Quantity,"
                SQL = SQL & " Sum(S.Amount+ S.Difference) AS SAmount"
                SQL = SQL & " FROM SaleOperation AS S, CashState as CS "
                SQL = SQL & " WHERE CS.CompanyCode = S.CompanyCode"
                SQL = SQL & " AND CS.InternalRef = S.CashState_InternalRef "
                SQL = SQL & " AND CS.AccountingDate = " & ControlDate.DateVBtoSQL(GA.BaseType)
                SQL = SQL & " AND S.TicketCompanyCode " & GII.IConfig.CompanyCode.VBtoSQLEgal
                SQL = SQL & " AND S.ContractCustomerCode IS NOT NULL "
                SQL = SQL & " AND S.ContractCustomerCode " & B2B.Code.VBtoSQLEgal
                If CCType = GData.GDeclaration.EContractCUType.EGCFCUControlTickets Then
                    SQL = SQL & " AND S.TicketPrice <>0 "
                End If
                SQL = SQL & " GROUP BY S.Voucher,CS.UserCode,CS.CashDeskCode,CS.CashDeskModelCode,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.PriceGroupCode,S.TicketPrice"
                SQL = SQL & " ORDER BY S.Voucher,S.TicketCode,S.TicketMinUnit"

            End If

            Result = GA.ExecuteQueryWithResultNoNbr(SQL, rs2)
            If Not Result Then
                MakeControl = False
                Exit Function
            End If

            Do While Not rs2.EOF
                Dim Found As Boolean = True
                Dim TicketGroup As New GBString
                ' With group invoicing, tickets in none of the customer's groups are not listed.
                ' Without it every ticket is kept, and GroupCode takes the value of a new
                ' GBString.
                If B2B.InvoicingWithGroup.Value Then
                    TicketGroup = CGT.FindItem(Trim$(CType(rs2.rdoColumns("TicketCode").Value, String)) & Trim$(CType(rs2.rdoColumns("TicketMinUnit").Value, String)))
                    Found = TicketGroup IsNot Nothing
                End If
                If Found Then
                    CI = New GControlDetail
                    CI.GroupCode.Value = TicketGroup.Value
                    CI.ContractCustomerCode.Value = B2B.Code.Value
                    CI.ContractCustomerName.Value = B2B.Name.Value
                    CI.Voucher.SQLToVB(rs2.rdoColumns("Voucher").Value)
                    CI.UserCode.SQLToVB(rs2.rdoColumns("UserCode").Value)
                    CI.CashDeskCode.SQLToVB(rs2.rdoColumns("CashDeskCode").Value)
                    CI.CashDeskModelCode.SQLToVB(rs2.rdoColumns("CashDeskModelCode").Value)
                    CI.TicketCode.SQLToVB(rs2.rdoColumns("TicketCode").Value)
                    CI.TicketUsage = rs2.rdoColumns("TicketUsage").Value
                    ' The label lookup uses the trimmed Str of the min unit, which gives the same
                    ' key as the one ColTickets was built with.
                    CI.TicketLabel.Value = ColTickets.FindItem(Trim$(CType(rs2.rdoColumns("TicketCode").Value, String)) & Trim$(Str(rs2.rdoColumns("TicketMinUnit").Value))).Value
                    CI.Quantity = rs2.rdoColumns("Quantity").Value
                    CI.PriceGroupCode.SQLToVB(rs2.rdoColumns("PriceGroupCode").Value)
                    CI.UnitPrice.SQLToVB(rs2.rdoColumns("TicketPrice").Value)
                    CI.Amount.SQLToVB(rs2.rdoColumns("SAmount").Value)
                    CI.TermAmount.Value = 0
                    CI.SaleAmount.Value = 0
                    CI.OperationType = EControlDetailType.ECDTOp
                    ColCI.Add(CI)
                End If
                rs2.MoveNext()
            Loop
            rs2.Close()

            ' -------- one line for Terminal year Payment --------------
            SQL = " SELECT S.Voucher, "
            ' Term payments of the day, one row per voucher, carried in TermAmount with every
            ' operation field zeroed or blanked.
            SQL = SQL & " Sum(S.Amount+S.Difference) AS SAmount"
            SQL = SQL & " FROM PaymentOperation AS S, CashState as CS "
            SQL = SQL & " WHERE CS.CompanyCode = S.CompanyCode"
            SQL = SQL & " AND CS.InternalRef = S.CashState_InternalRef "
            SQL = SQL & " AND CS.AccountingDate = " & ControlDate.DateVBtoSQL(GA.BaseType)
            SQL = SQL & " AND S.ContractCustomerCode IS NOT NULL "
            SQL = SQL & " AND S.ContractCustomerCode " & B2B.Code.VBtoSQLEgal
            SQL = SQL & " AND S.PaymentTypeCode " & GD.GDConfig.TermPayment_Code.VBtoSQLEgal
            SQL = SQL & " GROUP BY S.Voucher "
            Result = GA.ExecuteQueryWithResultNoNbr(SQL, rs2)
            Do While Not rs2.EOF
                CI = New GControlDetail
                CI.GroupCode.Value = ""
                CI.ContractCustomerCode.Value = B2B.Code.Value
                CI.ContractCustomerName.Value = B2B.Name.Value
                CI.Voucher.SQLToVB(rs2.rdoColumns("Voucher").Value)
                CI.UserCode.Value = ""
                CI.CashDeskCode.Value = ""
                CI.CashDeskModelCode.Value = ""
                CI.TicketCode.Value = ""
                CI.TicketUsage = 0
                CI.TicketLabel.Value = ""
                CI.Quantity = 0
                CI.PriceGroupCode.Value = 0
                CI.UnitPrice.Value = 0
                CI.Amount.Value = 0
                CI.TermAmount.SQLToVB(rs2.rdoColumns("SAmount").Value)
                CI.SaleAmount.Value = 0
                CI.OperationType = EControlDetailType.ECDTTermPay
                ColCI.Add(CI)
                rs2.MoveNext()
            Loop
            rs2.Close()

            ' Other payment types are listed only for customers without order entry, and their
            ' amount goes in SaleAmount.
            If B2B.OrderEntry.Value = False Then
                ' -------- one line for Sale Payment out --------------
                SQL = " SELECT S.Voucher, "
                SQL = SQL & " Sum(S.Amount+S.Difference) AS SAmount"
                SQL = SQL & " FROM PaymentOperation AS S, CashState as CS "
                SQL = SQL & " WHERE CS.CompanyCode = S.CompanyCode"
                SQL = SQL & " AND CS.InternalRef = S.CashState_InternalRef "
                SQL = SQL & " AND CS.AccountingDate = " & ControlDate.DateVBtoSQL(GA.BaseType)
                SQL = SQL & " AND S.ContractCustomerCode IS NOT NULL "
                SQL = SQL & " AND S.ContractCustomerCode " & B2B.Code.VBtoSQLEgal
                SQL = SQL & " AND S.PaymentTypeCode " & GD.GDConfig.TermPayment_Code.VBtoSQLDiff
                SQL = SQL & " GROUP BY S.Voucher "
                Result = GA.ExecuteQueryWithResultNoNbr(SQL, rs2)
                Do While Not rs2.EOF
                    CI = New GControlDetail
                    CI.GroupCode.Value = ""
                    CI.ContractCustomerCode.Value = B2B.Code.Value
                    CI.ContractCustomerName.Value = B2B.Name.Value
                    CI.Voucher.SQLToVB(rs2.rdoColumns("Voucher").Value)
                    CI.UserCode.Value = ""
                    CI.CashDeskCode.Value = ""
                    CI.CashDeskModelCode.Value = ""
                    CI.TicketCode.Value = ""
                    CI.TicketUsage = 0
                    CI.TicketLabel.Value = ""
                    CI.Quantity = 0
                    CI.PriceGroupCode.Value = 0
                    CI.UnitPrice.Value = 0
                    CI.Amount.Value = 0
                    CI.TermAmount.Value = 0
                    CI.SaleAmount.SQLToVB(rs2.rdoColumns("SAmount").Value)
                    CI.OperationType = EControlDetailType.ECDTSalePay
                    ColCI.Add(CI)
                    rs2.MoveNext()
                Loop
                rs2.Close()
            End If

        Next
        ' Result is that of the last query run. Only a failed operation query stops the loop
        ' early.
        MakeControl = Result

    End Function

    ''' <summary>
    ''' Lists a company's paid invoices and its payments, for one contract customer when Code is not
    ''' empty, as GCustomerAccountDetail entries appended to CustomerAccounts. Invoices are debits
    ''' (Credit False): section 1 when their amount is zero or more, section 3 when negative.
    ''' Payments are credits: section 2 and shown as guarantees when PType is 3, section 1
    ''' otherwise. Customer names and payment type labels come from lookups built first.
    ''' </summary>
    Public Function MakeCustomerAccountDetailReport(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef CustomerAccounts As GCollectionGCustomerAccountDetail) As Boolean
        Dim SQL As String
        Dim Result As Boolean
        Dim RS As GMDBResultSet = Nothing
        Dim CAD As GCustomerAccountDetail
        Dim ColType As New GCollectionGBString
        Dim ColCU As New GCollectionGBString
        Dim Type As GBString = New GBString
        Dim TypeLabel As String
        Dim TCode As New GBString
        Dim ExtRef As New GBString

        Result = True

        SQL = "SELECT Code,Name "
        SQL = SQL & " FROM ContractCustomer"
        SQL = SQL & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
        ' Customer names keyed by trimmed code. A code with no entry leaves ContractCustomerName
        ' as Nothing.
        Result = GData.GDataGlobal.GD.ExecuteQueryWithResultNoNbr(SQL, RS)
        Do While Not RS.EOF
            Type = New GBString
            Type.SQLToVB(RS.rdoColumns("Name").Value)
            ColCU.Add(Type, Trim$(CType(RS.rdoColumns("Code").Value, String)))
            RS.MoveNext()
        Loop

        SQL = "SELECT Code,Label"
        SQL = SQL & " FROM PaymentType"
        Result = GData.GDataGlobal.GD.ExecuteQueryWithResultNoNbr(SQL, RS)
        Do While Not RS.EOF
            Type = New GBString
            Type.SQLToVB(RS.rdoColumns("Label").Value)
            ColType.Add(Type, Trim$(CType(RS.rdoColumns("Code").Value, String)))
            RS.MoveNext()
        Loop

        SQL = "SELECT Code,InvoiceDate,ExternalRef,ContractCustomer_Code,InvoiceAmount"
        SQL = SQL & ",SaleAmount,PaymentAmountRest,Comment "
        SQL = SQL & " FROM Invoice"
        SQL = SQL & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal
        ' Only invoices in EISPayment status are listed, read through MDB.
        SQL = SQL & " AND status = " & EInvoiceStatus.EISPayment

        If Code.Value <> "" Then
            SQL = SQL & " AND ContractCustomer_CompanyCode " & CompanyCode.VBtoSQLEgal
            SQL = SQL & " AND ContractCustomer_Code " & Code.VBtoSQLEgal
        End If

        Result = MDB.ExecuteQueryWithResultNoNbr(SQL, RS)

        Do While Not RS.EOF
            CAD = New GCustomerAccountDetail


            CAD.ContractCustomerCode.SQLToVB(RS.rdoColumns("ContractCustomer_Code").Value)
            CAD.ContractCustomerName = ColCU.FindItem(CAD.ContractCustomerCode.Value)
            CAD.Amount.Value = RS.rdoColumns("InvoiceAmount").Value
            CAD.PaymentAmountRest.Value = RS.rdoColumns("PaymentAmountRest").Value
            CAD.SaleAmount.Value = RS.rdoColumns("SaleAmount").Value
            ' An invoice of 250 goes to section 1, one of −40 to section 3.
            CAD.Section = IIf(CAD.Amount.Value >= 0, 1, 3)
            CAD.Comment.SQLToVB(RS.rdoColumns("Comment").Value)
            CAD.OperationCode.SQLToVB(RS.rdoColumns("Code").Value)
            CAD.OperationDate.SQLToVB(RS.rdoColumns("InvoiceDate"))
            CAD.OperationType = ECustomerAccountDetailType.ECADTInvoice
            CAD.ExternalRef.SQLToVB(RS.rdoColumns("ExternalRef").Value)
            CAD.Credit.Value = False
            CustomerAccounts.Add(CAD)
            RS.MoveNext()
        Loop


        SQL = "SELECT Code,PaymentDate,ContractCustomer_Code,Amount,PaymentType_Code,Comment,ExternalRef,PType"
        SQL = SQL & " FROM Payment"
        SQL = SQL & " WHERE CompanyCode " & CompanyCode.VBtoSQLEgal

        If Code.Value <> "" Then
            SQL = SQL & " AND ContractCustomer_CompanyCode " & CompanyCode.VBtoSQLEgal
            SQL = SQL & " AND ContractCustomer_Code " & Code.VBtoSQLEgal
        End If

        Result = MDB.ExecuteQueryWithResultNoNbr(SQL, RS)

        Do While Not RS.EOF
            CAD = New GCustomerAccountDetail

            CAD.ContractCustomerCode.SQLToVB(RS.rdoColumns("ContractCustomer_Code").Value)
            CAD.ContractCustomerName = ColCU.FindItem(CAD.ContractCustomerCode.Value)
            CAD.Amount.SQLToVB(RS.rdoColumns("Amount").Value)
            CAD.PaymentAmountRest.Value = 0
            CAD.Section = IIf(CInt(RS.rdoColumns("PType").Value) = 3, 2, 1)

            TCode.SQLToVB(RS.rdoColumns("PaymentType_Code"))

            Type = ColType.FindItem(TCode.Value)
            If Type Is Nothing Then
                TypeLabel = ""
            Else
                TypeLabel = Type.Value
            End If
            CAD.OperationCode.SQLToVB(RS.rdoColumns("Code").Value)
            ' A known payment type label is added after the code: code "P12" with label "Cheque"
            ' gives "P12 - Cheque". Unknown types keep the bare code.
            If TypeLabel <> "" Then
                CAD.OperationCode.Value &= " - " & TypeLabel
            End If
            CAD.ExternalRef.SQLToVB(RS.rdoColumns("ExternalRef"))
            CAD.Comment.SQLToVB(RS.rdoColumns("Comment").Value)
            CAD.OperationDate.SQLToVB(RS.rdoColumns("PaymentDate").Value)

            CAD.OperationType = IIf(CInt(RS.rdoColumns("PType").Value) = 3, ECustomerAccountDetailType.ECADTGuarantee, ECustomerAccountDetailType.ECADTPayment)
            CAD.Credit.Value = True
            CustomerAccounts.Add(CAD)
            RS.MoveNext()
        Loop

        MakeCustomerAccountDetailReport = Result
    End Function

    ''' <summary>
    ''' Builds one GCustomerAccount per code, in order, and stops at the first failure while keeping
    ''' the accounts already added. With no codes the loop does not run and False is returned.
    ''' </summary>
    Public Function MakeCustomerAccountReport(ByRef CompanyCode As GBasic.GBString, ByRef Codes As GBasic.GCollectionGBString, ByRef CustomerAccounts As GCollectionGCustomerAccount) As Boolean
        Dim i As Integer
        Dim CA As GCustomerAccount
        Dim Result As Boolean

        For i = 1 To Codes.Count
            CA = New GCustomerAccount
            Result = MakeCustomerAccount(CompanyCode, Codes.Item(i), CA)
            If Not Result Then Exit For
            CustomerAccounts.Add(CA)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Fills CA from the customer's invoice, payment, guarantee and sale totals, each read only if
    ''' the previous one succeeded. A customer that is not found returns False with CA untouched.
    ''' </summary>
    Private Function MakeCustomerAccount(ByRef CompanyCode As GBasic.GBString, ByRef Code As GBasic.GBString, ByRef CA As GCustomerAccount) As Boolean
        Dim B2B As New GData.GContractCustomer
        Dim D As New GBDouble
        Dim Result As Boolean = True

        Result = GD.FindContractCustomer(CompanyCode, Code, B2B)
        If Result Then
            CA.ContractCustomerCode.Value = B2B.Code.Value
            CA.ContractCustomerName.Value = B2B.Name.Value
            D = New GBDouble
            Result = GII.GetInvoiceTotal(B2B, D)
            If Result Then
                CA.InvoiceAmount.Value = D.Value
                D = New GBDouble
                Result = GII.GetPaymentTotal(B2B, D)
                If Result Then
                    CA.PaymentAmount.Value = D.Value
                    CA.CreditAmount.Value = 0
                    ' Balance = payments − invoices: 800 paid against 1000 invoiced gives −200.
                    ' CreditAmount is always 0 here.
                    CA.Balance.Value = CA.PaymentAmount.Value - CA.InvoiceAmount.Value
                End If
                If Result Then
                    Result = GII.GetGuaranteeTotal(B2B, D)
                    If Result Then CA.Guarantee.Value = D.Value
                End If
                If Result Then
                    Result = GII.GetSaleAmountTotal(B2B, D)
                    If Result Then CA.SaleAmount.Value = D.Value
                End If
            End If
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Seeds a newly created SQL Server database with configuration copied from the company's
    ''' Access file under root. It copies Config, then the logos, GroupConfig,
    ''' PaymentDateCalculation and StartPaymentDateCalculation. It copies nothing and returns True
    ''' when Config in MDB already has rows. The Access file is reached through a DSN named tmpinv,
    ''' which is registered if missing and deleted at the end.
    ''' </summary>
    Private Function CopyConf(ByRef root As String) As Boolean
        Dim bfile As New GBasicFile
        Dim configFile As New GConfig
        Dim DB As GMDB
        Dim SQL As String
        Dim Result As Boolean
        Dim table As DataTable
        Dim DSN As GDsn
        Dim DriverType As EDBDriverType

        DB = New GMDB()
        DSN = New GDsn()
        table = New DataTable()

        SQL = "SELECT * FROM Config"
        ' Config rows already present in MDB end the copy with True. A failed read returns False.
        Result = MDB.ExecuteQueryWithResultNoNbr(SQL, table)
        If Result Then
            If table.Rows.Count <= 0 Then
                GoTo jumpfixt
            Else
                CopyConf = True
                Exit Function
            End If
        Else
            CopyConf = False
            Exit Function
        End If
jumpfixt:
        If Result Then
            DriverType = 0
            ' An existing tmpinv entry is used as found. Otherwise one is created that points to
            ' root\GInvoicing.mdb.
            Result = DSN.Find("tmpinv", DriverType)
            If Not Result Then 'Not Successful

                DSN.InitAccess("tmpinv", root & "\GInvoicing.mdb")
                Result = DSN.AddNew(False)
            End If
        End If

        ' open DB
        If Result Then Result = DB.Init("tmpinv")

        If Result Then
            SQL = "SELECT * FROM Config"
            Result = DB.ExecuteQueryWithResultNoNbr(SQL, table)
        End If
        ' Copy Config
        If Result AndAlso table.Rows.Count > 0 Then MDB.InsertDataTable(table, "Config")

        ' Logos are written after the Config rows, one row at a time through UpdateBlob, matched
        ' by company code. Rows with a NULL logo are skipped.
        If Result Then
            Dim st As GMDBResultSet = Nothing
            Dim bytes As Byte()
            Dim cc As New GBString
            SQL = "SELECT CompanyCode, Logo FROM Config"
            Result = DB.ExecuteQueryWithResultNoNbr(SQL, st)
            If Result Then
                Do While Not st.EOF
                    If IsDBNull(st.rdoColumns("Logo").Value) = False Then
                        bytes = CType(st.rdoColumns("Logo").Value, Byte())
                        cc.SQLToVB(st.rdoColumns("CompanyCode").Value)
                        Dim WhereClause As String = " WHERE CompanyCode " & cc.VBtoSQLEgal
                        Result = MDB.UpdateBlob("Config", "Logo", WhereClause, bytes)

                    End If
                    st.MoveNext()
                Loop
            End If

        End If


        ' Copy GroupConfig
        If Result Then
            ' The same DataTable is refilled for each source table before it is inserted into MDB.
            SQL = "SELECT * FROM GroupConfig"
            Result = DB.ExecuteQueryWithResultNoNbr(SQL, table)
        End If
        If Result AndAlso table.Rows.Count > 0 Then MDB.InsertDataTable(table, "GroupConfig")

        'Copy PaymentDateCalculation & StartPaymentDateCalculation
        If Result Then
            SQL = "SELECT * FROM PaymentDateCalculation"
            Result = DB.ExecuteQueryWithResultNoNbr(SQL, table)
        End If
        If Result AndAlso table.Rows.Count > 0 Then MDB.InsertDataTable(table, "PaymentDateCalculation")

        If Result Then
            SQL = "SELECT * FROM StartPaymentDateCalculation"
            Result = DB.ExecuteQueryWithResultNoNbr(SQL, table)
        End If
        If Result AndAlso table.Rows.Count > 0 Then MDB.InsertDataTable(table, "StartPaymentDateCalculation")


        ' tmpinv is deleted on every path past the early returns, including an entry that existed
        ' before this call.
        DSN.Delete()
        If Not (table Is Nothing) Then
            table.Dispose()
        End If
        CopyConf = Result

    End Function

#Region "Enumeration"
    Private Enum ECustomerAccountDetailSection
        EPaymentInvoice = 1
        ENegativeInvoice = 2
        EGuarantee = 3
    End Enum
    ''' <summary>
    ''' Message identifiers looked up in MMessage. ETicketNotFound is used when a kept ticket has no
    ''' label.
    ''' </summary>
    Private Enum ErrorLablel
        ETicketNotFound = 1
    End Enum
#End Region

    ''' <summary>
    ''' Creates this instance's config objects and replaces the shared GGlobal message catalogue,
    ''' MDB and managers. Every new GGInvoicing therefore resets them for all code that uses
    ''' GGlobal. It also builds the three detail presentation flag sets.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        config = New GBasic.GConfig
        IConfig = New GIConfig
        GGlobal.MMessage = New GMMessage
        MMessage = GGlobal.MMessage


        GGlobal.MDB = New GMDB
        GGlobal.MInvoice = New GMInvoice
        GGlobal.MPayment = New GMPayment
        GGlobal.MFollowUp = New GMFollowUp
        GGlobal.MLetter = New GMLetter


        MInvoice1 = EIDetailPresentation.EIDPOperationDate Or EIDetailPresentation.EIDPRef _
              Or EIDetailPresentation.EIDPLabel Or EIDetailPresentation.EIDPQuantity Or EIDetailPresentation.EIDPUnitPrice Or EIDetailPresentation.EIDPTax Or EIDetailPresentation.EIDPAmount Or EIDetailPresentation.EIDPVoucher

        MInvoice2 = EIDetailPresentation.EIDPOperationDate Or EIDetailPresentation.EIDPRef _
             Or EIDetailPresentation.EIDPLabel Or EIDetailPresentation.EIDPQuantity Or EIDetailPresentation.EIDPUnitPrice Or EIDetailPresentation.EIDPTax Or EIDetailPresentation.EIDPAmount

        MInvoice3 = EIDetailPresentation.EIDPRef _
             Or EIDetailPresentation.EIDPLabel Or EIDetailPresentation.EIDPQuantity Or EIDetailPresentation.EIDPUnitPrice Or EIDetailPresentation.EIDPTax Or EIDetailPresentation.EIDPAmount
    End Sub

    ''' <summary>
    ''' Runs Class_Initialize_Renamed. Init must still be called before any database work.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

#Region "GL Export"
    ''' <summary>
    ''' DSN name = root + company code with no separator: "GInvoicing" and "01" give "GInvoicing01".
    ''' </summary>
    Private Function GetDSNName(ByVal Root As String, ByVal CompanyCode As String) As String
        Return Root & CompanyCode
    End Function

    ''' <summary>
    ''' ExistInvoicesForInventory uses this to decide whether the customer has any invoice.
    ''' </summary>
    Public Function GetAllInvoices(ByVal B2B As GData.GContractCustomer) As List(Of GInvoice)
        Return GGlobal.MInvoice.GetAllInvoices(B2B)
    End Function

    Public Function GetAllInvoicesUnpaid(ByVal B2B As GData.GContractCustomer) As List(Of GInvoice)
        Return GGlobal.MInvoice.GetAllInvoicesUnpaid(B2B)
    End Function



    Public Function GetLettersOfB2B(ByVal B2B As GData.GContractCustomer) As List(Of GLetter)
        Return GGlobal.MLetter.GetLetters(B2B)
    End Function


    Public Function GetAllLanguage(ByVal CompanyCode As GBasic.GBString) As Dictionary(Of String, GLanguage)
        Return GGlobal.MLetter.GetAllLanguage(CompanyCode)

    End Function

    Public Function DeleteAllLanguages(ByVal CompanyCode As GBasic.GBString, ByVal ListCode As GBasic.GBString, ByVal GCommit As Boolean) As Boolean
        Return GGlobal.MLetter.DeleteAllLanguages(CompanyCode, ListCode, GCommit)
    End Function

    ''' <summary>
    ''' Inserts the invoice as given, without recalculation, passing Nothing as the second argument
    ''' of MInvoice.AddNewInvoice.
    ''' </summary>
    Public Function InsertInvoiceRaw(ByVal invoice As GInvoice, ByVal withNumberManagement As Boolean, ByVal Gcommit As Boolean) As Boolean
        Return GGlobal.MInvoice.AddNewInvoice(invoice, Nothing, Gcommit, withNumberManagement)

    End Function

#End Region

    ''' <summary>
    ''' One-time schema change that widens Config.IComment. A marker in Ixnorel.Comment records
    ''' that it has run. The marker is written only after every step succeeded, so a failed run
    ''' is tried again.
    ''' </summary>
    Public Function UpdateDataBase() As Boolean
        Dim nb As Integer
        Dim rs As GMDBResultSet = Nothing
        Dim r As Boolean
        ' Only the first row's Comment is checked. A matching marker returns True without touching
        ' the schema.
        r = MDB.ExecuteQueryWithResult("SELECT Comment FROM Ixnorel", rs, nb)
        If r Then
            If Not IsDBNull(rs.rdoColumns("Comment").Value) Then
                If Trim(CStr(rs.rdoColumns("Comment").Value)) = "MAJ GSEV-4822" Then
                    rs.Close()
                    Return True
                End If
            End If
        Else
            Return False
        End If
        If rs IsNot Nothing Then rs.Close()
        ' SQL Server widens the column in place, choosing nvarchar or varchar to match the
        ' database's Unicode setting.
        If MDB.BaseType = EDBDriverType.ESQLServer Then
            If MDB.IsSQLServerUnicode Then
                r = MDB.ExecuteQuery("ALTER TABLE Config ALTER COLUMN IComment nvarchar(512) null")
            Else
                r = MDB.ExecuteQuery("ALTER TABLE Config ALTER COLUMN IComment varchar(512) null")
            End If
        Else
            ' Access path: IComment is rebuilt as longtext through a temporary column, copying the
            ' data out and back. Each step returns False on failure, and the later steps are not
            ' run.
            r = MDB.ExecuteQuery("ALTER TABLE Config ADD colTmpBidon longtext null")
            If Not r Then Return False
            r = MDB.ExecuteQuery("UPDATE Config set ColTmpBidon = IComment")
            If Not r Then Return False
            r = MDB.ExecuteQuery("ALTER TABLE Config DROP COLUMN IComment")
            If Not r Then Return False
            r = MDB.ExecuteQuery("ALTER TABLE Config ADD IComment longtext null")
            If Not r Then Return False
            r = MDB.ExecuteQuery("UPDATE Config set IComment = ColTmpBidon")
            If Not r Then Return False
            r = MDB.ExecuteQuery("ALTER TABLE Config DROP COLUMN ColTmpBidon")
        End If
        If Not r Then
            Return False
        End If
        ' The marker is written to every row, since the UPDATE has no WHERE.
        r = MDB.ExecuteQuery("UPDATE Ixnorel set Comment = 'MAJ GSEV-4822'")
        Return r
    End Function

End Class
