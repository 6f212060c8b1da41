Option Strict Off
Option Explicit On
Imports GBasic
Imports GData

''' <summary>
''' The ride contract component (contract type RIDE) GData hands out as
''' GD.SYSALIXRide: its database (SYSALIXRide.ini [Database] SYSALIXRide), its messages and its
''' contracts (GMRideContract). GSYSALIXComponent runs the steps it shares with the other
''' components on the objects of GGlobal.
''' </summary>
Public Class GGDCRide
    Inherits GSYSALIXComponent(Of GContract)

    Sub New()
        MyBase.New("SYSALIXRide", "SGDRideContract", GData.GDeclaration.EContractCUType.RIDE, MHelp,
                   Function() UpgradeSupport.GGPLApplication_definst.Init() AndAlso UpgradeSupport.GUIGUIGlobal_definst.GU.Init(),
                   Function() New mdiContract)
        Config = New GConfig
        MMessage = New GMMessage
        MDB = New GMDB
        MRideContract = New GMRideContract
        GDCRI = Me
    End Sub

    Protected Overrides Function UseGlobals(ByVal Steps As GGlobalsStep) As Boolean
        Return Steps(InitOK, Config, MMessage, MDB)
    End Function

    Public Overrides Function FindAllContracts(ByVal Company As GCompany, ByRef List As GCollectionGAbstractGContract) As Boolean
        Return MRideContract.FindAllContracts(Company, List)
    End Function

    Public Overrides Function FindContract(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Contract As GAbstractGContract) As Boolean
        Return MRideContract.FindContract(CompanyCode, Code, Contract)
    End Function

    Public Overrides Sub PrintReport(ByRef Company As GCompany, ByRef ContractCodes As GCollectionGCodeAndCompany, ByRef ContractFilter As String, ByRef ReportSort As String)
        MRideContract.PrintReport(Company, ContractCodes, ContractFilter, ReportSort)
    End Sub

End Class
