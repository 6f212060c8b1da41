Option Strict Off
Option Explicit On
Imports GBasic
Imports GData

''' <summary>
''' The commission contract component (contract type iContractComm) GData hands out as
''' GD.SYSALIXComm: its database (SYSALIXComm.ini [Database] SYSALIXComm), its messages and its
''' contracts (GMCommContract). GSYSALIXComponent runs the steps it shares with the other
''' components on the objects of GCommGlobal.
''' </summary>
Public Class GGDCComm
    Inherits GSYSALIXComponent(Of GContract)

    Sub New()
        MyBase.New("SYSALIXComm", "SGDCommContract", GData.GDeclaration.EContractCUType.iContractComm, MHelp,
                   Function() UpgradeSupport.GGPLApplication_definst.Init() AndAlso UpgradeSupport.GUIGUIGlobal_definst.GU.Init(),
                   Function() New mdiContract)
        Config = New GConfig
        MMessage = New GMMessage
        MDB = New GMDB
        MCommContract = New GMCommContract
        GDCCI = Me
    End Sub

    Protected Overrides Function UseGlobals(ByVal Steps As GGlobalsStep) As Boolean
        Return Steps(InitOK, Config, MMessage, MDB)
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

    Public Overrides Sub PrintReport(ByRef Company As GCompany, ByRef ContractCodes As GCollectionGCodeAndCompany, ByRef ContractFilter As String, ByRef ReportSort As String)
        MCommContract.PrintReport(Company, ContractCodes, ContractFilter, ReportSort)
    End Sub

End Class
