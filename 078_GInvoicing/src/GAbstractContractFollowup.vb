Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' A contract customer's follow-up: what was sold to it (turnover), paid at the sale or by term
''' payment, already invoiced, and the rest to invoice, in the main currency and in the second
''' (the EUR fields). GGInvoicing.Generate fills the totals; each kind of contract has its own
''' follow-up class that adds its own lines and makes, calculates and validates its invoices.
''' </summary>
Public MustInherit Class GAbstractContractFollowup
    Public ContractCustomer As New GData.GContractCustomer
    ''' <summary>The customer's contract, for the follow-ups that leave it here (bed-day).</summary>
    Public Contract As GData.GAbstractGContract
    ''' <summary>The codes of the groups the customer is not invoiced by.</summary>
    Public GroupOut As New GCollectionGBString
    Public TurnOver As New GBDouble
    Public TurnOverEUR As New GBDouble
    Public TurnOverInvoice As New GBDouble
    Public SalePayment As New GBDouble
    Public SalePaymentEUR As New GBDouble
    Public SalePaymentInvoice As New GBDouble
    Public TermPayment As New GBDouble
    Public TermPaymentEUR As New GBDouble
    Public InvoiceRest As New GBDouble
    Public InvoiceRestEUR As New GBDouble
    Public TurnOverDetails As New GCollectionGTurnOverDetail
    Public PaymentDetails As New GCollectionGPaymentDetail
    Public TermPaymentDetails As New GCollectionGPaymentDetail

    ''' <summary>
    ''' Fills GroupOut: for a customer invoiced by group, the company's invoicing groups that are
    ''' not among its own (ContractCustomer.GetInvoiceGroups); none for any other customer.
    ''' </summary>
    Public Function GetGroupOut() As Boolean
        Dim rs As GMDBResultSet = Nothing
        Dim Code As GBString
        GroupOut = New GCollectionGBString
        If Not ContractCustomer.InvoicingWithGroup.Value Then Return True
        Dim Groups As New List(Of String)(ContractCustomer.GetInvoiceGroups())
        Dim SQL As String = "SELECT Code FROM TGroup WHERE CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SQL &= " AND GroupType_Code " & GData.GDataGlobal.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCInvoice).VBtoSQLEgal
        If Not GData.GDataGlobal.GD.ExecuteQueryWithResultNoNbr(SQL, rs) Then Return False
        Do While Not rs.EOF
            Code = New GBString
            Code.SQLToVB(rs.rdoColumns("Code").Value)
            If Not Groups.Contains(Code.Value) Then GroupOut.Add(Code, Code.Value)
            rs.MoveNext()
        Loop
        rs.Close()
        Return True
    End Function

    Public MustOverride Function Generate() As Boolean
    Public MustOverride Function AddNewInvoice(ByRef StartDate As GBDate, ByRef EndDate As GBDate, ByRef Inv As GBDate, ByRef Group As GData.GGroup, ByRef InvoiceVouchers As GCollectionGBString, ByRef IDateMode As GDeclaration.EIDateMode, ByRef NbInvoice As Short) As Boolean
    Public MustOverride Function CalculateInvoice(ByRef Invoice As GInvoice, ByRef WithPersist As Boolean, ByRef IGlobal As Boolean) As Boolean
    Public MustOverride Function CalculateMoreInvoiceDetail(ByRef Invoice As GInvoice, ByRef n As Short) As Boolean
    Public MustOverride Function ValidateInvoice(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
End Class

''' <summary>One day (and invoicing group) of a customer's turnover, and the part of it invoiced.</summary>
Public Class GTurnOverDetail
    Public AccountingDate As New GBDate
    Public Group_Code As New GBString
    Public Amount As New GBDouble
    Public AmountInvoice As New GBDouble
End Class

Public Class GCollectionGTurnOverDetail
    Inherits GGenericCollection(Of GTurnOverDetail)
End Class

''' <summary>One day of a customer's payments.</summary>
Public Class GPaymentDetail
    Public AccountingDate As New GBDate
    Public Amount As New GBDouble
End Class

''' <summary>A payment made at the sale and listed on an invoice (table SalePaymentDetail).</summary>
Public Class GSalePaymentDetail
    Public CompanyCode As New GBString
    Public Invoice_Code As New GBString
    Public Num As Integer
    Public AccountingDate As New GBDate
    Public OperationDate As New GBDate
    Public PaymentTypeCode As New GBString
    Public Label As New GBString
    Public Amount As New GBDouble
    Public Voucher As New GBString

    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MInvoice.AddNewSalePaymentDetail(Me, GCommit)
    End Function
End Class

''' <summary>
''' The last date a contract customer was invoiced to, for one invoice type (table
''' ContractCustomerFollowUp), and per invoicing group (table CCFollowUpGroup).
''' </summary>
Public Class GCCFollowUp
    Public CompanyCode As New GBString
    Public ContractCustomerCompanyCode As New GBString
    Public ContractCustomerCode As New GBString
    Public IType As GDeclaration.EInvoiceType
    Public LastInvoiceDate As New GBDate

    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MFollowUp.AddNewCCFollowup(Me, GCommit)
    End Function
    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Update = GGlobal.MFollowUp.UpdateCCFollowup(Me, GCommit)
    End Function
    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        Delete = GGlobal.MFollowUp.Delete(Me, GCommit)
    End Function
    Public Function FindLastInvoiceDate(ByRef Group As GData.GGroup, ByRef LDate As GBDate) As Boolean
        FindLastInvoiceDate = GGlobal.MFollowUp.FindLastInvoiceDate(Me, Group, LDate)
    End Function
    Public Function LinkGroup(ByRef Group As GData.GGroup, ByRef LDate As GBDate, ByRef GCommit As Boolean) As Boolean
        LinkGroup = GGlobal.MFollowUp.LinkGroup(Me, Group, LDate, GCommit)
    End Function
    Public Function UpdateLinkGroup(ByRef Group As GData.GGroup, ByRef LDate As GBDate, ByRef GCommit As Boolean) As Boolean
        UpdateLinkGroup = GGlobal.MFollowUp.UpdateLinkGroup(Me, Group, LDate, GCommit)
    End Function
    Public Function UnLinkGroup(ByRef Group As GData.GGroup, ByRef GCommit As Boolean) As Boolean
        UnLinkGroup = GGlobal.MFollowUp.UnLinkGroup(Me, Group, GCommit)
    End Function
End Class
