''' <summary>
''' Holds the fields of one ride line: date, ticket, usage, tax rate, amount, permission, price
''' group and invoice detail number.
''' </summary>
Public Class GRideDetail
    Public RideDate As New GBasic.GBDate
    Public TicketCode As New GBasic.GBString
    Public MinUnit As Short
    Public Usage As Short
    Public Label As New GBasic.GBString
    Public TaxRate As New GBasic.GBDouble
    Public Amount As New GBasic.GBDouble
    Public SerialNumber As New GBasic.GBString
    Public PermissionId As New GBasic.GBString
    Public ValPriceGroup_CompanyCode As New GBasic.GBString
    Public ValPriceGroup_Code As New GBasic.GBString
    Public Voucher As New GBasic.GBString
    Public InvoiceDetail_Num As Integer
End Class

''' <summary>
''' Typed collection of ride details, built on the generic GBasic collection.
''' </summary>
Public Class GCollectionGRideDetail
    Inherits GBasic.GGenericCollection(Of GRideDetail)
End Class
