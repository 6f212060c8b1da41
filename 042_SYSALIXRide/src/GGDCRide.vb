Option Strict Off
Option Explicit On
Imports GBasic
Imports GData
Imports GSafe

''' <summary>
''' The ride contract component (contract type RIDE) GData hands out as
''' GD.SYSALIXRide: its database (SYSALIXRide.ini [Database] SYSALIXRide), its messages and its
''' contracts (GMRideContract).
''' </summary>
Public Class GGDCRide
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
            If Init Then Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath & "\INI\SYSALIXRide.ini")
            If Init Then
                Init = Config.ReadString("Database", "Message", "", MessageFileName)
                If Init Then Init = MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & MessageFileName)
                If Not Init Then
                    UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " SYSALIXRide", Me.GetType.Name, "Init", MessageFileName)
                End If
            End If
            If Init Then
                Config.ReadString("Database", "SYSALIXRide", "", DBName)
                DSN = DBName
                Init = ConnectDB()
                If Not Init Then
                    UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMDatabase) & " SYSALIXRide", Me.GetType.Name, "Init", DBName)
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
        Return MRideContract.FindAllContracts(Company, List)
    End Function

    Public Overrides Function FindContract(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Contract As GAbstractGContract) As Boolean
        Return MRideContract.FindContract(CompanyCode, Code, Contract)
    End Function

    Public Overrides Function CreateContract() As GAbstractGContract
        Return New GContract
    End Function

    Public Overrides Function GetContractType() As GData.GDeclaration.EContractCUType
        Return GData.GDeclaration.EContractCUType.RIDE
    End Function

    Public Overrides Function GetContractTypeName() As String
        Return MMessage.FindMessage(0, 0)
    End Function

    Public Overrides Function GetIcon() As Icon
        Dim d As New mdiContract
        GetIcon = d.Icon
        d.Close()
    End Function

    Public Overrides Function IsAllowed(ByVal Cashier As GCashier) As Boolean
        Return Cashier.Allow("SGDRideContract")
    End Function

    Public Overrides Function IsAllowed() As Boolean
        Dim Service As New GService
        Return UpgradeSupport.GSafeGSGlobal_definst.GSA.FindService(New GBString("SGDRideContract"), Service)
    End Function

    Public Overrides Function IsUpdateAllowed(ByVal Cashier As GCashier) As Boolean
        Return Cashier.Allow("SGDRideContractUpd")
    End Function

    Public Overrides Sub PrintReport(ByRef Company As GCompany, ByRef ContractCodes As GCollectionGCodeAndCompany, ByRef ContractFilter As String, ByRef ReportSort As String)
        MRideContract.PrintReport(Company, ContractCodes, ContractFilter, ReportSort)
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
        MRideContract = New GMRideContract
        GDCRI = Me
    End Sub

End Class
