Option Strict Off
Option Explicit On
Imports GBasic
Imports GData
Imports GSafe

''' <summary>
''' The commission contract component (contract type iContractComm) GData hands out as
''' GD.SYSALIXComm: its database (SYSALIXComm.ini [Database] SYSALIXComm), its messages and its
''' contracts (GMCommContract).
''' </summary>
Public Class GGDCComm
    Inherits GAbstractSYSALIXComponent

    Public Error_Renamed As GError

    ''' <summary>
    ''' Runs the start-up steps once per process: the base library, the ini file, the messages, the
    ''' database and the help file. The first failure is reported through ErrorInitMessage.
    ''' </summary>
    Public Overrides Function Init() As Boolean
        Dim MessageFileName As String = ""
        Dim DBName As String = ""
        Dim HelpFile As String = ""
        Init = True

        If Not InitOK Then
            Init = UpgradeSupport.GBasicGBGlobal_definst.GB.Init(True)
            Error_Renamed = UpgradeSupport.GBasicGBGlobal_definst.GB.Error

            If Init Then Init = UpgradeSupport.GGPLApplication_definst.Init()
            If Init Then Init = UpgradeSupport.GUIGUIGlobal_definst.GU.Init()
            If Init Then Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath & "\INI\SYSALIXComm.ini")
            If Init Then
                Init = Config.ReadString("Database", "Message", "", MessageFileName)
                If Init Then Init = MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & MessageFileName)
                If Not Init Then
                    UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " SYSALIXComm", Me.GetType.Name, "Init", MessageFileName)
                End If
            End If
            If Init Then
                Config.ReadString("Database", "SYSALIXComm", "", DBName)
                DSN = DBName
                Init = ConnectDB()
                If Not Init Then
                    UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " SYSALIXComm", Me.GetType.Name, "Init", DBName)
                End If
            End If
            If Init Then
                Config.ReadString("Help", "HelpFile", "GUIData.chm", HelpFile)
                MHelp.FileName = UpgradeSupport.GBasicGBGlobal_definst.GB.GHelpPath & "\" & HelpFile
            End If
            InitOK = Init
        End If
    End Function

    Public Overrides Function BeginTransaction() As Boolean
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
        Return MCommContract.FindAllContracts(Company, List)
    End Function

    Public Overrides Function FindContract(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Contract As GAbstractGContract) As Boolean
        Return MCommContract.FindContract(CompanyCode, Code, Contract)
    End Function

    ''' <summary>The commission rate of the contract in a period type (table ContractComm).</summary>
    Public Function FindTaxInPeriod(ByVal CompanyCode As GBString, ByVal ContractCode As GBString, ByVal PeriodTypeCode As GBString, ByRef DiscountRate As GBDouble) As Boolean
        Return MCommContract.FindTaxInPeriod(CompanyCode, ContractCode, PeriodTypeCode, DiscountRate)
    End Function

    Public Overrides Function CreateContract() As GAbstractGContract
        Return New GContract
    End Function

    Public Overrides Function GetContractType() As GData.GDeclaration.EContractCUType
        Return GData.GDeclaration.EContractCUType.iContractComm
    End Function

    Public Overrides Function GetContractTypeName() As String
        Return MMessage.FindMessage(EGDGContractMessages.EGDGCMContractType, 0)
    End Function

    Public Overrides Function GetIcon() As Icon
        Dim d As New mdiContract
        GetIcon = d.Icon
        d.Close()
    End Function

    Public Overrides Function IsAllowed(ByVal Cashier As GCashier) As Boolean
        Return Cashier.Allow("SGDCommContract")
    End Function

    Public Overrides Function IsAllowed() As Boolean
        Dim Service As New GService
        Return UpgradeSupport.GSafeGSGlobal_definst.GSA.FindService(New GBString("SGDCommContract"), Service)
    End Function

    Public Overrides Function IsUpdateAllowed(ByVal Cashier As GCashier) As Boolean
        Return Cashier.Allow("SGDCommContractUpd")
    End Function

    Public Overrides Sub PrintReport(ByRef Company As GCompany, ByRef ContractCodes As GCollectionGCodeAndCompany, ByRef ContractFilter As String, ByRef ReportSort As String)
        MCommContract.PrintReport(Company, ContractCodes, ContractFilter, ReportSort)
    End Sub

    Public Overrides Function ConnectDB() As Boolean
        MDB = New GMDB
        ConnectDB = MDB.Init(Me.DSN)
        Me.BaseType = MDB.BaseType
    End Function

    Public Overrides Sub DisconnectDB()
        If MDB IsNot Nothing Then MDB.Dispose()
        MDB = Nothing
    End Sub

    Public Overrides Function MakeItemList(ByVal IsSortedByCodeAndCompanyCode As Boolean, ByVal bDisplayCompanyCode As Boolean, ByVal Query As String, ByVal CodeField As String, ByVal CompanyCodeField As String, ByVal LabelField As String) As GItemList
        Return GItemList.MakeListCodeAndCompany(MDB, IsSortedByCodeAndCompanyCode, bDisplayCompanyCode, Query, CodeField, CompanyCodeField, LabelField)
    End Function

    Sub New()
        MyBase.New()
        Config = New GConfig
        MMessage = New GMMessage
        MDB = New GMDB
        MCommContract = New GMCommContract
        GDCCI = Me
    End Sub

End Class
