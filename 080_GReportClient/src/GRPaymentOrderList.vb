' Holds one payment-order row and stores it through AddNew, which passes the object to
' GGlobal.MRPaymentOrderList.AddNewGRPaymentOrderList and returns the manager's result. Every
' field is a wrapper object created with the row, so none starts as Nothing.
Option Strict Off
Option Explicit On

''' <summary>One row of the PaymentOrderList report table: an order payment with its client, type, currencies and dates.</summary>
Public Class GRPaymentOrderList
    Public CompanyCode As New GBasic.GBString
    Public PaymentCode As New GBasic.GBString
    Public PaymentDate As New GBasic.GBDate
    Public ClientCode As New GBasic.GBString
    Public ClientName As New GBasic.GBString
    Public PaymentType As New GBasic.GBString
    ''' <summary>
    ''' MainCurrency and CurrencyLabel sit beside the separate Amount and CurrencyAmount fields, and
    ''' this row converts neither amount into the other.
    ''' </summary>
    Public MainCurrency As New GBasic.GBString
    Public Amount As New GBasic.GBDouble
    Public CurrencyLabel As New GBasic.GBString
    Public CurrencyAmount As New GBasic.GBDouble
    Public EndValidityDate As New GBasic.GBDate
    Public InsertDate As New GBasic.GBDate
    Public EncashDate As New GBasic.GBDate
    Public CancelDate As New GBasic.GBDate
    Public CancelReasonLabel As New GBasic.GBString
    Public ExternalRef As New GBasic.GBString
    Public Comment As New GBasic.GBString

    Public Function AddNew(ByVal GCommit As Boolean) As Boolean
        AddNew = GGlobal.MRPaymentOrderList.AddNewGRPaymentOrderList(Me, GCommit)
    End Function
End Class
