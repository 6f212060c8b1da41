' Holds the invoicing library's record classes: payments, ticket booking accounts, bed-day
' contract lines still to adjust, adjustment operations booked by hand, and rows of the control
' and customer account reports. Fields declared As New get their own GBasic wrapper, so none of
' them is Nothing on a new object, while plain Short, Double and enum fields start at zero. Apart
' from GPayment.RoundAmount, each method passes the object itself and the caller's commit flag to
' a manager reached through GGlobal and returns that manager's Boolean result. The report row
' classes have no methods and only carry values.
Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>A contract customer's payment, refund or guarantee (table Payment).</summary>
Public Class GPayment
    Public CompanyCode As New GBString
    Public Code As New GBString
    Public PType As GDeclaration.EPaymentType
    Public PaymentDate As New GBDate
    Public Status As Short
    Public PayCurrencyCode As New GBString
    ''' <summary>
    ''' RoundAmount leaves PayAmount alone, so it keeps whatever precision it was given.
    ''' </summary>
    Public PayAmount As New GBDouble
    Public CurrencyCode As New GBString
    Public Difference As New GBDouble
    Public Amount As New GBDouble
    Public AmountRest As New GBDouble
    Public ExternalRef As New GBString
    Public Comment As New GBString
    Public ContractCustomer_CompanyCode As New GBString
    Public ContractCustomer_Code As New GBString
    Public PaymentType_Code As New GBString
    Public InsertDate As New GBDate

    ''' <summary>
    ''' GCommit is passed ByRef, so any value the manager leaves in it reaches the caller's
    ''' variable; when it is left out, it defaults to False.
    ''' </summary>
    Public Function AddNew(Optional ByRef GCommit As Boolean = False) As Boolean
        AddNew = GGlobal.MPayment.AddNewPayment(Me, GCommit)
    End Function
    Public Function Update(Optional ByRef GCommit As Boolean = False) As Boolean
        Update = GGlobal.MPayment.UpdatePayment(Me, GCommit)
    End Function
    ''' <summary>
    ''' Unlike AddNew and Update, the commit flag has no default here, so every caller must say
    ''' whether to commit.
    ''' </summary>
    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        Delete = GGlobal.MPayment.DeletePayment(Me, GCommit)
    End Function
    ''' <summary>
    ''' The Amount argument is passed on beside the invoice, apart from this payment's own Amount
    ''' field.
    ''' </summary>
    Public Function LinkInvoice(ByRef Invoice As GInvoice, ByRef Amount As GBDouble, Optional ByRef GCommit As Boolean = False) As Boolean
        LinkInvoice = GGlobal.MPayment.LinkInvoice(Me, Invoice, Amount, GCommit)
    End Function
    Public Function DeleteAllLinkInvoice(Optional ByRef GCommit As Boolean = False) As Boolean
        DeleteAllLinkInvoice = GGlobal.MPayment.DeleteAllLinkInvoice(Me, GCommit)
    End Function

    ''' <summary>The amounts in the main currency's precision, as invoices round theirs.</summary>
    Public Sub RoundAmount()
        ' Each value makes a round trip through a two-decimal string, so 10.126 becomes "10.13"
        ' and then 10.13. ToString and CDbl both use the current culture, so the decimal separator
        ' written is the one read back.
        Amount.Value = CDbl(Amount.Value.ToString("0.00"))
        AmountRest.Value = CDbl(AmountRest.Value.ToString("0.00"))
        Difference.Value = CDbl(Difference.Value.ToString("0.00"))
    End Sub
End Class

