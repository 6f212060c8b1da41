' Carries one order row to the report store. The caller fills the fields and calls AddNew, which
' passes the object to GGlobal.MROrderList.AddNewGROrderList and returns its Boolean. The row
' keeps display labels beside codes (status, source, cash desk model, cash desk, country), so it
' holds ready-made text.
Option Strict Off
Option Explicit On

''' <summary>One row of the OrderList report table: an order with its client, status, source, cash desk, delivery address and dates.</summary>
Public Class GROrderList
    Public CompanyCode As New GBasic.GBString
    Public OrderCode As New GBasic.GBString
    Public OrderDate As New GBasic.GBDate
    Public ClientCode As New GBasic.GBString
    Public ClientName As New GBasic.GBString
    Public StatusLabel As New GBasic.GBString
    Public SourceLabel As New GBasic.GBString
    Public SaleDate As New GBasic.GBDate
    Public CashdeskModelCode As New GBasic.GBString
    Public CashdeskModelLabel As New GBasic.GBString
    Public CashdeskCode As New GBasic.GBString
    Public CashdeskLabel As New GBasic.GBString
    Public SendToHome As New GBasic.GBBoolean
    Public Address1 As New GBasic.GBString
    Public Address2 As New GBasic.GBString
    Public Address3 As New GBasic.GBString
    Public PostCode As New GBasic.GBString
    Public Town As New GBasic.GBString
    Public CountryLabel As New GBasic.GBString
    Public EditionDate As New GBasic.GBDate
    Public InsertDate As New GBasic.GBDate
    Public CancelDate As New GBasic.GBDate
    Public CancelReasonLabel As New GBasic.GBString
    Public ExternalRef As New GBasic.GBString
    Public Comment As New GBasic.GBString
    Public Amount As New GBasic.GBDouble

    ''' <summary>
    ''' GCommit is passed on unchanged. The call adds no logic of its own, so success or failure is
    ''' decided by the manager alone.
    ''' </summary>
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        AddNew = GGlobal.MROrderList.AddNewGROrderList(Me, GCommit)
    End Function
End Class
