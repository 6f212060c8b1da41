Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' A commission contract (table Contract of the SYSALIXComm database): from StartCommDate, a
''' Turnover in the currency CurrencyCode gives a Discount; its commission rate per period type
''' of its calendar (ContractComm), its sale and invoicing price groups (ContractPriceGroup by
''' PGType) and its ticket groups of sale (SGroupTicket) and invoicing (IGroupTicket), all
''' written through GMCommContract.
''' </summary>
Public Class GContract
    Inherits GData.GAbstractGContract

    Public Property StartCommDate As New GBDate
    Public Property Turnover As New GBDouble
    Public Property Currency_CompanyCode As New GBString
    Public Property CurrencyCode As New GBString
    Public Property Discount As New GBDouble
    Public Property SGroupTicket_CompanyCode As New GBString
    Public Property SGroupTicket_Code As New GBString
    Public Property IGroupTicket_CompanyCode As New GBString
    Public Property IGroupTicket_Code As New GBString

    Public Sub New()
        StartCommDate.SetDateNull()
        Turnover.SetNull()
        Discount.SetNull()
    End Sub

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        InsertDate.Value = Now
        UpdateDate.Value = Now
        Return MCommContract.AddNewContract(Me, GCommit)
    End Function

    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Return MCommContract.UpdateContract(Me, GCommit)
    End Function

    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Return MCommContract.DeleteContract(Me, GCommit)
    End Function

    Public Function DeleteAllComm(ByVal GCommit As Boolean) As Boolean
        Return MCommContract.DeleteAllComm(Me, GCommit)
    End Function

    Public Function AddNewComm(ByVal PeriodType_Code As GBString, ByVal DiscountRate As GBDouble, ByVal GCommit As Boolean) As Boolean
        Return MCommContract.AddNewComm(Me, PeriodType_Code, DiscountRate, GCommit)
    End Function

    ''' <summary>The commission rate of a contract for a period type, as the invoicing of commissions (076) asks it.</summary>
    Public Function FindMonthCommission(ByVal CompanyCode As GBString, ByVal ContractCode As GBString, ByVal PeriodTypeCode As GBString, ByRef DiscountRate As GBDouble) As Boolean
        Return MCommContract.FindTaxInPeriod(CompanyCode, ContractCode, PeriodTypeCode, DiscountRate)
    End Function

    Public Function DeleteAllPG(ByVal GCommit As Boolean) As Boolean
        Return MCommContract.DeleteAllPG(Me, GCommit)
    End Function

    Public Function AddLinkPG(ByVal PriceGroup_CompanyCode As GBString, ByVal PriceGroupCode As GBString, ByVal PGType As ECPGType, ByVal GCommit As Boolean) As Boolean
        Return MCommContract.AddLinkPG(Me, PriceGroup_CompanyCode, PriceGroupCode, PGType, GCommit)
    End Function

    Public Function GetPriceGroupeList(ByVal PGType As ECPGType, ByRef PGList As GCollectionGCodeAndCompany) As Boolean
        Return MCommContract.GetPriceGroupeList(Me, PGType, PGList)
    End Function

    ''' <summary>Opens the contract's window in the host's main form (see mdiContract.ShowMe).</summary>
    Public Sub ShowContract(ByVal frmMain As System.Windows.Forms.Form, ByVal frmList As System.Windows.Forms.Form, ByVal Cashier As GData.GCashier, ByVal CreateFrom As Boolean, ByVal Company As GData.GCompany)
        Dim frm As New mdiContract
        frm.ShowMe(Me, frmMain, frmList, Cashier, CreateFrom, Company)
    End Sub

End Class
