Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>A bed-day operation of a customer: its date, invoicing group, nights, amount and the part invoiced.</summary>
Public Class GTurnOverDetail
    Public OpDate As New GBDate
    Public Group_Code As New GBString
    Public Quantity As Integer
    Public Amount As New GBDouble
    Public AmountInvoice As New GBDouble
End Class

Public Class GCollectionGTurnOverDetail
    Inherits GGenericCollection(Of GTurnOverDetail)
End Class
