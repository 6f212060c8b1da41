' Builds an order-history report in two phases: Make sums order lines from the current and edited
' order tables into totals per order and ticket, filtered by the caller's criteria, and writes one
' GROrderHisto record per accepted row; Header and Edit then fill the report engine's formula
' slots, title and report file and start it. Regroup and RegroupBy add matching SELECT and GROUP
' BY columns for up to three grouping levels. FillTable and FillData turn each result row into a
' record and resolve labels through Col2, Col4 and Col6, the per-level collections that Make
' fills. MakeOrderTypeLimit and MakePartialProdLimit turn criteria lists into WHERE fragments.
' Header calls Reset on the report engine and fills slots 0 to 4, and Edit fills slots from 6 on,
' so Header runs first; Header also copies the quote and order labels that Regroup loads on first
' use, and these stay Nothing until Make has run on the same instance.
Imports GBasic
Imports GUI
Imports GData

''' <summary>
''' One instance carries the level label collections and the quote and order labels from Make to
''' Header and Edit, so both phases of one report use the same object.
''' </summary>
Public Class GReportOrderHisto
    ''' <summary>
    ''' Each value is a message number in message group 9, so the members must not be renumbered.
    ''' </summary>
    Private Enum Label
        ''' <summary>
        ''' Values 0 to 19 are the titles Edit picks for the first grouping level. Each has a suffix
        ''' counterpart exactly 20 higher, for example LTitleProd 1 and LTitleProd2 21, which Edit
        ''' appends for the second and third levels. The order-type pair sits outside that block, at
        ''' 81 and 82.
        ''' </summary>
        LTitle = 0
        LTitleProd = 1
        LTitleCust = 2
        LTitleProdCust = 3
        LTitleTicket = 4
        LTitleDate = 5
        LTitlePriceGroup = 6
        LTitleContractcustomer = 7
        LTitleVATRate = 8
        LTitleClientCode = 9
        LTitleClientName = 10
        LTitleClientSurname = 11
        LTitleOrderCode = 12
        LTitleClientNameSurname = 13
        LTitleClientCodeNameSurname = 14
        LTitleClientType = 15
        LTitleCurrentOrder = 16
        LTitleEditOrder = 17
        LTitleCancelOrder = 18
        LTitleArchiveOrder = 19
        LTitle2 = 20
        LTitleProd2 = 21
        LTitleCust2 = 22
        LTitleProdCust2 = 23
        LTitleTicket2 = 24
        LTitleDate2 = 25
        LTitlePriceGroup2 = 26
        LTitleContractcustomer2 = 27
        LTitleVATRate2 = 28
        LTitleClientCode2 = 29
        LTitleClientName2 = 30
        LTitleClientSurname2 = 31
        LTitleOrderCode2 = 32
        LTitleClientNameSurname2 = 33
        LTitleClientCodeNameSurname2 = 34
        LTitleClientType2 = 35
        LTitleCurrentOrder2 = 36
        LTitleEditOrder2 = 37
        LTitleCancelOrder2 = 38
        LTitleArchiveOrder2 = 39
        LTitleDetail = 40
        LTitleSimple = 41
        ''' <summary>
        ''' Column headings and totals captions that Edit escapes with VBtoCR and passes to the
        ''' report as formula strings.
        ''' </summary>
        LCompany = 42
        LTicket = 43
        LLabel = 44
        LPrice = 45
        LQuantity = 46
        LAmount = 47
        LTotal = 48
        LGeneral = 49
        LPriceEuro = 50
        LAmountEuro = 51
        LPriceGroup = 52
        ''' <summary>
        ''' The EL-prefixed values are captions for the report header lines that Header writes: the
        ''' print line, the date or calendar lines and the filter lines.
        ''' </summary>
        ELEdit = 53
        ELHCompany = 54
        ELHCode = 55
        ELHName = 56
        ELHSurname = 57
        ELHType = 58
        ELHStatus = 59
        ELHTicket = 60
        ELHPG = 61
        ELHCC = 62
        ELBeginDate = 63
        ELEndDate = 64
        ELCalendar = 65
        ELCopyRight = 66
        LVATRate = 67
        LOrderCode = 68
        LStatus = 69
        LCurrent = 70
        LEdit = 71
        ELHOrderCode = 72
        ELHUnit = 73
        ELHProductType = 74
        ELHCustomerType = 75
        ELHValidity = 76
        ELHPartialyProduced = 77
        ELHOrderType = 78
        ''' <summary>
        ''' Texts shown for an order and for a quote in the order-type grouping column and in the
        ''' order-type filter line; Regroup reads them once into labelOrder and labelQuote.
        ''' </summary>
        lblOrder = 79
        lblQuote = 80
        LTitleOrderType = 81
        LTitleOrderType2 = 82
    End Enum

    Private Const TABU As Short = 22
    ''' <summary>
    ''' Padding widths passed to Tabul in Header: TABUC for the begin-date, calendar and filter
    ''' labels, and TABUP only for the end-date label.
    ''' </summary>
    Private Const TABUP As Short = 8
    Private Const TABUC As Short = 17
    ''' <summary>
    ''' Label collections for grouping levels 1, 2 and 3. Make fills them through MakeColLabel, and
    ''' FillData searches them with the level's lookup key. Col4 is refilled only when NbGrp is at
    ''' least 2, and Col6 only when it is at least 3.
    ''' </summary>
    Private Col2 As GCollectionGBString = New GCollectionGBString()
    Private Col4 As GCollectionGBString = New GCollectionGBString()
    Private Col6 As GCollectionGBString = New GCollectionGBString()
    ''' <summary>
    ''' Filled together on the first Regroup call and never reset afterwards, so the message texts
    ''' are read once per instance. Regroup embeds them as SQL string literals, and Header uses them
    ''' as display values for the order-type filter.
    ''' </summary>
    Private labelQuote As GBString = Nothing
    Private labelOrder As GBString = Nothing

    ''' <summary>
    ''' Rebuilds the GROrderHisto table for one report run and returns False when a step fails. The
    ''' query sums quantity and amount per ticket, usage, price, price group, order, status and tax
    ''' rate. When needed, it also groups by the order date and the grouping-level columns. Current
    ''' and edited orders are combined in one UNION query, which is read once by FillTable.
    ''' </summary>
    Public Function Make(ByRef Company As GBString, ByRef Orders As GCollectionGCriteria, ByRef Codes As GCollectionGCriteria, ByRef Names As GCollectionGCriteria, ByRef Surnames As GCollectionGCriteria, ByRef Types As GCollectionGCriteria, ByRef Status As GCollectionGCriteria, ByRef Tickets As GCollectionGCriteria, ByRef Units As GCollectionGCriteria,
                         ByRef ProductTypes As GCollectionGCriteria, ByRef CustomerTypes As GCollectionGCriteria, ByRef Validities As GCollectionGCriteria, ByRef PGs As GCollectionGCriteria, ByRef CCs As GCollectionGCriteria, ByRef PartiallyProduced As GCollectionGCriteria, ByVal OrderType As GCollectionGCriteria,
                         ByRef DateDeb As GBDate, ByRef DateEnd As GBDate, ByRef calendarcode As GBString, ByRef grp1 As EJounalGrpCriteria, ByRef grp2 As EJounalGrpCriteria, ByRef grp3 As EJounalGrpCriteria, ByRef NbGrp As Short, ByRef Detail As Boolean, ByRef DetailGroup As Boolean, ByVal StatusBar As GStatusBar) As Boolean
        Dim rsOrders As GMDBResultSet = Nothing
        Dim sqlQuery As String
        Dim sqlQuery1, sqlQuery2 As String
        Dim sqlQuery2b As String = ""
        Dim sqlQuery5, sqlQuery6, sqlQuery4 As String
        Dim sqlQuery4b As String = ""
        Dim sqlGroupBy, sqlQuery5b As String
        Dim sqlQuery6b As String = ""
        Dim sqlQuery7 As String
        Dim Ts As GCollectionGBString = New GCollectionGBString()
        Dim DateTmp As GBDate = New GBDate()
        Dim dateFilter As String = ""
        Dim period1 As GPeriod = New GPeriod()
        Dim result As Boolean = True
        Dim [Continue] As Boolean = True
        Dim NeedUnion As Boolean = False

        ' NeedUnion starts True when contract-customer criteria are given, and Regroup can also
        ' switch it on when a grouping level is contract customer. When it is set, orders carrying
        ' their own contract customer are queried in separate UNION branches from those that fall
        ' back to the client's one.
        If CCs IsNot Nothing Then
            NeedUnion = (CCs.Count > 0)
        End If

        ' Query to read all orders
        sqlQuery = ""

        ' The work table is emptied before anything else so rows from an earlier run never mix
        ' with this one; the returned flag is replaced by the later steps.
        result = GGlobal.MROrderHisto.DeleteAllGROrderHisto(True)

        ' With a calendar, the text MakeTMPPeriods leaves in dateFilter is appended to the WHERE
        ' clause in place of the DateDeb/DateEnd range; without one, dateFilter is not used.
        If calendarcode IsNot Nothing Then
            result = GGlobal.MakeTMPPeriods(Company, calendarcode, "CO.OrderDate", dateFilter)
        End If

        ' This is the shared SELECT head for every UNION branch, and all branches must produce the
        ' same columns in the same order. For that reason, the first two branches take their
        ' grouping columns from one Regroup call and the other two from its UnionNeeded variant.
        sqlQuery1 = "SELECT SO.TicketCompanyCode,SO.TicketCode,SO.TicketMinUnit"
        sqlQuery1 += ", SO.TicketUsage,SO.TicketPrice,SO.PriceGroupCode"
        sqlQuery1 += ", CO.Code,CO.InternalStatus"
        sqlQuery1 += ", SUM(SO.Quantity) AS Quantity"
        sqlQuery1 += ", SUM(SO.Amount) AS SAmount,SO.TaxRate"
        ' OrderDate is needed for the period lookup in FillTable and for date grouping in
        ' FillData. The same condition adds it to GROUP BY below, and the two conditions must stay
        ' identical, or the query would select a column it does not group by.
        If calendarcode IsNot Nothing Or grp1 = EJounalGrpCriteria.EJGCDate Or grp2 = EJounalGrpCriteria.EJGCDate Or grp3 = EJounalGrpCriteria.EJGCDate Then
            sqlQuery1 += ",CO.OrderDate AS OrderDate"
        End If
        ' Regroup may set NeedUnion to True here for a contract-customer level, which is why the
        ' check for the second SELECT variant comes after this call and not before it.
        sqlQuery2 = sqlQuery1 & Regroup(NbGrp, grp1, grp2, grp3, NeedUnion, False)
        If NeedUnion Then
            ' This has the same columns as sqlQuery2, except that a contract-customer level reads
            ' CO.ContractCustomer_Code instead of the client's code. A UNION takes its column
            ' names from its first branch, so FillData still finds the value under
            ' ContractCustomer_Code.
            sqlQuery2b = sqlQuery1 & Regroup(NbGrp, grp1, grp2, grp3, NeedUnion, True)
        End If
        ' The current and edited order tables are read with identical aliases, so one WHERE text
        ' and one GROUP BY text serve both branches.
        sqlQuery5 = " FROM CurrentOrder AS CO,SOCurrentOrder AS SO, Client AS C"
        sqlQuery6 = " FROM EditOrder AS CO,SOEditOrder AS SO, Client AS C"
        ' These are the join conditions for the comma-listed tables: the order line joins the
        ' client by company and client code, and the order header by company and order code.
        sqlQuery4 = " WHERE SO.CompanyCode = C.CompanyCode"
        sqlQuery4 += " AND SO.Client_Code = C.Code"

        sqlQuery4 += " AND CO.CompanyCode = SO.CompanyCode"
        sqlQuery4 += " AND CO.Code = SO.Order_Code"
        If calendarcode Is Nothing Then
            ' Without a calendar, the range is inclusive at both ends, and DateTimeVBtoSQL formats
            ' each bound for the active database driver.
            sqlQuery4 += " AND CO.OrderDate >= " & DateDeb.DateTimeVBtoSQL(GGCLientGGCGlobal_definst.GGC.BaseType)
            sqlQuery4 += " AND CO.OrderDate <= " & DateEnd.DateTimeVBtoSQL(GGCLientGGCGlobal_definst.GGC.BaseType)
        Else
            sqlQuery4 += dateFilter
        End If
        sqlQuery4 += " AND CO.CompanyCode" & Company.VBtoSQLEgal()
        ' Each collection adds its own condition on the named column. Header lists the same
        ' collections, so a filter added here usually needs a matching MakeReportFilter line
        ' there.
        sqlQuery4 += GGlobal.MakeLimit(Orders, "CO.Code")
        sqlQuery4 += GGlobal.MakeLimit(Codes, "C.Code")
        sqlQuery4 += GGlobal.MakeLimit(Names, "C.Name")
        sqlQuery4 += GGlobal.MakeLimit(Surnames, "C.Surname")
        sqlQuery4 += GGlobal.MakeLimit(Types, "C.ClientType")
        sqlQuery4 += GGlobal.MakeLimit(PGs, "SO.PriceGroupCode")
        sqlQuery4 += GGlobal.MakeTicketLimit(Tickets, "SO.TicketCode", "SO.TicketUsage")
        sqlQuery4 += GGlobal.MakeStatusLimit(Status, "CO.InternalStatus")
        ' Both local helpers return String.Empty when their collection is Nothing or has no items,
        ' so nothing is added; otherwise their fragment begins with ' AND '.
        sqlQuery4 += MakePartialProdLimit(PartiallyProduced)
        sqlQuery4 += MakeOrderTypeLimit(OrderType)

        ' Splits the WHERE text. The first pair of branches keeps orders without their own
        ' contract customer and filters on the client's code. The extra pair keeps orders that
        ' have one and filters on that order-level code. Because the two null tests exclude each
        ' other, an order row matches only one pair.
        If NeedUnion Then
            sqlQuery4b = sqlQuery4 & GGlobal.MakeCCLimit(CCs, "CO.ContractCustomer_Code")
            sqlQuery4b += " AND NOT CO.ContractCustomer_Code IS NULL"
            sqlQuery4 += " AND CO.ContractCustomer_Code IS NULL"
        End If
        ' This is appended after the copy into sqlQuery4b, so the client-level contract-customer
        ' filter reaches only the first pair of branches.
        sqlQuery4 += GGlobal.MakeCCLimit(CCs, "C.ContractCustomer_Code")
        ' GROUP BY must name every non-aggregated column selected in sqlQuery1; Quantity and
        ' SAmount are the only sums.
        sqlGroupBy = " GROUP BY SO.TicketCompanyCode,SO.TicketCode"
        sqlGroupBy += ", SO.TicketMinUnit, SO.TicketUsage"
        sqlGroupBy += ", SO.TicketPrice, SO.PriceGroupCode"
        sqlGroupBy += ", CO.Code, CO.InternalStatus"
        sqlGroupBy += ", SO.TaxRate"
        If calendarcode IsNot Nothing Or grp1 = EJounalGrpCriteria.EJGCDate Or grp2 = EJounalGrpCriteria.EJGCDate Or grp3 = EJounalGrpCriteria.EJGCDate Then
            sqlGroupBy += ",CO.OrderDate"
        End If
        ' RegroupBy mirrors Regroup for the GROUP BY clause. The UnionNeeded flag picks the same
        ' contract-customer column that the matching SELECT used.
        sqlQuery5b = sqlGroupBy & RegroupBy(NbGrp, grp1, grp2, grp3, False)
        If NeedUnion Then
            sqlQuery6b = sqlGroupBy & RegroupBy(NbGrp, grp1, grp2, grp3, True)
        End If
        ' Sorts the combined UNION result by ticket code and then usage, both descending, which is
        ' the order in which FillTable writes records.
        sqlQuery7 = " ORDER BY SO.TicketCode DESC,SO.TicketUsage DESC"

        ' Without the contract-customer split, the layout is (current branch) UNION (edited
        ' branch) ORDER BY. With the split, two more branches over the same tables follow, using
        ' the order-level WHERE and GROUP BY texts.
        sqlQuery = "(" & sqlQuery2 & sqlQuery5 & sqlQuery4 & sqlQuery5b & ")"
        sqlQuery += " UNION "
        sqlQuery = sqlQuery & "(" & sqlQuery2 & sqlQuery6 & sqlQuery4 & sqlQuery5b & ")"

        If NeedUnion Then
            sqlQuery += " UNION "
            sqlQuery = sqlQuery & "(" & sqlQuery2b & sqlQuery5 & sqlQuery4b & sqlQuery6b & ")"
            sqlQuery += " UNION "
            sqlQuery = sqlQuery & "(" & sqlQuery2b & sqlQuery6 & sqlQuery4b & sqlQuery6b & ")"
        End If
        sqlQuery += sqlQuery7

        ' rsOrders is filled by this call, and the label building and table filling below run only
        ' when the query succeeded.
        result = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(sqlQuery, rsOrders)

        ' Fill the GROrderHisto table
        If result Then
            ' Fill the array passed by all tickets
            result = GGlobal.MakeTs(Company, Tickets, Ts)
            ' And the array containing the group 1 label
            result = GGlobal.MakeColLabel(Col2, Company, grp1) AndAlso result
            ' Now if there is a second group then create the array
            ' containing the group labels
            If NbGrp >= 2 Then
                ' The call sits left of AndAlso, so every label collection is built even after an
                ' earlier failure. An earlier False from MakeTs or from the first level is still
                ' kept in result.
                result = GGlobal.MakeColLabel(Col4, Company, grp2) AndAlso result
            End If
            If NbGrp >= 3 Then
                result = GGlobal.MakeColLabel(Col6, Company, grp3) AndAlso result
            End If
            ' Then read the result set and fill the journal
            If result Then result = FillTable(Ts, grp1, grp2, grp3, NbGrp, rsOrders, calendarcode, Detail, DetailGroup, Units, ProductTypes, CustomerTypes, Validities)
        End If
        ' The result set is closed on success and failure alike, after FillTable has finished
        ' reading it.
        If rsOrders IsNot Nothing Then
            rsOrders.Close()
        End If
        GBasicGBGlobal_definst.GB.FSystem.Sleep(500)
        Return result
    End Function

    ''' <summary>
    ''' Builds a WHERE fragment on CO.IsQuote from the order-type criteria, items 1 to Count.
    ''' Consecutive items with Egality True are OR-ed inside one ' AND ( ... ) ' group. An item with
    ''' Egality False closes any open group and is added with its own AND. Example: two equality
    ''' items with values True and False give ' AND ( CO.IsQuote = t OR CO.IsQuote = f) ', where t
    ''' and f are the driver's boolean literals.
    ''' </summary>
    Private Function MakeOrderTypeLimit(ByVal OrderType As GCollectionGCriteria) As String
        Dim Result As String = String.Empty
        Dim Other As Boolean
        Dim strCrit As String = String.Empty
        Dim i As Short
        If OrderType IsNot Nothing Then
            If OrderType.Count > 0 Then
                For i = 1 To OrderType.Count
                    ' The criterion value text is converted with CBool and rendered as a literal
                    ' by GBBoolean.VBtoSQL for the active driver, so the literal's form follows
                    ' the database type.
                    strCrit = "CO.IsQuote = " & New GBBoolean(CBool(OrderType.Item(i).Value.Value)).VBtoSQL(GGCLientGGCGlobal_definst.GGC.BaseType)
                    If OrderType.Item(i).Egality.Value = True Then
                        If Not Other Then
                            Other = True
                            Result += " AND ( "
                        Else
                            Result += " OR "
                        End If
                        Result += strCrit
                    Else
                        ' A later equality item opens a fresh ' AND ( ' group, because Other is
                        ' reset here.
                        If Other Then
                            Other = False
                            Result += ") "
                        End If
                        Result += " AND " & strCrit
                    End If
                Next

                ' Closes a group still open after the last item, so the parentheses always
                ' balance.
                If Other = True Then
                    Other = False
                    Result += ") "
                End If
            End If
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Uses the same grouping rules as MakeOrderTypeLimit, applied to printed counts. A criterion
    ''' whose trimmed value equals CStr(True), the text 'True', keeps lines whose Quantity differs
    ''' from RealNumberOfPrinted; any other value keeps lines where the two are equal. Example: one
    ''' equality item 'True' gives ' AND ( SO.Quantity &lt;&gt; SO.RealNumberOfPrinted) '.
    ''' </summary>
    Private Function MakePartialProdLimit(ByVal PartialProd As GCollectionGCriteria) As String
        Dim Result As String = String.Empty
        Dim Other As Boolean
        Dim strCrit As String = String.Empty
        Dim i As Short
        If PartialProd IsNot Nothing Then
            If PartialProd.Count > 0 Then
                For i = 1 To PartialProd.Count
                    ' The comparison is on the trimmed text, so ' True ' also matches, but 'true'
                    ' in another case does not.
                    If (Trim(PartialProd.Item(i).Value.Value) = CStr(True)) Then
                        strCrit = "SO.Quantity <> SO.RealNumberOfPrinted"
                    Else
                        strCrit = "SO.Quantity = SO.RealNumberOfPrinted"
                    End If

                    If PartialProd.Item(i).Egality.Value = True Then
                        If Not Other Then
                            Other = True
                            Result += " AND ( "
                        Else
                            Result += " OR "
                        End If
                        Result += strCrit
                    Else
                        If Other Then
                            Other = False
                            Result += ") "
                        End If
                        Result += " AND " & strCrit
                    End If
                Next

                If Other = True Then
                    Other = False
                    Result += ") "
                End If
            End If
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Returns the extra SELECT columns for the active levels: level 2 only when NbGrp is at least
    ''' 2, and level 3 only when it is at least 3. Ticket, product, customer, time, date,
    ''' price-group and VAT levels add nothing, since FillData takes their values from the base
    ''' columns or the loaded ticket. Client code and order code are aliased ClientCode and
    ''' OrderCode so they do not share the name Code with the base CO.Code column that FillTable
    ''' reads.
    ''' </summary>
    Private Function Regroup(ByVal NbGrp As Short, ByVal grp1 As EJounalGrpCriteria, ByVal grp2 As EJounalGrpCriteria, ByVal grp3 As EJounalGrpCriteria, ByRef NeedUnion As Boolean, ByVal UnionNeeded As Boolean) As String
        Dim Result As String = String.Empty

        ' Loaded on the first call only. Both labels become SQL string literals for the order-type
        ' level, so that grouping column carries display text instead of the flag.
        If labelQuote Is Nothing Then
            labelQuote = New GBString(GGlobal.MMessage.FindMessage(9, Label.lblQuote))
            labelOrder = New GBString(GGlobal.MMessage.FindMessage(9, Label.lblOrder))
        End If

        Select Case grp1
            Case EJounalGrpCriteria.EJGCClientCode
                Result += ", C.Code AS ClientCode"
            Case EJounalGrpCriteria.EJGCClientName
                Result += ", C.Name"
            Case EJounalGrpCriteria.EJGCClientSurname
                Result += ", C.Surname"
            Case EJounalGrpCriteria.EJGCClientNameSurname
                Result += ", C.Name, C.Surname"
            Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                Result += ", C.Code AS ClientCode, C.Name, C.Surname"
            Case EJounalGrpCriteria.EJGCClientType
                Result += ", C.ClientType"
            Case EJounalGrpCriteria.EJGCOrder
                Result += ", CO.Code AS OrderCode"
            ' When UnionNeeded is False, this selects the client's contract customer and sets
            ' NeedUnion, so Make adds the order-level branches even without contract-customer
            ' criteria. The UnionNeeded call selects the order's own code instead.
            Case EJounalGrpCriteria.EJGCContractCustomer
                If UnionNeeded Then
                    Result += ", CO.ContractCustomer_Code"
                Else
                    Result += ", C.ContractCustomer_Code"
                    NeedUnion = True
                End If
            Case EJounalGrpCriteria.EJGCOrderType
                ' SQL Server gets a CASE expression and other drivers get an IIF call. Both map
                ' IsQuote 0 to the order label and any other value to the quote label, aliased
                ' IsQuote for FillData. RegroupBy groups on the raw CO.IsQuote column that the
                ' expression is built from.
                If GGCLientGGCGlobal_definst.GGC.BaseType = GBasic.GDeclaration.EDBDriverType.ESQLServer Then
                    Result += ", CASE CO.IsQuote WHEN 0 THEN " & labelOrder.VBtoSQL() & " ELSE " & labelQuote.VBtoSQL() & " END" &
                               " AS IsQuote"
                Else
                    Result += ", IIF(CO.IsQuote = 0, " & labelOrder.VBtoSQL() & ", " & labelQuote.VBtoSQL() & ") AS IsQuote "
                End If

        End Select

        ' Level 2 repeats the level-1 mapping. All three Select Case blocks here and the three in
        ' RegroupBy must stay in step, or the SELECT and GROUP BY lists diverge.
        If NbGrp >= 2 Then
            Select Case grp2
                Case EJounalGrpCriteria.EJGCClientCode
                    Result += ", C.Code AS ClientCode"
                Case EJounalGrpCriteria.EJGCClientName
                    Result += ", C.Name"
                Case EJounalGrpCriteria.EJGCClientSurname
                    Result += ", C.Surname"
                Case EJounalGrpCriteria.EJGCClientNameSurname
                    Result += ", C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                    Result += ", C.Code AS ClientCode, C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientType
                    Result += ", C.ClientType"
                Case EJounalGrpCriteria.EJGCOrder
                    Result += ", CO.Code AS OrderCode"
                Case EJounalGrpCriteria.EJGCContractCustomer
                    If UnionNeeded Then
                        Result += ", CO.ContractCustomer_Code"
                    Else
                        Result += ", C.ContractCustomer_Code"
                        NeedUnion = True
                    End If
                Case EJounalGrpCriteria.EJGCOrderType
                    If GGCLientGGCGlobal_definst.GGC.BaseType = GBasic.GDeclaration.EDBDriverType.ESQLServer Then
                        Result += ", CASE CO.IsQuote WHEN 0 THEN " & labelOrder.VBtoSQL() & " ELSE " & labelQuote.VBtoSQL() & " END" &
                                   " AS IsQuote"
                    Else
                        Result += ", IIF(CO.IsQuote = 0, " & labelOrder.VBtoSQL() & ", " & labelQuote.VBtoSQL() & ") AS IsQuote "
                    End If

            End Select
        End If
        ' Level 3 uses the same mapping again and is read only when NbGrp is at least 3.
        If NbGrp >= 3 Then
            Select Case grp3
                Case EJounalGrpCriteria.EJGCClientCode
                    Result += ", C.Code AS ClientCode"
                Case EJounalGrpCriteria.EJGCClientName
                    Result += ", C.Name"
                Case EJounalGrpCriteria.EJGCClientSurname
                    Result += ", C.Surname"
                Case EJounalGrpCriteria.EJGCClientNameSurname
                    Result += ", C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                    Result += ", C.Code AS ClientCode, C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientType
                    Result += ", C.ClientType"
                Case EJounalGrpCriteria.EJGCOrder
                    Result += ", CO.Code AS OrderCode"
                Case EJounalGrpCriteria.EJGCContractCustomer
                    If UnionNeeded Then
                        Result += ", CO.ContractCustomer_Code"
                    Else
                        Result += ", C.ContractCustomer_Code"
                        NeedUnion = True
                    End If
                Case EJounalGrpCriteria.EJGCOrderType
                    If GGCLientGGCGlobal_definst.GGC.BaseType = GBasic.GDeclaration.EDBDriverType.ESQLServer Then
                        Result += ", CASE CO.IsQuote WHEN 0 THEN " & labelOrder.VBtoSQL() & " ELSE " & labelQuote.VBtoSQL() & " END" &
                                   " AS IsQuote"
                    Else
                        Result += ", IIF(CO.IsQuote = 0, " & labelOrder.VBtoSQL() & ", " & labelQuote.VBtoSQL() & ") AS IsQuote "
                    End If
            End Select
        End If
        Return Result
    End Function

    ''' <summary>
    ''' GROUP BY counterpart of Regroup: it lists the raw columns behind each SELECT addition,
    ''' without aliases, for the same levels and NbGrp limits. If a level is added to Regroup
    ''' without its column here, or the reverse, the grouped query becomes invalid.
    ''' </summary>
    Private Function RegroupBy(ByVal NbGrp As Short, ByVal grp1 As EJounalGrpCriteria, ByVal grp2 As EJounalGrpCriteria, ByVal grp3 As EJounalGrpCriteria, ByVal UnionNeeded As Boolean) As String
        Dim Result As String = ""

        Select Case grp1
            Case EJounalGrpCriteria.EJGCClientCode
                Result += ", C.Code"
            Case EJounalGrpCriteria.EJGCClientName
                Result += ", C.Name"
            Case EJounalGrpCriteria.EJGCClientSurname
                Result += ", C.Surname"
            Case EJounalGrpCriteria.EJGCClientNameSurname
                Result += ", C.Name, C.Surname"
            Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                Result += ", C.Code, C.Name, C.Surname"
            Case EJounalGrpCriteria.EJGCClientType
                Result += ", C.ClientType"
            Case EJounalGrpCriteria.EJGCOrder
                Result += ", CO.Code"
            ' UnionNeeded picks the same contract-customer column as the SELECT of the same
            ' branch, so each branch groups on the column it selects.
            Case EJounalGrpCriteria.EJGCContractCustomer
                If UnionNeeded Then
                    Result += ", CO.ContractCustomer_Code"
                Else
                    Result += ", C.ContractCustomer_Code"
                End If
            ' Grouping on the raw flag is enough because Regroup's CASE or IIF label depends only
            ' on CO.IsQuote.
            Case EJounalGrpCriteria.EJGCOrderType
                Result += ", CO.IsQuote"
        End Select

        If NbGrp >= 2 Then
            Select Case grp2
                Case EJounalGrpCriteria.EJGCClientCode
                    Result += ", C.Code"
                Case EJounalGrpCriteria.EJGCClientName
                    Result += ", C.Name"
                Case EJounalGrpCriteria.EJGCClientSurname
                    Result += ", C.Surname"
                Case EJounalGrpCriteria.EJGCClientNameSurname
                    Result += ", C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                    Result += ", C.Code, C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientType
                    Result += ", C.ClientType"
                Case EJounalGrpCriteria.EJGCOrder
                    Result += ", CO.Code"
                Case EJounalGrpCriteria.EJGCContractCustomer
                    If UnionNeeded Then
                        Result += ", CO.ContractCustomer_Code"
                    Else
                        Result += ", C.ContractCustomer_Code"
                    End If
                Case EJounalGrpCriteria.EJGCOrderType
                    Result += ", CO.IsQuote"
            End Select
        End If

        If NbGrp >= 3 Then
            Select Case grp3
                Case EJounalGrpCriteria.EJGCClientCode
                    Result += ", C.Code"
                Case EJounalGrpCriteria.EJGCClientName
                    Result += ", C.Name"
                Case EJounalGrpCriteria.EJGCClientSurname
                    Result += ", C.Surname"
                Case EJounalGrpCriteria.EJGCClientNameSurname
                    Result += ", C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                    Result += ", C.Code, C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientType
                    Result += ", C.ClientType"
                Case EJounalGrpCriteria.EJGCOrder
                    Result += ", CO.Code"
                Case EJounalGrpCriteria.EJGCContractCustomer
                    If UnionNeeded Then
                        Result += ", CO.ContractCustomer_Code"
                    Else
                        Result += ", C.ContractCustomer_Code"
                    End If
                Case EJounalGrpCriteria.EJGCOrderType
                    Result += ", CO.IsQuote"
            End Select
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Reads the result set row by row and adds one GROrderHisto record per accepted row. A row is
    ''' skipped, not treated as an error, when its ticket has no label in Ts, both sums are zero, no
    ''' sale period covers its date, the ticket cannot be loaded, or the ticket fails a
    ''' product-type, customer-type, unit or validity filter. Reading stops and False is returned
    ''' when AddNew fails.
    ''' </summary>
    Private Function FillTable(ByVal Ts As GCollectionGBString, ByRef grp1 As EJounalGrpCriteria, ByRef grp2 As EJounalGrpCriteria, ByRef grp3 As EJounalGrpCriteria, ByRef NbGrp As Short, ByRef MyResult As GMDBResultSet, ByRef calendarcode As GBString, ByRef Detail As Boolean, ByRef DetailGroup As Boolean, ByRef Units As GCollectionGCriteria, ByRef ProductTypes As GCollectionGCriteria, ByRef CustomerTypes As GCollectionGCriteria, ByRef Validities As GCollectionGCriteria) As Boolean
        ' One record object is reused for every row. Each accepted row overwrites the fields set
        ' below before AddNew, and a field not assigned for a row keeps its earlier value.
        Dim MyGrOrderHisto As GROrderHisto = New GROrderHisto()
        ' This is filled by FindSalePeriod only when a calendar is used; otherwise the period
        ' fields copied into each record come from this freshly created GPeriod.
        Dim MyPeriod As GPeriod = New GPeriod()
        Dim Price As Double
        Dim Amount As Double
        Dim DateTmp As GBDate = New GBDate()
        Dim MyLabel As GBString = New GBString()
        Dim MyRepCount As Integer
        Dim Result As Boolean = True
        Dim [Continue] As Boolean = True
        Dim Ticket As GTicket = Nothing
        Dim TicketUsage As Integer = 0
        Dim ListProd As List(Of String) = New List(Of String)()
        Dim ListProdLabel As List(Of String) = New List(Of String)()


        ' Each call splits a criteria collection into code and label lists for
        ' ValidateValueInFilter. These four filters are applied to the loaded ticket here rather
        ' than in SQL.
        GGlobal.GetCodesInCriterion(ProductTypes, ListProd, ListProdLabel)
        Dim ListCust As List(Of String) = New List(Of String)()
        Dim ListCustLabel As List(Of String) = New List(Of String)()
        GGlobal.GetCodesInCriterion(CustomerTypes, ListCust, ListCustLabel)

        Dim ListUnit As List(Of String) = New List(Of String)()
        Dim ListUnitLabel As List(Of String) = New List(Of String)()
        GGlobal.GetCodesInCriterion(Units, ListUnit, ListUnitLabel)

        Dim ListValidity As List(Of String) = New List(Of String)()
        Dim ListValidityLabel As List(Of String) = New List(Of String)()
        GGlobal.GetCodesInCriterion(Validities, ListValidity, ListValidityLabel)

        If Not MyResult.EOF Then
            ' The loop ends at EOF or when Result turns False. MoveNext runs only while Result is
            ' True, so a failure leaves the cursor on the failing row.
            While Not MyResult.EOF And Result
                ' Ts is searched with the trimmed ticket company, ticket code and minimum unit
                ' joined together; for example, '01', 'T5' and '2' give the key '01T52'.
                MyGrOrderHisto.Label = Ts.FindItem(GGlobal.TrimObj(MyResult.rdoColumns("TicketCompanyCode").Value) & GGlobal.TrimObj(MyResult.rdoColumns("TicketCode").Value) & GGlobal.TrimObj(MyResult.rdoColumns("TicketMinUnit").Value))


                ' Control if both quantity and Amount are '' just in case
                [Continue] = MyGrOrderHisto.Label IsNot Nothing AndAlso MyGrOrderHisto.Label.Value <> "" AndAlso (Not CDbl(MyResult.rdoColumns("Quantity").Value) = 0 Or Not CDbl(MyResult.rdoColumns("SAmount").Value) = 0)

                If [Continue] Then
                    If calendarcode IsNot Nothing Then
                        ' Make selects OrderDate whenever a calendar is given, so the column is
                        ' present here; a date outside every sale period skips the row.
                        DateTmp.Value = CDate(MyResult.rdoColumns("OrderDate").Value)
                        [Continue] = GGlobal.FindSalePeriod(DateTmp, MyPeriod)
                    End If
                End If

                If [Continue] Then
                    ' The ticket is loaded with the same three key parts as the Ts search, and
                    ' TicketUsage is the trimmed usage converted to an integer.
                    Ticket = GData.GDataProxy.GetTicket(New GBString(GGlobal.TrimObj(MyResult.rdoColumns("TicketCompanyCode").Value)), New GBString(GGlobal.TrimObj(MyResult.rdoColumns("TicketCode").Value)), CShort(GGlobal.TrimObj(MyResult.rdoColumns("TicketMinUnit").Value)))
                    TicketUsage = CInt(Trim(CStr(MyResult.rdoColumns("TicketUsage").Value)))

                    [Continue] = Ticket IsNot Nothing

                    If [Continue] Then
                        ' The ticket's codes are upper-cased before they are matched against the
                        ' filter lists.
                        [Continue] = GGlobal.ValidateValueInFilter(Ticket.ProductType_Code.Value.ToUpper(), ListProd, ListProdLabel)
                    End If

                    If [Continue] Then
                        [Continue] = GGlobal.ValidateValueInFilter(Ticket.CustomerType_Code.Value.ToUpper(), ListCust, ListCustLabel)
                    End If

                    If [Continue] Then
                        [Continue] = GGlobal.ValidateValueInFilter(Ticket.Unit_Code.Value.ToUpper(), ListUnit, ListUnitLabel)
                    End If

                    If [Continue] Then
                        ' Validity is matched as the unit code followed by the usage without
                        ' padding; for example, unit 'D' and usage 3 give 'D3', unlike the
                        ' two-digit form stored in the Ticket column.
                        [Continue] = GGlobal.ValidateValueInFilter((Ticket.Unit_Code.Value.ToUpper() & TicketUsage.ToString()), ListValidity, ListValidityLabel)
                    End If
                End If

                If [Continue] Then
                    ' PeriodStartDate is part of primary key then add it
                    MyGrOrderHisto.PeriodStartDate.Value = MyPeriod.StartDate.Value
                    MyGrOrderHisto.PeriodEndDate.Value = MyPeriod.EndDate.Value
                    MyGrOrderHisto.PeriodLabel.Value = MyPeriod.PeriodType_Code.Value
                    MyGrOrderHisto.CompanyCode.SQLToVB(MyResult.rdoColumns("TicketCompanyCode").Value)
                    MyGrOrderHisto.OrderCode.SQLToVB(MyResult.rdoColumns("Code").Value)
                    MyGrOrderHisto.Status = CByte(MyResult.rdoColumns("InternalStatus").Value)
                    ' The Ticket column is the ticket code plus the usage padded to at least two
                    ' digits; for example, code 'T5' and usage 3 give 'T503', and usage 123 stays
                    ' three digits.
                    MyGrOrderHisto.Ticket.Value = Ticket.Code.Value & TicketUsage.ToString("00")
                    MyGrOrderHisto.Price.Value = CDbl(MyResult.rdoColumns("TicketPrice").Value)
                    MyGrOrderHisto.Quantity = CInt(MyResult.rdoColumns("Quantity").Value)
                    MyGrOrderHisto.Amount.Value = CDbl(MyResult.rdoColumns("SAmount").Value)
                    MyGrOrderHisto.PriceGroupCode.Value = GGlobal.TrimObj(MyResult.rdoColumns("PriceGroupCode").Value)
                    ' Second-currency values are written only when a second currency exists and
                    ' each conversion succeeds. Result is then replaced by AddNew's outcome, so a
                    ' failed conversion does not stop the loop.
                    If GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
                        Result = GDataGDGlobal_definst.GD.MainCurrency.Convert(MyGrOrderHisto.Price.Value,
                                                                  GDataGDGlobal_definst.GD.SecondCurrency,
                                                                  Price)
                        If Result Then
                            MyGrOrderHisto.EuroPrice.Value = Price
                        End If
                        Result = GDataGDGlobal_definst.GD.MainCurrency.Convert(MyGrOrderHisto.Amount.Value,
                                                                  GDataGDGlobal_definst.GD.SecondCurrency,
                                                                  Amount)
                        If Result Then
                            MyGrOrderHisto.EuroAmount.Value = Amount
                        End If
                    End If

                    MyGrOrderHisto.Valid.Value = True
                    ' Grouping columns are filled only when DetailGroup is set: Col1/Col2 hold the
                    ' code and label of level 1, Col3/Col4 those of level 2, and Col5/Col6 those
                    ' of level 3. Levels beyond NbGrp are blanked.
                    If DetailGroup Then
                        FillData(grp1, Detail, MyResult, Ticket, TicketUsage, Col2, MyGrOrderHisto.Col1, MyGrOrderHisto.Col2)
                        If NbGrp >= 2 Then
                            FillData(grp2, Detail, MyResult, Ticket, TicketUsage, Col4, MyGrOrderHisto.Col3, MyGrOrderHisto.Col4)
                        Else
                            MyGrOrderHisto.Col3.Value = ""
                            MyGrOrderHisto.Col4.Value = ""
                        End If

                        If NbGrp >= 3 Then
                            FillData(grp3, Detail, MyResult, Ticket, TicketUsage, Col6, MyGrOrderHisto.Col5, MyGrOrderHisto.Col6)
                        Else
                            MyGrOrderHisto.Col5.Value = ""
                            MyGrOrderHisto.Col6.Value = ""
                        End If
                    End If

                    ' AddNew's outcome becomes the loop's Result, and MyRepCount counts the
                    ' records saved.
                    Result = MyGrOrderHisto.AddNew(False)
                    If Result Then
                        MyRepCount = MyRepCount + 1
                    End If
                End If
                If Result Then
                    MyResult.MoveNext()
                End If
            End While
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Sets the code and label columns of one grouping level from the current row or the loaded
    ''' ticket. The first Select Case sets colCode and, for most levels, a Usage key. The second
    ''' picks the label: dates have already set it, a ticket level takes the ticket's own label only
    ''' when detail is False, and a time level asks FindBestValidityLabel. Every other level looks
    ''' Usage up in LabelList, the collection Make built for that level.
    ''' </summary>
    Private Sub FillData(ByVal grp As EJounalGrpCriteria, ByVal detail As Boolean, ByVal myResult As GMDBResultSet, ByVal Ticket As GTicket, ByVal TicketUsage As Integer, ByVal LabelList As GCollectionGBString, ByRef colCode As GBString, ByRef colLabel As GBString)
        Dim Usage As GBString = New GBString()

        Select Case grp
            Case EJounalGrpCriteria.EJGCTime
                ' The time-level code is the unit code plus the two-digit usage; for example, unit
                ' 'D' and usage 7 give 'D07'. Its label comes from FindBestValidityLabel, so Usage
                ' is not set.
                colCode.Value = Ticket.Unit_Code.Value & TicketUsage.ToString("00")
            Case EJounalGrpCriteria.EJGCProduct
                colCode.Value = Ticket.ProductType_Code.Value
                ' The lookup key is the product type's company code followed by its code, while
                ' colCode holds the code alone.
                Usage.Value = Ticket.ProductType_CompanyCode.Value & Ticket.ProductType_Code.Value
            Case EJounalGrpCriteria.EJGCCustomer
                colCode.Value = Ticket.CustomerType_Code.Value
                Usage.Value = Ticket.CustomerType_CompanyCode.Value & Ticket.CustomerType_Code.Value
            Case EJounalGrpCriteria.EJGCProductCustomer
                colCode.Value = Ticket.ProductType_Code.Value & Ticket.CustomerType_Code.Value
                ' The combined level puts the ticket's own company code, not a type's company
                ' code, in front of both type codes.
                Usage.Value = Ticket.CompanyCode.Value & Ticket.ProductType_Code.Value & Ticket.CustomerType_Code.Value
            Case EJounalGrpCriteria.EJGCTicket
                colCode.Value = Ticket.Code.Value & TicketUsage.ToString("00")
                Usage.Value = ""
            Case EJounalGrpCriteria.EJGCDate
                Dim psDate As New GBDate(CDate(myResult.rdoColumns("OrderDate").Value))
                ' The code uses DateFormatStringRevDB and the label uses DateFormatString; the
                ' second Select Case leaves this label as it is.
                colCode.Value = psDate.DateFormatStringRevDB()
                colLabel.Value = psDate.DateFormatString()
            Case EJounalGrpCriteria.EJGCPriceGroup
                colCode.SQLToVB(myResult.rdoColumns("PriceGroupCode").Value)
                ' The key is the row's trimmed ticket company code followed by the price group
                ' code read into colCode; for example, '01' and 'PG1' give '01PG1'.
                Usage.Value = GGlobal.TrimObj(myResult.rdoColumns("TicketCompanyCode").Value) & colCode.Value
            Case EJounalGrpCriteria.EJGCContractCustomer
                ' Regroup selects this column only for a contract-customer level, so the column
                ' exists only when some level uses it.
                colCode.SQLToVB(myResult.rdoColumns("ContractCustomer_Code").Value)
                Usage.Value = GGlobal.TrimObj(myResult.rdoColumns("TicketCompanyCode").Value) & colCode.Value
            Case EJounalGrpCriteria.EJGCOrder
                colCode.SQLToVB(myResult.rdoColumns("OrderCode").Value)
                ' The key here is the text of message LOrderCode, not a code value.
                Usage.Value = GGlobal.MMessage.FindMessage(9, Label.LOrderCode)
            Case EJounalGrpCriteria.EJGCVATRate
                ' TaxRate is trimmed, converted to Double and stored through SQLToVB, then wrapped
                ' with the LVATRate message text and ' %'. The whole text becomes the code, and
                ' the label is then looked up with an empty key.
                colCode.SQLToVB(CDbl(GGlobal.TrimObj(myResult.rdoColumns("TaxRate").Value)))
                colCode.Value = GGlobal.MMessage.FindMessage(9, Label.LVATRate) & " " & colCode.Value & " %"
                Usage.Value = ""
            Case EJounalGrpCriteria.EJGCClientCode
                ' Client levels read the aliases and columns added by Regroup. Combined values are
                ' joined with single spaces after trimming; for example, name 'A' and surname 'B'
                ' give 'A B'.
                colCode.SQLToVB(myResult.rdoColumns("ClientCode").Value)
                Usage.Value = ""
            Case EJounalGrpCriteria.EJGCClientName
                colCode.SQLToVB(myResult.rdoColumns("Name").Value)
                Usage.Value = ""
            Case EJounalGrpCriteria.EJGCClientSurname
                colCode.SQLToVB(myResult.rdoColumns("Surname").Value)
                Usage.Value = ""
            Case EJounalGrpCriteria.EJGCClientNameSurname
                colCode.SQLToVB(GGlobal.TrimObj(myResult.rdoColumns("Name").Value) & " " & GGlobal.TrimObj(myResult.rdoColumns("Surname").Value))
                Usage.Value = ""
            Case EJounalGrpCriteria.EJGCClientType
                colCode.SQLToVB(myResult.rdoColumns("ClientType").Value)
                Usage.Value = ""
            Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                colCode.SQLToVB(GGlobal.TrimObj(myResult.rdoColumns("ClientCode").Value) & " " & GGlobal.TrimObj(myResult.rdoColumns("Name").Value) & " " & GGlobal.TrimObj(myResult.rdoColumns("Surname").Value))
                Usage.Value = ""
            Case EJounalGrpCriteria.EJGCOrderType
                ' IsQuote holds the order or quote label text produced by Regroup's expression,
                ' not the raw flag.
                colCode.SQLToVB(myResult.rdoColumns("IsQuote").Value)
                Usage.Value = ""
        End Select

        Select Case grp
            Case EJounalGrpCriteria.EJGCDate
                ' Nothing specific
            Case EJounalGrpCriteria.EJGCTicket
                ' In detail mode, the ticket label is not written here, so colLabel keeps whatever
                ' value it already had.
                If detail = False Then
                    colLabel.Value = Ticket.Label.Value
                End If
            Case EJounalGrpCriteria.EJGCTime
                colLabel.Value = GGlobal.FindBestValidityLabel(Ticket.Unit_CompanyCode.Value, Ticket.Unit_Code.Value, TicketUsage)
            Case Else
                ' VAT-rate, client and order-type levels reach this lookup with Usage set to an
                ' empty string.
                colLabel.Value = GGlobal.FindStringValue(LabelList, Usage.Value)
        End Select
    End Sub

    ''' <summary>
    ''' Sets the title, formula slots 6 to 29, currency settings and the report file, then starts
    ''' the report. A non-empty RTitle wins. Otherwise, the title is built from the grouping levels
    ''' when DetailGroup is set, or is the LTitleSimple message when it is not.
    ''' </summary>
    Public Sub Edit(ByRef destination As Short, ByRef grp1 As EJounalGrpCriteria, ByRef grp2 As EJounalGrpCriteria, ByRef grp3 As EJounalGrpCriteria, ByRef NbGrp As Short, ByRef Detail As Boolean, ByRef DetailGroup As Boolean, ByRef RTitle As GBString, ByRef calendarcode As GBString)
        Dim Value As String = ""
        Dim PageNum As Short
        Dim result As Boolean = True
        Dim strSymbol As String

        If RTitle.Value = "" Then
            If DetailGroup Then
                ' The first level sets the title, and levels 2 and 3 each append their suffix
                ' message after a space. For example, product then ticket with Detail set gives
                ' LTitleProd, LTitleTicket2 and LTitleDetail joined by spaces. A first level not
                ' listed leaves ReportTitle unchanged.
                Select Case grp1
                    Case EJounalGrpCriteria.EJGCTime
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitle)
                    Case EJounalGrpCriteria.EJGCProduct
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleProd)
                    Case EJounalGrpCriteria.EJGCCustomer
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleCust)
                    Case EJounalGrpCriteria.EJGCProductCustomer
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleProdCust)
                    Case EJounalGrpCriteria.EJGCTicket
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleTicket)
                    Case EJounalGrpCriteria.EJGCDate
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleDate)
                    Case EJounalGrpCriteria.EJGCPriceGroup
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitlePriceGroup)
                    Case EJounalGrpCriteria.EJGCContractCustomer
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleContractcustomer)
                    Case EJounalGrpCriteria.EJGCOrder
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleOrderCode)
                    Case EJounalGrpCriteria.EJGCVATRate
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleVATRate)
                    Case EJounalGrpCriteria.EJGCClientCode
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleClientCode)
                    Case EJounalGrpCriteria.EJGCClientName
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleClientName)
                    Case EJounalGrpCriteria.EJGCClientSurname
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleClientSurname)
                    Case EJounalGrpCriteria.EJGCClientType
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleClientType)
                    Case EJounalGrpCriteria.EJGCClientNameSurname
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleClientNameSurname)
                    Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleClientCodeNameSurname)

                    Case EJounalGrpCriteria.EJGCOrderType
                        ' Unlike the other first-level cases, this one appends to whatever
                        ' ReportTitle already holds instead of replacing it.
                        GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleOrderType)
                End Select
                If NbGrp >= 2 Then
                    Select Case grp2
                        Case EJounalGrpCriteria.EJGCTime
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitle2)
                        Case EJounalGrpCriteria.EJGCProduct
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleProd2)
                        Case EJounalGrpCriteria.EJGCCustomer
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleCust2)
                        Case EJounalGrpCriteria.EJGCProductCustomer
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleProdCust2)
                        Case EJounalGrpCriteria.EJGCTicket
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleTicket2)
                        Case EJounalGrpCriteria.EJGCDate
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleDate2)
                        Case EJounalGrpCriteria.EJGCPriceGroup
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitlePriceGroup2)
                        Case EJounalGrpCriteria.EJGCContractCustomer
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleContractcustomer2)
                        Case EJounalGrpCriteria.EJGCOrder
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleOrderCode2)
                        Case EJounalGrpCriteria.EJGCVATRate
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleVATRate2)
                        Case EJounalGrpCriteria.EJGCClientCode
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientCode2)
                        Case EJounalGrpCriteria.EJGCClientName
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientName2)
                        Case EJounalGrpCriteria.EJGCClientSurname
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientSurname2)
                        Case EJounalGrpCriteria.EJGCClientType
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientType2)
                        Case EJounalGrpCriteria.EJGCClientNameSurname
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientNameSurname2)
                        Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientCodeNameSurname2)

                        Case EJounalGrpCriteria.EJGCOrderType
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleOrderType2)
                    End Select
                End If

                If NbGrp >= 3 Then
                    Select Case grp3
                        Case EJounalGrpCriteria.EJGCTime
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitle2)
                        Case EJounalGrpCriteria.EJGCProduct
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleProd2)
                        Case EJounalGrpCriteria.EJGCCustomer
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleCust2)
                        Case EJounalGrpCriteria.EJGCProductCustomer
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleProdCust2)
                        Case EJounalGrpCriteria.EJGCTicket
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleTicket2)
                        Case EJounalGrpCriteria.EJGCDate
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleDate2)
                        Case EJounalGrpCriteria.EJGCPriceGroup
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitlePriceGroup2)
                        Case EJounalGrpCriteria.EJGCContractCustomer
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleContractcustomer2)
                        Case EJounalGrpCriteria.EJGCOrder
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleOrderCode2)
                        Case EJounalGrpCriteria.EJGCVATRate
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleVATRate2)
                        Case EJounalGrpCriteria.EJGCClientCode
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientCode2)
                        Case EJounalGrpCriteria.EJGCClientName
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientName2)
                        Case EJounalGrpCriteria.EJGCClientSurname
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientSurname2)
                        Case EJounalGrpCriteria.EJGCClientType
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientType2)
                        Case EJounalGrpCriteria.EJGCClientNameSurname
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientNameSurname2)
                        Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleClientCodeNameSurname2)
                        Case EJounalGrpCriteria.EJGCOrderType
                            GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleOrderType2)
                    End Select
                End If
                If Detail Then
                    GGlobal.GRCI.CR.ReportTitle = GGlobal.GRCI.CR.ReportTitle & " " & GGlobal.MMessage.FindMessage(9, Label.LTitleDetail)
                End If
            Else
                GGlobal.GRCI.CR.ReportTitle = GGlobal.MMessage.FindMessage(9, Label.LTitleSimple)
            End If
        Else
            GGlobal.GRCI.CR.ReportTitle = RTitle.Value
        End If

        ' The window caption always matches the final title, whichever branch produced it.
        GGlobal.GRCI.CR.WindowTitle = GGlobal.GRCI.CR.ReportTitle

        ' Edit's formulas start at slot 6, and Header fills slots 0 to 4, so the two sets do not
        ' overlap. Each text is escaped with VBtoCR before being placed between single quotes.
        PageNum = 6
        GGlobal.GRCI.CR.FFormulas(PageNum + 0) = "FGH1Company='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LCompany)) & "'"
        GGlobal.GRCI.CR.FFormulas(PageNum + 1) = "FGH1Ticket='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LTicket)) & "'"
        GGlobal.GRCI.CR.FFormulas(PageNum + 2) = "FGH1Label='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LLabel)) & "'"
        GGlobal.GRCI.CR.FFormulas(PageNum + 3) = "FGH1Price='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LPrice)) & "'"
        GGlobal.GRCI.CR.FFormulas(PageNum + 4) = "FGH1Quantity='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LQuantity)) & "'"
        GGlobal.GRCI.CR.FFormulas(PageNum + 5) = "FGH1Amount='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LAmount)) & "'"
        GGlobal.GRCI.CR.FFormulas(PageNum + 6) = "FGF1Total='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LTotal)) & "'"
        GGlobal.GRCI.CR.FFormulas(PageNum + 7) = "FRFGeneral='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LGeneral)) & "'"

        ' With WithBlank set, a space goes on the side facing the amount; for example, code 'XYZ'
        ' becomes 'XYZ ' when the symbol comes first and ' XYZ' otherwise. FSymbolPlace in slot 29
        ' tells the report which side to use.
        strSymbol = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR

        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                strSymbol = strSymbol & " "
            Else
                strSymbol = " " & strSymbol
            End If
        End If
        GGlobal.GRCI.CR.FFormulas(PageNum + 8) = "FCodeAlpha='" & strSymbol & "'"
        GGlobal.GRCI.CR.FFormulas(PageNum + 9) = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR & "'"
        ' Slots 16, 17, 24 and 25 are written only when a second currency exists. In slot 16, the
        ' opening quote is followed by a space, so the second-currency code carries a leading
        ' blank.
        If GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
            GGlobal.GRCI.CR.FFormulas(PageNum + 10) = "FCodeAlphaEuro=' " & GDataGDGlobal_definst.GD.SecondCurrency.CodeAlpha.VBtoCR & "'"
            GGlobal.GRCI.CR.FFormulas(PageNum + 11) = "FFormatEuro='" & GDataGDGlobal_definst.GD.SecondCurrency.CFormat.VBtoCR & "'"
        End If

        ' The three FIsDate flags are set from grp1, grp2 and grp3 alone, without checking NbGrp.
        If grp1 = EJounalGrpCriteria.EJGCDate Then
            GGlobal.GRCI.CR.FFormulas(PageNum + 12) = "FIsDate='1'"
        Else
            GGlobal.GRCI.CR.FFormulas(PageNum + 12) = "FIsDate='0'"
        End If
        If grp2 = EJounalGrpCriteria.EJGCDate Then
            GGlobal.GRCI.CR.FFormulas(PageNum + 13) = "FIsDate2='1'"
        Else
            GGlobal.GRCI.CR.FFormulas(PageNum + 13) = "FIsDate2='0'"
        End If
        If grp3 = EJounalGrpCriteria.EJGCDate Then
            GGlobal.GRCI.CR.FFormulas(PageNum + 14) = "FIsDate3='1'"
        Else
            GGlobal.GRCI.CR.FFormulas(PageNum + 14) = "FIsDate3='0'"
        End If
        ' Str puts a leading space before a non-negative number, so Trim is needed: NbGrp 2
        ' becomes ' 2' and then '2'.
        GGlobal.GRCI.CR.FFormulas(PageNum + 15) = "FNbGrp='" & Trim(Str(NbGrp)) & "'"
        ' IIf returns 1 or 0, which is concatenated as the text '1' or '0'.
        GGlobal.GRCI.CR.FFormulas(PageNum + 16) = "FDetailGroup='" & IIf(DetailGroup, 1, 0) & "'"
        If calendarcode IsNot Nothing Then
            ' When no calendar is given, the report receives FCalendarCode=''.
            GGlobal.GRCI.CR.FFormulas(PageNum + 17) = "FCalendarCode='" & calendarcode.Value & "'"
        Else
            GGlobal.GRCI.CR.FFormulas(PageNum + 17) = "FCalendarCode=''"
        End If
        If GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
            GGlobal.GRCI.CR.FFormulas(PageNum + 18) = "FGH1EuroPrice='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LPriceEuro) & " " & GDataGDGlobal_definst.GD.SecondCurrency.Label.Value) & "'"
            GGlobal.GRCI.CR.FFormulas(PageNum + 19) = "FGH1AmountEuro='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LAmountEuro) & " " & GDataGDGlobal_definst.GD.SecondCurrency.Label.Value) & "'"
        End If
        GGlobal.GRCI.CR.FFormulas(PageNum + 20) = "FCurrent='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LCurrent)) & "'"
        GGlobal.GRCI.CR.FFormulas(PageNum + 21) = "FEdit='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LEdit)) & "'"

        ' Detail selects the 'Report' entry of the OrderHisto configuration section and adds the
        ' price-group heading. Otherwise, the 'ReportSimple' entry is used and slot 28 is set to
        ' an empty string.
        If Detail Then
            result = GGlobal.Config.ReadString("OrderHisto", "Report", "", Value, False)
            GGlobal.GRCI.CR.FFormulas(PageNum + 22) = "FGH1PriceGroupCode='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.LPriceGroup)) & "'"
        Else
            result = GGlobal.Config.ReadString("OrderHisto", "ReportSimple", "", Value, False)
            GGlobal.GRCI.CR.FFormulas(PageNum + 22) = ""
        End If
        GGlobal.GRCI.CR.FFormulas(PageNum + 23) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

        ' The file name read from the configuration is joined to G7Path with a backslash.
        GGlobal.GRCI.CR.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & Value

        ' Action is assigned only after all formulas, the file name, destination and window state
        ' are set and InitCR has run; it must stay last.
        GGlobal.GRCI.CR.Destination = destination
        GGlobal.GRCI.CR.WindowState = FormWindowState.Maximized
        GGlobal.GRCI.InitCR()
        GGlobal.GRCI.CR.Action = 1
        Exit Sub

    End Sub

    ''' <summary>
    ''' Resets the report engine and writes the header: the print line in slot 0, the editing
    ''' company in slot 1 and the selected companies in slot 2. The dates or the calendar follow in
    ''' slots 3 and 4, then one filter line per criteria collection through MakeReportFilter.
    ''' </summary>
    Public Sub Header(ByRef Company As GCompany, ByRef companys As String, ByRef Orders As GCollectionGCriteria, ByRef Codes As GCollectionGCriteria, ByRef Names As GCollectionGCriteria, ByRef Surnames As GCollectionGCriteria, ByRef Types As GCollectionGCriteria, ByRef Status As GCollectionGCriteria, ByRef Tickets As GCollectionGCriteria, ByRef Units As GCollectionGCriteria,
                      ByRef ProductTypes As GCollectionGCriteria, ByRef CustomerTypes As GCollectionGCriteria, ByRef Validities As GCollectionGCriteria, ByRef PGs As GCollectionGCriteria, ByRef CCs As GCollectionGCriteria, ByVal PartiallyProduceds As GCollectionGCriteria, ByVal OrderType As GCollectionGCriteria,
                      ByRef DateDeb As GBDate, ByRef DateEnd As GBDate, ByRef calendarcode As GBString)
        Dim m_i As Short

        GGlobal.GRCI.CR.Reset()

        m_i = 0
        ' Slot 0 combines the ELEdit caption, the current date and time from Now, and the active
        ' season label.
        GGlobal.GRCI.CR.FFormulas(m_i) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, Label.ELEdit)) & " " & Now & " - " & GBasicGBGlobal_definst.GB.VBtoCR(GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
        ' The editing company is shown as its name followed by its code in parentheses.
        GGlobal.GRCI.CR.FFormulas(1) = "FRHEditComp='" & Company.Name.VBtoCR & " (" & Company.Code.VBtoCR & ")'"
        GGlobal.GRCI.CR.FFormulas(2) = "FRHCompany='" & GGlobal.MMessage.FindMessage(9, Label.ELHCompany) & " " & GBasicGBGlobal_definst.GB.VBtoCR(companys) & "'"

        ' Without a calendar, slots 3 and 4 show the begin and end dates. With one, slot 3 shows
        ' the calendar code and slot 4 is not written.
        If calendarcode Is Nothing Then
            GGlobal.GRCI.CR.FFormulas(3) = "FRHBeginDate='" & GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELBeginDate), TABUC) & ": " & DateDeb.DateFormatString() & "'"
            GGlobal.GRCI.CR.FFormulas(4) = "FRHEndDate='" & GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELEndDate), TABUP) & ": " & DateEnd.DateFormatString() & "'"
        Else
            GGlobal.GRCI.CR.FFormulas(3) = "FRHBeginDate='" & GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELCalendar), TABUC) & ": " & calendarcode.Value & "'"
        End If
        ' The filter list is cleared before the collections are added, one line each, in the order
        ' of the calls below.
        GGlobal.ClearReportFilter()
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHOrderCode), TABUC) & ": ", Orders)

        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHCode), TABUC) & ": ", Codes)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHName), TABUC) & ": ", Names)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHSurname), TABUC) & ": ", Surnames)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHType), TABUC) & ": ", Types)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHStatus), TABUC) & ": ", Status)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHTicket), TABUC) & ": ", Tickets)

        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHUnit), TABUC) & ": ", Units)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHProductType), TABUC) & ": ", ProductTypes)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHCustomerType), TABUC) & ": ", CustomerTypes)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHValidity), TABUC) & ": ", Validities)

        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHPG), TABUC) & ": ", PGs)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHCC), TABUC) & ": ", CCs)
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHPartialyProduced), TABUC) & ": ", PartiallyProduceds)
        ' Order-type criteria hold the text 'True' or another value rather than readable words, so
        ' a copy is built in which each value becomes the quote label for exactly 'True' and the
        ' order label otherwise. The match is exact and not trimmed, unlike MakePartialProdLimit.
        ' The caller's collection is left unchanged, and the labels are the fields Regroup fills.
        Dim OrderTypeCollection As GCollectionGCriteria = New GCollectionGCriteria()
        If OrderType IsNot Nothing AndAlso OrderType.Count > 0 Then
            For Each o As GCriteria In OrderType
                OrderTypeCollection.Add(New GCriteria() With {
                    .Criteria = New GBString(o.Criteria.Value),
                    .Egality = New GBBoolean(o.Egality.Value),
                    .Label = New GBString(o.Label.Value),
                    .Name = New GBString(o.Name.Value),
                    .Value = CType(IIf(o.Value.Value = "True", labelQuote, labelOrder), GBString)
                    })
            Next
        End If
        GGlobal.MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(GGlobal.MMessage.FindMessage(9, Label.ELHOrderType), TABUC) & ": ", OrderTypeCollection)

    End Sub

End Class
