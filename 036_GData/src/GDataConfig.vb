Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The suite's configuration record (table Config, one row), read by GD.Init into GD.GDConfig:
''' the main currency, the term and cash payment types, the season's dates and the lists used
''' for blocking reasons and ends of validity.
''' </summary>
Public Class GDataConfig
    Public Property MainCurrency_CompanyCode As New GBString
    Public Property MainCurrency_Code As New GBString
    Public Property TermPayment_CompanyCode As New GBString
    Public Property TermPayment_Code As New GBString
    Public Property CashPayment_CompanyCode As New GBString
    Public Property CashPayment_Code As New GBString
    Public Property UseControlTicketNumber As New GBBoolean
    Public Property NewFontsCodingUnit As New GBBoolean
    Public Property StartDate As New GBDate
    Public Property EndDate As New GBDate
    Public Property BlockingReason_CompanyCode As New GBString
    Public Property BlockingReason_Code As New GBString
    Public Property SaleProfileWithInventory As New GBBoolean
    Public Property EndValidityList_CompanyCode As New GBString
    Public Property EndValidityList_Code As New GBString
End Class

''' <summary>
''' The record as GMConfig names it. The class stays inside GData: GBasic's GConfig (the INI
''' files) is the one the callers that import both reach.
''' </summary>
Friend Class GConfig
    Inherits GDataConfig
End Class
