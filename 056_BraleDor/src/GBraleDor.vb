Option Strict Off
Option Explicit On
Imports GBasic
Imports GData

''' <summary>
''' The bed-day contract component (contract type ECCBedDay) GData hands out as
''' GD.BraleDor: its database (BraleDor.ini [Database] BraleDor), its messages and its
''' contracts (GMBedDayContract). GSYSALIXComponent runs the steps it shares with the other
''' components on the objects of GGlobal.
''' </summary>
Public Class GBraleDor
    Inherits GSYSALIXComponent(Of GContract)

    Sub New()
        MyBase.New("BraleDor", "SGDBedDayContract", GData.GDeclaration.EContractCUType.ECCBedDay, MHelp,
                   Function() UpgradeSupport.GGPLApplication_definst.Init() AndAlso UpgradeSupport.GUIGUIGlobal_definst.GU.Init(),
                   Function() New mdiContract)
        Config = New GConfig
        MMessage = New GMMessage
        MDB = New GMDB
        MBedDayContract = New GMBedDayContract
        GDCBDI = Me
    End Sub

    Protected Overrides Function UseGlobals(ByVal Steps As GGlobalsStep) As Boolean
        Return Steps(InitOK, Config, MMessage, MDB)
    End Function

    Public Overrides Function FindAllContracts(ByVal Company As GCompany, ByRef List As GCollectionGAbstractGContract) As Boolean
        Return MBedDayContract.FindAllContracts(Company, List)
    End Function

    Public Overrides Function FindContract(ByRef CompanyCode As GBString, ByRef Code As GBString, ByRef Contract As GAbstractGContract) As Boolean
        Return MBedDayContract.FindContract(CompanyCode, Code, Contract)
    End Function

    ''' <summary>The day ticket of the contract (its code and minimum unit).</summary>
    Public Function FindContractTicketCode(ByVal CompanyCode As GBString, ByVal Code As GBString, ByRef Ticket_Code As GBString, ByRef Ticket_MinUnit As Short) As Boolean
        Return MBedDayContract.FindContractTicketCode(CompanyCode, Code, Ticket_Code, Ticket_MinUnit)
    End Function

    Public Overrides Sub PrintReport(ByRef Company As GCompany, ByRef ContractCodes As GCollectionGCodeAndCompany, ByRef ContractFilter As String, ByRef ReportSort As String)
        MBedDayContract.PrintReport(Company, ContractCodes, ContractFilter, ReportSort)
    End Sub

End Class
