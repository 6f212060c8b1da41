' Collects one order-history row and stores it. The caller fills the public fields and then calls
' AddNew, which passes the whole object to GGlobal.MROrderHisto.AddNewGROrderHisto. Each wrapped
' field is created together with the row, so a caller sets its Value rather than assigning a new
' object.
Option Strict Off
Option Explicit On

''' <summary>One row of the OrderHisto report table: an order line, its status and amounts.</summary>
Public Class GROrderHisto
    Public CompanyCode As New GBasic.GBString
    Public OrderCode As New GBasic.GBString
    Public Status As Byte
    Public Client As New GBasic.GBString
    Public Ticket As New GBasic.GBString
    Public PriceGroupCode As New GBasic.GBString
    Public Label As New GBasic.GBString
    Public Quantity As Integer
    Public Price As New GBasic.GBDouble
    Public EuroPrice As New GBasic.GBDouble
    Public Amount As New GBasic.GBDouble
    Public EuroAmount As New GBasic.GBDouble
    Public Valid As New GBasic.GBBoolean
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
    ''' Returns the manager's result unchanged, and GCommit is passed through as given.
    ''' </summary>
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        AddNew = GGlobal.MROrderHisto.AddNewGROrderHisto(Me, GCommit)
    End Function
End Class
