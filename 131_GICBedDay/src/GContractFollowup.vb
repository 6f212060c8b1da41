Option Strict Off
Option Explicit On

Imports GBasic
Imports GData
Imports GInvoicing
Imports GInvoicing.GDeclaration

''' <summary>
''' Follow-up of one bed-day contract customer: its sales, payments and invoices as GInvoicing
''' generates them for every contract customer, and apart the bed-day turnover (D*): the nights
''' of the customer's bed-day operations (GSale's EOPBedDay), one line per operation, which part of
''' them is invoiced, and the rest to invoice today (InvoiceRestNow) that leaves out the nights
''' still to come. Its invoices are GInvoicing's standard invoices.
''' </summary>
Public Class GContractFollowup
    Inherits GAbstractContractFollowup

    Public DTurnOver As New GBDouble
    Public DTurnOverEUR As New GBDouble
    Public InvoiceRestNow As New GBDouble
    Public DTurnOverDetails As New GCollectionGTurnOverDetail

    ''' <summary>
    ''' GInvoicing's totals first (they give InvoiceRest), then the bed-day lines. InvoiceRestNow is
    ''' InvoiceRest less what is not yet invoiced of the nights after today: with InvoiceRest 500
    ''' and an uninvoiced night of 120 tomorrow it is 380.
    ''' </summary>
    Public Overrides Function Generate() As Boolean
        Dim Future As Double
        Dim Converted As Double

        Generate = GInvoicingGIGlobal_definst.GI.Generate(Me, False)
        If Generate Then Generate = GenerateDTurnOver()
        For Each Detail As GTurnOverDetail In DTurnOverDetails
            If Detail.OpDate.StartOfDay > Today Then Future = Future + Detail.Amount.Value - Detail.AmountInvoice.Value
        Next
        InvoiceRestNow.Value = InvoiceRest.Value - Future
        If Generate And GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
            Generate = GDataGDGlobal_definst.GD.MainCurrency.Convert(DTurnOver.Value, GDataGDGlobal_definst.GD.SecondCurrency, Converted)
            DTurnOverEUR.Value = Converted
        End If
    End Function

    ''' <summary>
    ''' One line per bed-day operation of the customer (its orders for an order-entry customer, as
    ''' GInvoicing counts its turnover), in operation order. An operation billed by an invoice
    ''' (BInvoice) is invoiced in full. A customer invoiced by group gets each line's invoicing
    ''' group, and the tickets outside its groups are left out, as in its turnover.
    ''' </summary>
    Private Function GenerateDTurnOver() As Boolean
        Dim SQL As String
        Dim rs As GMDBResultSet = Nothing
        Dim Detail As GTurnOverDetail
        Dim Groups As GCollectionGBString
        Dim Group As GBString
        Dim Table As String

        DTurnOver.Value = 0
        DTurnOverDetails = New GCollectionGTurnOverDetail
        Table = If(ContractCustomer.OrderEntry.Value, "OrderOperation", "SaleOperation")
        SQL = "SELECT S.OperationDate, S.TicketCode, S.TicketMinUnit, S.TicketQuantity, S.Amount, S.Difference, S.BInvoice"
        SQL &= " FROM " & Table & " AS S, CashState AS CS"
        SQL &= " WHERE CS.CompanyCode = S.CompanyCode AND CS.InternalRef = S.CashState_InternalRef"
        SQL &= " AND S.ContractCustomerCode = ? AND S.TicketCompanyCode = ? AND S.OperationType = ?"
        SQL &= " ORDER BY S.OperationDate, S.InternalRef"
        GenerateDTurnOver = GAccountGAGlobal_definst.GA.ExecuteParameterQueryWithResult(SQL, rs, ContractCustomer.Code.Value, ContractCustomer.CompanyCode.Value, CInt(GSale.GDeclaration.EOperation.EOPBedDay))
        If Not GenerateDTurnOver Then Exit Function

        Groups = GInvoicingGIGlobal_definst.GI.MakeGroupTicketCollection(ContractCustomer)
        Do While Not rs.EOF
            Group = Nothing
            If ContractCustomer.InvoicingWithGroup.Value Then Group = Groups.FindItem(Trim(rs.rdoColumns("TicketCode").Value) & Trim(Str(rs.rdoColumns("TicketMinUnit").Value)))
            If Group IsNot Nothing Or Not ContractCustomer.InvoicingWithGroup.Value Then
                Detail = New GTurnOverDetail
                Detail.OpDate.SQLToVB(rs.rdoColumns("OperationDate").Value)
                If Group IsNot Nothing Then Detail.Group_Code.Value = Trim(Group.Value)
                If Not IsDBNull(rs.rdoColumns("TicketQuantity").Value) Then Detail.Quantity = rs.rdoColumns("TicketQuantity").Value
                If Not IsDBNull(rs.rdoColumns("Amount").Value) Then Detail.Amount.Value = rs.rdoColumns("Amount").Value
                If Not IsDBNull(rs.rdoColumns("Difference").Value) Then Detail.Amount.Value = Detail.Amount.Value + rs.rdoColumns("Difference").Value
                If CInt(rs.rdoColumns("BInvoice").Value) <> 0 Then Detail.AmountInvoice.Value = Detail.Amount.Value
                DTurnOverDetails.Add(Detail)
                DTurnOver.Value = DTurnOver.Value + Detail.Amount.Value
            End If
            rs.MoveNext()
        Loop
        rs.Close()
    End Function

    ''' <summary>
    ''' A standard invoice of the period, unless the customer has one for this group already (then
    ''' True without making any).
    ''' </summary>
    Public Overrides Function AddNewInvoice(ByRef StartDate As GBDate, ByRef EndDate As GBDate, ByRef Inv As GBDate, ByRef Group As GGroup, ByRef InvoiceVouchers As GCollectionGBString, ByRef IDateMode As EIDateMode, ByRef NbInvoice As Short) As Boolean
        Dim Found As New GInvoice
        Dim Invoice As GInvoice

        AddNewInvoice = True
        If Not GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, EInvoiceType.EITStandard, Found) Then
            Invoice = New GInvoice
            Invoice.IDateMode = IDateMode
            Invoice.PriceGroup.Value = GICBDI.PriceGroup.Value
            Invoice.InvoiceVouchers = InvoiceVouchers
            AddNewInvoice = GInvoicingGIGlobal_definst.GI.AddNewInvoice(StartDate, EndDate, Inv, Group, Me, False, Invoice, NbInvoice)
        End If
    End Function

    Public Overrides Function CalculateInvoice(ByRef Invoice As GInvoice, ByRef WithPersist As Boolean, ByRef IGlobal As Boolean) As Boolean
        CalculateInvoice = GInvoicingGIGlobal_definst.GI.CalculateInvoice(Invoice, WithPersist, IGlobal, Me, False)
    End Function

    ''' <summary>Bed-day invoices hold the period's lines only.</summary>
    Public Overrides Function CalculateMoreInvoiceDetail(ByRef Invoice As GInvoice, ByRef n As Short) As Boolean
        CalculateMoreInvoiceDetail = True
    End Function

    Public Overrides Function ValidateInvoice(ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
        ValidateInvoice = Invoice.Validate(GCommit)
    End Function

    Public Sub New()
        MyBase.New()
        Contract = New BraleDor.GContract
    End Sub
End Class
