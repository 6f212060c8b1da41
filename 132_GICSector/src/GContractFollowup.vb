' Each override hands its work to GInvoicing's GI, passing itself followed by False, so the sector
' is generated, invoiced and calculated the same way as any contract customer. Two steps are kept
' local: no extra invoice detail is added, and validation is left to the invoice itself.
Option Strict Off
Option Explicit On

Imports GBasic
Imports GData
Imports GInvoicing
Imports GInvoicing.GDeclaration

''' <summary>
''' Follow-up of one sector contract customer: its sales, payments, invoices and rest to invoice,
''' as GInvoicing generates them for every contract customer. Its invoices are standard ones.
''' </summary>
Public Class GContractFollowup
    Inherits GAbstractContractFollowup

    Public Overrides Function Generate() As Boolean
        Generate = GInvoicingGIGlobal_definst.GI.Generate(Me, False)
    End Function

    ''' <summary>
    ''' The date mode and vouchers go on a new invoice, which is then passed to GI together with the
    ''' period, invoice date, group and invoice count.
    ''' </summary>
    Public Overrides Function AddNewInvoice(ByRef StartDate As GBDate, ByRef EndDate As GBDate, ByRef Inv As GBDate, ByRef Group As GGroup, ByRef InvoiceVouchers As GCollectionGBString, ByRef IDateMode As EIDateMode, ByRef NbInvoice As Short) As Boolean
        Dim Invoice As New GInvoice
        Invoice.IDateMode = IDateMode
        Invoice.InvoiceVouchers = InvoiceVouchers
        AddNewInvoice = GInvoicingGIGlobal_definst.GI.AddNewInvoice(StartDate, EndDate, Inv, Group, Me, False, Invoice, NbInvoice)
    End Function

    Public Overrides Function CalculateInvoice(ByRef Invoice As GInvoice, ByRef WithPersist As Boolean, ByRef IGlobal As Boolean) As Boolean
        CalculateInvoice = GInvoicingGIGlobal_definst.GI.CalculateInvoice(Invoice, WithPersist, IGlobal, Me, False)
    End Function

    ''' <summary>
    ''' No extra detail lines are added here, and the call always reports success.
    ''' </summary>
    Public Overrides Function CalculateMoreInvoiceDetail(ByRef Invoice As GInvoice, ByRef n As Short) As Boolean
        CalculateMoreInvoiceDetail = True
    End Function

    ''' <summary>
    ''' Validation belongs to the invoice, and GCommit is passed on unchanged.
    ''' </summary>
    Public Overrides Function ValidateInvoice(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
        ValidateInvoice = Invoice.Validate(GCommit)
    End Function
End Class
