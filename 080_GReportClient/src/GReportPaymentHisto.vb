' Builds a payment-history report in two stages that share the report object GRCI.CR. Make runs
' one grouped SQL query over client payment operations. It matches each result row against
' payment-type, currency, period and group-label lookups and stores the row as a GRPaymentHisto
' record. Header and Edit then fill the report's formula slots, parameter, title, file name and
' destination, and start it. Make and Edit take the same grouping arguments (grp1 to grp3, NbGrp,
' Detail, DetailGroup, calendarcode), because the flags Edit passes to the report describe the
' columns Make filled. Ps, Currencies, Col2, Col4 and Col6 are instance state that Make loads and
' then reads back in its row loop.
Imports GReportClient.GDeclaration

Public Class GReportPaymentHisto
    ''' <summary>
    ''' Arguments passed to GB.Tabul together with the header labels in Header. TABU is used for
    ''' every filter label, TABUD for the begin-date or calendar label, and TABUF for the end-date
    ''' label.
    ''' </summary>
    Private Const TABU As Short = 22
    Private Const TABUF As Short = 8
    Private Const TABUD As Short = 10
    Private Const TABUC As Short = 17

    ''' <summary>
    ''' Members take implicit sequential values from 0, and those values are the numbers passed to
    ''' FindMessage under EMHeader. Inserting or reordering a member shifts every message number
    ''' after it.
    ''' </summary>
    Private Enum ELabelHeader As Integer
        ELEdit = 0
        ELHClientCode
        ELHName
        ELHSurname
        ELHType
        ELHPayment
        ELHContractCustomer
        ELBeginDate
        ELEndDate
        ELCalendar
        ELCopyRight
        ELHCompany
    End Enum

    ''' <summary>
    ''' Sequential values from 0 that are passed to FindMessage under EMConsulting, so member order
    ''' fixes the message numbers. For example, ELTitleCurrency is 10, ELTitleDate2 is 11 and
    ''' EStbBuildingInfo is 36; inserting a member renumbers everything below it.
    ''' </summary>
    Private Enum Label As Integer
        ELTitleDate = 0
        ELTitleClient
        ELTitleName
        ELTitleSurname

        ELTitleNameSurname
        ELTitleClientNameSurname
        ELTitleClientType
        ELTitleContractcustomer
        ELTitleVoucher
        ELTitlePaymentType
        ELTitleCurrency
        ''' <summary>
        ''' The members ending in 2 give the wording Edit appends for the second and third grouping
        ''' levels, while the members without the suffix give the wording for the first level.
        ''' </summary>
        ELTitleDate2
        ELTitleClient2
        ELTitleName2
        ELTitleSurname2
        ELTitleNameSurname2
        ELTitleClientNameSurname2
        ELTitleClientType2
        ELTitleContractcustomer2
        ELTitleVoucher2
        ELTitlePaymentType2
        ELTitleCurrency2

        ELTitleDetail
        ELTitleSimple
        ELNbOperation
        ELAmount
        ELTotal
        ELGeneral
        ELAmountSecond
        ELAmountCurrency
        ELPayment
        ELOperationDate
        ELDifference
        EFRFTotalTurnOver

        ''' <summary>
        ''' The error raised when a grouped row names a payment type missing from Ps, followed by
        ''' the two status-bar texts Make shows while querying and while building rows.
        ''' </summary>
        EErrPaymentNotFound
        EStbConsultingDB
        EStbBuildingInfo
    End Enum

    ''' <summary>
    ''' Label lookups for grouping levels 1, 2 and 3, filled by GGlobal.MakeColLabel in Make. The
    ''' row loop reads them with FindStringValue to set the even display columns Col2, Col4 and
    ''' Col6.
    ''' </summary>
    Private Col2 As New GBasic.GCollectionGBString
    Private Col4 As New GBasic.GCollectionGBString
    Private Col6 As New GBasic.GCollectionGBString
    ''' <summary>
    ''' Payment types keyed by code, loaded by MakePaymentType. Make takes each row's label and
    ''' display order from here.
    ''' </summary>
    Private Ps As New Collection
    ''' <summary>
    ''' Currencies keyed by trimmed code, loaded by MakeCurrencies. Make uses them for a foreign
    ''' currency's format and alpha code, and for the label shown when grouping by currency.
    ''' </summary>
    Private Currencies As New Collection

    ''' <summary>
    ''' Writes one GRPaymentHisto record per grouped query row and returns True only if the query,
    ''' the lookup loads, the label collections and every row write succeed. The lookup collections
    ''' are instance fields that start empty, and keyed Collection.Add rejects a key that is already
    ''' present. Make therefore relies on running against a fresh instance.
    ''' </summary>
    Function Make(ByRef Company As GBasic.GBString,
                       ByRef Payments As GCollectionGCriteria,
                       ByRef Codes As GCollectionGCriteria,
                       ByRef Names As GCollectionGCriteria,
                       ByRef Surnames As GCollectionGCriteria,
                       ByRef Types As GCollectionGCriteria,
                       ByRef CCs As GCollectionGCriteria,
                       ByRef DateDeb As GBasic.GBDate,
                       ByRef DateEnd As GBasic.GBDate,
                       ByRef calendarcode As GBasic.GBString,
                       ByRef grp1 As EPaymentHistoGrpCriteria,
                       ByRef grp2 As EPaymentHistoGrpCriteria,
                       ByRef grp3 As EPaymentHistoGrpCriteria,
                       ByRef NbGrp As Short,
                       ByRef Detail As Boolean,
                       ByRef DetailGroup As Boolean,
                       ByVal StatusBar As GUI.GStatusBar) As Boolean
        Dim Query As String
        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim GRPH As GRPaymentHisto
        Dim TotalTurnOverConv As Double
        Dim Where2 As String = ""
        Dim Per As New GData.GPeriod
        Dim B As Boolean
        Dim Pt As GData.GPaymentType
        Dim AccountingDate As New GBasic.GBDate()
        Dim C As New GData.GCurrency()
        Dim MasterValue As New GBasic.GBString()
        Dim Value As New GBasic.GBString()
        Dim Nbr As Short
        Dim nbExec As Integer
        Dim IsExist As Boolean

        ' Starts as True so that every row is kept when no calendar is given; only FindSalePeriod
        ' can set it to False.
        IsExist = True

        ' The status bar shows the querying text first. The existing GRPaymentHisto rows are then
        ' cleared, before any AddNew below writes new ones.
        StatusBar.State(GBasic.GDeclaration.EStatusBar.SBOperation, MMessage.FindMessage(EMessage.EMConsulting, Label.EStbConsultingDB) & "...")
        B = MRPaymentHisto.DeleteAllGRPaymentHisto(True)

        ' With a calendar, Where2 is passed in empty and is then appended as the date condition of
        ' the WHERE clause in place of the DateDeb/DateEnd bounds.
        If calendarcode IsNot Nothing Then
            B = GGlobal.MakeTMPPeriods(Company, calendarcode, "P.AccountingDate", Where2)
        End If

        'Current Currency
        Value.Value = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CFormat.Value
        ' Keeps only the text after the last '#' of the main currency format. For "#,##0.00", the
        ' first pass finds '#' at 1 and leaves ",##0.00"; later passes strip up to each following
        ' '#', ending at "0.00". On the final pass InStr returns 0 and Mid from 1 leaves the text
        ' unchanged, so the loop stops. A format with no '#' is kept whole.
        Do
            Nbr = InStr(Value.Value, "#")
            Value.Value = Mid(Value.Value, Nbr + 1)
        Loop While Nbr <> 0

        ' PaymentTypeCode, CompanyCode and CurrencyCode are always selected and grouped. Grouping
        ' by payment type or currency therefore adds no column, and the row loop reads those
        ' values from these fixed columns.
        Query = "SELECT P.PaymentTypeCode,P.CompanyCode,P.CurrencyCode,"
        Query = Query & "SUM(P.CurrencyAmount) AS CurrencyAmount,"
        ' The amount is formatted and converted in SQL with the decimal part of the main currency
        ' format taken from the loop above. Each operation's amount is therefore rounded to that
        ' precision before it is summed.
        Query = Query & "SUM(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCDbl(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDouble(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.Amount", Value.Value)) & ") AS Amount"
        ' Difference is always rounded to two decimals before summing, whatever the main currency
        ' format is.
        Query = Query & ",SUM(" & UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GCDbl(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, UpgradeSupport.GBasicGBGlobal_definst.GB.SQLConverter.GFormatDouble(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType, "P.Difference", "0.00")) & ") AS Difference"
        Query = Query & ",COUNT(*) AS NbOperation"
        ' Detail adds the operation date to both SELECT and GROUP BY, which splits the totals into
        ' one row per operation date.
        If Detail Then
            Query = Query & ",OperationDate"
        End If
        ' The accounting date is needed for period lookup when a calendar is used and for the date
        ' grouping level. This test checks grp2 and grp3 whatever NbGrp is, and the GROUP BY test
        ' below uses the same condition so the two clauses stay aligned.
        If calendarcode IsNot Nothing Or
                grp1 = EPaymentHistoGrpCriteria.EPHGCAccountingDate Or
                grp2 = EPaymentHistoGrpCriteria.EPHGCAccountingDate Or
                grp3 = EPaymentHistoGrpCriteria.EPHGCAccountingDate Then
            Query = Query & ",P.AccountingDate AS AccountingDate"
        End If
        ' Each grouping criterion adds the client or payment columns it needs. AccountingDate,
        ' PaymentType and Currency add nothing here, because the fixed columns or the test above
        ' already provide them.
        Select Case grp1
            Case EPaymentHistoGrpCriteria.EPHGCClientCode
                Query = Query & ", C.Code"
            Case EPaymentHistoGrpCriteria.EPHGCClientName
                Query = Query & ", C.Name"
            Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                Query = Query & ", C.Surname"
            Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                Query = Query & ", C.Name, C.Surname"
            Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                Query = Query & ", C.Code, C.Name, C.Surname"
            Case EPaymentHistoGrpCriteria.EPHGCClientType
                Query = Query & ", C.ClientType"
            Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                Query = Query & ", P.ContractCustomerCode"
            Case EPaymentHistoGrpCriteria.EPHGCVoucher
                Query = Query & ", P.Voucher"
        End Select

        ' The second and third criteria are only used when NbGrp reaches 2 or 3, which keeps
        ' unused levels out of the query.
        If NbGrp >= 2 Then
            Select Case grp2
                Case EPaymentHistoGrpCriteria.EPHGCClientCode
                    Query = Query & ", C.Code"
                Case EPaymentHistoGrpCriteria.EPHGCClientName
                    Query = Query & ", C.Name"
                Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                    Query = Query & ", C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                    Query = Query & ", C.Name, C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                    Query = Query & ", C.Code, C.Name, C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientType
                    Query = Query & ", C.ClientType"
                Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                    Query = Query & ", P.ContractCustomerCode"
                Case EPaymentHistoGrpCriteria.EPHGCVoucher
                    Query = Query & ", P.Voucher"
            End Select
        End If

        If NbGrp >= 3 Then
            Select Case grp3
                Case EPaymentHistoGrpCriteria.EPHGCClientCode
                    Query = Query & ", C.Code"
                Case EPaymentHistoGrpCriteria.EPHGCClientName
                    Query = Query & ", C.Name"
                Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                    Query = Query & ", C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                    Query = Query & ", C.Name, C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                    Query = Query & ", C.Code, C.Name, C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientType
                    Query = Query & ", C.ClientType"
                Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                    Query = Query & ", P.ContractCustomerCode"
                Case EPaymentHistoGrpCriteria.EPHGCVoucher
                    Query = Query & ", P.Voucher"
            End Select
        End If

        ' An implicit join that links each payment operation to its client by company code and
        ' client code.
        Query = Query & " FROM ClientPaymentOperation AS P, Client AS C"
        Query = Query & " WHERE C.CompanyCode=P.ClientCompanyCode"
        Query = Query & " AND C.Code=P.ClientCode"
        ' Without a calendar, both DateDeb and DateEnd are inclusive bounds on the accounting
        ' date, compared in the SQL date form for the client's database type.
        If calendarcode Is Nothing Then
            Query = Query & " AND P.AccountingDate >= " & DateDeb.DateTimeVBtoSQL(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType)
            Query = Query & " AND P.AccountingDate <= " & DateEnd.DateTimeVBtoSQL(UpgradeSupport.GGCLientGGCGlobal_definst.GGC.BaseType)
        Else
            Query = Query & Where2
        End If
        ' Each criteria collection adds its own condition on the named column; CCs goes through
        ' the separate MakeCCLimit helper.
        Query = Query & GGlobal.MakeLimit(Codes, "C.Code")
        Query = Query & GGlobal.MakeLimit(Names, "C.Name")
        Query = Query & GGlobal.MakeLimit(Surnames, "C.Surname")
        Query = Query & GGlobal.MakeLimit(Types, "C.ClientType")
        Query = Query & GGlobal.MakeLimit(Payments, "P.PaymentTypeCode")
        Query = Query & GGlobal.MakeCCLimit(CCs, "P.ContractCustomerCode")
        ' Every non-aggregated SELECT column must appear here, so this block mirrors the SELECT
        ' additions above under the same conditions. Changing one side without the other breaks
        ' the query.
        Query = Query & " GROUP BY P.PaymentTypeCode, P.CompanyCode, P.CurrencyCode"
        If Detail Then
            Query = Query & ", P.OperationDate"
        End If
        If calendarcode IsNot Nothing Or
        grp1 = EPaymentHistoGrpCriteria.EPHGCAccountingDate Or
        grp2 = EPaymentHistoGrpCriteria.EPHGCAccountingDate Or
        grp3 = EPaymentHistoGrpCriteria.EPHGCAccountingDate Then
            Query = Query & ",P.AccountingDate"
        End If
        Select Case grp1
            Case EPaymentHistoGrpCriteria.EPHGCClientCode
                Query = Query & ", C.Code"
            Case EPaymentHistoGrpCriteria.EPHGCClientName
                Query = Query & ", C.Name"
            Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                Query = Query & ", C.Surname"
            Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                Query = Query & ", C.Name, C.Surname"
            Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                Query = Query & ", C.Code, C.Name, C.Surname"
            Case EPaymentHistoGrpCriteria.EPHGCClientType
                Query = Query & ", C.ClientType"
            Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                Query = Query & ", P.ContractCustomerCode"
            Case EPaymentHistoGrpCriteria.EPHGCVoucher
                Query = Query & ", P.Voucher"
        End Select
        If NbGrp >= 2 Then
            Select Case grp2
                Case EPaymentHistoGrpCriteria.EPHGCClientCode
                    Query = Query & ", C.Code"
                Case EPaymentHistoGrpCriteria.EPHGCClientName
                    Query = Query & ", C.Name"
                Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                    Query = Query & ", C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                    Query = Query & ", C.Name, C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                    Query = Query & ", C.Code, C.Name, C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientType
                    Query = Query & ", C.ClientType"
                Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                    Query = Query & ", P.ContractCustomerCode"
                Case EPaymentHistoGrpCriteria.EPHGCVoucher
                    Query = Query & ", P.Voucher"
            End Select
        End If
        If NbGrp >= 3 Then
            Select Case grp3
                Case EPaymentHistoGrpCriteria.EPHGCClientCode
                    Query = Query & ", C.Code"
                Case EPaymentHistoGrpCriteria.EPHGCClientName
                    Query = Query & ", C.Name"
                Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                    Query = Query & ", C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                    Query = Query & ", C.Name, C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                    Query = Query & ", C.Code, C.Name, C.Surname"
                Case EPaymentHistoGrpCriteria.EPHGCClientType
                    Query = Query & ", C.ClientType"
                Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                    Query = Query & ", P.ContractCustomerCode"
                Case EPaymentHistoGrpCriteria.EPHGCVoucher
                    Query = Query & ", P.Voucher"
            End Select
        End If

        ' Runs on the GGC connection, while the lookup queries below run on GD. On failure the
        ' method returns False at once, before any lookup is loaded.
        B = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(Query, RS)
        If Not B Then
            Return B
        End If

        ' The loader call is placed on the left of AndAlso so it always runs, even after an
        ' earlier failure. The label collections below use the same pattern.
        B = MakePaymentType()
        B = MakeCurrencies() AndAlso B

        'Make collection label
        B = GGlobal.MakeColLabel(Col2, Company, grp1) AndAlso B
        ' Col4 and Col6 are only loaded for the levels in use, matching the NbGrp tests in the row
        ' loop.
        If NbGrp >= 2 Then
            B = GGlobal.MakeColLabel(Col4, Company, grp2) AndAlso B
        End If
        If NbGrp >= 3 Then
            B = GGlobal.MakeColLabel(Col6, Company, grp3) AndAlso B
        End If

        ' If any lookup or label load failed, no rows are read and B stays False.
        If B Then
            ' The loop stops at end of data or as soon as B turns False. A False from a missing
            ' payment type or a failed AddNew ends the whole build and is the value returned.
            While Not (RS.EOF Or Not B)
                GRPH = New GRPaymentHisto

                ' Looks up the trimmed payment type code from the row in Ps. A code with no entry
                ' records EErrPaymentNotFound, naming the code, and stops the loop without moving
                ' on.
                Pt = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Ps, TrimObj(RS.rdoColumns("PaymentTypeCode").Value))
                B = Pt IsNot Nothing
                If Not B Then
                    GRCI.Error.Init(MMessage, EMessage.EMConsulting, Label.EErrPaymentNotFound, GBasic.GDeclaration.EErrorLevel.EError, "GReportPaymentHisto", "Make", TrimObj(RS.rdoColumns("PaymentTypeCode").Value), "", 0, "")
                End If

                If B Then
                    ' With a calendar, the row's accounting date must fall inside one of the
                    ' calendar's periods. Per receives that period's dates and type code.
                    If calendarcode IsNot Nothing Then
                        AccountingDate.Value = CType(RS.rdoColumns("AccountingDate").Value, Date)
                        IsExist = GGlobal.FindSalePeriod(AccountingDate, Per)
                    End If
                    ' A row outside every period is skipped without an error: B stays True, so the
                    ' cursor still advances. Without a calendar, Per is never filled, and the
                    ' period fields copy whatever the new GPeriod holds.
                    If IsExist Then
                        GRPH.PeriodStartDate.Value = Per.StartDate.Value
                        GRPH.PeriodEndDate.Value = Per.EndDate.Value
                        GRPH.PeriodLabel.Value = Per.PeriodType_Code.Value

                        ' The payment type's display order is kept on the row so the report can
                        ' order payment types, and it also gives the sort key when grouping by
                        ' payment type.
                        GRPH.Label.Value = Pt.Label.Value
                        GRPH.OrderPaymentType = Pt.DisplayOrder
                        GRPH.PaymentTypeCode.SQLToVB(RS.rdoColumns("PaymentTypeCode").Value)
                        GRPH.NbOperation = RS.rdoColumns("NbOperation").Value
                        ' Amount and Difference arrive already rounded and summed by SQL;
                        ' NbOperation is the COUNT(*) of operations in the group.
                        GRPH.Amount.Value = RS.rdoColumns("Amount").Value
                        GRPH.Difference.Value = RS.rdoColumns("Difference").Value

                        ' OperationDate is only selected when Detail is set, so reading it in any
                        ' other case would find no such column.
                        If Detail Then
                            GRPH.OperationDate.Value = RS.rdoColumns("OperationDate").Value
                        End If

                        ' The original-currency amount, format and alpha code are stored only when
                        ' the row's currency is neither the main nor the euro currency and is
                        ' found in Currencies. In every other case these fields are left unset.
                        If TrimObj(RS.rdoColumns("currencyCode").Value) <> UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Code.Value And
                            TrimObj(RS.rdoColumns("currencyCode").Value) <> UpgradeSupport.GDataGDGlobal_definst.GD.EuroCurrency.Code.Value Then
                            C = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Currencies, TrimObj(RS.rdoColumns("currencyCode").Value))
                            If C IsNot Nothing Then
                                GRPH.CurrencyFormat.Value = C.CFormat.Value
                                GRPH.CurrencyCodeAlpha.Value = C.CodeAlpha.Value
                                GRPH.CurrencyAmount.Value = CDbl(RS.rdoColumns("CurrencyAmount").Value)
                            End If
                        End If

                        ' The converted amount is filled only when a second currency exists. If
                        ' Convert fails, EuroAmount stays unset, and B is replaced by the AddNew
                        ' result below, so the row is still written.
                        If UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
                            B = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.Convert(GRPH.Amount.Value, UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency, TotalTurnOverConv)
                            If B Then
                                GRPH.EuroAmount.Value = TotalTurnOverConv
                            End If
                        End If

                        ' The group columns are filled only for a grouped layout. Odd columns
                        ' Col1, Col3 and Col5 get the value that identifies the group at that
                        ' level, and even columns Col2, Col4 and Col6 get the text shown for it.
                        If DetailGroup Then
                            '*************************************
                            'WITH DETAIL

                            'level 1
                            Select Case grp1
                                ' Col1 gets the date in the DateFormatStringRevDB form, and Col2
                                ' gets the DateFormatString form in the next Select. The shared
                                ' AccountingDate variable carries the value between the two.
                                Case EPaymentHistoGrpCriteria.EPHGCAccountingDate
                                    AccountingDate.Value = CType(RS.rdoColumns("AccountingDate").Value, Date)

                                    GRPH.Col1.Value = AccountingDate.DateFormatStringRevDB()
                                    MasterValue.Value = ""
                                Case EPaymentHistoGrpCriteria.EPHGCClientCode
                                    GRPH.Col1.SQLToVB(RS.rdoColumns("Code").Value)
                                    MasterValue.Value = ""
                                Case EPaymentHistoGrpCriteria.EPHGCClientName
                                    GRPH.Col1.SQLToVB(RS.rdoColumns("Name").Value)
                                    MasterValue.Value = ""
                                Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                                    GRPH.Col1.SQLToVB(RS.rdoColumns("Surname").Value)
                                    MasterValue.Value = ""
                                Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                                    GRPH.Col1.SQLToVB(TrimObj(RS.rdoColumns("Name").Value) & " " &
                                                      TrimObj(RS.rdoColumns("Surname").Value))
                                    MasterValue.Value = ""
                                Case EPaymentHistoGrpCriteria.EPHGCClientType
                                    GRPH.Col1.SQLToVB(RS.rdoColumns("ClientType").Value)
                                    MasterValue.Value = ""
                                Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                                    GRPH.Col1.SQLToVB(TrimObj(RS.rdoColumns("Code").Value) & " " &
                                                      TrimObj(RS.rdoColumns("Name").Value) & " " &
                                                      TrimObj(RS.rdoColumns("Surname").Value))
                                    MasterValue.Value = ""
                                ' Contract customers are keyed by company code followed by
                                ' contract customer code. That key is what FindStringValue looks
                                ' up in Col2; every other criterion that reaches Case Else uses an
                                ' empty key.
                                Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                                    GRPH.Col1.SQLToVB(RS.rdoColumns("ContractCustomerCode").Value)
                                    MasterValue.Value = TrimObj(RS.rdoColumns("CompanyCode").Value) &
                                        GRPH.Col1.Value
                                Case EPaymentHistoGrpCriteria.EPHGCVoucher
                                    GRPH.Col1.SQLToVB(RS.rdoColumns("Voucher").Value)
                                    MasterValue.Value = ""
                                ' Uses the zero-padded display order so that text sorting follows
                                ' display order: order 3 gives "03" and 12 gives "12". From 100 up
                                ' only the last two digits remain, for example "0123" becomes
                                ' "23".
                                Case EPaymentHistoGrpCriteria.EPHGCPaymentType
                                    GRPH.Col1.Value = Right("0" & GRPH.OrderPaymentType, 2)
                                ' No MasterValue is set for payment type or currency, because the
                                ' next Select handles both without the label collection.
                                Case EPaymentHistoGrpCriteria.EPHGCCurrency
                                    GRPH.Col1.Value = TrimObj(RS.rdoColumns("CurrencyCode").Value)
                            End Select

                            ' The label comes from the date text, the payment type label, or the
                            ' currency's Currencies label. An unknown currency code leaves Col2
                            ' unset.
                            Select Case grp1
                                Case EPaymentHistoGrpCriteria.EPHGCAccountingDate
                                    GRPH.Col2.Value = AccountingDate.DateFormatString()
                                Case EPaymentHistoGrpCriteria.EPHGCPaymentType
                                    GRPH.Col2.Value = GRPH.Label.Value
                                Case EPaymentHistoGrpCriteria.EPHGCCurrency
                                    C = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Currencies, TrimObj(RS.rdoColumns("currencyCode").Value))
                                    If C IsNot Nothing Then
                                        GRPH.Col2.Value = C.Label.Value
                                    End If
                                ' Any other criterion is labelled from the Col2 collection loaded
                                ' by MakeColLabel for grp1, keyed by MasterValue.
                                Case Else
                                    GRPH.Col2.Value = GGlobal.FindStringValue(Col2, MasterValue.Value)
                            End Select

                            'level 2
                            If NbGrp >= 2 Then
                                ' Level 2 repeats the level-1 rules into Col3 and Col4, using grp2
                                ' and the Col4 label collection. A change to one level's rules
                                ' usually has to be repeated at the other two.
                                Select Case grp2
                                    Case EPaymentHistoGrpCriteria.EPHGCAccountingDate
                                        AccountingDate.Value = CType(RS.rdoColumns("AccountingDate").Value, Date)

                                        GRPH.Col3.Value = AccountingDate.DateFormatStringRevDB()
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientCode
                                        GRPH.Col3.SQLToVB(RS.rdoColumns("Code").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientName
                                        GRPH.Col3.SQLToVB(RS.rdoColumns("Name").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                                        GRPH.Col3.SQLToVB(RS.rdoColumns("Surname").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                                        GRPH.Col3.SQLToVB(TrimObj(RS.rdoColumns("Name").Value) & " " &
                                                      TrimObj(RS.rdoColumns("Surname").Value))
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientType
                                        GRPH.Col3.SQLToVB(RS.rdoColumns("ClientType").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                                        GRPH.Col3.SQLToVB(TrimObj(RS.rdoColumns("Code").Value) & " " &
                                                      TrimObj(RS.rdoColumns("Name").Value) & " " &
                                                      TrimObj(RS.rdoColumns("Surname").Value))
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                                        GRPH.Col3.SQLToVB(RS.rdoColumns("ContractCustomerCode").Value)
                                        MasterValue.Value = TrimObj(RS.rdoColumns("CompanyCode").Value) &
                                            GRPH.Col3.Value
                                    Case EPaymentHistoGrpCriteria.EPHGCVoucher
                                        GRPH.Col3.SQLToVB(RS.rdoColumns("Voucher").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCPaymentType
                                        GRPH.Col3.Value = Right("0" & GRPH.OrderPaymentType, 2)
                                    Case EPaymentHistoGrpCriteria.EPHGCCurrency
                                        GRPH.Col3.Value = TrimObj(RS.rdoColumns("CurrencyCode").Value)
                                End Select

                                ' The label for level 2 comes from the Col4 collection, with the
                                ' same special cases for date, payment type and currency.
                                Select Case grp2
                                    Case EPaymentHistoGrpCriteria.EPHGCAccountingDate
                                        GRPH.Col4.Value = AccountingDate.DateFormatString()
                                    Case EPaymentHistoGrpCriteria.EPHGCPaymentType
                                        GRPH.Col4.Value = GRPH.Label.Value
                                    Case EPaymentHistoGrpCriteria.EPHGCCurrency
                                        C = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Currencies, TrimObj(RS.rdoColumns("currencyCode").Value))
                                        If C IsNot Nothing Then
                                            GRPH.Col4.Value = C.Label.Value
                                        End If
                                    Case Else
                                        GRPH.Col4.Value = GGlobal.FindStringValue(Col4, MasterValue.Value)
                                End Select
                            End If

                            'level 3
                            If NbGrp >= 3 Then
                                ' Level 3 repeats the same rules into Col5 and Col6, using grp3
                                ' and the Col6 label collection.
                                Select Case grp3
                                    Case EPaymentHistoGrpCriteria.EPHGCAccountingDate
                                        AccountingDate.Value = CType(RS.rdoColumns("AccountingDate").Value, Date)

                                        GRPH.Col5.Value = AccountingDate.DateFormatStringRevDB()
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientCode
                                        GRPH.Col5.SQLToVB(RS.rdoColumns("Code").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientName
                                        GRPH.Col5.SQLToVB(RS.rdoColumns("Name").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                                        GRPH.Col5.SQLToVB(RS.rdoColumns("Surname").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                                        GRPH.Col5.SQLToVB(TrimObj(RS.rdoColumns("Name").Value) & " " &
                                                      TrimObj(RS.rdoColumns("Surname").Value))
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientType
                                        GRPH.Col5.SQLToVB(RS.rdoColumns("ClientType").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                                        GRPH.Col5.SQLToVB(TrimObj(RS.rdoColumns("Code").Value) & " " &
                                                      TrimObj(RS.rdoColumns("Name").Value) & " " &
                                                      TrimObj(RS.rdoColumns("Surname").Value))
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                                        GRPH.Col5.SQLToVB(RS.rdoColumns("ContractCustomerCode").Value)
                                        MasterValue.Value = TrimObj(RS.rdoColumns("CompanyCode").Value) &
                                            GRPH.Col5.Value
                                    Case EPaymentHistoGrpCriteria.EPHGCVoucher
                                        GRPH.Col5.SQLToVB(RS.rdoColumns("Voucher").Value)
                                        MasterValue.Value = ""
                                    Case EPaymentHistoGrpCriteria.EPHGCPaymentType
                                        GRPH.Col5.Value = Right("0" & GRPH.OrderPaymentType, 2)

                                    Case EPaymentHistoGrpCriteria.EPHGCCurrency
                                        GRPH.Col5.Value = TrimObj(RS.rdoColumns("CurrencyCode").Value)
                                End Select

                                ' The label for level 3 comes from the Col6 collection, with the
                                ' same date, payment type and currency special cases.
                                Select Case grp3
                                    Case EPaymentHistoGrpCriteria.EPHGCAccountingDate
                                        GRPH.Col6.Value = AccountingDate.DateFormatString()
                                    Case EPaymentHistoGrpCriteria.EPHGCPaymentType
                                        GRPH.Col6.Value = GRPH.Label.Value
                                    Case EPaymentHistoGrpCriteria.EPHGCCurrency
                                        C = UpgradeSupport.GBasicGBGlobal_definst.GB.FindColItem(Currencies, TrimObj(RS.rdoColumns("currencyCode").Value))
                                        If C IsNot Nothing Then
                                            GRPH.Col6.Value = C.Label.Value
                                        End If
                                    Case Else
                                        GRPH.Col6.Value = GGlobal.FindStringValue(Col6, MasterValue.Value)
                                End Select
                            End If
                        End If
                        'END OF WITH DETAIL
                        '*************************************

                        B = GRPH.AddNew(False)
                        ' Only successful writes are counted. The status text is refreshed at 50,
                        ' 100, 150 and so on rather than on every row.
                        If B Then
                            nbExec = nbExec + 1
                            If (nbExec) Mod 50 = 0 Then
                                StatusBar.State(GBasic.GDeclaration.EStatusBar.SBOperation, MMessage.FindMessage(EMessage.EMConsulting, Label.EStbBuildingInfo) & " (" & CStr(nbExec) & ")")
                            End If
                        End If
                    End If
                    ' The cursor only advances after a kept or skipped row. After a failure, the
                    ' loop test sees B False and exits, leaving the cursor where it failed.
                    If B Then
                        RS.MoveNext()
                    End If
                End If
            End While
        End If

        ' RS is closed on every path that reaches this point, including an early stop in the loop.
        If RS IsNot Nothing Then
            RS.Close()
        End If

        UpgradeSupport.GBasicGBGlobal_definst.GB.FSystem.Sleep(500)
        ' True means every row was processed; False comes from the first failure, whether in the
        ' lookups, the labels, the payment type check or a write.
        Return B
    End Function

    ''' <summary>
    ''' Fills report formula slots 0 to 4 and the report filter list from the selection criteria. It
    ''' starts with GRCI.CR.Reset, so it clears the shared report object that Edit then fills from
    ''' slot 6 on.
    ''' </summary>
    Sub Header(ByRef Company As GData.GCompany,
               ByRef companys As String,
               ByRef Codes As GCollectionGCriteria,
               ByRef Names As GCollectionGCriteria,
               ByRef Surnames As GCollectionGCriteria,
               ByRef Types As GCollectionGCriteria,
               ByRef Payments As GCollectionGCriteria,
               ByRef CCs As GCollectionGCriteria,
               ByRef DateDeb As GBasic.GBDate,
               ByRef DateEnd As GBasic.GBDate,
               ByRef calendarcode As GBasic.GBString)

        GRCI.CR.Reset()
        ' Each text placed inside a quoted formula value goes through VBtoCR first; the edit time
        ' comes from Now.
        GRCI.CR.FFormulas(0) = "FRHNow='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELEdit)) & " " & Now & " - " & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
        GRCI.CR.FFormulas(1) = "FRHEditComp='" & Company.Name.VBtoCR() & " (" & Company.Code.VBtoCR() & ")'"
        GRCI.CR.FFormulas(2) = "FRHCompany='" & MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELHCompany) & " " & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(companys) & "'"
        ' Without a calendar, slots 3 and 4 show the begin and end dates. With a calendar, slot 3
        ' shows the calendar code instead and slot 4 is not set.
        If calendarcode Is Nothing Then
            GRCI.CR.FFormulas(3) = "FRHBeginDate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELBeginDate), TABUD) & ": " & DateDeb.DateFormatString() & "'"
            GRCI.CR.FFormulas(4) = "FRHEndDate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELEndDate), TABUF) & ": " & DateEnd.DateFormatString() & "'"
        Else
            GRCI.CR.FFormulas(3) = "FRHBeginDate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELCalendar), TABUD) & ": " & calendarcode.Value & "'"
        End If
        ' The filter list is cleared before the six criteria collections are added. Each one is
        ' prefixed by its label padded through Tabul with TABU.
        GGlobal.ClearReportFilter()
        GGlobal.MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELHClientCode), TABU) & ": ", Codes)
        GGlobal.MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELHName), TABU) & ": ", Names)
        GGlobal.MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELHSurname), TABU) & ": ", Surnames)
        GGlobal.MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELHType), TABU) & ": ", Types)
        GGlobal.MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELHPayment), TABU) & ": ", Payments)
        GGlobal.MakeReportFilter(UpgradeSupport.GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(EMessage.EMHeader, ELabelHeader.ELHContractCustomer), TABU) & ": ", CCs)

    End Sub

    ''' <summary>
    ''' Sets the title, column captions, currency formats, grouping flags, the detail parameter and
    ''' the report file, then starts the report through GRCI.InitCR. It uses slots from NbField = 6
    ''' upward, above those Header fills, and its arguments must match the Make call that produced
    ''' the rows.
    ''' </summary>
    Sub Edit(ByRef destination As Short,
         ByRef grp1 As EPaymentHistoGrpCriteria,
         ByRef grp2 As EPaymentHistoGrpCriteria,
         ByRef grp3 As EPaymentHistoGrpCriteria,
         ByRef NbGrp As Short,
         ByRef Detail As Boolean,
         ByRef DetailGroup As Boolean,
         ByRef RTitle As GBasic.GBString,
         ByRef calendarcode As GBasic.GBString)

        Dim PathName As String = ""

        Dim NbField As Short
        Dim B As Boolean = True
        Dim Currency As String

        'Fixed titles
        If RTitle.Value = "" Then
            ' A non-empty RTitle is used as it is. Otherwise a grouped layout builds its title
            ' from the grouping levels, and an ungrouped one uses the fixed ELTitleSimple text.
            If DetailGroup Then
                Select Case grp1
                    Case EPaymentHistoGrpCriteria.EPHGCAccountingDate
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleDate)
                    Case EPaymentHistoGrpCriteria.EPHGCClientCode
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleClient)
                    Case EPaymentHistoGrpCriteria.EPHGCClientName
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleName)
                    Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleSurname)
                    Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleNameSurname)
                    Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleClientNameSurname)
                    Case EPaymentHistoGrpCriteria.EPHGCClientType
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleClientType)
                    Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleContractcustomer)
                    Case EPaymentHistoGrpCriteria.EPHGCVoucher
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleVoucher)
                    Case EPaymentHistoGrpCriteria.EPHGCPaymentType
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitlePaymentType)
                    Case EPaymentHistoGrpCriteria.EPHGCCurrency
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleCurrency)
                End Select
                If NbGrp >= 2 Then
                    Select Case grp2
                        Case EPaymentHistoGrpCriteria.EPHGCAccountingDate
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleDate2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientCode
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleClient2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientName
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleName2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleSurname2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleNameSurname2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleClientNameSurname2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientType
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleClientType2)
                        Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleContractcustomer2)
                        Case EPaymentHistoGrpCriteria.EPHGCVoucher
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleVoucher2)
                        Case EPaymentHistoGrpCriteria.EPHGCPaymentType
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitlePaymentType2)
                        Case EPaymentHistoGrpCriteria.EPHGCCurrency
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleCurrency2)
                    End Select
                End If
                If NbGrp >= 3 Then
                    Select Case grp3
                        Case EPaymentHistoGrpCriteria.EPHGCAccountingDate
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleDate2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientCode
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleClient2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientName
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleName2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleSurname2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientNameSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleNameSurname2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientCodeNameSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleClientNameSurname2)
                        Case EPaymentHistoGrpCriteria.EPHGCClientType
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleClientType2)
                        Case EPaymentHistoGrpCriteria.EPHGCContractCustomer
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleContractcustomer2)
                        Case EPaymentHistoGrpCriteria.EPHGCVoucher
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleVoucher2)
                        Case EPaymentHistoGrpCriteria.EPHGCPaymentType
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitlePaymentType2)
                        Case EPaymentHistoGrpCriteria.EPHGCCurrency
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleCurrency2)
                    End Select
                End If
                ' The detail suffix is only added for a grouped layout. For example, grp1
                ' ClientCode, grp2 PaymentType, NbGrp 2 and Detail give the ELTitleClient,
                ' ELTitlePaymentType2 and ELTitleDetail texts joined by spaces.
                If Detail Then
                    GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleDetail)
                End If
            Else
                GRCI.CR.ReportTitle = MMessage.FindMessage(EMessage.EMConsulting, Label.ELTitleSimple)
            End If
        Else
            GRCI.CR.ReportTitle = RTitle.Value
        End If
        ' The viewer window takes the same text as the report title, whichever of the three
        ' sources it came from.
        GRCI.CR.WindowTitle = GRCI.CR.ReportTitle

        'Building report
        NbField = 6

        ' Slots 6 to 12 hold the translated column captions and the total labels; the report reads
        ' them through the formula names FGH1..., FGF1Total and FRFGeneral.
        GRCI.CR.FFormulas(NbField + 0) = "FGH1NbOperation='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.ELNbOperation)) & "'"
        GRCI.CR.FFormulas(NbField + 1) = "FGH1Amount='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.ELAmount)) & "'"
        GRCI.CR.FFormulas(NbField + 2) = "FGH1Payment='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.ELPayment)) & "'"
        GRCI.CR.FFormulas(NbField + 3) = "FGH1AmountCurrency='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.ELAmountCurrency)) & "'"
        GRCI.CR.FFormulas(NbField + 4) = "FGH1Difference='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.ELDifference)) & "'"
        GRCI.CR.FFormulas(NbField + 5) = "FGF1Total='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.ELTotal)) & "'"
        GRCI.CR.FFormulas(NbField + 6) = "FRFGeneral='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.ELGeneral)) & "'"

        ' The main currency's alpha code gets a space on the side facing the amount when WithBlank
        ' is set. With code "ABC", SymbolFirst gives "ABC " and otherwise " ABC".
        Currency = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR()
        If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                Currency = Currency & " "
            Else
                Currency = " " & Currency
            End If
        End If
        GRCI.CR.FFormulas(NbField + 7) = "FCodeAlpha='" & Currency & "'"
        GRCI.CR.FFormulas(NbField + 8) = "FFormat='" & UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR & "'"
        ' Slots 15 to 17 are only set when a second currency exists, matching the EuroAmount that
        ' Make fills only in that case. Its alpha code is always given a leading space.
        If UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency IsNot Nothing Then
            GRCI.CR.FFormulas(NbField + 9) = "FCodeAlphaSecond=' " & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.CodeAlpha.VBtoCR & "'"
            GRCI.CR.FFormulas(NbField + 10) = "FFormatSecond='" & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.CFormat.VBtoCR & "'"
            GRCI.CR.FFormulas(NbField + 11) = "FGH1AmountSecond='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.ELAmountSecond) & " " & UpgradeSupport.GDataGDGlobal_definst.GD.SecondCurrency.Label.Value) & "'"
        End If

        'Date grid control field
        GRCI.CR.FFormulas(NbField + 12) = IIf(grp1 = EPaymentHistoGrpCriteria.EPHGCAccountingDate, "FIsDate1='1'", "FIsDate1='0'")
        ' FIsDate1 to FIsDate3 tell the report which levels hold dates. Like the other per-level
        ' flags, they test grp2 and grp3 whatever NbGrp is.
        GRCI.CR.FFormulas(NbField + 13) = IIf(grp2 = EPaymentHistoGrpCriteria.EPHGCAccountingDate, "FIsDate2='1'", "FIsDate2='0'")
        GRCI.CR.FFormulas(NbField + 14) = IIf(grp3 = EPaymentHistoGrpCriteria.EPHGCAccountingDate, "FIsDate3='1'", "FIsDate3='0'")

        'NbGrp 
        GRCI.CR.FFormulas(NbField + 15) = "FNbGrp='" & Trim(Str(NbGrp)) & "'"

        'Simple report (order order)
        If NbGrp = 1 And grp1 = EPaymentHistoGrpCriteria.EPHGCPaymentType And Detail = False Then
            ' The simple layout is flagged only for one level grouped by payment type without
            ' detail.
            GRCI.CR.FFormulas(NbField + 16) = "FSimple='1'"
        Else
            GRCI.CR.FFormulas(NbField + 16) = "FSimple='0'"
        End If

        'Grid memory
        GRCI.CR.FFormulas(NbField + 17) = IIf(grp1 = EPaymentHistoGrpCriteria.EPHGCPaymentType, "FPaymentType1='1'", "FPaymentType1='0'")
        ' FPaymentType1 to 3 each flag whether their own level groups by payment type.
        GRCI.CR.FFormulas(NbField + 18) = IIf(grp2 = EPaymentHistoGrpCriteria.EPHGCPaymentType, "FPaymentType2='1'", "FPaymentType2='0'")
        GRCI.CR.FFormulas(NbField + 19) = IIf(grp3 = EPaymentHistoGrpCriteria.EPHGCPaymentType, "FPaymentType3='1'", "FPaymentType3='0'")
        GRCI.CR.FFormulas(NbField + 20) = IIf(grp1 = EPaymentHistoGrpCriteria.EPHGCCurrency, "FCurrency1='1'", "FCurrency1='0'")
        ' The currency flags carry down the levels: a currency grouping at level 1 sets
        ' FCurrency1, 2 and 3 to '1', and one at level 2 sets FCurrency2 and 3.
        GRCI.CR.FFormulas(NbField + 21) = IIf(grp2 = EPaymentHistoGrpCriteria.EPHGCCurrency Or
                                              grp1 = EPaymentHistoGrpCriteria.EPHGCCurrency,
                                              "FCurrency2='1'", "FCurrency2='0'")
        GRCI.CR.FFormulas(NbField + 22) = IIf(grp3 = EPaymentHistoGrpCriteria.EPHGCCurrency Or
                                             grp2 = EPaymentHistoGrpCriteria.EPHGCCurrency Or
                                              grp1 = EPaymentHistoGrpCriteria.EPHGCCurrency,
                                             "FCurrency3='1'", "FCurrency3='0'")
        ' Slot 29 gives the operation-date caption and slot 30 the total turnover label.
        GRCI.CR.FFormulas(NbField + 23) = "FGH1OperationDate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.ELOperationDate)) & "'"
        GRCI.CR.FFormulas(NbField + 24) = "FRFTotalTurnOver='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(EMessage.EMConsulting, Label.EFRFTotalTurnOver)) & "'"

        ' PDetail is passed as a report parameter in the form name;value;TRUE, with 1 or 0
        ' following the Detail flag given to Make.
        If Detail Then
            GRCI.CR.ParameterFields(0) = "PDetail;1;TRUE"
        Else
            GRCI.CR.ParameterFields(0) = "PDetail;0;TRUE"
        End If

        ' Slot 31 carries the calendar code, or an empty value when the report ran between dates.
        If calendarcode IsNot Nothing Then
            GRCI.CR.FFormulas(NbField + 25) = "FCalendarCode='" & calendarcode.Value & "'"
        Else
            GRCI.CR.FFormulas(NbField + 25) = "FCalendarCode=''"
        End If

        'Detail group
        GRCI.CR.FFormulas(NbField + 26) = "FDetailGroup='" & IIf(DetailGroup, 1, 0) & "'"

        'Symbole Place
        GRCI.CR.FFormulas(NbField + 27) = "FSymbolPlace='" & IIf(UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

        'Report name
        B = Config.ReadString("PaymentHisto", "Report", "", PathName, False)
        ' The report file name is read from setting Report in section PaymentHisto, with an empty
        ' default, and joined to G7Path with a backslash. A missing setting leaves the path ending
        ' in the backslash.
        GRCI.CR.ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & PathName
        ' The destination is passed through unchanged, and the viewer window opens maximized.
        GRCI.CR.Destination = destination
        GRCI.CR.WindowState = System.Windows.Forms.FormWindowState.Maximized

        ' Initialisation du logiciel d'edition
        GRCI.InitCR()
        ' InitCR is called only after every formula, the parameter, the file name and the
        ' destination are set; Action is then set to 1.
        GRCI.CR.Action = 1
    End Sub

    ''' <summary>
    ''' Loads every row of TCurrency into Currencies, keyed by trimmed code, and returns the query
    ''' result. Make uses this for foreign-currency formats and currency-group labels.
    ''' </summary>
    Private Function MakeCurrencies() As Boolean
        Dim Query As String
        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim B As Boolean
        Dim C As GData.GCurrency

        Query = "SELECT Code, Label, CodeAlpha, Format"

        Query = Query & " FROM TCurrency"

        ' Runs on the GD connection. On failure nothing is loaded, and the False result reaches
        ' Make through the AndAlso chain.
        B = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(Query, RS)

        If B Then
            While Not RS.EOF
                C = New GData.GCurrency

                C.Code.Value = RS.rdoColumns("Code").Value
                C.Label.SQLToVB(RS.rdoColumns("Label").Value)
                ' CodeAlpha and Format are trimmed, while Code is stored as read; only the
                ' collection key is trimmed, which matches the trimmed lookups in Make.
                C.CodeAlpha.Value = Trim(RS.rdoColumns("CodeAlpha").Value)
                C.CFormat.Value = Trim(RS.rdoColumns("Format").Value)

                ' A Collection key must be unique, so a repeated trimmed code raises an error
                ' here.
                Currencies.Add(C, Trim(RS.rdoColumns("Code").Value), Nothing, Nothing)

                RS.MoveNext()
            End While
        End If

        ' Closed whether or not the query succeeded, provided a result set was returned.
        If RS IsNot Nothing Then
            RS.Close()
        End If

        Return B
    End Function

    ''' <summary>
    ''' Loads every row of PaymentType into Ps, keyed by code, and returns the query result. Make
    ''' looks each grouped row up by its trimmed PaymentTypeCode and stops with EErrPaymentNotFound
    ''' when the lookup finds nothing.
    ''' </summary>
    Private Function MakePaymentType() As Boolean
        Dim Query As String
        Dim RS As GBasic.GMDBResultSet = Nothing
        Dim B As Boolean
        Dim P As GData.GPaymentType

        Query = "SELECT Code, Label, DisplayOrder"

        Query = Query & " FROM PaymentType"

        B = UpgradeSupport.GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(Query, RS)

        If B Then
            While Not RS.EOF
                P = New GData.GPaymentType

                P.Label.SQLToVB(RS.rdoColumns("Label").Value)
                P.Code.SQLToVB(RS.rdoColumns("Code").Value)
                ' DisplayOrder becomes OrderPaymentType on each report row and, zero-padded to two
                ' characters, the sort key when grouping by payment type.
                P.DisplayOrder = RS.rdoColumns("DisplayOrder").Value

                ' Keyed by the code after SQLToVB. A duplicate code raises an error from
                ' Collection.Add.
                Ps.Add(P, P.Code.Value, Nothing, Nothing)

                RS.MoveNext()
            End While
        End If

        If RS IsNot Nothing Then
            RS.Close()
        End If

        ' Returns the query result alone; an empty PaymentType table still returns True and leaves
        ' Ps empty.
        Return B
    End Function
End Class
