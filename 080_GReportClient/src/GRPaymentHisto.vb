' Holds one payment-type summary row and stores it through AddNew, which passes the object to
' GGlobal.MRPaymentHisto.AddNewGRPaymentHisto and returns that result. OrderPaymentType and
' NbOperation are plain Integers that start at 0. Every other field is a wrapper object created
' with the row.
Option Strict Off
Option Explicit On

''' <summary>One row of the PaymentHisto report table: the payments of a type, their count and amounts.</summary>
Public Class GRPaymentHisto
    Public PaymentTypeCode As New GBasic.GBString
    Public Label As New GBasic.GBString
    Public OrderPaymentType As Integer
    Public NbOperation As Integer
    Public Amount As New GBasic.GBDouble
    Public EuroAmount As New GBasic.GBDouble
    Public Difference As New GBasic.GBDouble
    Public OperationDate As New GBasic.GBDate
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

    ''' <summary>
    ''' GCommit goes through unchanged, and the row's fields are not reset after the call.
    ''' </summary>
    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        AddNew = GGlobal.MRPaymentHisto.AddNewGRPaymentHisto(Me, GCommit)
    End Function
End Class
