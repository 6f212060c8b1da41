Option Strict Off
Option Explicit On
Imports GBasic

''' <summary>
''' A bed-day contract (table Contract of the BraleDor database): sold with the price group
''' PriceGroup, it gives NumberOfDay days of the day ticket Ticket (Ticket_minunit units), six
''' days a week with SixDays. Written through GMBedDayContract.
''' </summary>
Public Class GContract
    Inherits GData.GAbstractGContract

    Public Property PriceGroup_Code As New GBString
    Public Property NumberOfDay As Short
    Public Property Ticket_CompanyCode As New GBString
    Public Property Ticket_Code As New GBString
    Public Property Ticket_minunit As New GBInteger
    Public Property SixDays As New GBBoolean

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        InsertDate.Value = Now
        UpdateDate.Value = Now
        Return MBedDayContract.AddNewContract(Me, GCommit)
    End Function

    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Return MBedDayContract.UpdateContract(Me, GCommit)
    End Function

    Public Function Delete(ByVal GCommit As Boolean) As Boolean
        Return MBedDayContract.DeleteContract(Me, GCommit)
    End Function

    ''' <summary>Opens the contract's window in the host's main form (see mdiContract.ShowMe).</summary>
    Public Sub ShowContract(ByVal frmMain As System.Windows.Forms.Form, ByVal frmList As System.Windows.Forms.Form, ByVal Cashier As GData.GCashier, ByVal CreateFrom As Boolean, ByVal Company As GData.GCompany)
        Dim frm As New mdiContract
        frm.ShowMe(Me, frmMain, frmList, Cashier, CreateFrom, Company)
    End Sub

End Class
