' Holds one row to be written to the miles history report table. A row carries the sale's ticket,
' price group, quantities and amounts, the miles earned, six text grouping columns and the period.
' The caller fills the fields one by one, and then AddNew hands the whole object to
' GGlobal.MRMileHisto.
Option Strict Off
Option Explicit On

''' <summary>One row of the MileHisto report table: a sale with the miles it earned, grouped as SaleHisto.</summary>
Public Class GRMileHisto
    Public CompanyCode As New GBasic.GBString
    Public Client As New GBasic.GBString
    Public Ticket As New GBasic.GBString
    Public PriceGroupCode As New GBasic.GBString
    Public Label As New GBasic.GBString
    Public Quantity As Integer
    Public Price As New GBasic.GBDouble
    Public EuroPrice As New GBasic.GBDouble
    Public Amount As New GBasic.GBDouble
    Public EuroAmount As New GBasic.GBDouble
    Public Valid As Integer
    Public MilesQuantity As Integer
    Public Col1 As New GBasic.GBString
    Public Col2 As New GBasic.GBString
    Public Col3 As New GBasic.GBString
    Public Col4 As New GBasic.GBString
    Public Col5 As New GBasic.GBString
    Public Col6 As New GBasic.GBString
    Public PeriodStartDate As New GBasic.GBDate
    Public PeriodEndDate As New GBasic.GBDate
    Public PeriodLabel As New GBasic.GBString

    ''' <summary>
    ''' GCommit is taken ByVal here, so the callee cannot change the caller's flag as the invoicing
    ''' classes' ByRef flags allow.
    ''' </summary>
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        AddNew = GGlobal.MRMileHisto.AddNewGRMileHisto(Me, GCommit)
    End Function
End Class
