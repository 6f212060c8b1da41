' Provides a block-contract component that loads its configuration, message file and database
' connection, then hands transaction, query, contract, report and list calls to objects shared
' through GGlobal. The constructor creates those shared objects and records itself in GDCBI. Init
' must then succeed before anything that reads messages or uses the database. Init reads
' SYSALIXBlock.ini under GB.GPath, and its Database section names the message file and the DSN.
' ConnectDB then opens a fresh GMDB on that DSN. Permission checks use the service names
' SGDBlockContract and SGDBlockContractUpd.
Option Strict Off
Option Explicit On
Imports GBasic
Imports GData
Imports GSafe

Public Class GGDCBlock
    Inherits GAbstractSYSALIXComponent

    ''' <summary>
    ''' Holds the error object read from GB right after GB.Init, on each Init call that runs the
    ''' steps.
    ''' </summary>
    Public Error_Renamed As GError

    ''' <summary>
    ''' Runs the start-up steps until one call succeeds, guarded by the shared InitOK flag. Each
    ''' step runs only if every earlier step succeeded, and the first failure is reported through
    ''' ErrorInitMessage.
    ''' </summary>
    Public Overrides Function Init() As Boolean
        Dim MessageFileName As String
        Dim DBFileName As String
        Dim gdstmp As GDsn
        Dim HelpFile As String
        ' Starts True so that a call made after a successful run, when InitOK is already True,
        ' returns True without repeating any step.
        Init = True
        MessageFileName = ""
        gdstmp = New GDsn
        DBFileName = ""
        HelpFile = ""

        If Not InitOK Then

            ' The later steps build their file paths from GB's GPath, G7Path and GHelpPath.
            Init = UpgradeSupport.GBasicGBGlobal_definst.GB.Init(True)
            Error_Renamed = UpgradeSupport.GBasicGBGlobal_definst.GB.Error

            If Init Then Init = UpgradeSupport.GGPLApplication_definst.Init()
            If Init Then Init = UpgradeSupport.GUIGUIGlobal_definst.GU.Init()
            If Init Then
                ' Config.Init's return value is not used, so only the ReadString calls that follow
                ' decide whether Init goes on.
                Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath & "\INI\SYSALIXBlock.ini")
            End If

            If Init Then
                Init = Config.ReadString("Database", "Message", "", MessageFileName)
                If Not Init Then
                    UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " SYSALIXBlock.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If

                If Init Then
                    ' The file name is taken relative to G7Path. For example, G7Path "C:\G7" and a
                    ' Message value of "Block.msg" give "C:\G7\Block.msg".
                    Init = MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & MessageFileName)
                    If Not Init Then
                        UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " SYSALIXBlock", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                    End If
                End If
            End If

            If Init Then
                Init = Config.ReadString("Database", "SYSALIXBlock", "", DBFileName)
                If Not Init Then
                    UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " SYSALIXBlock.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If
                ' Runs even when ReadString failed, leaving DSN as the empty DBFileName. ConnectDB
                ' is then skipped because Init is False.
                DSN = DBFileName

                If Init Then
                    ' ConnectDB replaces GGlobal.MDB, so the unopened instance made in the
                    ' constructor is dropped here.
                    Init = ConnectDB()
                    If Not Init Then
                        UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " SYSALIXBlock.mdb", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                    End If
                End If
            End If

            If Init Then
                ' Falls back to GUIData.chm when no HelpFile is set. MHelp.FileName is assigned
                ' whatever ReadString returns, while Init takes that result.
                Init = Config.ReadString("Help", "HelpFile", "GUIData.chm", HelpFile)
                GGlobal.MHelp.FileName = UpgradeSupport.GBasicGBGlobal_definst.GB.GHelpPath & "\" & HelpFile
            End If

            ' This is set only when every step succeeded, so a later call after a failure runs
            ' them again.
            InitOK = Init

        End If

    End Function

    Public Overrides Function BeginTransaction() As Boolean
        ' This and the query methods below use the shared MDB, which is open only after ConnectDB
        ' succeeded.
        Return MDB.BeginTransaction
    End Function

    Public Overrides Function EndTransaction(ByVal Result As Boolean) As Boolean
        Return MDB.EndTransaction(Result)
    End Function

    Public Overrides Function ExecuteQueryWithResult(ByVal Query As String, ByRef Result As GMDBResultSet, ByRef Nbr As Integer) As Boolean
        Return MDB.ExecuteQueryWithResult(Query, Result, Nbr)
    End Function

    Public Overrides Function ExecuteQuery(ByVal Query As String) As Boolean
        Return MDB.ExecuteQuery(Query)
    End Function


    Public Overrides Function FindAllContracts(ByVal Company As GCompany, ByRef List As GCollectionGAbstractGContract) As Boolean
        Return GGlobal.MBlockContract.FindAllContracts(Company, List)
    End Function

    Public Overrides Function FindContract(ByRef CompanyCode As GBasic.GBString, ByRef Code As GBasic.GBString, ByRef contract As GAbstractGContract) As Boolean
        Return GGlobal.MBlockContract.FindContract(CompanyCode, Code, contract)
    End Function

    Public Overrides Function CreateContract() As GAbstractGContract
        Return New GContract
    End Function

    Public Overrides Function GetContractType() As GData.GDeclaration.EContractCUType
        Return GData.GDeclaration.EContractCUType.iContractBlock
    End Function

    Public Overrides Function GetContractTypeName() As String
        ' Reads message 0,0 from the message file loaded in Init, so it depends on Init having
        ' passed that step.
        Return GGlobal.MMessage.FindMessage(0, 0)
    End Function

    Public Overrides Function GetIcon() As Icon
        ' Builds an mdiContract form only to copy its icon, then closes it.
        Dim d As New mdiContract
        GetIcon = d.Icon
        d.Close()
    End Function

    Public Overrides Function IsAllowed(ByVal Cashier As GData.GCashier) As Boolean
        Return Cashier.Allow("SGDBlockContract")
    End Function

    Public Overrides Function IsAllowed() As Boolean
        ' Without a cashier, access is granted when GSA finds the SGDBlockContract service. The
        ' Service object it fills is not used.
        Dim Service As New GService, ServiceName As New GBString()

        ServiceName.Value = "SGDBlockContract"
        Return UpgradeSupport.GSafeGSGlobal_definst.GSA.FindService(ServiceName, Service)
    End Function

    Public Overrides Function IsUpdateAllowed(ByVal Cashier As GData.GCashier) As Boolean
        Return Cashier.Allow("SGDBlockContractUpd")
    End Function

    Public Overrides Sub PrintReport(ByRef Company As GCompany, ByRef ContractCodes As GCollectionGCodeAndCompany, ByRef ContractFilter As String, ByRef ReportSort As String)
        GGlobal.MBlockContract.PrintReport(Company, ContractCodes, ContractFilter, ReportSort)
    End Sub


    Public Overrides Function ConnectDB() As Boolean
        ' Each call creates a new GMDB and opens it on Me.DSN. BaseType is copied from it whether
        ' or not MDB.Init succeeded.
        GGlobal.MDB = New GBasic.GMDB

        ConnectDB = GGlobal.MDB.Init(Me.DSN)
        Me.BaseType = GGlobal.MDB.BaseType

    End Function

    Public Overrides Sub DisconnectDB()
        If GGlobal.MDB IsNot Nothing Then GGlobal.MDB.Dispose()
        ' After this, MDB is Nothing, so the query methods need ConnectDB to run again.
        GGlobal.MDB = Nothing
    End Sub

    Private Sub Class_Initialize_Renamed()
        ' These objects are module-wide, so constructing a second GGDCBlock replaces all of them.
        ' GDCBI then points at the newest instance.
        GGlobal.Config = New GBasic.GConfig
        GGlobal.MMessage = New GBasic.GMMessage
        GGlobal.MDB = New GBasic.GMDB
        GGlobal.MBlockContract = New GMBlockContract
        GDCBI = Me
    End Sub

    Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

    Public Overrides Function MakeItemList(ByVal IsSortedByCodeAndCompanyCode As Boolean, ByVal bDisplayCompanyCode As Boolean, ByVal query As String, ByVal CodeField As String, ByVal CompanyCodeField As String, ByVal LabelField As String) As GBasic.GItemList
        ' Builds the list on the shared connection, so ConnectDB must have succeeded first.
        Return GItemList.MakeListCodeAndCompany(GGlobal.MDB, IsSortedByCodeAndCompanyCode, bDisplayCompanyCode, query, CodeField, CompanyCodeField, LabelField)

    End Function

End Class
