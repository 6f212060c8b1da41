Option Strict Off
Option Explicit On

''' <summary>One row of the SOOrderList report table: a line of an order (its ticket, quantity, price, amount and tax rate).</summary>
Public Class GRSOOrderList
    Public CompanyCode As New GBasic.GBString
    Public InternalRef As Integer
    Public OrderCode As New GBasic.GBString
    Public TicketCode As New GBasic.GBString
    Public TicketLabel As New GBasic.GBString
    Public Quantity As Integer
    Public TicketPrice As New GBasic.GBDouble
    Public Amount As New GBasic.GBDouble
    Public TaxRate As New GBasic.GBDouble
    Public PriceGroupCode As New GBasic.GBString
    Public StartValidityDate As New GBasic.GBDate

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        AddNew = GGlobal.MROrderList.AddNewGRSOOrderList(Me, GCommit)
    End Function
End Class
