Option Strict Off
Option Explicit On
Imports GBasic
Imports GData

''' <summary>
''' The reservation contract component (contract type ECUTRContract) GData hands out as
''' GD.RallaVel: its database (RallaVel.ini [Database] RallaVel), its messages and its contracts
''' (GMRallaVelContract). GSYSALIXComponent runs the steps it shares with the other components on
''' the objects of GGlobal; RallaVel has no help file.
''' </summary>
Public Class GRallaVel
    Inherits GSYSALIXComponent(Of GContract)

    Sub New()
        MyBase.New("RallaVel", "SGDReservationContract", GData.GDeclaration.EContractCUType.ECUTRContract, Nothing,
                   Function() UpgradeSupport.GGPLApplication_definst.Init() AndAlso UpgradeSupport.GUIGUIGlobal_definst.GU.Init(),
                   Function() New mdiContract)
        Config = New GConfig
        MMessage = New GMMessage
        MDB = New GMDB
        MReservationContract = New GMRallaVelContract
        GDCGRI = Me
    End Sub

    Protected Overrides Function UseGlobals(ByVal Steps As GGlobalsStep) As Boolean
        Return Steps(InitOK, Config, MMessage, MDB)
    End Function

    Public Overrides Function FindAllContracts(ByVal Company As GCompany, ByRef List As GCollectionGAbstractGContract) As Boolean
        Return MReservationContract.FindAllContracts(Company, List)
    End Function

    Public Overrides Function FindContract(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Contract As GAbstractGContract) As Boolean
        Return MReservationContract.FindContract(CompanyCode, Code, Contract)
    End Function

    ''' <summary>RallaVel has no contract list report.</summary>
    Public Overrides Sub PrintReport(ByRef Company As GCompany, ByRef ContractCodes As GCollectionGCodeAndCompany, ByRef ContractFilter As String, ByRef ReportSort As String)
    End Sub

End Class
