''' <summary>
''' Follow-up of one contract customer's commissions. Totals are in the main currency. The EUR
''' fields hold their conversion into the second currency when one is set. The Invoice fields hold
''' the discount already invoiced. The accumulating methods add to these totals rather than reset
''' them.
''' </summary>
Public Class GContractFollowup
    Inherits GInvoicing.GAbstractContractFollowup
    Enum ELabel
        ESlabel1
        ESlabel2
        ESlabel3
    End Enum
    Public Contract As New SYSALIXComm.GContract
    ''' <summary>
    ''' Turnover that is tested against Contract.Turnover. CalculateTurnoverForMoreCom adds each
    ''' qualifying row's full SAmount to it and rounds it at the end of each call. Only
    ''' CalculateMoreCommission and the constructor set it back to zero.
    ''' </summary>
    Public TurnOverForMoreCom As New GBasic.GBDouble
    ''' <summary>
    ''' Second-currency copy of TurnOverForMoreCom, taken before that total is rounded. It is left
    ''' untouched when GD.SecondCurrency is Nothing.
    ''' </summary>
    Public TurnOverForMoreComEUR As New GBasic.GBDouble
    ''' <summary>
    ''' Extra commission in the main currency. CalculateTurnoverForMoreCom adds to it row by row,
    ''' and GenerateMoreCommission then makes it positive or zeroes it depending on the threshold.
    ''' Between calls, only the constructor clears it.
    ''' </summary>
    Public MoreCommission As New GBasic.GBDouble
    ''' <summary>
    ''' Written twice during GenerateMoreCommission: first from the total inside
    ''' CalculateTurnoverForMoreCom, before Abs, and then from the final positive or zero amount.
    ''' </summary>
    Public MoreCommissionEUR As New GBasic.GBDouble
    ''' <summary>
    ''' Sum of ContractDiscount over the customer's Valid invoices. Each GenerateMoreCommission call
    ''' overwrites it rather than adding to it. Generate subtracts MoreCommission minus this value
    ''' from InvoiceRest.
    ''' </summary>
    Public MoreCommissionInvoice As New GBasic.GBDouble
    ''' <summary>
    ''' GenerateMonthCommission adds each qualifying row's rounded commission to this total and then
    ''' rounds the total. Only the constructor sets it to zero.
    ''' </summary>
    Public MonthCommission As New GBasic.GBDouble
    ''' <summary>
    ''' Second-currency copy of MonthCommission, converted from the rounded total.
    ''' </summary>
    Public MonthCommissionEUR As New GBasic.GBDouble
    ''' <summary>
    ''' Filled by GenerateMonthCommission from the same Valid-invoice query as
    ''' MoreCommissionInvoice. Each call overwrites it.
    ''' </summary>
    Public MonthCommissionInvoice As New GBasic.GBDouble
    ''' <summary>
    ''' When True, invoices created by AddNewInvoice get the extra commission type.
    ''' </summary>
    Public WithComm As Boolean
    ''' <summary>
    ''' Contract price group codes of PGType 1, keyed by their trimmed code. InitPriceGroup replaces
    ''' the whole collection, and ValidateDateAndTicket rejects a row whose non-empty price group
    ''' code is not a key here. GenerateMonthCommission and CalculateTurnoverForMoreCom do not
    ''' reload it, so when called from Generate they check against whatever the last Init call left.
    ''' </summary>
    Public PriceGroups As New GBasic.GCollectionGBString
    ''' <summary>
    ''' Maps ticket code plus min unit to the group code of the contract's S group ticket list.
    ''' ValidateDateAndTicket consults it for month commission rows, and
    ''' InitContractPriceGroupAndSTGroup rebuilds it.
    ''' </summary>
    Public SContractGroups As New GBasic.GCollectionGBString
    Public IContractGroups As New GBasic.GCollectionGBString
    ''' <summary>
    ''' Creates an invoice only when the contract customer has neither a main invoice nor an extra
    ''' commission invoice for Group. When one exists, nothing is created and True is returned.
    ''' </summary>
    Overrides Function AddNewInvoice(ByRef StartDate As GBasic.GBDate, ByRef EndDate As GBasic.GBDate, ByRef Inv As GBasic.GBDate, _
                                     ByRef Group As GData.GGroup, _
                                     ByRef InvoiceVouchers As GBasic.GCollectionGBString, _
                                     ByRef IDateMode As GInvoicing.GDeclaration.EIDateMode, ByRef NbInvoice As Short) As Boolean
        ' Receives whatever invoice the lookups find. Its content is not read afterwards; only the
        ' lookups' Boolean results matter here.
        Dim myInvoice As New GInvoicing.GInvoice
        ' Created only when neither lookup finds an invoice.
        Dim myNewInvoice As GInvoicing.GInvoice
        Dim BResult As Boolean
        ' Because this starts True, an existing standard or contract discount invoice for the
        ' group counts as success. Only the shared AddNewInvoice call below can make the method
        ' return False.
        BResult = True
        ' And, not AndAlso, so both lookups always run, and each writes into myInvoice.
        If Not GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, GInvoicing.GDeclaration.EInvoiceType.EITStandard, myInvoice) And _
        Not GInvoicingGIGlobal_definst.GI.FindInvoiceWithContractCustomer(ContractCustomer.CompanyCode, ContractCustomer.Code, Group, GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount, myInvoice) Then
            myNewInvoice = New GInvoicing.GInvoice
            ' The price group comes from the global GICCI settings, not from the contract's
            ' PriceGroups collection.
            myNewInvoice.PriceGroup.Value = GGlobal.GICCI.PriceGroup.Value
            ' IDateMode and InvoiceVouchers are taken from the caller as passed.
            myNewInvoice.IDateMode = IDateMode
            myNewInvoice.InvoiceVouchers = InvoiceVouchers
            ' Without WithComm the type is left as the GInvoice constructor sets it.
            If WithComm Then myNewInvoice.IType = GInvoicing.GDeclaration.EInvoiceType.EITContractDiscount
            ' The shared invoicing routine gets this follow-up object and the prepared invoice.
            ' Its Boolean outcome becomes this method's result.
            BResult = GInvoicingGIGlobal_definst.GI.AddNewInvoice(StartDate, EndDate, Inv, Group, Me, False, myNewInvoice, NbInvoice, Nothing)
        End If
        AddNewInvoice = BResult
    End Function

    ''' <summary>
    ''' Hands the whole calculation to the shared invoicing routine, passing this follow-up object
    ''' along. The True set on the declaration line is always replaced by that routine's result.
    ''' </summary>
    Overrides Function CalculateInvoice(ByRef Invoice As GInvoicing.GInvoice, ByRef WithPersist As Boolean, ByRef IGlobal As Boolean) As Boolean
        Dim BResult As Boolean = True
        BResult = GInvoicingGIGlobal_definst.GI.CalculateInvoice(Invoice, WithPersist, IGlobal, Me, False, Nothing)
        Return BResult
    End Function

    Public Function CalculateTurnOverForDiscount(ByRef TDate As GBasic.GBDate) As Boolean
        CalculateTurnOverForDiscount = True
    End Function
    ''' <summary>
    ''' Runs base generation, then extra commission, then month commission. Each step runs only if
    ''' the one before succeeded.
    ''' </summary>
    Public Overrides Function Generate() As Boolean
        ' Receives the converted InvoiceRest when a second currency is set.
        Dim Convert As Double
        Dim bResult As Boolean
        ' Base generation runs in the shared invoicing routine with this object. If it returns
        ' False, neither commission step runs and their totals keep their previous values.
        bResult = GInvoicingGIGlobal_definst.GI.Generate(Me, False)
        ' GenerateMoreCommission and GenerateMonthCommission add to MoreCommission and
        ' MonthCommission without clearing them. A second Generate on the same object therefore
        ' adds its run on top of the first, because only the constructor starts these totals at
        ' zero.
        If bResult Then bResult = GenerateMoreCommission()
        If bResult Then bResult = GenerateMonthCommission()
        ' Only the extra commission not yet invoiced reduces the rest. MoreCommission 150 with 100
        ' invoiced takes 50 off. This runs even when a step failed.
        InvoiceRest.Value = InvoiceRest.Value - (MoreCommission.Value - MoreCommissionInvoice.Value)
        ' A second currency is optional. Without one, InvoiceRestEUR keeps its earlier value and
        ' the return value is the result of the commission steps.
        If Not GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
            ' With a second currency set, the conversion result becomes the return value,
            ' replacing the earlier outcome.
            bResult = GDataGDGlobal_definst.GD.MainCurrency.Convert(InvoiceRest.Value, GDataGDGlobal_definst.GD.SecondCurrency, Convert)
            InvoiceRestEUR.Value = Convert
        End If
        Generate = bResult
    End Function
    ''' <summary>
    ''' Computes the extra commission through CalculateTurnoverForMoreCom, keeps or zeroes it by the
    ''' threshold, rounds it, and then reads what was already invoiced. The returned value is the
    ''' invoice query's result, because that assignment comes last and replaces the conversion
    ''' result.
    ''' </summary>
    Function GenerateMoreCommission() As Boolean
        Dim Convert As Double = Nothing
        ' Upper accounting bound handed to CalculateTurnoverForMoreCom.
        Dim MoreDate As New GBasic.GBDate
        Dim BResult As Boolean
        Dim ThresholdReached As Boolean
        Dim SQLstr As String
        Dim myRS As GBasic.GMDBResultSet = Nothing
        Dim NbR As Integer
        BResult = True
        ThresholdReached = False
        ' Tomorrow is the inclusive upper bound, so entries accounted at any time today are
        ' counted.
        MoreDate.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, Date.Today)

        ' CalculateTurnoverForMoreCom adds to TurnOverForMoreCom and MoreCommission. Neither is
        ' zeroed here first, unlike in CalculateMoreCommission, which zeroes the turnover. A
        ' failed sales query returns False and so counts as below the threshold.
        ThresholdReached = CalculateTurnoverForMoreCom(MoreDate)

        ' Extra commission is earned only once turnover reaches the contract threshold. Below it
        ' both amounts are set to zero.
        If ThresholdReached Then
            ' CalculateTurnoverForMoreCom subtracts a discount that is negative for positive
            ' sales, so the total is normally positive already; Abs makes a negative total
            ' positive. A refund row with SAmount -500, no period rate and contract discount 2
            ' gives Tmp -500, TDiscount 10 and MoreCommission -10, which becomes 10 here.
            MoreCommission.Value = Math.Abs(MoreCommission.Value)
            MoreCommissionEUR.Value = Math.Abs(MoreCommissionEUR.Value)
        Else
            ' Zeroing here discards what CalculateTurnoverForMoreCom added. Below the threshold,
            ' only MoreCommissionInvoice then affects Generate's InvoiceRest adjustment.
            MoreCommission.Value = 0.0
            MoreCommissionEUR.Value = 0.0
        End If
        ' Replaces the second-currency value from CalculateTurnoverForMoreCom with the converted
        ' final amount, taken before rounding.
        If Not GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
            ' The invoice query's result further down replaces this Boolean as the return value.
            BResult = GDataGDGlobal_definst.GD.MainCurrency.Convert(MoreCommission.Value, GDataGDGlobal_definst.GD.SecondCurrency, Convert)
            MoreCommissionEUR.Value = Convert
        End If

        ' The main-currency amount is formatted and then rounded in price mode, while
        ' MoreCommissionEUR keeps the unrounded conversion.
        MoreCommission.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(MoreCommission.Value)
        MoreCommission.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(MoreCommission.Value, GData.GDeclaration.ERoundMode.ERMPrice)
        ' Total discount already invoiced to this contract customer, on Valid invoices.
        SQLstr = " SELECT Sum(ContractDiscount) AS SAmount"
        ' Sums over every Valid invoice of this contract customer with no date bound, so discount
        ' invoiced in any period counts.
        SQLstr = SQLstr & " FROM Invoice"
        ' VBtoSQLEgal supplies the comparison as well as the value, since no operator is written
        ' in the string. Both the invoice's company and the contract customer's company are
        ' matched against ContractCustomer.CompanyCode.
        SQLstr = SQLstr & " WHERE CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SQLstr = SQLstr & " AND ContractCustomer_CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SQLstr = SQLstr & " AND ContractCustomer_Code " & ContractCustomer.Code.VBtoSQLEgal
        ' The enum's numeric value is concatenated into the SQL, so only invoices with exactly
        ' that status value count.
        SQLstr = SQLstr & " AND (Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISValid & ")"
        ' The query's Boolean decides the method's return. The NbR test and the NULL test below
        ' cover the empty and failed cases.
        BResult = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(SQLstr, myRS, NbR)
        ' Stays 0 when the query fails or the sum is NULL, since SUM over no rows returns NULL.
        MoreCommissionInvoice.Value = 0.0
        If BResult Then
            If NbR > 0 Then
                If Not IsDBNull(myRS.rdoColumns("SAmount").Value) Then
                    ' The invoiced sum gets the same format-then-round treatment as
                    ' MoreCommission, so both sides of Generate's subtraction are rounded the same
                    ' way.
                    MoreCommissionInvoice.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(myRS.rdoColumns("SAmount").Value)
                    MoreCommissionInvoice.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(MoreCommissionInvoice.Value, GData.GDeclaration.ERoundMode.ERMPrice)
                End If
            End If
        End If
        GenerateMoreCommission = BResult
    End Function
    ''' <summary>
    ''' Adds month commission for the customer's sales since StartCommDate to MonthCommission, which
    ''' is not reset here. Then it reads the discount already invoiced.
    ''' </summary>
    Function GenerateMonthCommission() As Boolean
        Dim Convert As Double = Nothing
        Dim myDate As New GBasic.GBDate
        ' Commission of one grouped row, rounded before it joins MonthCommission.
        Dim RowCommission As New GBasic.GBDouble
        Dim BResult As Boolean
        Dim SQLstr As String
        Dim myRS As GBasic.GMDBResultSet = Nothing
        Dim myCalendar As New GData.GCalendar
        Dim myPeriodType As New GData.GPeriodType
        Dim mydateEnd As New GBasic.GBDate
        Dim TTurnOver As New GBasic.GBDouble
        ' Declared once for the whole loop. A row whose calendar or period lookup fails is
        ' therefore tested against the rate left by an earlier row.
        Dim TRateDiscount As New GBasic.GBDouble
        Dim ListTurnOver As New GBasic.GBDouble
        Dim NbR As Integer
        Dim Bvalidate As Boolean
        BResult = True

        ' Tomorrow is the inclusive upper bound, as in GenerateMoreCommission, so entries
        ' accounted at any hour today are included.
        mydateEnd.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 1, Date.Today)


        ' DATEFORM is shared and set only once. Every GFormatDate call below depends on it.
        If (GGlobal.DATEFORM = "") Then
            ' InitDateFormat fills the shared format once, and later calls here and in the other
            ' methods reuse it.
            GGlobal.DATEFORM = GGlobal.GICCI.InitDateFormat()
        End If

        ' OrderEntry customers are read from OrderOperation, all others from SaleOperation.
        If (ContractCustomer.OrderEntry.Value) Then
            ' Rows are grouped by ticket, min unit, list price, price group and formatted start
            ' validity date. Each row carries the summed quantity and amount for one such
            ' combination.
            SQLstr = "SELECT S.TicketCode,S.TicketMinUnit,S.TicketPrice,S.PriceGroupCode"
            ' StartValidityDate comes back as text in DATEFORM and is read into a GBDate in the
            ' loop.
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM) & " as StartValidityDate"
            SQLstr = SQLstr & ", Sum(S.TicketQuantity) AS Quantity,Sum(S.Amount+ S.Difference) AS SAmount"
            SQLstr = SQLstr & " FROM OrderOperation AS S,CashState AS CS"
            SQLstr = SQLstr & " WHERE CS.CompanyCode = S.CompanyCode"
            SQLstr = SQLstr & " AND CS.InternalRef = S.CashState_InternalRef "
            ' Only cash states accounted from the commission start date onward count, whatever the
            ' validity dates of the tickets.
            SQLstr = SQLstr & " AND CS.AccountingDate >= " & Contract.StartCommDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
            SQLstr = SQLstr & " AND CS.AccountingDate <= " & (mydateEnd.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            ' Tickets are matched on the contract's company, while the customer is matched on
            ' ContractCustomer.Code.
            SQLstr = SQLstr & " AND S.TicketCompanyCode " & Contract.CompanyCode.VBtoSQLEgal
            SQLstr = SQLstr & " AND S.ContractCustomerCode IS NOT NULL"
            SQLstr = SQLstr & " AND S.ContractCustomerCode " & ContractCustomer.Code.VBtoSQLEgal
            ' GROUP BY repeats the formatted date expression used in SELECT, so both must change
            ' together. Both branches differ only in the table and must be kept in step.
            SQLstr = SQLstr & " GROUP BY S.TicketCode,S.TicketMinUnit,S.TicketPrice,S.PriceGroupCode"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM)
        Else
            SQLstr = "SELECT S.TicketCode,S.TicketMinUnit,S.TicketPrice,S.PriceGroupCode"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM) & " as StartValidityDate"
            SQLstr = SQLstr & ", Sum(S.TicketQuantity) AS Quantity,Sum(S.Amount+ S.Difference) AS SAmount"
            SQLstr = SQLstr & " FROM SaleOperation AS S,CashState AS CS"
            SQLstr = SQLstr & " WHERE CS.CompanyCode = S.CompanyCode"
            SQLstr = SQLstr & " AND CS.InternalRef=S.CashState_InternalRef "
            SQLstr = SQLstr & " AND CS.AccountingDate>=" & (Contract.StartCommDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            SQLstr = SQLstr & " AND CS.AccountingDate<=" & (mydateEnd.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            SQLstr = SQLstr & " AND S.TicketCompanyCode " & Contract.CompanyCode.VBtoSQLEgal
            SQLstr = SQLstr & " AND S.ContractCustomerCode IS NOT NULL"
            SQLstr = SQLstr & " AND S.ContractCustomerCode  " & ContractCustomer.Code.VBtoSQLEgal
            SQLstr = SQLstr & " GROUP BY S.TicketCode,S.TicketMinUnit,S.TicketPrice,S.PriceGroupCode"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM)
        End If
        ' From here on, BResult is overwritten row by row by the calendar lookups and, at the end,
        ' by the invoice query.
        BResult = GAccountGAGlobal_definst.GA.ExecuteQueryWithResultNoNbr(SQLstr, myRS)
        While Not myRS.EOF
            myDate.Value = myRS.rdoColumns("StartValidityDate").Value
            Dim TicketCode As String = Trim(myRS.rdoColumns("TicketCode").Value)
            ' Builds the same ticket key form as SContractGroups uses, so ValidateDateAndTicket
            ' can look the pair up.
            Dim TicketMinUnit As String = Trim(Str(myRS.rdoColumns("TicketMinUnit").Value))
            Dim TPriceGroupCode As String = Trim(myRS.rdoColumns("PriceGroupCode").Value)
            ' Rows are picked by accounting date but checked and rated by StartValidityDate. The
            ' rate is the one for the calendar period that contains that date.
            Bvalidate = ValidateDateAndTicket(myDate, TicketCode, TicketMinUnit, TPriceGroupCode, GDeclaration.ETypeCom.ETCMonth)
            ' The calendar is fetched for every row with the contract's calendar codes, which are
            ' the same for all rows.
            BResult = GDataGDGlobal_definst.GD.FindCalendar(Contract.Calendar_CompanyCode, Contract.Calendar_Code, GData.GDeclaration.ECalendarType.ECalendarType_DateRange, myCalendar)
            If BResult Then
                ' When FindPeriodType returns False, the rate lookup below is skipped for this
                ' row.
                BResult = myCalendar.FindPeriodType(myDate, myPeriodType)
            End If
            If BResult Then
                ' The rate is the contract's month commission for the period code. A null or zero
                ' rate adds nothing for the row.
                BResult = Contract.FindMonthCommission(Contract.CompanyCode, Contract.Code, myPeriodType.Code, TRateDiscount)
            End If
            ' And evaluates every operand, so TRateDiscount.Value is read even when the rate is
            ' null. The row is still skipped in that case because the null test is False.
            If Bvalidate And (Not TRateDiscount.DoubleIsNull) And (TRateDiscount.Value <> 0) Then
                TTurnOver.Value = myRS.rdoColumns("SAmount").Value
                ' Commission is based on list price times quantity, not on the collected amount.
                ' Price 12.50, quantity 8 and rate 5 give 5.00.
                ListTurnOver.Value = myRS.rdoColumns("TicketPrice").Value * myRS.rdoColumns("Quantity").Value
                RowCommission.Value = (ListTurnOver.Value * TRateDiscount.Value * 0.01)
                ' Each row is rounded before summing, so the total is a sum of rounded parts.
                RowCommission.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(RowCommission.Value)
                MonthCommission.Value = MonthCommission.Value + RowCommission.Value
            End If

            myRS.MoveNext()
        End While
        ' The total of already-rounded rows is formatted and rounded once more after summing.
        MonthCommission.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(MonthCommission.Value)
        MonthCommission.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(MonthCommission.Value, GData.GDeclaration.ERoundMode.ERMPrice)

        ' The converted copy uses the rounded total. Without a second currency, MonthCommissionEUR
        ' keeps its old value.
        If Not GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
            ' The invoice query below replaces this conversion result.
            BResult = GDataGDGlobal_definst.GD.MainCurrency.Convert(MonthCommission.Value, GDataGDGlobal_definst.GD.SecondCurrency, Convert)
            MonthCommissionEUR.Value = Convert
        End If

        ' This is the same query as in GenerateMoreCommission, so MonthCommissionInvoice and
        ' MoreCommissionInvoice hold the same figure.
        SQLstr = " SELECT Sum(ContractDiscount) AS SAmount"
        SQLstr = SQLstr & " FROM Invoice"
        SQLstr = SQLstr & " WHERE CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SQLstr = SQLstr & " AND ContractCustomer_CompanyCode " & ContractCustomer.CompanyCode.VBtoSQLEgal
        SQLstr = SQLstr & " AND ContractCustomer_Code " & ContractCustomer.Code.VBtoSQLEgal
        SQLstr = SQLstr & " AND (Status=" & GInvoicing.GDeclaration.EInvoiceStatus.EISValid & ")"
        ' The method returns this query's result.
        BResult = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(SQLstr, myRS, NbR)
        ' Stays 0 when the query fails or the sum is NULL, since SUM over no rows returns NULL.
        MonthCommissionInvoice.Value = 0.0
        If BResult Then
            If NbR > 0 Then
                If Not IsDBNull(myRS.rdoColumns("SAmount").Value) Then
                    ' Formatted and rounded the same way as MonthCommission, so the two are
                    ' comparable.
                    MonthCommissionInvoice.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(myRS.rdoColumns("SAmount").Value)
                    MonthCommissionInvoice.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(MonthCommissionInvoice.Value, GData.GDeclaration.ERoundMode.ERMPrice)
                End If
            End If
        End If
        GenerateMonthCommission = BResult
    End Function

    ''' <summary>
    ''' Appends contract discount lines to Invoice for its customer's sales in the invoice period. A
    ''' grouped sale row gets a line when it passes the group, voucher, date, price group and rate
    ''' checks and is not yet marked BDiscount. Each line adds to Invoice.ContractDiscount,
    ''' DetailAmount and InformationDetails and advances n, and tax is added per rate at the end. It
    ''' returns False only when the main sales query fails.
    ''' </summary>
    Public Overrides Function CalculateMoreInvoiceDetail(ByRef Invoice As GInvoicing.GInvoice, ByRef n As Short) As Boolean
        Dim DetailInvoice As GInvoicing.GInvoiceDetail
        Dim DateDetail As New GBasic.GBDate
        ' Maps ticket code plus min unit to group code. It is filled only for the invoice's own
        ' group, and only when InvoicingWithGroup is set.
        Dim GroupTicketCol As New GBasic.GCollectionGBString
        Dim TicketCol As New GBasic.GCollectionGBString
        Dim GroupCode As New GBasic.GBString
        Dim FoundGroup As GBasic.GBString
        Dim BResult As Boolean

        Dim myRS As GBasic.GMDBResultSet = Nothing
        ' Net part of a line amount, used only to derive its tax.
        Dim TotalHTAmount As Double
        Dim TicketPrice As New GBasic.GBDouble
        Dim rsContractClient As GBasic.GMDBResultSet = Nothing
        Dim rsGroupTicket As GBasic.GMDBResultSet = Nothing
        Dim myCalendar As New GData.GCalendar
        Dim myPeriodType As New GData.GPeriodType
        Dim SQLstr As String
        Dim l_Note As String
        Dim l_Note1 As String
        Dim TTVA As Double
        Dim TTVA1 As Double
        Dim TQuantity As Double
        ' True when the row's ticket group matches the invoice's group and, if the invoice limits
        ' vouchers, the row's voucher is listed.
        Dim LimitVoucher As Boolean
        Dim Bvalidate As Boolean
        ' Wrapped in a GBBoolean so VBtoSQL can render it for GA.BaseType in the BInvoice filter.
        Dim Bdiscount As New GBasic.GBBoolean

        Bdiscount.Value = False
        BResult = True
        If (GGlobal.DATEFORM = "") Then
            GGlobal.DATEFORM = GGlobal.GICCI.InitDateFormat()
        End If
        ' l_Note and l_Note1 begin each line's Reference and Label, each followed by the rate and
        ' a percent sign.
        l_Note = GGlobal.MMessage.FindMessage(0, 0)
        l_Note1 = GGlobal.MMessage.FindMessage(0, 1)

        ' Loads the price groups and S group that ValidateDateAndTicket checks below.
        InitContractPriceGroupAndSTGroup()
        ' TicketPrice here receives the rate from FindMonthCommission and is used as a percentage.
        ' Because it starts null, no line is made until a rate has been found.
        TicketPrice.SetNull()
        ' GroupCode is reused as a scratch object, first for each loaded entry and then for each
        ' row's group in the main loop.
        GroupCode.Value = ""
        ' Only tickets of the invoice's own group are loaded. A ticket from any other group looks
        ' up as Nothing and is treated like a ticket without a group.
        If ContractCustomer.InvoicingWithGroup.Value Then
            SQLstr = " SELECT Group_Code,Ticket_Code,Ticket_MinUnit"
            SQLstr = SQLstr & " FROM GroupTicket "
            ' The company comes from the invoice here, while Generate's queries use the contract's
            ' company.
            SQLstr = SQLstr & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            SQLstr = SQLstr & " AND Group_Type " & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCTicket).VBtoSQLEgal
            SQLstr = SQLstr & " AND Group_Code " & Invoice.Group_Code.VBtoSQLEgal
            ' An empty result leaves GroupTicketCol empty, and then only an invoice with an empty
            ' group code can receive lines.
            BResult = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(SQLstr, rsGroupTicket)
            While Not rsGroupTicket.EOF
                GroupCode.SQLToVB(rsGroupTicket.rdoColumns("Group_Code").Value)
                ' The key is the trimmed ticket code followed by the min unit. Str puts a space
                ' before positive numbers and Trim removes it, so code "AB" with unit 2 gives
                ' "AB2". Keys built in ValidateDateAndTicket callers and at FindItem must use the
                ' same form.
                GroupTicketCol.Add(GroupCode, Trim(rsGroupTicket.rdoColumns("Ticket_Code").Value) & Trim(Str(rsGroupTicket.rdoColumns("Ticket_MinUnit").Value)), Nothing, Nothing)
                rsGroupTicket.MoveNext()
                ' The next row is read into a new GBString, so SQLToVB never writes into an object
                ' already added.
                GroupCode = New GBasic.GBString
            End While
        End If

        SQLstr = " SELECT Code,MinUnit,Label"
        SQLstr = SQLstr & " FROM Ticket"
        SQLstr = SQLstr & " WHERE CompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
        BResult = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(SQLstr, rsContractClient)
        While Not rsContractClient.EOF
            GroupCode.SQLToVB(rsContractClient.rdoColumns("Label").Value)
            TicketCol.Add(GroupCode, Trim(rsContractClient.rdoColumns("Code").Value) & Trim(Str(rsContractClient.rdoColumns("MinUnit").Value)), Nothing, Nothing)
            rsContractClient.MoveNext()
            GroupCode = New GBasic.GBString
        End While
        ' The invoice period bounds the accounting dates here, not StartCommDate.
        ' ValidateDateAndTicket still rejects rows whose start validity date is before
        ' StartCommDate.
        If (ContractCustomer.OrderEntry.Value) Then
            SQLstr = "SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage"
            SQLstr = SQLstr & ",S.TicketPrice,S.Voucher"
            ' The accounting day is grouped both in DATEFORM and in yyyy/mm/dd, so sales of the
            ' same ticket on different days produce separate rows.
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", GGlobal.DATEFORM) & " as AccountingDate"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM) & " as StartValidityDate"
            SQLstr = SQLstr & ",S.PriceGroupCode"
            ' BDiscount is selected and grouped, so marked and unmarked operations of the same
            ' ticket never share a row.
            SQLstr = SQLstr & ",Sum(S.TicketQuantity) AS Quantity,Sum(S.Amount+ S.Difference) AS SAmount,S.BDiscount"
            SQLstr = SQLstr & " FROM OrderOperation AS S,CashState AS CS"
            SQLstr = SQLstr & " WHERE CS.CompanyCode = S.CompanyCode"
            SQLstr = SQLstr & " AND CS.InternalRef = S.CashState_InternalRef "
            SQLstr = SQLstr & " AND CS.AccountingDate >= " & (Invoice.StartDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            ' EndDate is an inclusive bound.
            SQLstr = SQLstr & " AND CS.AccountingDate <= " & (Invoice.EndDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            SQLstr = SQLstr & " AND S.TicketCompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            SQLstr = SQLstr & " AND S.ContractCustomerCode IS NOT NULL"
            ' Operations are matched to the invoice's contract customer code, not to
            ' ContractCustomer.Code.
            SQLstr = SQLstr & " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
            ' Bdiscount is still False here, so only operations with BInvoice False are taken.
            SQLstr = SQLstr & " AND S.BInvoice=" & Bdiscount.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
            SQLstr = SQLstr & " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit"
            SQLstr = SQLstr & ",S.TicketUsage,S.TicketPrice,S.Voucher"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", GGlobal.DATEFORM)
            ' The yyyy/mm/dd form is grouped as well because ORDER BY uses it. Ordering by it
            ' sorts rows by date whatever DATEFORM is.
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
            SQLstr = SQLstr & ",S.PriceGroupCode"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM)
            SQLstr = SQLstr & ",S.BDiscount"
            ' Rows come ordered by day, voucher, company, ticket and min unit, and this order
            ' fixes which detail numbers from n each line receives.
            SQLstr = SQLstr & " ORDER BY " & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
            SQLstr = SQLstr & ",S.Voucher,S.TicketCompanyCode"
            SQLstr = SQLstr & ",S.TicketCode,S.TicketMinUnit"
        Else
            SQLstr = "SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage"
            SQLstr = SQLstr & ",S.TicketPrice,S.Voucher"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", GGlobal.DATEFORM) & " as AccountingDate"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM) & " as StartValidityDate"
            SQLstr = SQLstr & ",S.PriceGroupCode"
            SQLstr = SQLstr & ",Sum(S.TicketQuantity) AS Quantity,Sum(S.Amount+ S.Difference) AS SAmount,S.BDiscount"
            SQLstr = SQLstr & " FROM SaleOperation AS S,CashState AS CS"
            SQLstr = SQLstr & " WHERE CS.CompanyCode = S.CompanyCode"
            SQLstr = SQLstr & " AND CS.InternalRef = S.CashState_InternalRef "
            SQLstr = SQLstr & " AND CS.AccountingDate >= " & (Invoice.StartDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            SQLstr = SQLstr & " AND CS.AccountingDate <= " & (Invoice.EndDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            SQLstr = SQLstr & " AND S.TicketCompanyCode " & Invoice.CompanyCode.VBtoSQLEgal
            SQLstr = SQLstr & " AND S.ContractCustomerCode IS NOT NULL"
            SQLstr = SQLstr & " AND S.ContractCustomerCode " & Invoice.ContractCustomer_Code.VBtoSQLEgal
            SQLstr = SQLstr & " AND S.BInvoice=" & Bdiscount.VBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
            SQLstr = SQLstr & " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit"
            SQLstr = SQLstr & ",S.TicketUsage,S.TicketPrice,S.Voucher"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", GGlobal.DATEFORM)
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
            SQLstr = SQLstr & ",S.PriceGroupCode"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM)
            SQLstr = SQLstr & ",S.BDiscount"
            SQLstr = SQLstr & " ORDER BY " & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
            SQLstr = SQLstr & ",S.Voucher,S.TicketCompanyCode"
            SQLstr = SQLstr & ",S.TicketCode,S.TicketMinUnit"
        End If
        BResult = GAccountGAGlobal_definst.GA.ExecuteQueryWithResultNoNbr(SQLstr, myRS)
        ' A failed sales query ends the method before any line is added, leaving Invoice and n as
        ' they were.
        If Not BResult Then
            CalculateMoreInvoiceDetail = False
            Exit Function
        End If
        ' Per-rate tax sums, keyed by the rate's ToString.
        Dim myCol As New GBasic.GGenericCollection(Of Double)
        Dim RTax As Double
        Dim LineTax As Double
        While Not myRS.EOF
            If ContractCustomer.InvoicingWithGroup.Value Then
                ' A ticket missing from GroupTicketCol gets an empty group code.
                FoundGroup = GroupTicketCol.FindItem(Trim(myRS.rdoColumns("TicketCode").Value) & Trim(Str(myRS.rdoColumns("TicketMinUnit").Value)))
                If FoundGroup Is Nothing Then
                    GroupCode.Value = ""
                Else
                    GroupCode.Value = FoundGroup.Value
                End If
            Else
                GroupCode.Value = ""
            End If
            ' Without group invoicing, or when the ticket has no group, GroupCode is empty. A line
            ' is then made only if the invoice's group code is empty too.
            LimitVoucher = (GroupCode.Value = Invoice.Group_Code.Value)
            ' When the invoice limits vouchers, a row counts only if its voucher is in
            ' InvoiceVouchers.
            If LimitVoucher And Invoice.LimitVoucher.Value Then
                ' V is only tested for Nothing. The row's voucher is trimmed before the lookup.
                Dim V As GBasic.GBString
                V = Invoice.InvoiceVouchers.FindItem(Trim(myRS.rdoColumns("Voucher").Value))
                If V Is Nothing Then
                    LimitVoucher = False
                End If
            End If
            ' The start validity date drives the date check and the choice of period. The
            ' accounting date only selected the row.
            DateDetail.Value = myRS.rdoColumns("StartValidityDate").Value
            Dim TicketCode As String = Trim(myRS.rdoColumns("TicketCode").Value)
            Dim TicketMinUnit As String = Trim(Str(myRS.rdoColumns("TicketMinUnit").Value))
            Dim TPriceGroupCode As String = Trim(myRS.rdoColumns("PriceGroupCode").Value)
            ' Month-commission checks apply here, against SContractGroups and PriceGroups, both
            ' just reloaded by InitContractPriceGroupAndSTGroup.
            Bvalidate = ValidateDateAndTicket(DateDetail, TicketCode, TicketMinUnit, TPriceGroupCode, GDeclaration.ETypeCom.ETCMonth)
            ' Bdiscount was still False when the BInvoice filter was built above. From here on it
            ' holds each row's BDiscount, and rows already marked get no line.
            Bdiscount.Value = myRS.rdoColumns("BDiscount").Value
            ' When the calendar or period lookup fails, TicketPrice keeps the rate from the last
            ' row where the lookups succeeded.
            BResult = GDataGDGlobal_definst.GD.FindCalendar(Contract.Calendar_CompanyCode, Contract.Calendar_Code, GData.GDeclaration.ECalendarType.ECalendarType_DateRange, myCalendar)
            If BResult Then
                BResult = myCalendar.FindPeriodType(DateDetail, myPeriodType)
            End If
            If BResult Then
                BResult = Contract.FindMonthCommission(Contract.CompanyCode, Contract.Code, myPeriodType.Code, TicketPrice)
            End If
            ' All five tests are evaluated because And does not short-circuit. A line needs a
            ' matching group and voucher, a valid ticket and date, a non-zero rate and an unmarked
            ' operation.
            If LimitVoucher And Bvalidate And Not TicketPrice.DoubleIsNull And TicketPrice.Value <> 0 And Not Bdiscount.Value Then
                DetailInvoice = New GInvoicing.GInvoiceDetail
                DetailInvoice.IDType = GInvoicing.GDeclaration.EInvoiceDetailType.EIDTContract
                DetailInvoice.CompanyCode.SQLToVB(myRS.rdoColumns("TicketCompanyCode").Value)
                DetailInvoice.Invoice_Code.Value = Invoice.Code.Value
                ' n is the caller's next free number. It is used here, and it is advanced only if
                ' the line is kept.
                DetailInvoice.Num = n
                ' Both dates of the line are the invoice's end date, not the dates of the sale.
                DetailInvoice.OperationDate.Value = Invoice.EndDate.Value
                DetailInvoice.Voucher.Value = "*"
                ' The tax rate comes from the grouped sale row, so rows with different rates
                ' produce separate lines and separate tax sums.
                DetailInvoice.TaxRate.Value = myRS.rdoColumns("RateTax").Value
                DetailInvoice.AccountingDate.Value = Invoice.EndDate.Value
                ' The quantity summed over the grouped operations.
                TQuantity = myRS.rdoColumns("Quantity").Value
                ' The line amount comes down to minus quantity times the rate share of the price.
                ' With price 20, rate 10 and quantity 3: TTVA1 = 2, TTVA = 18, amount = -(60 - 54)
                ' = -6.
                TTVA1 = myRS.rdoColumns("TicketPrice").Value * TicketPrice.Value * 0.01
                ' TTVA is the price left after the rate share. Only its difference from the full
                ' price ends up in the amount.
                TTVA = myRS.rdoColumns("TicketPrice").Value - TTVA1
                DetailInvoice.Amount.Value = -(TQuantity * myRS.rdoColumns("TicketPrice").Value - TTVA * myRS.rdoColumns("Quantity").Value)
                ' Formatting first and then price-mode rounding, the same pair used for the other
                ' amounts in this class.
                DetailInvoice.Amount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(DetailInvoice.Amount.Value)
                DetailInvoice.Amount.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(DetailInvoice.Amount.Value, GData.GDeclaration.ERoundMode.ERMPrice)
                ' An amount that rounds to zero adds no line and does not advance n.
                If DetailInvoice.Amount.Value = 0 Then
                Else
                    ' Quantity and unit price are both 1; the value is carried by Amount.
                    DetailInvoice.Quantity.Value = 1
                    DetailInvoice.UnitPrice.Value = 1
                    ' With a rate of 5, the reference reads l_Note followed by a space and 5%.
                    DetailInvoice.Reference.Value = l_Note & " " & TicketPrice.Value & "%"
                    ' The label uses the same rate text as the reference.
                    DetailInvoice.Label.Value = l_Note1 & " " & TicketPrice.Value & "%"

                    ' The amount is negative, so ContractDiscount grows by its absolute value.
                    Invoice.ContractDiscount.Value = Invoice.ContractDiscount.Value - DetailInvoice.Amount.Value
                    ' The amount is treated as tax-inclusive. An amount of -6 at a tax rate of 20
                    ' splits into -5 net and -1 tax.
                    TotalHTAmount = 100 * DetailInvoice.Amount.Value / (100 + DetailInvoice.TaxRate.Value)
                    ' Tax of the line before rounding. It is only summed per rate.
                    LineTax = TotalHTAmount * (DetailInvoice.TaxRate.Value * 0.01)

                    ' Tax is gathered per rate and rounded once per rate after the loop, so
                    ' rounding is not repeated line by line. The key is the rate's ToString, so
                    ' equal rates share one entry. Updating an entry means Remove then Add,
                    ' because the stored Double is replaced.
                    If myCol.ExistItem(DetailInvoice.TaxRate.Value.ToString) Then
                        RTax = myCol.FindItem(DetailInvoice.TaxRate.Value.ToString)
                        RTax = RTax + LineTax
                        myCol.Remove(DetailInvoice.TaxRate.Value.ToString)
                        myCol.Add(RTax, DetailInvoice.TaxRate.Value.ToString, Nothing, Nothing)
                    Else
                        ' The first line at a given rate creates that rate's entry.
                        myCol.Add(LineTax, DetailInvoice.TaxRate.Value.ToString, Nothing, Nothing)
                    End If
                    ' DetailAmount gains the negative line amount. A -6 line moves DetailAmount by
                    ' -6 and ContractDiscount by +6.
                    Invoice.DetailAmount.Value = Invoice.DetailAmount.Value + DetailInvoice.Amount.Value
                    ' The key is the detail number as text, without the leading space that Str
                    ' adds.
                    Invoice.InformationDetails.Add(DetailInvoice, Trim(Str(DetailInvoice.Num)), Nothing, Nothing)
                    ' n is passed ByRef, so the caller gets the next free detail number. The same
                    ' number is the key in InformationDetails.
                    n = n + 1
                End If
            End If
            myRS.MoveNext()
        End While

        ' Each per-rate tax total is rounded before it is added to the invoice.
        For Each TaxValue As Double In myCol
            ' Two lines at 20% with taxes of 0.333 each add the rounding of 0.666, not two
            ' separately rounded 0.333s.
            Invoice.TaxAmount.Value = Invoice.TaxAmount.Value + GDataGDGlobal_definst.GD.MainCurrency.RoundCurrencyPrecision(TaxValue)
        Next
        ' Only formatting is applied to this total here. TaxAmount and ContractDiscount stay as
        ' accumulated.
        Invoice.DetailAmount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(Invoice.DetailAmount.Value)

        ' The result is True once the query has run, even when no row produced a line.
        CalculateMoreInvoiceDetail = True
    End Function
    ''' <summary>
    ''' Rebuilds the MoreCommission records of a contract customer from its sales since the
    ''' commission start date. Returns False, changing nothing, when an adjustment record exists or
    ''' the check query fails.
    ''' </summary>
    Function CalculateMoreCommission(ByRef ContractCustomerCode As GBasic.GBString) As Boolean
        Dim DetailMoreCommission As GInvoicing.GMoreCommission
        Dim DateDetail As New GBasic.GBDate
        ' Ticket labels keyed by ticket code plus min unit, used to label each written record.
        Dim TicketCol As New GBasic.GCollectionGBString
        Dim rsContractClient As GBasic.GMDBResultSet = Nothing
        Dim rsMoreCommission As GBasic.GMDBResultSet = Nothing
        Dim TotalHTAmount As Double
        Dim TicketLabel As GBasic.GBString
        Dim TTVA As Double
        Dim Bvalidate As Boolean
        Dim mybMoreCommission As Boolean
        Dim l_Note As String
        Dim l_Note1 As String
        Dim SQLstr As String
        Dim ThresholdReached As Boolean
        Dim myCalendar As New GData.GCalendar
        Dim myPeriodType As New GData.GPeriodType
        ' First holds the period rate from FindMonthCommission and then the value from
        ' FindTaxInPeriod, which is what each record stores.
        Dim TDiscount As New GBasic.GBDouble
        Dim mydateEnd As New GBasic.GBDate
        Dim Bdiscount As New GBasic.GBBoolean

        mybMoreCommission = True
        ' Unlike GenerateMoreCommission, the upper accounting bound here is today, not tomorrow.
        mydateEnd.Value = Today
        ' The Adjustment filter below needs True. Inside the loop, the same object then holds each
        ' row's BDiscount.
        Bdiscount.Value = True

        If (GGlobal.DATEFORM = "") Then
            GGlobal.DATEFORM = GGlobal.GICCI.InitDateFormat()
        End If
        l_Note = GGlobal.MMessage.FindMessage(0, 0)
        l_Note1 = GGlobal.MMessage.FindMessage(0, 1)

        ' Adjustment records (Adjustment = True) block the rebuild. This check must stay before
        ' the DELETE below, which removes every record of the customer, adjustments included.
        SQLstr = "SELECT *"
        SQLstr = SQLstr & " FROM MoreCommission"
        SQLstr = SQLstr & " WHERE ContractCustomerCode" & ContractCustomerCode.VBtoSQLEgal
        ' Bdiscount, True at this point, is rendered for GI.BaseType, so only adjustment records
        ' match.
        SQLstr = SQLstr & " AND Adjustment = " & Bdiscount.VBtoSQL(GInvoicingGIGlobal_definst.GI.BaseType)
        Dim NbR As Integer
        mybMoreCommission = GInvoicingGIGlobal_definst.GI.ExecuteQueryWithResult(SQLstr, rsMoreCommission, NbR)
        If mybMoreCommission Then
            If NbR > 0 Then
                CalculateMoreCommission = False
                Exit Function
            End If
        Else
            CalculateMoreCommission = False
            Exit Function
        End If

        ' After this point a False result can follow deletion with nothing written. That happens
        ' when today is not past StartCommDate or the turnover threshold is not reached.
        SQLstr = "DELETE FROM MoreCommission WHERE ContractCustomerCode" & ContractCustomerCode.VBtoSQLEgal
        mybMoreCommission = GInvoicingGIGlobal_definst.GI.ExecuteQuery(SQLstr)
        If Not mybMoreCommission Then
            CalculateMoreCommission = False
            Exit Function
        End If


        ' The test is strictly later than StartCommDate, so on that date itself nothing is
        ' computed.
        If (mydateEnd.Value) > Contract.StartCommDate.Value Then
            ' Loads IContractGroups and PriceGroups. ValidateDateAndTicket needs both, in
            ' CalculateTurnoverForMoreCom and in the loop below.
            InitContractPriceGroupAndITGroup()
            SQLstr = " SELECT Code,MinUnit,Label"
            ' Tickets of the contract's company, whereas CalculateMoreInvoiceDetail uses the
            ' invoice's company.
            SQLstr = SQLstr & " FROM Ticket"
            SQLstr = SQLstr & " WHERE CompanyCode " & Contract.CompanyCode.VBtoSQLEgal
            mybMoreCommission = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(SQLstr, rsContractClient)
            While Not rsContractClient.EOF
                TicketLabel = New GBasic.GBString
                TicketLabel.SQLToVB(rsContractClient.rdoColumns("Label").Value)
                TicketCol.Add(TicketLabel, Trim(rsContractClient.rdoColumns("Code").Value) & Trim(Str(rsContractClient.rdoColumns("MinUnit").Value)), Nothing, Nothing)
                rsContractClient.MoveNext()
            End While

            If (ContractCustomer.OrderEntry.Value) Then
                SQLstr = "SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage"
                SQLstr = SQLstr & ",S.TicketPrice,S.Voucher"
                ' The accounting day in DATEFORM becomes each record's InformationDate.
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", GGlobal.DATEFORM) & " as InformationDate"
                SQLstr = SQLstr & ",BDiscount"
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM) & " as StartValidityDate"
                SQLstr = SQLstr & ",S.PriceGroupCode"
                SQLstr = SQLstr & ",Sum(S.TicketQuantity) AS Quantity,Sum(S.Amount+ S.Difference) AS SAmount"
                SQLstr = SQLstr & " FROM OrderOperation AS S,CashState AS CS"
                SQLstr = SQLstr & " WHERE CS.CompanyCode = S.CompanyCode"
                SQLstr = SQLstr & " AND CS.InternalRef = S.CashState_InternalRef "
                ' Same window that CalculateTurnoverForMoreCom gets below, from StartCommDate
                ' through today, so the records and the threshold test cover the same sales.
                SQLstr = SQLstr & " AND CS.AccountingDate >= " & Contract.StartCommDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
                SQLstr = SQLstr & " AND CS.AccountingDate <= " & (mydateEnd.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
                SQLstr = SQLstr & " AND S.TicketCompanyCode " & Contract.CompanyCode.VBtoSQLEgal
                SQLstr = SQLstr & " AND S.ContractCustomerCode IS NOT NULL"
                SQLstr = SQLstr & " AND S.ContractCustomerCode " & ContractCustomerCode.VBtoSQLEgal
                SQLstr = SQLstr & " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit"
                SQLstr = SQLstr & ",S.TicketUsage,S.TicketPrice,S.Voucher"
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", GGlobal.DATEFORM)
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                SQLstr = SQLstr & ",S.BDiscount,S.PriceGroupCode"
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM)
                SQLstr = SQLstr & " ORDER BY " & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                SQLstr = SQLstr & ",S.Voucher,S.TicketCompanyCode"
                SQLstr = SQLstr & ",S.TicketCode,S.TicketMinUnit"
            Else
                SQLstr = "SELECT S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit,S.TicketUsage"
                SQLstr = SQLstr & ",S.TicketPrice,S.Voucher"
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", GGlobal.DATEFORM) & " as InformationDate"
                SQLstr = SQLstr & ",BDiscount"
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM) & " as StartValidityDate"
                SQLstr = SQLstr & ",S.PriceGroupCode"
                SQLstr = SQLstr & ",Sum(S.TicketQuantity) AS Quantity,Sum(S.Amount+ S.Difference) AS SAmount"
                SQLstr = SQLstr & " FROM SaleOperation AS S,CashState AS CS"
                SQLstr = SQLstr & " WHERE CS.CompanyCode = S.CompanyCode"
                SQLstr = SQLstr & " AND CS.InternalRef = S.CashState_InternalRef "
                SQLstr = SQLstr & " AND CS.AccountingDate >= " & (Contract.StartCommDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
                SQLstr = SQLstr & " AND CS.AccountingDate <= " & (mydateEnd.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
                SQLstr = SQLstr & " AND S.TicketCompanyCode " & Contract.CompanyCode.VBtoSQLEgal
                SQLstr = SQLstr & " AND S.ContractCustomerCode IS NOT NULL"
                SQLstr = SQLstr & " AND S.ContractCustomerCode " & ContractCustomerCode.VBtoSQLEgal
                SQLstr = SQLstr & " GROUP BY S.TicketCompanyCode,S.RateTax,S.TicketCode,S.TicketMinUnit"
                SQLstr = SQLstr & ",S.TicketUsage,S.TicketPrice,S.Voucher"
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", GGlobal.DATEFORM)
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                SQLstr = SQLstr & ",S.BDiscount,S.PriceGroupCode"
                SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM)
                SQLstr = SQLstr & " ORDER BY " & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "CS.AccountingDate", "yyyy/mm/dd")
                SQLstr = SQLstr & ",S.Voucher,S.TicketCompanyCode"
                SQLstr = SQLstr & ",S.TicketCode,S.TicketMinUnit"
            End If
            ' The threshold call below decides whether these rows are read at all.
            mybMoreCommission = GAccountGAGlobal_definst.GA.ExecuteQueryWithResultNoNbr(SQLstr, rsMoreCommission)

            ' CalculateTurnoverForMoreCom adds to TurnOverForMoreCom, so the total is zeroed
            ' first.
            TurnOverForMoreCom.Value = 0

            ' Records are written only when the turnover reaches Contract.Turnover.
            ThresholdReached = CalculateTurnoverForMoreCom(mydateEnd)
            If ThresholdReached Then
                While Not rsMoreCommission.EOF
                    ' Rows already marked BDiscount are read but write nothing.
                    Bdiscount.Value = rsMoreCommission.rdoColumns("BDiscount").Value
                    DateDetail.Value = rsMoreCommission.rdoColumns("StartValidityDate").Value
                    Dim TicketCode As String = Trim(rsMoreCommission.rdoColumns("TicketCode").Value)
                    Dim TicketMinUnit As String = Trim(Str(rsMoreCommission.rdoColumns("TicketMinUnit").Value))
                    Dim TPriceGroupCode As String = Trim(rsMoreCommission.rdoColumns("PriceGroupCode").Value)
                    ' ETCMore selects the IContractGroups check.
                    Bvalidate = ValidateDateAndTicket(DateDetail, TicketCode, TicketMinUnit, TPriceGroupCode, GDeclaration.ETypeCom.ETCMore)
                    mybMoreCommission = GDataGDGlobal_definst.GD.FindCalendar(Contract.Calendar_CompanyCode, Contract.Calendar_Code, GData.GDeclaration.ECalendarType.ECalendarType_DateRange, myCalendar)
                    If mybMoreCommission Then
                        mybMoreCommission = myCalendar.FindPeriodType(DateDetail, myPeriodType)
                    End If

                    If mybMoreCommission Then
                        ' When FindTaxInPeriod succeeds below, it replaces this rate. The
                        ' condition that follows does not test it.
                        mybMoreCommission = Contract.FindMonthCommission(Contract.CompanyCode, Contract.Code, myPeriodType.Code, TDiscount)
                    End If
                    ' Rows already discounted (BDiscount) are skipped. Nothing is written unless
                    ' Contract.Discount is set and non-zero.
                    If Bvalidate And Not Bdiscount.Value And Not Contract.Discount.DoubleIsNull And Contract.Discount.Value <> 0 Then

                        ' A new record object per row, so AddNew saves each row separately.
                        DetailMoreCommission = New GInvoicing.GMoreCommission
                        ' Records carry the contract's company and the customer code passed in.
                        DetailMoreCommission.CompanyCode.Value = Contract.CompanyCode.Value
                        DetailMoreCommission.ContractCustomerCode.Value = ContractCustomerCode.Value
                        DetailMoreCommission.InformationDate.Value = rsMoreCommission.rdoColumns("InformationDate").Value
                        DetailMoreCommission.Reference.SQLToVB(rsMoreCommission.rdoColumns("TicketCode").Value)
                        ' Reference is the ticket code followed by the ticket usage as text, so
                        ' code AB with usage 3 gives AB3.
                        DetailMoreCommission.Reference.Value = DetailMoreCommission.Reference.Value & Trim(Str(rsMoreCommission.rdoColumns("TicketUsage").Value))
                        Dim ITicketLabel As GBasic.GBString
                        ' Uses the same key form as TicketCol, and the label found supplies the
                        ' record's Label.
                        ITicketLabel = TicketCol.FindItem(Trim(rsMoreCommission.rdoColumns("TicketCode").Value) & Trim(Str(rsMoreCommission.rdoColumns("TicketMinUnit").Value)))
                        DetailMoreCommission.Label.Value = ITicketLabel.Value
                        DetailMoreCommission.TaxRate.Value = rsMoreCommission.rdoColumns("RateTax").Value
                        ' SaleAmount is the grouped row's summed amount plus difference.
                        DetailMoreCommission.SaleAmount.Value = rsMoreCommission.rdoColumns("SAmount").Value

                        mybMoreCommission = myCalendar.FindPeriodType(DateDetail, myPeriodType)
                        If mybMoreCommission Then
                            ' The cast needs GD.SYSALIXComm to be a GGDCComm at run time,
                            ' otherwise CType throws.
                            mybMoreCommission = CType(GDataGDGlobal_definst.GD.SYSALIXComm, SYSALIXComm.GGDCComm).FindTaxInPeriod(Contract.CompanyCode, Contract.Code, myPeriodType.Code, TDiscount)
                        End If
                        ' If the period lookup here fails, TDiscount keeps what
                        ' FindMonthCommission or an earlier row left in it.
                        DetailMoreCommission.DiscountByPeriod.Value = TDiscount.Value

                        ' A sale of 1000, a period discount of 5 and a contract discount of 2 give
                        ' MonthAmount 950 and Amount -19.
                        DetailMoreCommission.MonthAmount.Value = DetailMoreCommission.SaleAmount.Value - DetailMoreCommission.SaleAmount.Value * TDiscount.Value * 0.01
                        DetailMoreCommission.Amount.Value = -(DetailMoreCommission.MonthAmount.Value * Contract.Discount.Value * 0.01)

                        TotalHTAmount = 100 * DetailMoreCommission.Amount.Value / (100 + DetailMoreCommission.TaxRate.Value)

                        TTVA = TotalHTAmount * (DetailMoreCommission.TaxRate.Value * 0.01)
                        ' Only Amount is rounded; MonthAmount and SaleAmount keep full precision.
                        DetailMoreCommission.Amount.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(DetailMoreCommission.Amount.Value)
                        DetailMoreCommission.Amount.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(DetailMoreCommission.Amount.Value, GData.GDeclaration.ERoundMode.ERMPrice)

                        ' Computed records carry Adjustment False. That keeps them apart from the
                        ' adjustment records that the start-up check looks for.
                        DetailMoreCommission.Adjustment.Value = False
                        ' A failed insert does not stop the loop, and the next row still runs.
                        mybMoreCommission = DetailMoreCommission.AddNew(True)
                    End If
                    rsMoreCommission.MoveNext()
                End While
            End If
        End If
        ' mybMoreCommission holds the result of the last step taken, not of every row.
        CalculateMoreCommission = mybMoreCommission And ThresholdReached
    End Function
    ''' <summary>
    ''' Rebuilds SContractGroups on each call, leaving it empty when no S group code is set, and
    ''' then reloads the price groups.
    ''' </summary>
    Public Sub InitContractPriceGroupAndSTGroup()
        Dim rsGroupTicket As GBasic.GMDBResultSet = Nothing
        Dim groupCode As GBasic.GBString
        Dim SQLstr As String
        Dim BResult As Boolean
        BResult = True
        ' A new collection is made on each call, so groups from an earlier contract never linger.
        SContractGroups = New GBasic.GCollectionGBString
        ' With no S group code the collection stays empty, and ValidateDateAndTicket then skips
        ' the S group test rather than rejecting every ticket.
        If Contract.SGroupTicket_Code.Value <> "" Then
            SQLstr = " SELECT Group_Code,Ticket_Code,Ticket_MinUnit "
            SQLstr = SQLstr & " FROM GroupTicket"
            SQLstr = SQLstr & " WHERE CompanyCode " & Contract.SGroupTicket_CompanyCode.VBtoSQLEgal
            SQLstr = SQLstr & " AND Group_Type " & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCContractTicket).VBtoSQLEgal
            SQLstr = SQLstr & " AND Group_Code " & Contract.SGroupTicket_Code.VBtoSQLEgal
            BResult = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(SQLstr, rsGroupTicket)
            While Not rsGroupTicket.EOF
                groupCode = New GBasic.GBString
                groupCode.SQLToVB(rsGroupTicket.rdoColumns("Group_Code").Value)
                ' The key is ticket code plus min unit, the same form ValidateDateAndTicket builds
                ' from sale rows.
                SContractGroups.Add(groupCode, Trim(rsGroupTicket.rdoColumns("Ticket_Code").Value) & Trim(Str(rsGroupTicket.rdoColumns("Ticket_MinUnit").Value)), Nothing, Nothing)
                rsGroupTicket.MoveNext()
            End While
        End If
        ' PriceGroups is reloaded every time either group initialisation runs.
        InitPriceGroup()
    End Sub

    Public Sub InitContractPriceGroupAndITGroup()
        Dim rsGroupTicket As GBasic.GMDBResultSet = Nothing
        Dim groupCode As GBasic.GBString
        Dim SQLstr As String
        Dim BResult As Boolean
        BResult = True
        IContractGroups = New GBasic.GCollectionGBString
        If Contract.IGroupTicket_Code.Value <> "" Then
            SQLstr = " SELECT Group_Code,Ticket_Code,Ticket_MinUnit "
            SQLstr = SQLstr & " FROM GroupTicket"
            SQLstr = SQLstr & " WHERE CompanyCode " & Contract.IGroupTicket_CompanyCode.VBtoSQLEgal
            SQLstr = SQLstr & " AND Group_Type " & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCContractTicket).VBtoSQLEgal
            SQLstr = SQLstr & " AND Group_Code " & Contract.IGroupTicket_Code.VBtoSQLEgal
            BResult = GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(SQLstr, rsGroupTicket)
            While Not rsGroupTicket.EOF
                ' Each entry gets its own GBString before SQLToVB writes into it.
                groupCode = New GBasic.GBString
                groupCode.SQLToVB(rsGroupTicket.rdoColumns("Group_Code").Value)
                IContractGroups.Add(groupCode, Trim(rsGroupTicket.rdoColumns("Ticket_Code").Value) & Trim(Str(rsGroupTicket.rdoColumns("Ticket_MinUnit").Value)), Nothing, Nothing)
                rsGroupTicket.MoveNext()
            End While
        End If
        InitPriceGroup()
    End Sub
    ''' <summary>
    ''' Loads only the contract price groups with PGType 1. The list is rebuilt on each call.
    ''' </summary>
    Private Sub InitPriceGroup()
        Dim rsPriceGroup As GBasic.GMDBResultSet = Nothing
        Dim SQLstr As String
        Dim Nbr As Integer
        Dim TPriceGroup As New GBasic.GBString
        Dim BResult As Boolean
        BResult = True
        ' Assigning a new collection drops every previous entry.
        PriceGroups = New GBasic.GCollectionGBString
        SQLstr = " SELECT PriceGroup_Code"
        SQLstr = SQLstr & " FROM ContractPriceGroup"
        SQLstr = SQLstr & " WHERE CompanyCode " & Contract.CompanyCode.VBtoSQLEgal
        SQLstr = SQLstr & " AND Contract_Code " & Contract.Code.VBtoSQLEgal
        ' Only PGType 1 rows count, and the number is written directly into the SQL.
        SQLstr = SQLstr & " AND PGType=" & 1
        ' This query runs through GD.SYSALIXComm, unlike the ticket group queries, which use GD
        ' directly.
        BResult = GDataGDGlobal_definst.GD.SYSALIXComm.ExecuteQueryWithResult(SQLstr, rsPriceGroup, Nbr)
        While Not rsPriceGroup.EOF
            TPriceGroup.SQLToVB(rsPriceGroup.rdoColumns("PriceGroup_Code").Value)
            ' The key is the trimmed code. ValidateDateAndTicket looks up each sale row's trimmed
            ' PriceGroupCode, so padding in either column does not block a match.
            PriceGroups.Add(TPriceGroup, Trim(rsPriceGroup.rdoColumns("PriceGroup_Code").Value), Nothing, Nothing)
            rsPriceGroup.MoveNext()
            TPriceGroup = New GBasic.GBString
        End While

    End Sub

    Private Function ValidateDateAndTicket(ByRef ValDate As GBasic.GBDate, ByRef TicketCode As String, ByRef TicketMinUnit As String,
                                           ByRef PriceGroupCode As String, ByRef TypeCom As GDeclaration.ETypeCom) As Boolean
        Dim BResult As Boolean = True
        ' An empty price group code skips the price group test.
        If PriceGroupCode <> "" Then
            BResult = PriceGroups.ExistItem(PriceGroupCode)
        End If
        If BResult Then
            ' Any other TypeCom value skips the group test and leaves the result True.
            Select Case TypeCom
                Case GDeclaration.ETypeCom.ETCMonth
                    If Contract.SGroupTicket_Code.Value <> "" Then
                        BResult = SContractGroups.ExistItem(TicketCode & TicketMinUnit)
                    Else
                        BResult = True
                    End If
                Case GDeclaration.ETypeCom.ETCMore
                    If Contract.IGroupTicket_Code.Value <> "" Then
                        BResult = IContractGroups.ExistItem(TicketCode & TicketMinUnit)
                    Else
                        BResult = True
                    End If
            End Select
        End If
        If BResult Then
            ' A date equal to StartCommDate passes, and one day earlier fails.
            If ValDate.Value < Contract.StartCommDate.Value Then BResult = False
        End If

        ValidateDateAndTicket = BResult
    End Function

    ''' <summary>
    ''' Reads the customer's grouped sales from StartCommDate through TDate. Each valid row adds its
    ''' amount to TurnOverForMoreCom and its contract discount to MoreCommission. Both totals are
    ''' then rounded and, when a second currency is set, converted, and the method returns whether
    ''' the turnover reached Contract.Turnover. A failed query returns False at once, leaving both
    ''' totals as they were, and callers decide whether the totals are zeroed first.
    ''' </summary>
    Private Function CalculateTurnoverForMoreCom(ByRef TDate As GBasic.GBDate) As Boolean

        Dim myDate As New GBasic.GBDate
        Dim SQLstr As String
        Dim myRS As GBasic.GMDBResultSet = Nothing

        ' The base for the contract discount: the amount after the period rate, or the whole
        ' amount when there is no rate.
        Dim Tmp As New GBasic.GBDouble
        ' Declared once for all rows, so a row whose calendar or period lookup fails is computed
        ' with the rate left by an earlier row.
        Dim TRateDiscount As New GBasic.GBDouble
        Dim myCalendar As New GData.GCalendar
        Dim myPeriodType As New GData.GPeriodType
        ' The signed contract discount of one row, negative for a positive sale.
        Dim TDiscount As New GBasic.GBDouble
        Dim BResult As Boolean
        Dim Bvalidate As Boolean
        BResult = True

        If (GGlobal.DATEFORM = "") Then
            GGlobal.DATEFORM = GGlobal.GICCI.InitDateFormat()
        End If

        If (ContractCustomer.OrderEntry.Value) Then
            ' Only ticket, min unit, price group and date are grouped here, because quantity and
            ' list price are not needed.
            SQLstr = "SELECT S.TicketCode,S.TicketMinUnit,S.PriceGroupCode"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM) & " as StartValidityDate"
            SQLstr = SQLstr & ",Sum(S.Amount+ S.Difference) AS SAmount"
            SQLstr = SQLstr & " FROM OrderOperation AS S,CashState AS CS"
            SQLstr = SQLstr & " WHERE CS.CompanyCode = S.CompanyCode"
            SQLstr = SQLstr & " AND CS.InternalRef = S.CashState_InternalRef"
            ' The OrderOperation and SaleOperation queries differ only in the table and must be
            ' kept in step.
            SQLstr = SQLstr & " AND CS.AccountingDate >=" & Contract.StartCommDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType)
            ' TDate is the inclusive upper bound: tomorrow when called from
            ' GenerateMoreCommission, today when called from CalculateMoreCommission.
            SQLstr = SQLstr & " AND CS.AccountingDate <=" & (TDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            SQLstr = SQLstr & " AND S.TicketCompanyCode " & Contract.CompanyCode.VBtoSQLEgal
            SQLstr = SQLstr & " AND S.ContractCustomerCode IS NOT NULL"
            SQLstr = SQLstr & " AND S.ContractCustomerCode " & ContractCustomer.Code.VBtoSQLEgal
            SQLstr = SQLstr & " GROUP BY S.TicketCode,S.TicketMinUnit,S.PriceGroupCode"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM)
        Else
            SQLstr = "SELECT S.TicketCode,S.TicketMinUnit,S.PriceGroupCode"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM) & " as StartValidityDate"
            SQLstr = SQLstr & ", Sum(S.Amount+ S.Difference) AS SAmount"
            SQLstr = SQLstr & " FROM SaleOperation AS S,CashState AS CS"
            SQLstr = SQLstr & " WHERE CS.CompanyCode = S.CompanyCode"
            SQLstr = SQLstr & " AND CS.InternalRef = S.CashState_InternalRef "
            SQLstr = SQLstr & " AND CS.AccountingDate >= " & (Contract.StartCommDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            SQLstr = SQLstr & " AND CS.AccountingDate <= " & (TDate.DateTimeVBtoSQL(GAccountGAGlobal_definst.GA.BaseType))
            SQLstr = SQLstr & " AND S.TicketCompanyCode  " & Contract.CompanyCode.VBtoSQLEgal
            SQLstr = SQLstr & " AND S.ContractCustomerCode IS NOT NULL"
            SQLstr = SQLstr & " AND S.ContractCustomerCode " & ContractCustomer.Code.VBtoSQLEgal
            SQLstr = SQLstr & " GROUP BY S.TicketCode,S.TicketMinUnit,S.PriceGroupCode"
            SQLstr = SQLstr & "," & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(GAccountGAGlobal_definst.GA.BaseType, "S.StartValidityDate", GGlobal.DATEFORM)
        End If
        BResult = GAccountGAGlobal_definst.GA.ExecuteQueryWithResultNoNbr(SQLstr, myRS)
        ' Exits before touching the totals, so the caller reads this as the threshold not being
        ' reached.
        If Not BResult Then
            CalculateTurnoverForMoreCom = BResult
            Exit Function
        End If

        While Not myRS.EOF
            myDate.Value = myRS.rdoColumns("StartValidityDate").Value
            Dim TicketCode As String = Trim(myRS.rdoColumns("TicketCode").Value)
            Dim TicketMinUnit As String = Trim(Str(myRS.rdoColumns("TicketMinUnit").Value))
            Dim TPriceGroupCode As String = Trim(myRS.rdoColumns("PriceGroupCode").Value)
            ' ETCMore validation uses IContractGroups. When called from Generate, that collection
            ' is whatever the last InitContractPriceGroupAndITGroup call loaded.
            Bvalidate = ValidateDateAndTicket(myDate, TicketCode, TicketMinUnit, TPriceGroupCode, GDeclaration.ETypeCom.ETCMore)
            BResult = GDataGDGlobal_definst.GD.FindCalendar(Contract.Calendar_CompanyCode, Contract.Calendar_Code, GData.GDeclaration.ECalendarType.ECalendarType_DateRange, myCalendar)
            If BResult Then
                BResult = myCalendar.FindPeriodType(myDate, myPeriodType)
            End If
            If BResult Then
                BResult = Contract.FindMonthCommission(Contract.CompanyCode, Contract.Code, myPeriodType.Code, TRateDiscount)
            End If

            If Bvalidate Then
                ' A null or zero rate means no period reduction, not exclusion; the row still
                ' counts.
                If (Not TRateDiscount.DoubleIsNull) And (TRateDiscount.Value <> 0) Then
                    ' With SAmount 1000, period rate 5 and contract discount 2: Tmp = 950, the
                    ' turnover grows by 1000 and MoreCommission by 19.
                    Tmp.Value = (myRS.rdoColumns("SAmount").Value - myRS.rdoColumns("SAmount").Value * TRateDiscount.Value * 0.01)
                    ' Either branch adds the full SAmount to the turnover. Only Tmp, the
                    ' commission base, differs between them.
                    TurnOverForMoreCom.Value = TurnOverForMoreCom.Value + myRS.rdoColumns("SAmount").Value
                Else
                    Tmp.Value = myRS.rdoColumns("SAmount").Value
                    TurnOverForMoreCom.Value = TurnOverForMoreCom.Value + Tmp.Value
                End If
                ' A null Contract.Discount adds nothing to MoreCommission.
                If Contract.Discount.DoubleIsNull Then
                    TDiscount.Value = 0
                Else
                    TDiscount.Value = -(Tmp.Value * Contract.Discount.Value * 0.01)
                End If

                ' Subtracting the negative TDiscount increases MoreCommission for sales and
                ' decreases it for refunds.
                MoreCommission.Value = MoreCommission.Value - TDiscount.Value
            End If
            myRS.MoveNext()
        End While
        ' GenerateMoreCommission repeats this rounding after Abs.
        MoreCommission.Value = GDataGDGlobal_definst.GD.MainCurrency.FormatCurrWithPointDouble(MoreCommission.Value)
        MoreCommission.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(MoreCommission.Value, GData.GDeclaration.ERoundMode.ERMPrice)
        Dim Convert As Double = Nothing

        ' Second-currency values are taken before the turnover is rounded below.
        If Not GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
            BResult = GDataGDGlobal_definst.GD.MainCurrency.Convert(TurnOverForMoreCom.Value, GDataGDGlobal_definst.GD.SecondCurrency, Convert)
            TurnOverForMoreComEUR.Value = Convert
            BResult = GDataGDGlobal_definst.GD.MainCurrency.Convert(MoreCommission.Value, GDataGDGlobal_definst.GD.SecondCurrency, Convert)
            MoreCommissionEUR.Value = Convert
        End If
        ' The threshold comparison below uses this rounded value.
        TurnOverForMoreCom.Value = GDataGDGlobal_definst.GD.MainCurrency.CalculateBusinessAmount(TurnOverForMoreCom.Value, GData.GDeclaration.ERoundMode.ERMPrice)
        ' A turnover equal to the threshold counts as reached. This result replaces the conversion
        ' results above.
        If TurnOverForMoreCom.Value >= Contract.Turnover.Value Then
            ' With Contract.Turnover at 0, any non-negative turnover reaches the threshold, while
            ' a turnover of 4999.99 against 5000 does not.
            BResult = True
        Else
            BResult = False
        End If
        CalculateTurnoverForMoreCom = BResult
    End Function
    ''' <summary>
    ''' Validation is done entirely by the invoice itself, and GCommit is passed on as given.
    ''' </summary>
    Public Overrides Function ValidateInvoice(ByRef Invoice As GInvoicing.GInvoice, ByRef GCommit As Boolean) As Boolean
        Dim BResult As Boolean
        BResult = Invoice.Validate(GCommit)
        ValidateInvoice = BResult
    End Function

    ''' <summary>
    ''' The accumulating methods add to these totals, so every total must start at zero.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        TurnOver.Value = 0.0
        TurnOverForMoreCom.Value = 0.0
        TurnOverEUR.Value = 0.0
        TurnOverForMoreComEUR.Value = 0.0
        SalePayment.Value = 0.0
        SalePaymentEUR.Value = 0.0
        TermPayment.Value = 0.0
        TermPaymentEUR.Value = 0.0
        InvoiceRest.Value = 0.0
        InvoiceRestEUR.Value = 0.0
        MoreCommission.Value = 0.0
        MoreCommissionEUR.Value = 0.0
        TurnOverInvoice.Value = 0.0
        SalePaymentInvoice.Value = 0.0
        MoreCommissionInvoice.Value = 0.0
        MonthCommission.Value = 0.0
        MonthCommissionEUR.Value = 0.0
        MonthCommissionInvoice.Value = 0.0
        WithComm = False
    End Sub
    ''' <summary>
    ''' Base construction runs first, then every total is zeroed and WithComm is cleared.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    ''' <summary>
    ''' Sets each reference this follow-up holds to Nothing.
    ''' </summary>
    Private Sub Class_Terminate_Renamed()
        ContractCustomer = Nothing
        Contract = Nothing
        TurnOver = Nothing
        TurnOverForMoreCom = Nothing
        TurnOverEUR = Nothing
        TurnOverForMoreComEUR = Nothing
        SalePayment = Nothing
        SalePaymentEUR = Nothing
        TermPayment = Nothing
        TermPaymentEUR = Nothing
        InvoiceRest = Nothing
        InvoiceRestEUR = Nothing
        MoreCommission = Nothing
        MoreCommissionEUR = Nothing
        MoreCommissionInvoice = Nothing
        MonthCommission = Nothing
        MonthCommissionEUR = Nothing
        MonthCommissionInvoice = Nothing
        GroupOut = Nothing
        TurnOverInvoice = Nothing
        SalePaymentInvoice = Nothing
    End Sub
End Class
