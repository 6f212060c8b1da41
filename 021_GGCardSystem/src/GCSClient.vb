Option Strict Off
Option Explicit On

''' <summary>
''' The client a card is created for and the cash desk that creates it: what a card system's
''' CreateCard and GCard's loyalty card creation print and encode on the card.
''' </summary>
Public Class GCSClient
    Public CompanyCode As New GBasic.GBString
    Public CashDeskCode As New GBasic.GBString
    Public CDMCode As New GBasic.GBString
    Public UserCode As New GBasic.GBString
    Public ClientCode As New GBasic.GBString
    Public ClientName As New GBasic.GBString
    Public ClientSurname As New GBasic.GBString
    Public ClientTypeCode As New GBasic.GBString
    Public GuaranteeTypeCode As New GBasic.GBString
    Public GuaranteeCode As New GBasic.GBString
    Public ContractCustomerCode As New GBasic.GBString
End Class
