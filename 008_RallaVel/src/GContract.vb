Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' A reservation contract (table Contract of the RallaVel database), sold with the price group
''' PriceGroup. By resource (ECTResourceNumber) each reservation is invoiced at the invoicing
''' price group IPriceGroup's price; by group (ECTGroupNumber) at Price (tax TaxCode) per
''' Duration of DurationUnit. Written through GMRallaVelContract.
''' </summary>
Public Class GContract
    Inherits GData.GAbstractGContract

    Public Property CTYPE_Renamed As EContractType
    Public Property PriceGroup_Code As New GBString
    Public Property IPriceGroup_CompanyCode As New GBString
    Public Property IPriceGroup_Code As New GBString
    Public Property Price As New GBDouble
    Public Property Tax_CompanyCode As New GBString
    Public Property TaxCode As New GBString
    Public Property Duration As New GBDouble
    Public Property DurationUnit As ERefUnit

    Public Sub New()
        Price.SetNull()
        Duration.SetNull()
    End Sub

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        InsertDate.Value = Now
        UpdateDate.Value = Now
        Return MReservationContract.AddNewContract(Me, GCommit)
    End Function

    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Return MReservationContract.UpdateContract(Me, GCommit)
    End Function

    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Return MReservationContract.DeleteContract(Me, GCommit)
    End Function

    ''' <summary>Opens the contract's window in the host's main form (see mdiContract.ShowMe).</summary>
    Public Sub ShowContract(ByVal frmMain As System.Windows.Forms.Form, ByVal frmList As System.Windows.Forms.Form, ByVal Cashier As GData.GCashier, ByVal CreateFrom As Boolean, ByVal Company As GData.GCompany)
        Dim frm As New mdiContract
        frm.ShowMe(Me, frmMain, frmList, Cashier, CreateFrom, Company)
    End Sub

End Class
