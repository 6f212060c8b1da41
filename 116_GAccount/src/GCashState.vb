Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A cash state as the accounts keep it (table CashState): one cashier's shift at a cash desk,
''' loaded from the sale side (GSale) with its sales (SaleOperation) and payments
''' (PaymentOperation). Status holds GSale's ECashStateStatus bits.
''' </summary>
Public Class GCashState
    Friend Shared ReadOnly Columns() As String = {"CompanyCode", "InternalRef", "UserCode", "CashDeskModelCode", "CashDeskCode", "PositionNumber", "AccountingDate", "OpenDate", "CloseDate", "Status"}

    Public Property CompanyCode As New GBString
    Public Property InternalRef As New GBString
    Public Property UserCode As New GBString
    Public Property CashDeskModelCode As New GBString
    Public Property CashDeskCode As New GBString
    Public Property PositionNumber As Integer
    Public Property AccountingDate As New GBDate
    Public Property OpenDate As New GBDate
    Public Property CloseDate As New GBDate
    Public Property Status As Integer
End Class

''' <summary>Cash states keyed by their InternalRef.</summary>
Public Class GCollectionGCashState
    Inherits GGenericCollection(Of GCashState)
End Class

''' <summary>
''' What a ride contract customer is invoiced for (table InvoicingFilter): the passages of a card
''' (SerialNumber) or a permission, sold in a sale price group, of a ticket and usage, or under a
''' voucher.
''' </summary>
Public Class GInvoicingFilter
    Friend Shared ReadOnly Columns() As String = {"ContractCustomerCode", "SalePriceGroup_CompanyCode", "SalePriceGroup_Code", "TicketCompanyCode", "TicketCode", "Usage", "Voucher", "SerialNumber", "PermissionId"}

    Public Property ContractCustomerCode As New GBString
    Public Property SalePriceGroup_CompanyCode As New GBString
    Public Property SalePriceGroup_Code As New GBString
    Public Property TicketCompanyCode As New GBString
    Public Property TicketCode As New GBString
    Public Property Usage As Short
    Public Property Voucher As New GBString
    Public Property SerialNumber As New GBString
    Public Property PermissionId As New GBString
End Class

''' <summary>The accounts' global object for crediting time cards (created by the programs that use the accounts).</summary>
Public Class GCreditTemposki
End Class
