' Plain data holder for one ticket entry: quantity, code, usage and price.
Option Strict Off
Option Explicit On
Imports GBasic.GBasic
Public Class GTTicket
    Public Quantity As Short
    Public Code As New GBasic.GBString
    Public Usage As Short
    Public Price As New GBasic.GBDouble
End Class
