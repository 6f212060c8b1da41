Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>The rides (passages at the turnstiles) as the invoicing of contracts counts them.</summary>
Public Interface IRide
    ''' <summary>How a contract's rides are invoiced: each day a permission rode, or each permission once.</summary>
    Enum RideForInvoicingModeEnum
        RideForInvoicingModeDay = 1
        RideForInvoicingModeTicket = 2
    End Enum
End Interface

''' <summary>
''' A sale to invoice: the permission sold (its id, the card it is on) with its price group, ticket,
''' usage and voucher. The rides of the permission are invoiced at this sale's price.
''' </summary>
Public Class GRideFilter
    Public Property CardSerialNumber As String = ""
    Public Property PermissionId As String = ""
    Public Property PriceGroupCompanyCode As String = ""
    Public Property PriceGroupCode As String = ""
    Public Property TicketCompanyCode As String = ""
    Public Property TicketCode As String = ""
    Public Property Usage As Short
    Public Property Voucher As String = ""
End Class

Public Class GCollectionGRideFilter
    Inherits GGenericCollection(Of GRideFilter)
End Class

''' <summary>
''' A ride to invoice: the sale (its filter) of the permission that rode, and the day it rode (the
''' first ride in ticket mode).
''' </summary>
Public Class GRideView
    Inherits GRideFilter

    Public Property RideDate As Date

    Public Sub New()
    End Sub
    Public Sub New(ByVal Filter As GRideFilter, ByVal RideDate As Date)
        CardSerialNumber = Filter.CardSerialNumber
        PermissionId = Filter.PermissionId
        PriceGroupCompanyCode = Filter.PriceGroupCompanyCode
        PriceGroupCode = Filter.PriceGroupCode
        TicketCompanyCode = Filter.TicketCompanyCode
        TicketCode = Filter.TicketCode
        Usage = Filter.Usage
        Voucher = Filter.Voucher
        Me.RideDate = RideDate
    End Sub

    Public Overrides Function ToString() As String
        Return RideDate.ToString("yyyy-MM-dd") & " " & CardSerialNumber & " " & PermissionId & " " & TicketCompanyCode & "/" & TicketCode & " " & Usage & " " & PriceGroupCompanyCode & "/" & PriceGroupCode
    End Function
End Class

Public Class GCollectionGRideView
    Inherits GGenericCollection(Of GRideView)
End Class