''' <summary>The ticket a contract's lines are booked on, per kind and tax code (table AdjAccount).</summary>
Public Class GAdjAccount
    Public CompanyCode As New GBString
    Public CType_Renamed As GDeclaration.ECommissionType
    Public TaxCode As New GBString
    Public TicketCode As New GBString
    Public TicketMinUnit As Short

    ''' <summary>
    ''' Here the commit flag has no default, so the caller must always supply it.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MInvoice.AddNewAdjAccount(Me, GCommit)
    End Function
End Class

''' <summary>A bed-day contract invoice line still to adjust.</summary>
Public Class GAdjBedContract
    Public CompanyCode As New GBString
    Public Invoice_Code As New GBString
    Public IType As GDeclaration.EInvoiceType
    Public Quantity As New GBDouble
    Public UnitPrice As New GBDouble
    Public TaxRate As New GBDouble
    Public Amount As New GBDouble
    Public ContractCustomer_CompanyCode As New GBString
    Public ContractCustomer_Code As New GBString
    Public Adjustment As New GBBoolean

    ''' <summary>
    ''' Adj is passed in addition to the object, which also carries its own Adjustment field, so the
    ''' manager receives both values.
    ''' </summary>
    Public Function UpdateAdjBedContract(ByRef Adj As GBBoolean, ByRef GCommit As Boolean) As Boolean
        UpdateAdjBedContract = GGlobal.MInvoice.UpdateAdjBedContract(Me, Adj, GCommit)
    End Function
End Class

''' <summary>An operation booked to a contract customer's account by hand (table AdjustmentOperation).</summary>
Public Class GAdjustmentOperation
    Public CompanyCode As New GBString
    Public ContractCustomerCode As New GBString
    Public GroupCode As New GBString
    ''' <summary>
    ''' InternalRef is a plain Double, not a wrapper, so it starts at 0.
    ''' </summary>
    Public InternalRef As Double
    Public AccountingDate As New GBDate
    Public Amount As New GBDouble
    Public Invoice_CompanyCode As New GBString
    Public Invoice_Code As New GBString
    Public Label As New GBString
    Public Reference As New GBString
    Public TaxCode As New GBString
    Public TaxRate As New GBDouble
    Public Voucher As New GBString
    Public CurrencyCode As New GBString

    ''' <summary>
    ''' All three methods go to GGlobal.MInvoice rather than a manager of this class's own, and each
    ''' one requires the commit flag.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MInvoice.AddNewAdjustmentOperation(Me, GCommit)
    End Function
    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Update = GGlobal.MInvoice.UpdateAdjustmentOperation(Me, GCommit)
    End Function
    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        Delete = GGlobal.MInvoice.DeleteAdjustmentOperation(Me, GCommit)
    End Function
End Class

''' <summary>A line of the daily control report.</summary>
Public Class GControlDetail
    Public GroupCode As New GBString
    Public ContractCustomerCode As New GBString
    Public ContractCustomerName As New GBString
    Public Voucher As New GBString
    Public UserCode As New GBString
    Public CashDeskCode As New GBString
    Public CashDeskModelCode As New GBString
    Public TicketCode As New GBString
    Public TicketUsage As Short
    Public TicketLabel As New GBString
    ''' <summary>
    ''' Quantity is a plain Double, unlike the GBDouble prices and amounts beside it, so it starts
    ''' at 0 and has no wrapper.
    ''' </summary>
    Public Quantity As Double
    Public PriceGroupCode As New GBString
    Public UnitPrice As New GBDouble
    Public Amount As New GBDouble
    Public TermAmount As New GBDouble
    Public SaleAmount As New GBDouble
    Public OperationType As GDeclaration.EControlDetailType
End Class

''' <summary>A contract customer's account totals.</summary>
Public Class GCustomerAccount
    Public ContractCustomerCode As New GBString
    Public ContractCustomerName As New GBString
    Public InvoiceAmount As New GBDouble
    Public PaymentAmount As New GBDouble
    Public CreditAmount As New GBDouble
    Public Balance As New GBDouble
    Public Guarantee As New GBDouble
    Public SaleAmount As New GBDouble
End Class

''' <summary>An invoice, payment or guarantee of a customer account statement.</summary>
Public Class GCustomerAccountDetail
    Public ContractCustomerCode As New GBString
    Public ContractCustomerName As New GBString
    Public Amount As New GBDouble
    Public PaymentAmountRest As New GBDouble
    Public SaleAmount As New GBDouble
    Public Section As Short
    Public Comment As New GBString
    Public OperationCode As New GBString
    Public OperationDate As New GBDate
    Public OperationType As GDeclaration.ECustomerAccountDetailType
    Public ExternalRef As New GBString
    Public Credit As New GBBoolean
End Class
