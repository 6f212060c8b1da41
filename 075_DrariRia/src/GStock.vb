' Carries a stock ticket code, a size and two integer counts, registered for COM.
Imports System.Runtime.InteropServices

<ProgId("GStock_NET.GStock")> Public Class GStock
	Public Stock_TicketCode As New GBasic.GBString
	Public Stock_Size As New GBasic.GBString
	Public CountArticle As Integer
	Public CountRentalGet As Integer
End Class
