Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' A ride contract (table Contract of the SYSALIXRide database): its rides are invoiced by day
''' or by ticket (InvoiceMode), its sale price groups (ContractPriceGroup) are each valued with
''' the valuation price group their link names (ContractPriceGroupLink), written through
''' GMRideContract.
''' </summary>
Public Class GContract
    Inherits GData.GAbstractGContract

    Public Property InvoiceMode As GSDControl.IRide.RideForInvoicingModeEnum

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        InsertDate.Value = Now
        UpdateDate.Value = Now
        Return MRideContract.AddNewContract(Me, GCommit)
    End Function

    Public Function Update(ByVal GCommit As Boolean) As Boolean
        UpdateDate.Value = Now
        Return MRideContract.UpdateContract(Me, GCommit)
    End Function

    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Return MRideContract.DeleteContract(Me, GCommit)
    End Function

    Public Function DeleteAllPG(ByVal GCommit As Boolean) As Boolean
        Return MRideContract.DeleteAllPG(Me, GCommit)
    End Function

    Public Function AddLinkPG(ByVal PriceGroupCompany As GBString, ByVal PriceGroupCode As GBString, ByVal GCommit As Boolean) As Boolean
        Return MRideContract.AddLinkPG(Me, PriceGroupCompany, PriceGroupCode, GCommit)
    End Function

    Public Function GetSalePriceGroupeList(ByRef PGList As GCollectionGCodeAndCompany) As Boolean
        Return MRideContract.GetSalePriceGroupeList(Me, PGList)
    End Function

    ''' <summary>The valuation price groups of the contract, each once (Nothing when they can't be read).</summary>
    Public ReadOnly Property ValPriceGroup() As GCollectionGCodeAndCompany
        Get
            Dim List As GCollectionGCodeAndCompany = Nothing
            If Not MRideContract.GetValPriceGroup(Me, List) Then Return Nothing
            Return List
        End Get
    End Property

    ''' <summary>The valuation price group linked to the price group (company, code); Nothing when none.</summary>
    Public Function ValorisationPriceGroup(ByVal PriceGroupCompany As GBString, ByVal PriceGroupCode As GBString) As GCodeAndCompany
        Dim Link As New GContractPriceGroupLink
        If Not MRideContract.FindContractPriceGroupLink(CompanyCode, Code, PriceGroupCompany, PriceGroupCode, Link) Then Return Nothing
        Return New GCodeAndCompany With {.CompanyCode = Link.RPriceGroup_CompanyCode.Value, .Code = Link.RPriceGroup_Code.Value}
    End Function

    ''' <summary>Opens the contract's window in the host's main form (see mdiContract.ShowMe).</summary>
    Public Sub ShowContract(ByVal frmMain As System.Windows.Forms.Form, ByVal frmList As System.Windows.Forms.Form, ByVal Cashier As GData.GCashier, ByVal CreateFrom As Boolean, ByVal Company As GData.GCompany)
        Dim frm As New mdiContract
        frm.ShowMe(Me, frmMain, frmList, Cashier, CreateFrom, Company)
    End Sub

End Class

''' <summary>
''' The link of a ride contract's invoicing price group IPriceGroup to the valuation price group
''' RPriceGroup that values its rides (table ContractPriceGroupLink).
''' </summary>
Public Class GContractPriceGroupLink
    Public Property CompanyCode As New GBString
    Public Property ContractCode As New GBString
    Public Property IPriceGroup_CompanyCode As New GBString
    Public Property IPriceGroup_Code As New GBString
    Public Property RPriceGroup_CompanyCode As New GBString
    Public Property RPriceGroup_Code As New GBString

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        Return MRideContract.AddNewContractPriceGroupLink(Me, GCommit)
    End Function
End Class

Public Class GCollectionGContractPriceGroupLink
    Inherits GGenericCollection(Of GContractPriceGroupLink)
End Class
