' Computes a contract customer's turnover from sale or order operations, turns it into tiered
' contract discounts, and adds discount lines to contract-discount invoices.
' InitContractGroupAndCalendar loads the contract's group/ticket combinations, calendar and price
' groups into fields. ValidateDateAndTicket and MakePGILimitQuery then read those fields, so every
' turnover pass calls the loader first. CalculateTurnOverForDiscount fills TurnOverForDiscount,
' which GenerateDiscount spreads over the contract's discount tiers, and Generate uses the result
' to reduce InvoiceRest. CalculateMoreInvoiceDetail runs its own dated, per-tax-rate pass for one
' invoice and appends negative detail lines to it.
Option Strict Off
Option Explicit On

Imports GInvoicing.GDeclaration
Imports GBasic
Imports GInvoicing
Imports SYSALIXBlock
Imports GData
Imports Microsoft.VisualBasic.DateAndTime

''' <summary>
''' Inherits the turnover, payment and invoice-rest amounts it zeroes in Class_Initialize_Renamed,
''' and the ContractCustomer it filters every query by, from GAbstractContractFollowup.
''' </summary>
Public Class GContractFollowup
    Inherits GAbstractContractFollowup
    ''' <summary>
    ''' Source of the group, calendar, price-group and discount-tier settings. GenerateDiscount
    ''' writes TurnOver and DiscountAmount back onto its DiscountDetails items.
    ''' </summary>
    Public Contract As New SYSALIXBlock.GContract
    ''' <summary>
    ''' Reset to 0 and re-summed by both CalculateTurnOverForDiscount and
    ''' CalculateMoreInvoiceDetail, so it holds whichever pass ran last.
    ''' </summary>
    Public TurnOverForDiscount As New GBDouble
    ''' <summary>
    ''' Set only when SecondCurrency is not Nothing; otherwise it keeps its earlier value.
    ''' </summary>
    Public TurnOverForDiscountEUR As New GBDouble
    ''' <summary>
    ''' Total of all tier discounts from the last GenerateDiscount run; Generate subtracts it, less
    ''' DiscountInvoice, from InvoiceRest.
    ''' </summary>
    Public Discount As New GBDouble
    Public DiscountEUR As New GBDouble
    ''' <summary>
    ''' Sum of ContractDiscount over this customer's valid invoices, or 0 when that sum is NULL or
    ''' the query fails.
    ''' </summary>
    Public DiscountInvoice As New GBDouble
    ''' <summary>
    ''' Read only by AddNewInvoice, where True makes the new invoice a contract-discount invoice.
    ''' </summary>
    Public WithDiscount As Boolean
    ''' <summary>
    ''' Keyed by trimmed ticket code followed by trimmed minimum unit; it is empty when the contract
    ''' has no group code.
    ''' </summary>
    Public ContractGroup As New GCollectionGBString
    ''' <summary>
    ''' Consulted by ValidateDateAndTicket only while Contract.Calendar_Code is not empty.
    ''' </summary>
    Public Calendar As New GCalendar
    ''' <summary>
    ''' Price groups that narrow the turnover queries; an empty collection adds no price-group
    ''' condition.
    ''' </summary>
    Public PGIs As New GCollectionGCodeAndCompany

    ''' <summary>
    ''' Indexes passed to MMessage.FindMessage to fetch the reference and label text written on
    ''' discount detail lines.
    ''' </summary>
    Private Enum ELabel
        ESlabel1 = 0
        ESlabel2 = 1
    End Enum

    ''' <summary>
    ''' Creates an invoice only when the customer has neither a standard nor a contract-discount
    ''' invoice for Group. It returns True when one already exists, and otherwise returns the result
    ''' of the creating call.
    ''' </summary>
    Public Overrides Function AddNewInvoice( _
                            ByRef StartDate As GBDate, _
                            ByRef EndDate As GBDate, _
                            ByRef Inv As GBDate, _
                            ByRef Group As GGroup, _
                            ByRef InvoiceVouchers As GCollectionGBString, _
                            ByRef IDateMode As EIDateMode, _
                            ByRef NbInvoice As Short) As Boolean

        Dim Invoice As New GInvoice
        Dim ICInvoice As GInvoice
        Dim RetBool As Boolean

        RetBool = True
        ' Both lookups always run, because And does not short-circuit, and both receive the same
        ' Invoice object.
        If Not UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, EInvoiceType.EITStandard, Invoice) _
          And Not UpgradeSupport.GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, EInvoiceType.EITContractDiscount, Invoice) Then
            ICInvoice = New GInvoice
            ICInvoice.IDateMode = IDateMode
            ' The price group comes from GICBI, not from the contract.
            ICInvoice.PriceGroup.Value = GICBI.PriceGroup.Value
            ' When WithDiscount is False, IType keeps the value set by the GInvoice constructor.
            If WithDiscount Then
                ICInvoice.IType = EInvoiceType.EITContractDiscount
            End If
            ICInvoice.InvoiceVouchers = InvoiceVouchers
            RetBool = UpgradeSupport.GInvoicingGIGlobal_definst.GI.AddNewInvoice(StartDate, EndDate, Inv, Group, Me, False, ICInvoice, NbInvoice)
        End If
        AddNewInvoice = RetBool
    End Function

    ''' <summary>
    ''' Passes Me and False so the shared calculation runs against this follow-up object.
    ''' </summary>
    Public Overrides Function CalculateInvoice( _
                        ByRef Invoice As GInvoice, _
                        ByRef WithPersist As Boolean, _
                        ByRef IGlobal As Boolean) As Boolean
        CalculateInvoice = UpgradeSupport.GInvoicingGIGlobal_definst.GI.CalculateInvoice(Invoice, WithPersist, IGlobal, Me, False)
    End Function

    ''' <summary>
    ''' Sums Amount plus Difference per accounting date and ticket for this customer, before TDate
    ''' and within the price-group filter. Each row counts only if it passes the optional
    ''' ticket-group check and ValidateDateAndTicket. The result comes from the query, or from the
    ''' currency conversion when one runs.
    ''' </summary>
    Public Function CalculateTurnOverForDiscount(ByRef TDate As GBDate) As Boolean

        Dim SQLQuery As String
        Dim rs As GMDBResultSet = Nothing
        Dim SAmount As New GBDouble
        Dim RetBool As Boolean
        Dim CAmountDouble As Double
        Dim OpDate As New GBDate
        Dim GCT As GCollectionGBString

        RetBool = True
        ' Must run first, because MakePGILimitQuery and ValidateDateAndTicket read PGIs,
        ' ContractGroup and Calendar.
        InitContractGroupAndCalendar()

        ' GCT is consulted only when the customer invoices by group.
        GCT = UpgradeSupport.GInvoicingGIGlobal_definst.GI.MakeGroupTicketCollection(ContractCustomer)
        ' OrderEntry only switches the source table between OrderOperation and SaleOperation; the
        ' rest of the query is the same in both branches.
        If ContractCustomer.OrderEntry.Value Then

            SQLQuery = "SELECT CS.AccountingDate, S.TicketCode,S.TicketMinUnit, "
            SQLQuery = SQLQuery & " Sum(S.Amount+S.Difference) AS SAmount"
            SQLQuery = SQLQuery & " FROM OrderOperation AS S, CashState as CS "
            SQLQuery = SQLQuery & " WHERE CS.CompanyCode=S.CompanyCode"
            SQLQuery = SQLQuery & " AND CS.InternalRef=S.CashState_InternalRef "
            SQLQuery = SQLQuery & " AND S.ContractCustomerCode IS NOT NULL "
            SQLQuery = SQLQuery & " AND S.ContractCustomerCode" & ContractCustomer.Code.VBtoSQLEgal
            SQLQuery = SQLQuery & " AND S.TicketCompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal
            SQLQuery = SQLQuery + MakePGILimitQuery()
            ' The comparison is strict, so rows dated exactly TDate are excluded; GenerateDiscount
            ' passes tomorrow so today's rows are included.
            SQLQuery = SQLQuery + " AND CS.AccountingDate < " + TDate.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
            SQLQuery = SQLQuery + " GROUP BY CS.AccountingDate,S.TicketCode,S.TicketMinUnit "
        Else
            SQLQuery = "SELECT  CS.AccountingDate,S.TicketCode,S.TicketMinUnit, "
            SQLQuery = SQLQuery & " Sum(S.Amount+S.Difference) AS SAmount"
            SQLQuery = SQLQuery & " FROM SaleOperation AS S, CashState as CS "
            SQLQuery = SQLQuery & " WHERE CS.CompanyCode=S.CompanyCode"
            SQLQuery = SQLQuery & " AND CS.InternalRef=S.CashState_InternalRef "
            SQLQuery = SQLQuery & " AND S.ContractCustomerCode IS NOT NULL "
            SQLQuery = SQLQuery & " AND S.ContractCustomerCode" & ContractCustomer.Code.VBtoSQLEgal
            SQLQuery = SQLQuery & " AND S.TicketCompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal
            SQLQuery = SQLQuery + MakePGILimitQuery()
            SQLQuery = SQLQuery + " AND CS.AccountingDate < " + TDate.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
            SQLQuery = SQLQuery + " GROUP BY CS.AccountingDate,S.TicketCode,S.TicketMinUnit "
        End If
        RetBool = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResultNoNbr(SQLQuery, rs)
        ' Cleared here so repeated calls do not accumulate earlier totals.
        TurnOverForDiscount.Value = 0
        While Not rs.EOF
            Dim Bgroup As Boolean
            Bgroup = True
            If ContractCustomer.InvoicingWithGroup.Value Then
                ' The key is trimmed ticket code plus trimmed Str of the minimum unit. Str puts a
                ' leading space before positive numbers, which Trim removes: ticket "ABC" with
                ' unit 5 gives "ABC5".
                Bgroup = GCT.FindItem(Trim(rs.rdoColumns("TicketCode").Value) + Trim(Str(rs.rdoColumns("TicketMinUnit").Value))) IsNot Nothing
            End If
            If Bgroup Then
                OpDate.Value = rs.rdoColumns("AccountingDate").Value
                ' Both the group check above and this contract check must pass for the row's
                ' amount to count.
                If ValidateDateAndTicket(OpDate, Trim(rs.rdoColumns("ticketCode").Value), Trim(Str(rs.rdoColumns("TicketMinUnit").Value))) Then
                    SAmount.Value = rs.rdoColumns("SAmount").Value
                    TurnOverForDiscount.Value = TurnOverForDiscount.Value + SAmount.Value
                End If
            End If
            rs.MoveNext()
        End While
        rs.Close()
        If UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
            ' Overwrites RetBool, so a successful query can still return False if the conversion
            ' fails.
            RetBool = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Convert(TurnOverForDiscount.Value, UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency, CAmountDouble)
            TurnOverForDiscountEUR.Value = CAmountDouble
        End If
        CalculateTurnOverForDiscount = RetBool
    End Function

    ''' <summary>
    ''' Builds one parenthesised OR-list of price-group conditions. With two PGIs the result is "AND
    ''' (S.PriceGroupCode&lt;cond1&gt; OR S.PriceGroupCode&lt;cond2&gt;)", where each condition is
    ''' VBtoSQLEgal of the code; with no PGIs it returns an empty string.
    ''' </summary>
    Private Function MakePGILimitQuery() As String
        Dim RQuery As String
        Dim i As Short
        Dim NbPGI As Short

        MakePGILimitQuery = ""
        RQuery = ""
        If PGIs.Count > 0 Then
            NbPGI = PGIs.Count
            ' The collection is 1-based; the first item opens the parenthesis and later items add
            ' OR terms.
            For i = 1 To NbPGI
                If i = 1 Then
                    RQuery = "AND (S.PriceGroupCode" & GBString.VBtoSQLEgal(PGIs.Item(i).Code)
                Else
                    RQuery = RQuery & " OR S.PriceGroupCode" & GBString.VBtoSQLEgal(PGIs.Item(i).Code)
                End If
            Next i
            RQuery = RQuery & ")"
        End If
        MakePGILimitQuery = RQuery

    End Function

    ''' <summary>
    ''' After the shared generation succeeds, recomputes the tier discounts and lowers InvoiceRest
    ''' by the discount not yet invoiced. For example, Discount 120, DiscountInvoice 80 and
    ''' InvoiceRest 1000 give 960.
    ''' </summary>
    Public Overrides Function Generate() As Boolean
        Dim RetBool As Boolean
        Dim CAmountDouble As Double

        RetBool = UpgradeSupport.GInvoicingGIGlobal_definst.GI.Generate(Me, False)
        If RetBool Then
            GenerateDiscount()
        End If
        ' GenerateDiscount recomputes Discount from zero on each call.
        InvoiceRest.Value = InvoiceRest.Value - (Discount.Value - DiscountInvoice.Value)
        If UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
            RetBool = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Convert(InvoiceRest.Value, UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency, CAmountDouble)
            InvoiceRestEUR.Value = CAmountDouble
        End If
        ' When a second currency exists, the conversion result replaces the generation result.
        Generate = RetBool

    End Function

    ''' <summary>
    ''' Acts only on contract-discount invoices. It buckets validated turnover by tax rate, asks
    ''' Contract for discount amounts, and appends negative detail lines numbered from n, which is
    ''' incremented per line. Each line raises ContractDiscount, lowers DetailAmount, and feeds a
    ''' per-rate tax total added to TaxAmount. For other invoice types it returns the tax-rate query
    ''' result.
    ''' </summary>
    Public Overrides Function CalculateMoreInvoiceDetail(ByRef Invoice As GInvoice, ByRef n As Short) As Boolean
        Dim InvoiceDetail As GInvoiceDetail

        Dim strQuery As String
        Dim bReturn As Boolean
        Dim i As Short

        Dim SUnitPrice As New GBDouble
        Dim DDiscountAmount As New GBDouble
        Dim DiscountDs As GCollectionGDiscountDetail
        Dim StringGroupCode As New GBString
        Dim GroupCodeItem As GBString
        Dim GRCollection As New GCollectionGBString

        Dim rs As GMDBResultSet = Nothing
        Dim rs2 As GMDBResultSet = Nothing
        Dim CAmountDouble As Double
        Dim rdoLabel1 As String
        Dim rdoLabel2 As String
        Dim OpDate As New GBDate
        Dim ValidateOp As Boolean
        Dim NbTaxRate As Integer
        Dim Rate As Short
        Dim TaxRate(,) As Double
        Dim IRate As Short
        Dim AllTaxAmount As New GGenericCollection(Of Double)
        Dim TaxAmount As Double
        Dim DateLimit As New GBDate
        Dim TurnOverOfLimitDate As Double = 0
        Dim HasDiscountInvoice As Boolean = False

        ' DATEFORM is filled once with the default date format and reused by the grouped date
        ' expressions below.
        If DATEFORM = "" Then
            DATEFORM = GBasic.GBDate.StringFormatOfDate
        End If

        bReturn = True
        ' Reads the distinct tax rates.
        strQuery = "SELECT Rate FROM TaxPeriod Group by Rate"
        bReturn = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResult(strQuery, rs, NbTaxRate)
        If bReturn Then
            If NbTaxRate > 1 Then
                ' Row k holds rate k in column 1 and that rate's accumulated turnover in column 2;
                ' row 0 and column 0 are unused.
                ReDim Preserve TaxRate(NbTaxRate, 2)
                ' Rate is the number of rate buckets; 0 means one unrated bucket in TaxRate(1, 2).
                Rate = NbTaxRate
                IRate = 1
                While Not rs.EOF
                    TaxRate(IRate, 1) = rs.rdoColumns("Rate").Value
                    IRate = IRate + 1
                    rs.MoveNext()
                End While
            ElseIf NbTaxRate = 1 Then
                ReDim Preserve TaxRate(1, 2)
                TaxRate(1, 1) = rs.rdoColumns("Rate").Value
                Rate = 1
            Else
                Rate = 0
            End If
            rs.Close()
        End If
        ' Rate is also 0 when the tax-rate query fails, so the single unrated bucket is used.
        If Rate = 0 Then
            ReDim TaxRate(1, 2)
        End If

        ' DateLimit stays null unless an earlier valid invoice with a positive ContractDiscount
        ' exists for this customer.
        DateLimit.SetDateNull()
        If Invoice.IType = EInvoiceType.EITContractDiscount Then
            ' TOP 1 with EndDate DESC takes the most recent such invoice. NbTaxRate is reused here
            ' as that query's row count.
            strQuery = "SELECT TOP 1 ContractDiscount, EndDate FROM INVOICE WHERE ContractCustomer_Code" & Invoice.ContractCustomer_Code.VBtoSQLEgal
            strQuery = strQuery & " AND ContractDiscount > 0 AND Status = " & EInvoiceStatus.EISValid & " ORDER BY EndDate DESC"
            bReturn = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(strQuery, rs2, NbTaxRate)
            If bReturn Then
                If NbTaxRate > 0 Then
                    DateLimit.SQLToVB(rs2.rdoColumns("EndDate").Value)
                End If
                rs2.Close()
            End If
            If DateLimit.DateIsNull Then
                HasDiscountInvoice = False
            Else
                HasDiscountInvoice = True
            End If
            StringGroupCode.Value = ""

            rdoLabel1 = MMessage.FindMessage(0, ELabel.ESlabel1)
            rdoLabel2 = MMessage.FindMessage(0, ELabel.ESlabel2)

            If bReturn Then
                ' The contract's block calculation runs only if the invoice query succeeded.
                bReturn = Contract.CalculateBlock()
            End If

            InitContractGroupAndCalendar()

            ' Every entry maps a ticket key to this invoice's own group code, because the query is
            ' limited to Invoice.Group_Code. Tickets outside the group are not found and get an
            ' empty code.
            If ContractCustomer.InvoicingWithGroup.Value Then
                strQuery = " SELECT Group_Code,Ticket_Code,Ticket_MinUnit "
                strQuery = strQuery & " FROM GroupTicket "
                strQuery = strQuery & " WHERE CompanyCode" & Invoice.CompanyCode.VBtoSQLEgal
                strQuery = strQuery & " and Group_Type" & UpgradeSupport.GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCTicket).VBtoSQLEgal
                strQuery = strQuery & " and Group_Code" & Invoice.Group_Code.VBtoSQLEgal
                bReturn = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(strQuery, rs)
                While Not rs.EOF
                    GroupCodeItem = New GBString
                    GroupCodeItem.SQLToVB(rs.rdoColumns("Group_Code").Value)
                    GRCollection.Add(GroupCodeItem, Trim(rs.rdoColumns("Ticket_Code").Value) + Trim(Str(rs.rdoColumns("Ticket_MinUnit").Value)))
                    rs.MoveNext()
                End While
                rs.Close()
            End If

            ' Sums per tax rate, ticket, formatted accounting date and BDiscount flag up to and
            ' including Invoice.EndDate. Rows come in date order because the yyyy/mm/dd expression
            ' sorts chronologically as text.
            If ContractCustomer.OrderEntry.Value Then
                strQuery = "SELECT S.RateTax,S.TicketCode,S.TicketMinUnit"
                strQuery = strQuery & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                strQuery = strQuery & ",BDiscount"
                strQuery = strQuery & ",Sum(S.Amount+ S.Difference) AS SAmount"
                strQuery = strQuery & " FROM OrderOperation AS S, CashState as CS "
                strQuery = strQuery & " WHERE CS.CompanyCode=S.CompanyCode"
                strQuery = strQuery & " AND CS.InternalRef=S.CashState_InternalRef "
                strQuery = strQuery & " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
                strQuery = strQuery & " AND S.TicketCompanyCode" & Invoice.CompanyCode.VBtoSQLEgal

                strQuery = strQuery & " AND S.ContractCustomerCode IS NOT NULL "
                strQuery = strQuery & " AND S.ContractCustomerCode" & Invoice.ContractCustomer_Code.VBtoSQLEgal
                strQuery = strQuery & MakePGILimitQuery()
                strQuery = strQuery & " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit"
                strQuery = strQuery & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", DATEFORM)
                ' The yyyy/mm/dd expression also appears in GROUP BY so it can be used in the
                ' ORDER BY of this grouped query.
                strQuery = strQuery & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                strQuery = strQuery & ",S.BDiscount"
                strQuery = strQuery & " ORDER BY " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
            Else
                strQuery = "SELECT S.RateTax,S.TicketCode,S.TicketMinUnit"
                strQuery = strQuery & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", DATEFORM) & " as AccountingDate"
                strQuery = strQuery & ",S.BDiscount"
                strQuery = strQuery & ",Sum(S.Amount+ S.Difference) AS SAmount"
                strQuery = strQuery & " FROM SaleOperation AS S, CashState as CS "
                strQuery = strQuery & " WHERE CS.CompanyCode=S.CompanyCode"
                strQuery = strQuery & " AND CS.InternalRef=S.CashState_InternalRef "
                strQuery = strQuery & " AND CS.AccountingDate <= " & Invoice.EndDate.DateTimeVBtoSQL(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType)
                strQuery = strQuery & " AND S.TicketCompanyCode" & Invoice.CompanyCode.VBtoSQLEgal

                strQuery = strQuery & " AND S.ContractCustomerCode IS NOT NULL "
                strQuery = strQuery & " AND S.ContractCustomerCode" & Invoice.ContractCustomer_Code.VBtoSQLEgal
                strQuery = strQuery & MakePGILimitQuery()
                strQuery = strQuery & " GROUP BY S.RateTax,S.TicketCode,S.TicketMinUnit"
                strQuery = strQuery & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", DATEFORM)
                strQuery = strQuery & "," & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                strQuery = strQuery & ",S.BDiscount"
                strQuery = strQuery & " ORDER BY " & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(UpgradeSupport.GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")

            End If
            bReturn = UpgradeSupport.GAccountGAGlobal_definst.GA.ExecuteQueryWithResultNoNbr(strQuery, rs2)
            ' Reset before re-summing, which replaces any value left by
            ' CalculateTurnOverForDiscount.
            TurnOverForDiscount.Value = 0

            While Not rs2.EOF
                If ContractCustomer.InvoicingWithGroup.Value Then
                    GroupCodeItem = GRCollection.FindItem(Trim(rs2.rdoColumns("TicketCode").Value) + Trim(Str(rs2.rdoColumns("TicketMinUnit").Value)))
                    If GroupCodeItem Is Nothing Then
                        StringGroupCode.Value = ""
                    Else
                        StringGroupCode.Value = GroupCodeItem.Value
                    End If
                Else
                    'pas de proratisation si c'est par contrat
                    StringGroupCode.Value = ""
                End If

                SUnitPrice.Value = rs2.rdoColumns("SAmount").Value
                OpDate.Value = rs2.rdoColumns("AccountingDate").Value

                Dim BdIscount As Boolean

                BdIscount = rs2.rdoColumns("BDiscount").Value

                ValidateOp = ValidateDateAndTicket(OpDate, Trim(rs2.rdoColumns("ticketCode").Value), Trim(Str(rs2.rdoColumns("TicketMinUnit").Value)))

                ' A row enters a tax bucket only if its group matches the invoice, its amount is
                ' non-zero, it passes the contract checks and BDiscount is False. Without group
                ' invoicing, StringGroupCode is empty, so rows match only an invoice with an empty
                ' group code.
                If StringGroupCode.Value = Invoice.Group_Code.Value And Not SUnitPrice.Value = 0 And ValidateOp And Not BdIscount Then
                    If Rate > 0 Then
                        For IRate = 1 To Rate
                            ' A row whose RateTax is not in TaxRate is added to no bucket.
                            If TaxRate(IRate, 1) = rs2.rdoColumns("RateTax").Value Then
                                TaxRate(IRate, 2) = TaxRate(IRate, 2) + SUnitPrice.Value
                                Exit For
                            End If
                        Next IRate
                    Else
                        TaxRate(1, 2) = TaxRate(1, 2) + SUnitPrice.Value
                    End If
                End If
                ' Total turnover counts every validated row, including BDiscount rows and rows of
                ' other groups.
                If ValidateOp Then
                    'turnoverfordiscount recoit du CA depuis dernier epime
                    TurnOverForDiscount.Value = TurnOverForDiscount.Value + rs2.rdoColumns("SAmount").Value
                    ' Only turnover dated after the last discount invoice's end date counts toward
                    ' TurnOverOfLimitDate.
                    If HasDiscountInvoice AndAlso OpDate.IsSupTo(DateLimit) Then
                        TurnOverOfLimitDate = TurnOverOfLimitDate + rs2.rdoColumns("SAmount").Value
                    End If
                End If

                rs2.MoveNext()

            End While
            rs2.Close()

            '   S'il y a une facture de remise on calcule sur le nouveau CA
            '   sinon on prends tout le CA
            If HasDiscountInvoice And TurnOverOfLimitDate = 0 Then
                CalculateMoreInvoiceDetail = True
                Exit Function
            Else
                'si facture de remise de sois même
                If TurnOverOfLimitDate = 0 Then
                    TurnOverOfLimitDate = TurnOverForDiscount.Value
                End If
            End If

            ' Single-bucket case: GiveDiscountRate receives the turnover outside the bucket and
            ' the bucket itself. For example, 10000 total with 4000 bucketed passes 6000 and 4000.
            If Rate = 0 Then

                SUnitPrice.Value = TaxRate(1, 2)

                DiscountDs = New GCollectionGDiscountDetail
                DDiscountAmount.Value = TurnOverForDiscount.Value - SUnitPrice.Value
                If Contract.GiveDiscountRate(DDiscountAmount, SUnitPrice, DiscountDs) Then
                    For i = 1 To DiscountDs.Count
                        InvoiceDetail = New GInvoiceDetail
                        InvoiceDetail.IDType = EInvoiceDetailType.EIDTContract
                        InvoiceDetail.CompanyCode.Value = Invoice.CompanyCode.Value
                        InvoiceDetail.Invoice_Code.Value = Invoice.Code.Value
                        InvoiceDetail.Num = n
                        n = n + 1
                        InvoiceDetail.OperationDate.Value = Invoice.EndDate.Value
                        InvoiceDetail.Voucher.Value = "*"
                        InvoiceDetail.TaxRate.Value = 0
                        InvoiceDetail.AccountingDate.Value = Invoice.EndDate.Value
                        ' The discount is stored negated and currency-formatted, so
                        ' ContractDiscount grows by the positive discount.
                        InvoiceDetail.Amount.Value = -DiscountDs.Item(i).DiscountAmount.Value
                        InvoiceDetail.Amount.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(InvoiceDetail.Amount.Value)
                        Invoice.ContractDiscount.Value = Invoice.ContractDiscount.Value - InvoiceDetail.Amount.Value
                        InvoiceDetail.Quantity.Value = 1
                        InvoiceDetail.UnitPrice.Value = 1
                        InvoiceDetail.Reference.Value = rdoLabel1
                        InvoiceDetail.Label.Value = rdoLabel2 & " " & DiscountDs.Item(i).DiscountRate.Value & "%"
                        ' Treats the line amount as tax-inclusive: net = 100 * A / (100 + r), tax
                        ' = net * r / 100. A = -120 at r = 20 gives net -100 and tax -20; at r = 0
                        ' the tax is 0.
                        CAmountDouble = 100 * InvoiceDetail.Amount.Value / (100 + InvoiceDetail.TaxRate.Value)
                        SUnitPrice.Value = CAmountDouble * (InvoiceDetail.TaxRate.Value * 0.01)
                        ' AllTaxAmount keys totals by rate text; an existing total is updated by
                        ' removing it and adding the new sum under the same key.
                        If AllTaxAmount.ExistItem(InvoiceDetail.TaxRate.Value.ToString) Then
                            TaxAmount = AllTaxAmount.FindItem(InvoiceDetail.TaxRate.Value.ToString)
                            TaxAmount = TaxAmount + SUnitPrice.Value
                            AllTaxAmount.Remove(InvoiceDetail.TaxRate.Value.ToString)
                            AllTaxAmount.Add(TaxAmount, InvoiceDetail.TaxRate.Value.ToString)
                        Else
                            AllTaxAmount.Add(SUnitPrice.Value, InvoiceDetail.TaxRate.Value.ToString)
                        End If
                        Invoice.DetailAmount.Value = Invoice.DetailAmount.Value + InvoiceDetail.Amount.Value

                        ' Details are keyed by their line number as text, so each number in n must
                        ' be unique within the invoice.
                        Invoice.InvoiceDetails.Add(InvoiceDetail, Trim(Str(InvoiceDetail.Num)))

                    Next
                End If
            Else

                ' One discount request per tax bucket, each passing total turnover, turnover since
                ' the last discount invoice, and the bucket amount.
                For IRate = 1 To Rate

                    SUnitPrice.Value = TaxRate(IRate, 2)
                    ' utilisation de giveDiscountForEachTaxAmount
                    ' au lieu de GiveDiscountrate
                    ' car le taux de remise tient du groupe tarifaire global
                    ' on applique la remise sur le total des tva
                    DiscountDs = New GCollectionGDiscountDetail
                    If Contract.giveDiscountForEachTaxAmount(TurnOverForDiscount, TurnOverOfLimitDate, SUnitPrice, DiscountDs) Then
                        For i = 1 To DiscountDs.Count
                            InvoiceDetail = New GInvoiceDetail
                            InvoiceDetail.IDType = EInvoiceDetailType.EIDTContract
                            InvoiceDetail.CompanyCode.Value = Invoice.CompanyCode.Value
                            InvoiceDetail.Invoice_Code.Value = Invoice.Code.Value
                            InvoiceDetail.Num = n
                            n = n + 1
                            InvoiceDetail.OperationDate.Value = Invoice.EndDate.Value
                            InvoiceDetail.Voucher.Value = "*"
                            ' Each line carries its bucket's rate, so the tax split below uses
                            ' that rate.
                            InvoiceDetail.TaxRate.Value = TaxRate(IRate, 1)
                            InvoiceDetail.AccountingDate.Value = Invoice.EndDate.Value
                            InvoiceDetail.Amount.Value = -DiscountDs.Item(i).DiscountAmount.Value
                            InvoiceDetail.Amount.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(InvoiceDetail.Amount.Value)
                            Invoice.ContractDiscount.Value = Invoice.ContractDiscount.Value - InvoiceDetail.Amount.Value
                            InvoiceDetail.Quantity.Value = 1
                            InvoiceDetail.UnitPrice.Value = 1
                            InvoiceDetail.Reference.Value = rdoLabel1
                            InvoiceDetail.Label.Value = rdoLabel2 & " " & DiscountDs.Item(i).DiscountRate.Value & "%"
                            CAmountDouble = 100 * InvoiceDetail.Amount.Value / (100 + InvoiceDetail.TaxRate.Value)
                            SUnitPrice.Value = CAmountDouble * (InvoiceDetail.TaxRate.Value * 0.01)
                            If AllTaxAmount.ExistItem(InvoiceDetail.TaxRate.Value.ToString) Then
                                TaxAmount = AllTaxAmount.FindItem(InvoiceDetail.TaxRate.Value.ToString)
                                TaxAmount = TaxAmount + SUnitPrice.Value
                                AllTaxAmount.Remove(InvoiceDetail.TaxRate.Value.ToString)
                                AllTaxAmount.Add(TaxAmount, InvoiceDetail.TaxRate.Value.ToString)
                            Else
                                AllTaxAmount.Add(SUnitPrice.Value, InvoiceDetail.TaxRate.Value.ToString)
                            End If
                            Invoice.DetailAmount.Value = Invoice.DetailAmount.Value + InvoiceDetail.Amount.Value

                            Invoice.InvoiceDetails.Add(InvoiceDetail, Trim(Str(InvoiceDetail.Num)))
                        Next
                    End If
                Next IRate
            End If

            Dim Tax As Double
            ' Each rate's tax total is rounded separately before being added to the invoice's
            ' TaxAmount.
            For Each Tax In AllTaxAmount
                'Arrondi
                Invoice.TaxAmount.Value = Invoice.TaxAmount.Value + UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.RoundCurrencyPrecision(Tax)
            Next Tax

        End If
        ' In the discount case, bReturn holds the result of the last query executed, the turnover
        ' query.
        CalculateMoreInvoiceDetail = bReturn

    End Function

    ''' <summary>
    ''' Spreads current turnover over the contract's tiers, applying a tier only when turnover is
    ''' strictly above its StartBlock. Tiers 0–10000 at 2% and open-ended from 10000 at 5% with
    ''' turnover 15000 give 200 + 250 = 450. It then loads DiscountInvoice and converts Discount to
    ''' the second currency.
    ''' </summary>
    Public Function GenerateDiscount() As Boolean
        Dim i As Short
        Dim RechQuery As String
        Dim rs As GMDBResultSet
        Dim CAmountDouble As Double
        Dim OpDate As New GBDate
        Dim RetBool As Boolean
        Dim NRecords As Integer
        ' Tomorrow's date, so the strict "<" in CalculateTurnOverForDiscount still includes today.
        OpDate.Value = DateAdd(DateInterval.Day, 1, Today)
        Call CalculateTurnOverForDiscount(OpDate)

        ' Discount is rebuilt from zero. Tiers that are not reached keep the TurnOver and
        ' DiscountAmount values from earlier runs.
        Discount.Value = 0
        For i = 1 To Contract.DiscountDetails.Count
            If TurnOverForDiscount.Value > Contract.DiscountDetails.Item(i).StartBlock.Value Then
                ' A null EndBlock marks an open-ended tier that takes all turnover above
                ' StartBlock.
                If Not Contract.DiscountDetails.Item(i).EndBlock.DoubleIsNull Then
                    If TurnOverForDiscount.Value > Contract.DiscountDetails.Item(i).EndBlock.Value Then
                        ' Turnover beyond the tier's end is capped to the tier width; otherwise
                        ' only the part above StartBlock is used.
                        Contract.DiscountDetails.Item(i).TurnOver.Value = Contract.DiscountDetails.Item(i).EndBlock.Value - Contract.DiscountDetails.Item(i).StartBlock.Value
                    Else
                        Contract.DiscountDetails.Item(i).TurnOver.Value = TurnOverForDiscount.Value - Contract.DiscountDetails.Item(i).StartBlock.Value
                    End If
                Else
                    Contract.DiscountDetails.Item(i).TurnOver.Value = TurnOverForDiscount.Value - Contract.DiscountDetails.Item(i).StartBlock.Value
                End If
                Contract.DiscountDetails.Item(i).DiscountAmount.Value = Contract.DiscountDetails.Item(i).TurnOver.Value * Contract.DiscountDetails.Item(i).DiscountRate.Value * 0.01
                Discount.Value = Discount.Value + Contract.DiscountDetails.Item(i).DiscountAmount.Value
            End If

        Next i

        rs = Nothing

        ' Sums ContractDiscount over all valid invoices of this customer regardless of date. An
        ' empty set gives NULL, which the IsDBNull check turns into 0.
        RechQuery = " SELECT Sum(ContractDiscount) AS SAmount"
        RechQuery = RechQuery & " FROM Invoice "
        RechQuery = RechQuery & " WHERE CompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal()
        RechQuery = RechQuery & " and ContractCustomer_CompanyCode" & ContractCustomer.CompanyCode.VBtoSQLEgal()
        RechQuery = RechQuery & " and ContractCustomer_Code" & ContractCustomer.Code.VBtoSQLEgal()
        RechQuery = RechQuery & " and (status=" & EInvoiceStatus.EISValid & ")"

        RetBool = UpgradeSupport.GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(RechQuery, rs, NRecords)
        DiscountInvoice.Value = 0
        If RetBool Then
            If NRecords > 0 Then
                If Not IsDBNull(rs.rdoColumns("SAmount").Value) Then
                    DiscountInvoice.Value = rs.rdoColumns("SAmount").Value
                End If
            End If
            rs.Close()
        End If

        'Euros
        If UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
            RetBool = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Convert(Discount.Value, UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency, CAmountDouble)
            DiscountEUR.Value = CAmountDouble
        End If

    End Function

    ''' <summary>
    ''' Rebuilds ContractGroup, Calendar and PGIs from Contract on each call, so each turnover pass
    ''' sees current contract settings. An empty group code leaves ContractGroup empty; an empty
    ''' calendar code leaves a blank GCalendar.
    ''' </summary>
    Public Sub InitContractGroupAndCalendar()
        Dim rs As GMDBResultSet = Nothing
        Dim StringGroupCode As GBString
        Dim RechQuery As String
        Dim RetBool As Boolean

        RetBool = True
        'D'abord on remplit les collections de combinaison groupe/tarif
        ContractGroup = New GCollectionGBString
        If Contract.Group_Code.Value <> "" Then
            RechQuery = " SELECT Group_Code,Ticket_Code,Ticket_MinUnit"
            RechQuery = RechQuery & " FROM GroupTicket "
            RechQuery = RechQuery & " WHERE CompanyCode" & Contract.Group_CompanyCode.VBtoSQLEgal
            RechQuery = RechQuery & " AND Group_Type" & Contract.Group_Type.VBtoSQLEgal
            RechQuery = RechQuery & " AND Group_Code" & Contract.Group_Code.VBtoSQLEgal
            RetBool = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(RechQuery, rs)
            While Not rs.EOF
                StringGroupCode = New GBString
                StringGroupCode.SQLToVB(rs.rdoColumns("Group_Code").Value)
                ' The key has the same ticket-code-plus-minimum-unit format as the one
                ' ValidateDateAndTicket looks up.
                ContractGroup.Add(StringGroupCode, Trim(rs.rdoColumns("Ticket_Code").Value) + Trim(Str(rs.rdoColumns("Ticket_MinUnit").Value)))
                rs.MoveNext()
            End While
            rs.Close()

        End If

        'ajout du calendrier
        Calendar = New GCalendar
        ' The calendar is looked up only if the group query succeeded.
        If RetBool And Contract.Calendar_Code.Value <> "" Then
            RetBool = UpgradeSupport.GDataGDGlobal_definst.GD.FindCalendar(Contract.Calendar_CompanyCode, Contract.Calendar_Code, Contract.Calendar_Type.Value, Calendar)
            'si le calendrier n'existe plus
            If Not RetBool Then
                ' Clearing the code on Contract makes ValidateDateAndTicket skip the calendar
                ' check from then on.
                Contract.Calendar_Code.Value = ""
            End If
        End If
        PGIs = New GCollectionGCodeAndCompany
        RetBool = Contract.FindAllPGInvoicing(PGIs)

    End Sub
    ''' <summary>
    ''' Returns True when the contract has neither a group nor a calendar. Otherwise the ticket key
    ''' must be in ContractGroup, and then OpDate must map to a period in Calendar. Callers pass the
    ''' two key parts already trimmed.
    ''' </summary>
    Private Function ValidateDateAndTicket(ByRef OpDate As GBDate, ByRef TicketCode As String, ByRef TicketMinUnit As String) As Boolean
        Dim GPeriodType As New GPeriodType
        Dim RetBool As Boolean

        RetBool = True
        If Contract.Group_Code.Value <> "" Then
            RetBool = ContractGroup.ExistItem(TicketCode & TicketMinUnit)
        End If
        'ajout du calendrier
        If RetBool And Contract.Calendar_Code.Value <> "" Then
            RetBool = Calendar.FindPeriodType(OpDate, GPeriodType)
        End If
        ValidateDateAndTicket = RetBool

    End Function

    ''' <summary>
    ''' Delegates to the invoice, passing GCommit unchanged.
    ''' </summary>
    Public Overrides Function ValidateInvoice( _
                            ByRef Invoice As GInvoice, ByRef GCommit As Boolean) As Boolean
        ValidateInvoice = Invoice.Validate(GCommit)
    End Function

    ''' <summary>
    ''' Zeroes the inherited amounts; the constructor calls it after the base constructor.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        TurnOver.Value = 0
        TurnOverEUR.Value = 0
        SalePayment.Value = 0
        SalePaymentEUR.Value = 0
        TurnOverInvoice.Value = 0
        SalePaymentInvoice.Value = 0
        InvoiceRest.Value = 0
        InvoiceRestEUR.Value = 0
        TermPayment.Value = 0
        TermPaymentEUR.Value = 0
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Sets the inherited and own object references to Nothing.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        ContractCustomer = Nothing
        Contract = Nothing
        TurnOverDetails = Nothing
        PaymentDetails = Nothing
        TermPaymentDetails = Nothing
        TurnOver = Nothing
        TurnOverEUR = Nothing
        SalePayment = Nothing
        SalePaymentEUR = Nothing
        TermPayment = Nothing
        TermPaymentEUR = Nothing
        TurnOverInvoice = Nothing
        SalePaymentInvoice = Nothing
        InvoiceRest = Nothing
        InvoiceRestEUR = Nothing
        GroupOut = Nothing
        PGIs = Nothing
    End Sub
End Class
