Option Strict Off
Option Explicit On

Imports GBasic
Imports GData
Imports GInvoicing

''' <summary>
''' Contract follow-up of the bed-day contracts (the contracts GD.BraleDor keeps). The invoicing
''' program creates it when the cashier may follow bed-day contracts, calls Init with the company,
''' then finds one contract customer's follow-up (FindContractFollowup) and generates it.
''' </summary>
Public Class GGICBedDay
    Public Error_Renamed As GError
    Public Company As GData.GCompany
    ''' <summary>Invoices are made per price group (GICBedDay.ini [InvoiceConfig] PriceGroup not 0).</summary>
    Public PriceGroup As New GBBoolean

    ''' <summary>
    ''' Starts the libraries the follow-up uses for the company and reads GICBedDay.ini. Runs once
    ''' per process; the steps stop at the first failure, which GB.Error holds.
    ''' </summary>
    Public Function Init(ByRef companyCode As GBString) As Boolean
        Dim Value As Short

        Init = True
        If Not InitOK Then
            Init = GBasicGBGlobal_definst.GB.Init(True)
            Error_Renamed = GBasicGBGlobal_definst.GB.Error
            If Init Then Init = GDataGDGlobal_definst.GD.Init()
            If Init Then Init = GDataGDGlobal_definst.GD.FindCompany(companyCode, Company)
            If Init Then Init = GAccountGAGlobal_definst.GA.Init(companyCode)
            If Init Then Init = GInvoicingGIGlobal_definst.GI.Init(companyCode)
            If Init Then
                Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GICBedDay.ini")
                ' A missing key or 0 invoices without price groups.
                PriceGroup.Value = Config.ReadInteger("InvoiceConfig", "PriceGroup", 0, Value) And Value <> 0
            End If
            InitOK = Init
        End If
    End Function

    ''' <summary>
    ''' Finds the contract customer, then its bed-day contract (by the customer's contract codes)
    ''' and the groups it is not invoiced by. On failure ContractFollowUp may be partly filled.
    ''' </summary>
    Public Function FindContractFollowup(ByRef companyCode As GBString, ByRef ContractCustomerCode As GBString, ByRef ContractFollowUp As GContractFollowup) As Boolean
        Dim BedDay As GAbstractSYSALIXComponent

        FindContractFollowup = GDataGDGlobal_definst.GD.FindContractCustomer(companyCode, ContractCustomerCode, ContractFollowUp.ContractCustomer)
        If FindContractFollowup Then
            BedDay = GDataGDGlobal_definst.GD.BraleDor
            If BedDay Is Nothing Then
                GBasicGBGlobal_definst.GB.Error.InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMInitComponent) & " BraleDor", GBasic.GDeclaration.EErrorLevel.EError, Me.GetType.Name, "FindContractFollowup", "", "", 0, "")
                FindContractFollowup = False
            Else
                FindContractFollowup = BedDay.FindContract(ContractFollowUp.ContractCustomer.Contract_CompanyCode, ContractFollowUp.ContractCustomer.Contract_Code, ContractFollowUp.Contract)
            End If
        End If
        If FindContractFollowup Then FindContractFollowup = ContractFollowUp.GetGroupOut()
    End Function

    Public Sub New()
        MyBase.New()
        Company = New GData.GCompany
        GICBDI = Me
    End Sub
End Class
