' Defines a turnover detail with an operation date and two amounts, plus a typed collection of
' them.
Imports GBasic

Public Class GTurnOverDetail
    Public OpDate As New GBasic.GBDate
    Public Amount As New GBasic.GBDouble
    Public AmountInvoice As New GBasic.GBDouble
End Class

Public Class GCollectionGTurnOverDetail
    Inherits GBasic.GGenericCollection(Of GTurnOverDetail)
End Class
