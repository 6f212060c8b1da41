' Holds one order-payment row and stores it with AddNew, which passes the object to
' GGlobal.MRPaymentOrderHisto.AddNewGRPaymentOrderHisto and returns its Boolean. Status,
' OrderPaymentType and NbOperation are plain Integers that start at 0. Every other field is a
' wrapper object created with the row, so callers set its Value.
Option Strict Off
Option Explicit On

''' <summary>One row of the PaymentOrderHisto report table: an order payment, its status, dates and amounts.</summary>
Public Class GRPaymentOrderHisto
    Public CompanyCode As New GBasic.GBString
    Public PaymentOrderCode As New GBasic.GBString
    ''' <summary>
    ''' Status is an Integer here, whereas the OrderHisto row keeps its Status as a Byte.
    ''' </summary>
    Public Status As Integer
    Public PaymentDate As New GBasic.GBDate
    Public PaymentTypeCode As New GBasic.GBString
    Public Label As New GBasic.GBString
    Public OrderPaymentType As Integer
    Public NbOperation As Integer
    Public Amount As New GBasic.GBDouble
    Public EuroAmount As New GBasic.GBDouble
    Public Difference As New GBasic.GBDouble
    Public EndValidityDate As New GBasic.GBDate
    Public EncashDate As New GBasic.GBDate
    Public CurrencyAmount As New GBasic.GBDouble
    Public CurrencyFormat As New GBasic.GBString
    Public CurrencyCodeAlpha As New GBasic.GBString
    Public Col1 As New GBasic.GBString
    Public Col2 As New GBasic.GBString
    Public Col3 As New GBasic.GBString
    Public Col4 As New GBasic.GBString
    Public Col5 As New GBasic.GBString
    Public Col6 As New GBasic.GBString
    Public PeriodStartDate As New GBasic.GBDate
    Public PeriodEndDate As New GBasic.GBDate
    Public PeriodLabel As New GBasic.GBString

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        AddNew = GGlobal.MRPaymentOrderHisto.AddNewGRPaymentOrderHisto(Me, GCommit)
    End Function
End Class
