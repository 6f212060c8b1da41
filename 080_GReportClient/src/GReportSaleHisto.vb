' Builds a sales-history report from ticket sales. Make queries the sales of one ticket company,
' filters and enriches each grouped row in memory, and writes it through a GRSaleHisto record;
' Header and Edit fill the report engine's formula slots and start the report. Make picks one of
' three SQL builders (MakeWithBadge, MakeWithCard, MakeWithoutBadge), each returning a UNION of
' grouped SELECTs whose extra grouping columns come from Regroup and RegroupBy and whose family
' join comes from AddFamilyFrom. For every kept row FillData turns each of up to three grouping
' criteria into a code and label pair, reading the label collections Col2, Col4 and Col6 that Make
' loads first and raising the PNumBadge parameter that Make resets to 0. Header sets formula slots
' 0 to 4 and Edit slots 6 to 29 before launching with InitCR and Action = 1.
Imports GBasic
Imports GData
Imports GGCLient
Imports GUI
Imports GReportClient.GDeclaration
Public Class GReportSaleHisto
    Private Const TABU As Short = 22
    ''' <summary>
    ''' Width passed to GB.Tabul for the end-date label in Header.
    ''' </summary>
    Private Const TABUP As Short = 8
    ''' <summary>
    ''' Width passed to GB.Tabul for the begin-date or calendar label and for every filter label in
    ''' Header, so those labels share one width.
    ''' </summary>
    Private Const TABUC As Short = 17
    ''' <summary>
    ''' SQL expression for the more-info value, which only resolves where ClientSaleMoreInfo is
    ''' aliased MI in the query or subquery it is placed in. It becomes SerialNum in Regroup and a
    ''' GROUP BY term in RegroupBy, it is joined to H.NumBadge, and badge and card criteria are
    ''' applied to it.
    ''' </summary>
    Dim MI_Info As String = "MI.Info"
    ''' <summary>
    ''' Label lookup tables for the first, second and third grouping criteria. Make loads them
    ''' through MakeColLabel before reading rows, and FillData searches them with a key built from
    ''' company and code, writing the hit into Repo.Col2, Col4 or Col6. Col4 and Col6 are loaded
    ''' only when NbGrp reaches 2 or 3, matching the FillData calls that read them.
    ''' </summary>
    Private Col2 As New GCollectionGBString
    Private Col4 As New GCollectionGBString
    Private Col6 As New GCollectionGBString
    '''''''''''''''''''''''''''''''' Report 1
    Public Function Make _
    (ByRef Company As GBString, _
     ByRef Codes As GCollectionGCriteria, ByRef Names As GCollectionGCriteria, ByRef Surnames As GCollectionGCriteria _
     , ByRef Types As GCollectionGCriteria, ByRef Badges As GCollectionGCriteria, ByRef Cards As GCollectionGCriteria _
     , ByRef Tickets As GCollectionGCriteria, ByRef Units As GCollectionGCriteria, ByRef ProductTypes As GCollectionGCriteria _
     , ByRef CustomerTypes As GCollectionGCriteria, ByRef Validities As GCollectionGCriteria, ByRef PGs As GCollectionGCriteria _
     , ByRef CCs As GCollectionGCriteria, ByRef Families As GCollectionGCriteria, ByRef DateDeb As GBDate, ByRef DateEnd As GBDate _
     , ByRef calendarcode As GBString _
     , ByRef grp1 As EJounalGrpCriteria, ByRef grp2 As EJounalGrpCriteria, ByRef grp3 As EJounalGrpCriteria _
     , ByRef NbGrp As Short, ByRef Detail As Boolean, ByRef DetailGroup As Boolean, ByVal StatusBar As GUI.GStatusBar) As Boolean

        ' Make holds the result of the last step that assigned it: the query call, the header and
        ' label steps, or the last AddNew; the Access checks return False before anything else
        ' runs. RsSelect starts as Nothing so that both the early-exit test and the final Close
        ' can check it.
        Dim RsSelect As GMDBResultSet = Nothing
        ' One record object serves every row: its fields are overwritten and AddNew(False) is
        ' called for each kept row, with Label replaced by a new GBString on each iteration.
        Dim Repo As New GRSaleHisto
        '** requetes
        Dim ReqInit As String
        Dim ReqLimits As String
        '** variables de saisie
        Dim Total As Double
        Dim EuroTotal As Double
        Dim TmpSNum As New GBString
        ' Counts the rows for which AddNew returned True.
        Dim Cpt As Integer
        Dim Cols As New GCollectionGBString
        Dim LastDate As New GBDate
        Dim CalendarName As String = ""
        ' LastDate and Period are reused across rows. Without a calendar code FindSalePeriod is
        ' never called, so Period keeps the values of its New GPeriod and every row copies those
        ' into the period columns.
        Dim Period As New GPeriod
        ' Per-row acceptance flag; each later check runs only while it is still True, so the first
        ' failing check decides the row.
        Dim NextIsValid As Boolean = True
        Dim Ticket As GTicket = Nothing
        ' Assigned from Trim of the TicketUsage column, which Visual Basic converts implicitly
        ' from String to Integer.
        Dim TicketUsage As Integer
        ' Include and exclude code lists for the ticket attributes that are not filtered in SQL;
        ' GetCodesInCriterion fills one pair per criterion collection, and ValidateValueInFilter
        ' tests the ticket's value against each pair.
        Dim requiredProductTypes As List(Of String)
        Dim requiredProductTypesEx As List(Of String)
        Dim requiredCustomerTypes As List(Of String)
        Dim requiredCustomerTypesEx As List(Of String)
        Dim requiredUnits As List(Of String)
        Dim requiredUnitsEx As List(Of String)
        Dim requiredValidities As List(Of String)
        Dim requiredValiditiesEx As List(Of String)


        ' On an Access database two combinations are refused before any table or query is touched:
        ' family grouping or filtering (message 72) and badge input together with card input
        ' (message 77). Both set a fatal error on GRCI.Error and return False, so
        ' DeleteAllGRSaleHisto is not reached.
        If GGC.BaseType = EDBDriverType.EAccess Then
            ' IsFamily is True exactly when AddFamilyFrom would add a Member or Family join.
            If Me.IsFamily(grp1, grp2, grp3, Families) Then
                GRCI.Error.InitWithString(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 72), EErrorLevel.EErrorFatal, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                Return False
            End If
            ' IsBadgeAndCard is True when a badge input and a card input are both present; on
            ' other databases that case goes to MakeWithBadge, which adds a second more-info alias
            ' MI1 for the card filter.
            If Me.IsBadgeAndCard(grp1, grp2, grp3, Badges, Cards) Then
                GRCI.Error.InitWithString(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 77), EErrorLevel.EErrorFatal, Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "", "", 0, "")
                Return False
            End If
        End If
        ' Make is reassigned by each step below. The results of DeleteAllGRSaleHisto and
        ' MakeTMPPeriods are replaced by the query result, so neither decides whether rows are read.
        Make = True
        '** creation requete
        ReqInit = ""
        '** creation du REQEST
        ReqLimits = ""
        ' Runs before the query and before any AddNew, so the rows written below are the only ones
        ' this call adds.
        Make = GGlobal.MRSaleHisto.DeleteAllGRSaleHisto(True)
        ' With a calendar code, MakeTMPPeriods receives S.AccountingDate as the column to test and
        ' returns in CalendarName the WHERE text that every builder appends instead of the
        ' DateDeb/DateEnd range. Without one, CalendarName stays empty and the date range is used.
        If calendarcode IsNot Nothing Then
            Make = GGlobal.MakeTMPPeriods(Company, calendarcode, "S.AccountingDate", CalendarName)
        End If
        ' Each limit fragment is appended right after the other WHERE conditions in every UNION
        ' branch, so it names columns through the aliases C, S and M that each branch defines. M
        ' is defined by AddFamilyFrom, which joins Member AS M whenever Families is not Nothing.
        ReqLimits = ReqLimits + GGlobal.MakeLimit(Codes, "C.Code")
        ReqLimits = ReqLimits + GGlobal.MakeLimit(Names, "C.Name")
        ReqLimits = ReqLimits + GGlobal.MakeLimit(Surnames, "C.Surname")
        ReqLimits = ReqLimits + GGlobal.MakeLimit(Types, "C.ClientType")
        ReqLimits = ReqLimits + GGlobal.MakeLimit(PGs, "S.PriceGroupCode")
        ' Ticket criteria need both the ticket code column and the usage column.
        ReqLimits = ReqLimits + GGlobal.MakeTicketLimit(Tickets, "S.TicketCode", "S.TicketUsage")
        ReqLimits = ReqLimits + GGlobal.MakeCCLimit(CCs, "S.ContractCustomerCode")
        ReqLimits = ReqLimits + GGlobal.MakeLimitForLeftJoin(Families, "M.Family_Code")

        ' Badge input takes priority: any badge criteria or badge grouping selects MakeWithBadge,
        ' even when card input is also present. For example Badges Nothing with grp2 = EJGCNumCard
        ' selects MakeWithCard, and no badge or card input at all selects MakeWithoutBadge. The
        ' conditions use Or, so every comparison is evaluated.
        If Badges IsNot Nothing _
                Or grp1 = EJounalGrpCriteria.EJGCNumBadge _
                Or grp2 = EJounalGrpCriteria.EJGCNumBadge _
                Or grp3 = EJounalGrpCriteria.EJGCNumBadge _
                Then

            ' Cards is passed along so the badge query can also restrict by card numbers through
            ' the MI1 alias.
            ReqInit = Me.MakeWithBadge _
                    (CompanyCode:=Company, calendarcode:=calendarcode, grp1:=grp1, grp2:=grp2, grp3:=grp3, NbGrp:=NbGrp _
                    , Badges:=Badges, Cards:=Cards, DateDeb:=DateDeb, DateEnd:=DateEnd _
                    , reqPeriods:=CalendarName, reqLimits:=ReqLimits, Families:=Families _
                    )

        Else
            If Cards IsNot Nothing _
                    Or grp1 = EJounalGrpCriteria.EJGCNumCard _
                    Or grp2 = EJounalGrpCriteria.EJGCNumCard _
                    Or grp3 = EJounalGrpCriteria.EJGCNumCard _
                    Then
                ReqInit = Me.MakeWithCard _
                (CompanyCode:=Company _
                , calendarcode:=calendarcode _
                , grp1:=grp1 _
                , grp2:=grp2 _
                , grp3:=grp3 _
                , NbGrp:=NbGrp _
                , Cards:=Cards _
                , DateDeb:=DateDeb _
                , DateEnd:=DateEnd _
                , reqPeriods:=CalendarName _
                , reqLimits:=ReqLimits _
                , Families:=Families _
                )
            Else
                ' Reached only with Badges and Cards both Nothing, since either one being set
                ' selects a branch above.
                ReqInit = Me.MakeWithoutBadge _
                (CompanyCode:=Company _
                , calendarcode:=calendarcode _
                , grp1:=grp1 _
                , grp2:=grp2 _
                , grp3:=grp3 _
                , NbGrp:=NbGrp _
                , Badges:=Badges _
                , Cards:=Cards _
                , DateDeb:=DateDeb _
                , DateEnd:=DateEnd _
                , reqPeriods:=CalendarName _
                , reqLimits:=ReqLimits _
                , Families:=Families _
                )
            End If
        End If

        ' A failed execution or a missing result set ends Make at once, with Make holding whatever
        ' the query call returned; no row has been added at that point.
        Make = GGC.ExecuteQueryWithResultNoNbr(ReqInit, RsSelect)
        If (Not Make) Or (RsSelect Is Nothing) Then
            Exit Function
        End If
        '** creation de la requete
        '** creation du ENTETE
        Make = GGlobal.MakeTs(Company, Tickets, Cols)
        Make = GGlobal.MakeColLabel(Me.Col2, Company, grp1) AndAlso Make
        ' Label tables for groups two and three are loaded only when those groups are in use,
        ' matching the FillData calls in the row loop.
        If NbGrp >= 2 Then
            Make = GGlobal.MakeColLabel(Me.Col4, Company, grp2) AndAlso Make
        End If
        If NbGrp >= 3 Then
            Make = GGlobal.MakeColLabel(Me.Col6, Company, grp3) AndAlso Make
        End If
        ' Product type, customer type, unit and validity are filtered in memory against the
        ' GTicket loaded for each row rather than in SQL. Each criterion collection is split into
        ' a list of required codes and a list of excluded codes.
        requiredProductTypes = New List(Of String)
        requiredProductTypesEx = New List(Of String)
        GGlobal.GetCodesInCriterion(ProductTypes, requiredProductTypes, requiredProductTypesEx)
        requiredCustomerTypes = New List(Of String)
        requiredCustomerTypesEx = New List(Of String)
        GGlobal.GetCodesInCriterion(CustomerTypes, requiredCustomerTypes, requiredCustomerTypesEx)
        requiredUnits = New List(Of String)
        requiredUnitsEx = New List(Of String)
        GGlobal.GetCodesInCriterion(Units, requiredUnits, requiredUnitsEx)
        requiredValidities = New List(Of String)
        requiredValiditiesEx = New List(Of String)
        GGlobal.GetCodesInCriterion(Validities, requiredValidities, requiredValiditiesEx)

        '** creation de la requete
        If Make Then

            ' Reset to 0 before the loop; FillData switches PNumBadge to 1 when a badge or card
            ' group writes a non-empty serial number, so after the loop the flag tells the report
            ' whether any serial number appears.
            GRCI.CR.ParameterFields(0) = "PNumBadge;0;TRUE"
            ' The loop runs until end of data or until Make turns False.
            While Not RsSelect.EOF And Make
                Repo.Label = New GBString()
                '** nouvelle ligne
                Repo.Label.SQLToVB(RsSelect.rdoColumns("TicketLabel").Value)
                ' A row is dropped when its ticket label is empty or when both Quantity and
                ' SAmount are zero. For example, with a non-empty label, Quantity 0 and SAmount
                ' 12.5 is kept while Quantity 0 and SAmount 0 is dropped. And is used rather than
                ' AndAlso, so every operand is evaluated, including both CDbl conversions.
                If Not ((Repo.Label IsNot Nothing) And (Repo.Label.Value <> "") And ((CDbl(RsSelect.rdoColumns("Quantity").Value) <> 0) Or (CDbl(RsSelect.rdoColumns("SAmount").Value) <> 0))) Then
                    NextIsValid = False
                Else
                    NextIsValid = True
                End If
                '** et peut etre l'insertion
                If NextIsValid Then
                    ' With a calendar code the row must also fall in a sale period: FindSalePeriod
                    ' looks up AccountingDate and fills Period, which is copied into the record
                    ' below. Every builder selects AccountingDate whenever a calendar code is
                    ' given.
                    If calendarcode IsNot Nothing Then
                        LastDate.Value = CDate(RsSelect.rdoColumns("AccountingDate").Value)
                        NextIsValid = GGlobal.FindSalePeriod(LastDate, Period)
                    End If
                    If NextIsValid Then
                        '** test de l appartenance a un etat
                        Ticket = GDataProxy.GetTicket(New GBString(GGlobal.TrimObj(RsSelect.rdoColumns("TicketCompanyCode").Value)), New GBString(GGlobal.TrimObj(RsSelect.rdoColumns("TicketCode").Value)), CShort(GGlobal.TrimObj(RsSelect.rdoColumns("TicketMinUnit").Value)))
                        TicketUsage = Trim(RsSelect.rdoColumns("TicketUsage").Value)

                        NextIsValid = (Ticket IsNot Nothing)

                        If NextIsValid Then
                            ' The ticket's codes are upper-cased before each test, and each filter
                            ' runs only if the previous one passed.
                            NextIsValid = ValidateValueInFilter(Ticket.ProductType_Code.Value.ToUpper(), requiredProductTypes, requiredProductTypesEx)
                        End If
                        If NextIsValid Then
                            NextIsValid = ValidateValueInFilter(Ticket.CustomerType_Code.Value.ToUpper(), requiredCustomerTypes, requiredCustomerTypesEx)
                        End If
                        If NextIsValid Then
                            NextIsValid = ValidateValueInFilter(Ticket.Unit_Code.Value.ToUpper(), requiredUnits, requiredUnitsEx)
                        End If
                        If NextIsValid Then
                            ' The validity key is the upper-cased unit code followed by the usage
                            ' without padding: unit "D" with usage 3 gives "D3", whereas the
                            ' Ticket column and the time group code pad the usage to "03".
                            NextIsValid = ValidateValueInFilter(String.Concat(Ticket.Unit_Code.Value.ToUpper(), TicketUsage.ToString()), requiredValidities, requiredValiditiesEx)
                        End If
                    End If


                End If

                ' Only rows that passed every check are stored; the other rows skip AddNew and
                ' leave Make unchanged.
                If NextIsValid Then
                        '** sauvegarde des valeurs
                        
                        Repo.PeriodStartDate.Value = Period.StartDate.Value
                        ' Period comes from FindSalePeriod when a calendar code is used; otherwise
                        ' it is the untouched New GPeriod.
                        Repo.PeriodEndDate.Value = Period.EndDate.Value
                        Repo.PeriodLabel.Value = Period.PeriodType_Code.Value
                        Repo.CompanyCode.SQLToVB(RsSelect.rdoColumns("TicketCompanyCode").Value)
                        Repo.PriceGroupCode.Value = GGlobal.TrimObj(RsSelect.rdoColumns("PriceGroupCode").Value)
                        ' Ticket code plus usage padded to two digits, for example code "T1" with
                        ' usage 3 gives "T103".
                        Repo.Ticket.Value = Ticket.Code.Value & TicketUsage.ToString("00")
                        Repo.Price.Value = CDbl(RsSelect.rdoColumns("TicketPrice").Value)
                        Repo.Quantity = CInt(RsSelect.rdoColumns("Quantity").Value)
                        Repo.Amount.Value = CDbl(RsSelect.rdoColumns("SAmount").Value)
                    ' With a second currency, price and amount are converted from the main
                    ' currency into EuroPrice and EuroAmount. A failed Convert sets Make to False
                    ' and leaves that field as it was, but the AddNew below reassigns Make, so a
                    ' conversion failure alone does not stop the loop.
                    If GDataGDGlobal.GD.SecondCurrency IsNot Nothing Then
                        Make = GDataGDGlobal.GD.MainCurrency.Convert(Repo.Price.Value, GDataGDGlobal.GD.SecondCurrency, EuroTotal)
                        If Make Then
                            Repo.EuroPrice.Value = EuroTotal
                        End If
                        Make = GDataGDGlobal.GD.MainCurrency.Convert(Repo.Amount.Value, GDataGDGlobal.GD.SecondCurrency, Total)
                        If Make Then
                            Repo.EuroAmount.Value = Total
                        End If
                    End If
                    ' Reset to 1 for each row; FillData may replace it with the badge validity for
                    ' badge or card groups.
                    Repo.Valid = 1
                        '** Info de detail
                        If DetailGroup Then
                            Me.FillData _
                        (grp:=grp1, detail:=Detail, myResult:=RsSelect, Ticket:=Ticket, TicketUsage:=TicketUsage, LabelList:=Col2 _
                        , ValidState:=Repo.Valid, colCode:=Repo.Col1, colLabel:=Repo.Col2 _
                        )
                        If NbGrp >= 2 Then
                            Me.FillData _
                        (grp:=grp2, detail:=Detail, myResult:=RsSelect, Ticket:=Ticket, TicketUsage:=TicketUsage, LabelList:=Col4 _
                                , ValidState:=Repo.Valid, colCode:=Repo.Col3, colLabel:=Repo.Col4 _
                        )
                    Else
                        Repo.Col3.Value = ""
                        Repo.Col4.Value = ""
                    End If
                    If NbGrp >= 3 Then
                        Me.FillData _
                (grp:=grp3, detail:=Detail, myResult:=RsSelect, Ticket:=Ticket, TicketUsage:=TicketUsage, LabelList:=Col6 _
                        , ValidState:=Repo.Valid, colCode:=Repo.Col5, colLabel:=Repo.Col6 _
                )
                    Else
                        Repo.Col5.Value = ""
                        Repo.Col6.Value = ""
                    End If
                End If
                ' A False from AddNew ends the loop on this row, because MoveNext and the While
                ' condition both depend on Make.
                Make = Repo.AddNew(False)
                If Make Then
                    Cpt = Cpt + 1
                End If
            End If

            If Make Then
                RsSelect.MoveNext()
            End If
        End While
        End If
        ' The result set is closed on every path that reaches here, including when the label steps
        ' failed and no row was read.
        If RsSelect IsNot Nothing Then
            RsSelect.Close()
        End If
        GBasicGBGlobal.GB.FSystem.Sleep(500)
    End Function
    ''' <summary>
    ''' Sets one grouping criterion's code and label for the current row. The code comes from the
    ''' ticket or from a result column; the label is the formatted date, the ticket label, a
    ''' validity label, or a lookup of ReqParam in LabelList. For example EJGCProduct with
    ''' ProductType_CompanyCode "C1" and ProductType_Code "P" gives code "P" and the label stored
    ''' under "C1P". For badge and card groups it may also change ValidState.
    ''' </summary>
    Private Sub FillData _
    (ByVal grp As GDeclaration.EJounalGrpCriteria, ByVal detail As Boolean, ByVal myResult As GMDBResultSet _
    , ByVal Ticket As GData.GTicket, ByVal TicketUsage As Integer, ByVal LabelList As GCollectionGBString _
    , ByRef ValidState As GDeclaration.EValidState, ByRef colCode As GBasic.GBString, ByRef colLabel As GBasic.GBString _
    )
        ' Lookup key for LabelList; several cases set it to an empty string and still reach the
        ' lookup below.
        Dim ReqParam As New GBString

        Select Case grp
            Case EJounalGrpCriteria.EJGCTime
                ' Time groups use the unit code plus usage padded to two digits, so unit "D" with
                ' usage 3 gives "D03".
                colCode.Value = Ticket.Unit_Code.Value & TicketUsage.ToString("00")
            Case EJounalGrpCriteria.EJGCProduct
                colCode.Value = Ticket.ProductType_Code.Value
                ReqParam.Value = Ticket.ProductType_CompanyCode.Value & Ticket.ProductType_Code.Value
            Case EJounalGrpCriteria.EJGCCustomer
                colCode.Value = Ticket.CustomerType_Code.Value
                ReqParam.Value = Ticket.CustomerType_CompanyCode.Value & Ticket.CustomerType_Code.Value
            Case EJounalGrpCriteria.EJGCProductCustomer
                colCode.Value = Ticket.ProductType_Code.Value & Ticket.CustomerType_Code.Value
                ' The combined product and customer key uses the ticket's own company code, while
                ' the single product and customer keys use the type's company code.
                ReqParam.Value = Ticket.CompanyCode.Value & Ticket.ProductType_Code.Value & Ticket.CustomerType_Code.Value
            Case EJounalGrpCriteria.EJGCTicket
                colCode.Value = Ticket.Code.Value & TicketUsage.ToString("00")
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCDate
                ' Date groups read AccountingDate, which the builders select whenever a date group
                ' is chosen; the code uses DateFormatStringRevDB, the label DateFormatString, and
                ' the label Select below leaves that label as set here.
                Dim d As New GBDate(CDate(myResult.rdoColumns("AccountingDate").Value))
                colCode.Value = d.DateFormatStringRevDB
                colLabel.Value = d.DateFormatString
            Case EJounalGrpCriteria.EJGCPriceGroup
                ' Price group and contract customer keys are the trimmed ticket company code
                ' followed by the code read from the row.
                colCode.SQLToVB(myResult.rdoColumns("PriceGroupCode").Value)
                ReqParam.Value = GGlobal.TrimObj(myResult.rdoColumns("TicketCompanyCode").Value) & colCode.Value
            Case EJounalGrpCriteria.EJGCContractCustomer
                colCode.SQLToVB(myResult.rdoColumns("ContractCustomerCode").Value)
                ReqParam.Value = GGlobal.TrimObj(myResult.rdoColumns("TicketCompanyCode").Value) & colCode.Value
            Case EJounalGrpCriteria.EJGCVoucher
                colCode.SQLToVB(myResult.rdoColumns("Voucher").Value)
                ' Voucher and VAT codes become display text by prefixing message 65 or 64; the VAT
                ' case also converts RateTax to Double and appends " %".
                colCode.Value = GGlobal.MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 65) & " " & colCode.Value
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCVATRate
                colCode.SQLToVB(CDbl(GGlobal.TrimObj(myResult.rdoColumns("RateTax").Value)))
                colCode.Value = GGlobal.MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 64) & " " & colCode.Value & " %"
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCClientCode
                colCode.SQLToVB(myResult.rdoColumns("Code").Value)
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCClientName
                colCode.SQLToVB(myResult.rdoColumns("Name").Value)
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCClientSurname
                colCode.SQLToVB(myResult.rdoColumns("Surname").Value)
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCClientNameSurname
                ' Each part is trimmed and the parts are joined with one space; the code, name and
                ' surname case below works the same way with three parts.
                colCode.SQLToVB(GGlobal.TrimObj(myResult.rdoColumns("Name").Value) & " " & GGlobal.TrimObj(myResult.rdoColumns("Surname").Value))
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCClientType
                colCode.SQLToVB(myResult.rdoColumns("ClientType").Value)
                ReqParam.Value = ""
            ' BValid is H.Valid for rows from BadgeHisto, the constant -2 for more-info rows
            ' without a history match, and NULL in the branch with no serial number. NULL leaves
            ' ValidState at 1; any other value goes through CBool and BValid, so -2 gives EVSValid
            ' and only a false H.Valid gives EVSBlocked.
            Case EJounalGrpCriteria.EJGCNumBadge, EJounalGrpCriteria.EJGCNumCard
                If Not IsDBNull(myResult.rdoColumns("BValid").Value) Then
                    ValidState = BValid(CBool(myResult.rdoColumns("BValid").Value))
                End If
                colCode.SQLToVB(myResult.rdoColumns("SerialNum").Value)
                ' Any non-empty serial number raises the PNumBadge flag that Make reset to 0
                ' before the loop.
                If colCode.Value <> "" Then
                    GGlobal.GRCI.CR.ParameterFields(0) = "PNumBadge;1;TRUE"
                End If
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                colCode.SQLToVB(GGlobal.TrimObj(myResult.rdoColumns("Code").Value) & " " & GGlobal.TrimObj(myResult.rdoColumns("Name").Value) & " " & GGlobal.TrimObj(myResult.rdoColumns("Surname").Value))
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCFamilyCode
                colCode.SQLToVB(myResult.rdoColumns("Family_Code").Value)
                ReqParam.Value = ""
            Case EJounalGrpCriteria.EJGCFamilyName
                colCode.SQLToVB(myResult.rdoColumns("Label").Value)
                ReqParam.Value = ""
        End Select
        ' Date groups keep the label set above; ticket groups take the ticket label only when
        ' detail is off and otherwise leave colLabel as it was; time groups ask
        ' FindBestValidityLabel with the unit and usage; every other criterion looks up ReqParam
        ' in LabelList.
        Select Case grp
            Case EJounalGrpCriteria.EJGCDate
            Case EJounalGrpCriteria.EJGCTicket
                If Not detail Then
                    colLabel.Value = Ticket.Label.Value
                End If
            Case EJounalGrpCriteria.EJGCTime
                colLabel.Value = FindBestValidityLabel(Ticket.Unit_CompanyCode.Value, Ticket.Unit_Code.Value, TicketUsage)
            Case Else
                colLabel.Value = GGlobal.FindStringValue(LabelList, ReqParam.Value)
        End Select

    End Sub
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function Regroup(ByRef NbGrp As Short, ByRef grp1 As EJounalGrpCriteria, ByRef grp2 As EJounalGrpCriteria, ByRef grp3 As EJounalGrpCriteria, ByRef Field As GDeclaration.ESerialNumber) As String
        ' Builds the extra SELECT columns for the chosen grouping criteria. Criteria whose values
        ' come from the GTicket or from base columns every builder already selects (time, product,
        ' customer, product-customer, ticket, date, price group, voucher, VAT rate) add nothing.
        ' For a badge or card group, Field decides: ESNBadgeHisto adds H.NumBadge and H.Valid,
        ' ESNMoreInfo MI.Info with -2, ESNNull two NULLs, any other value nothing. For example
        ' grp1 EJGCClientName, grp2 EJGCNumBadge, NbGrp 2 and ESNMoreInfo give ", C.Name, MI.Info
        ' AS SerialNum,(-2) AS BValid".
        Dim Req As String = ""

        ' Ajoute le premier champ de chaque grp dans la requete

        Select Case grp1
            Case EJounalGrpCriteria.EJGCClientCode
                Req = Req & ", C.Code"
            Case EJounalGrpCriteria.EJGCClientName
                Req = Req & ", C.Name"
            Case EJounalGrpCriteria.EJGCClientSurname
                Req = Req & ", C.Surname"
            Case EJounalGrpCriteria.EJGCClientNameSurname
                Req = Req & ", C.Name, C.Surname"
            Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                Req = Req & ", C.Code, C.Name, C.Surname"
            Case EJounalGrpCriteria.EJGCClientType
                Req = Req & ", C.ClientType"
            Case EJounalGrpCriteria.EJGCNumBadge, EJounalGrpCriteria.EJGCNumCard
                ' Each of the three serial modes adds exactly two columns, so the SerialNum and
                ' BValid positions line up across the UNION branches.
                Select Case Field
                    Case GDeclaration.ESerialNumber.ESNBadgeHisto
                        Req = Req & ", (H.NumBadge) AS SerialNum, (H.Valid) AS BValid"
                    Case GDeclaration.ESerialNumber.ESNMoreInfo
                        Req = Req & ", " & MI_Info & " AS SerialNum,(-2) AS BValid"
                    Case GDeclaration.ESerialNumber.ESNNull
                        Req = Req & ", NULL, NULL"
                End Select
            Case EJounalGrpCriteria.EJGCContractCustomer
                Req = Req & ", S.ContractCustomerCode"
            Case EJounalGrpCriteria.EJGCFamilyCode
                Req = Req & ",M.Family_Code"
            Case EJounalGrpCriteria.EJGCFamilyName
                Req = Req & ", F.Label"
        End Select
        ' Groups two and three use the same mapping as group one and are added only when NbGrp
        ' reaches 2 or 3.
        If NbGrp >= 2 Then
            ' Ajoute le second champ de chaque grp dans la requete
            Select Case grp2
                Case EJounalGrpCriteria.EJGCClientCode
                    Req = Req & ", C.Code"
                Case EJounalGrpCriteria.EJGCClientName
                    Req = Req & ", C.Name"
                Case EJounalGrpCriteria.EJGCClientSurname
                    Req = Req & ", C.Surname"
                Case EJounalGrpCriteria.EJGCClientNameSurname
                    Req = Req & ", C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                    Req = Req & ", C.Code, C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientType
                    Req = Req & ", C.ClientType"
                Case EJounalGrpCriteria.EJGCNumBadge, EJounalGrpCriteria.EJGCNumCard
                    Select Case Field
                        Case GDeclaration.ESerialNumber.ESNBadgeHisto
                            Req = Req & ", (H.NumBadge) AS SerialNum, (H.Valid) AS BValid"
                        Case GDeclaration.ESerialNumber.ESNMoreInfo
                            Req = Req & ", " & MI_Info & " AS SerialNum,(-2) AS BValid"
                        Case GDeclaration.ESerialNumber.ESNNull
                            Req = Req & ", NULL, NULL"
                    End Select
                Case EJounalGrpCriteria.EJGCContractCustomer
                    Req = Req & ", S.ContractCustomerCode"
                Case EJounalGrpCriteria.EJGCFamilyCode
                    Req = Req & ",M.Family_Code"
                Case EJounalGrpCriteria.EJGCFamilyName
                    Req = Req & ", F.Label"
            End Select
        End If
        If NbGrp >= 3 Then
            ' Ajoute le troisieme champ de chaque grp dans la requete
            Select Case grp3
                Case EJounalGrpCriteria.EJGCClientCode
                    Req = Req & ", C.Code"
                Case EJounalGrpCriteria.EJGCClientName
                    Req = Req & ", C.Name"
                Case EJounalGrpCriteria.EJGCClientSurname
                    Req = Req & ", C.Surname"
                Case EJounalGrpCriteria.EJGCClientNameSurname
                    Req = Req & ", C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                    Req = Req & ", C.Code, C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientType
                    Req = Req & ", C.ClientType"
                Case EJounalGrpCriteria.EJGCNumBadge, EJounalGrpCriteria.EJGCNumCard
                    Select Case Field
                        Case GDeclaration.ESerialNumber.ESNBadgeHisto
                            Req = Req & ", (H.NumBadge) AS SerialNum, (H.Valid) AS BValid"
                        Case GDeclaration.ESerialNumber.ESNMoreInfo
                            Req = Req & ", " & MI_Info & " AS SerialNum,(-2) AS BValid"
                        Case GDeclaration.ESerialNumber.ESNNull
                            Req = Req & ", NULL, NULL"
                    End Select
                Case EJounalGrpCriteria.EJGCContractCustomer
                    Req = Req & ", S.ContractCustomerCode"
                Case EJounalGrpCriteria.EJGCFamilyCode
                    Req = Req & ",M.Family_Code"
                Case EJounalGrpCriteria.EJGCFamilyName
                    Req = Req & ", F.Label"
            End Select
        End If
        Regroup = Req
    End Function
    ''' <summary>
    ''' Produces the GROUP BY terms that match Regroup's SELECT columns for the same arguments,
    ''' without aliases. Constants need no grouping, so ESNMoreInfo adds only MI.Info and ESNNull
    ''' adds nothing. For example grp1 EJGCClientNameSurname, grp2 EJGCNumBadge, NbGrp 2 and
    ''' ESNBadgeHisto give ", C.Name, C.Surname, H.NumBadge, H.Valid". A criterion added to Regroup
    ''' needs the same column here, or the grouped SELECT would contain an ungrouped column.
    ''' </summary>
    Private Function RegroupBy _
    (ByRef NbGrp As Short, ByRef grp1 As EJounalGrpCriteria, ByRef grp2 As EJounalGrpCriteria, ByRef grp3 As EJounalGrpCriteria, ByRef Field As GDeclaration.ESerialNumber) As String
        Dim Req As String = ""
        ' Ajoute le premier champ de chaque grp dans la requete
        Select Case grp1
            Case EJounalGrpCriteria.EJGCClientCode
                Req = Req & ", C.Code"
            Case EJounalGrpCriteria.EJGCClientName
                Req = Req & ", C.Name"
            Case EJounalGrpCriteria.EJGCClientSurname
                Req = Req & ", C.Surname"
            Case EJounalGrpCriteria.EJGCClientNameSurname
                Req = Req & ", C.Name, C.Surname"
            Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                Req = Req & ", C.Code, C.Name, C.Surname"
            Case EJounalGrpCriteria.EJGCClientType
                Req = Req & ", C.ClientType"
            Case EJounalGrpCriteria.EJGCNumBadge, EJounalGrpCriteria.EJGCNumCard
                Select Case Field
                    Case GDeclaration.ESerialNumber.ESNBadgeHisto
                        Req = Req & ", H.NumBadge, H.Valid"
                    Case GDeclaration.ESerialNumber.ESNMoreInfo
                        Req = Req & ", " & MI_Info
                End Select
            Case EJounalGrpCriteria.EJGCContractCustomer
                Req = Req & ", S.ContractCustomerCode"
            Case EJounalGrpCriteria.EJGCFamilyCode
                Req = Req & ",M.Family_Code"
            Case EJounalGrpCriteria.EJGCFamilyName
                Req = Req & ", F.Label"
        End Select
        If NbGrp >= 2 Then
            ' Ajoute le second champ de chaque grp dans la requete
            Select Case grp2
                Case EJounalGrpCriteria.EJGCClientCode
                    Req = Req & ", C.Code"
                Case EJounalGrpCriteria.EJGCClientName
                    Req = Req & ", C.Name"
                Case EJounalGrpCriteria.EJGCClientSurname
                    Req = Req & ", C.Surname"
                Case EJounalGrpCriteria.EJGCClientNameSurname
                    Req = Req & ", C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                    Req = Req & ", C.Code, C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientType
                    Req = Req & ", C.ClientType"
                Case EJounalGrpCriteria.EJGCNumBadge, EJounalGrpCriteria.EJGCNumCard
                    Select Case Field
                        Case GDeclaration.ESerialNumber.ESNBadgeHisto
                            Req = Req & ", H.NumBadge, H.Valid"
                        Case GDeclaration.ESerialNumber.ESNMoreInfo
                            Req = Req & ", " & MI_Info
                    End Select
                Case EJounalGrpCriteria.EJGCContractCustomer
                    Req = Req & ", S.ContractCustomerCode"
                Case EJounalGrpCriteria.EJGCFamilyCode
                    Req = Req & ",M.Family_Code"
                Case EJounalGrpCriteria.EJGCFamilyName
                    Req = Req & ", F.Label"
            End Select
        End If
        If NbGrp >= 3 Then
            ' Ajoute le troisieme champ de chaque grp dans la requete
            Select Case grp3
                Case EJounalGrpCriteria.EJGCClientCode
                    Req = Req & ", C.Code"
                Case EJounalGrpCriteria.EJGCClientName
                    Req = Req & ", C.Name"
                Case EJounalGrpCriteria.EJGCClientSurname
                    Req = Req & ", C.Surname"
                Case EJounalGrpCriteria.EJGCClientNameSurname
                    Req = Req & ", C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                    Req = Req & ", C.Code, C.Name, C.Surname"
                Case EJounalGrpCriteria.EJGCClientType
                    Req = Req & ", C.ClientType"
                Case EJounalGrpCriteria.EJGCNumBadge, EJounalGrpCriteria.EJGCNumCard
                    Select Case Field
                        Case GDeclaration.ESerialNumber.ESNBadgeHisto
                            Req = Req & ", H.NumBadge, H.Valid"
                        Case GDeclaration.ESerialNumber.ESNMoreInfo
                            Req = Req & ", " & MI_Info
                    End Select
                Case EJounalGrpCriteria.EJGCContractCustomer
                    Req = Req & ", S.ContractCustomerCode"
                Case EJounalGrpCriteria.EJGCFamilyCode
                    Req = Req & ",M.Family_Code"
                Case EJounalGrpCriteria.EJGCFamilyName
                    Req = Req & ", F.Label"
            End Select
        End If
        RegroupBy = Req
    End Function
    ''' <summary>
    ''' Sets the report title, the column headings and options in formula slots 6 to 29, takes the
    ''' report file from configuration and starts the report; it reads no rows and only configures
    ''' GRCI.CR.
    ''' </summary>
    Public Sub Edit _
    (ByRef destination As GUI.GReportViewer.DestinationEnum _
    , ByRef grp1 As EJounalGrpCriteria, ByRef grp2 As EJounalGrpCriteria, ByRef grp3 As EJounalGrpCriteria _
     , ByRef NbGrp As Short, ByRef Detail As Boolean, ByRef DetailGroup As Boolean, ByRef RTitle As GBasic.GBString _
     , ByRef calendarcode As GBasic.GBString _
     )
        Dim Report As String = ""
        Dim Col As Short
        Dim Ret As Boolean = True

        ' A non-empty RTitle replaces the generated title. Otherwise, with DetailGroup, the title
        ' is the first group's message (0 to 17, 68 or 69) followed by the second and third
        ' groups' messages (18 to 35, 70 or 71) and message 36 when Detail is set; without
        ' DetailGroup it is message 37. For example grp1 EJGCProduct, grp2 EJGCDate, NbGrp 2 and
        ' Detail give messages 1, 23 and 36 joined by spaces.
        If RTitle.Value = "" Then
            If DetailGroup Then
                '** ajout du parametre du titre
                Select Case grp1
                    Case EJounalGrpCriteria.EJGCTime
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 0)
                    Case EJounalGrpCriteria.EJGCProduct
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 1)
                    Case EJounalGrpCriteria.EJGCCustomer
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 2)
                    Case EJounalGrpCriteria.EJGCProductCustomer
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 3)
                    Case EJounalGrpCriteria.EJGCTicket
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 4)
                    Case EJounalGrpCriteria.EJGCDate
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 5)
                    Case EJounalGrpCriteria.EJGCPriceGroup
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 6)
                    Case EJounalGrpCriteria.EJGCContractCustomer
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 7)
                    Case EJounalGrpCriteria.EJGCVoucher
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 8)
                    Case EJounalGrpCriteria.EJGCVATRate
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 9)
                    Case EJounalGrpCriteria.EJGCClientCode
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 10)
                    Case EJounalGrpCriteria.EJGCClientName
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 11)
                    Case EJounalGrpCriteria.EJGCClientSurname
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 12)
                    Case EJounalGrpCriteria.EJGCClientType
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 16)
                    Case EJounalGrpCriteria.EJGCNumBadge
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 17)
                    Case EJounalGrpCriteria.EJGCClientNameSurname
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 14)
                    Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 15)
                    Case EJounalGrpCriteria.EJGCNumCard
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 13)
                    Case EJounalGrpCriteria.EJGCFamilyCode
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 68)
                    Case EJounalGrpCriteria.EJGCFamilyName
                        GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 69)
                End Select
                If NbGrp >= 2 Then
                    Select Case grp2
                        Case EJounalGrpCriteria.EJGCTime
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 18)
                        Case EJounalGrpCriteria.EJGCProduct
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 19)
                        Case EJounalGrpCriteria.EJGCCustomer
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 20)
                        Case EJounalGrpCriteria.EJGCProductCustomer
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 21)
                        Case EJounalGrpCriteria.EJGCTicket
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 22)
                        Case EJounalGrpCriteria.EJGCDate
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 23)
                        Case EJounalGrpCriteria.EJGCPriceGroup
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 24)
                        Case EJounalGrpCriteria.EJGCContractCustomer
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 25)
                        Case EJounalGrpCriteria.EJGCVoucher
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 26)
                        Case EJounalGrpCriteria.EJGCVATRate
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 27)
                        Case EJounalGrpCriteria.EJGCClientCode
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 28)
                        Case EJounalGrpCriteria.EJGCClientName
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 29)
                        Case EJounalGrpCriteria.EJGCClientSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 30)
                        Case EJounalGrpCriteria.EJGCClientType
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 34)
                        Case EJounalGrpCriteria.EJGCNumBadge
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 35)
                        Case EJounalGrpCriteria.EJGCClientNameSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 32)
                        Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 33)
                        Case EJounalGrpCriteria.EJGCNumCard
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 31)
                        Case EJounalGrpCriteria.EJGCFamilyCode
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 70)
                        Case EJounalGrpCriteria.EJGCFamilyName
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 71)
                    End Select
                End If
                ' The third group uses the same message numbers as the second.
                If NbGrp >= 3 Then
                    Select Case grp3
                        Case EJounalGrpCriteria.EJGCTime
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 18)
                        Case EJounalGrpCriteria.EJGCProduct
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 19)
                        Case EJounalGrpCriteria.EJGCCustomer
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 20)
                        Case EJounalGrpCriteria.EJGCProductCustomer
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 21)
                        Case EJounalGrpCriteria.EJGCTicket
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 22)
                        Case EJounalGrpCriteria.EJGCDate
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 23)
                        Case EJounalGrpCriteria.EJGCPriceGroup
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 24)
                        Case EJounalGrpCriteria.EJGCContractCustomer
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 25)
                        Case EJounalGrpCriteria.EJGCVoucher
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 26)
                        Case EJounalGrpCriteria.EJGCVATRate
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 27)
                        Case EJounalGrpCriteria.EJGCClientCode
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 28)
                        Case EJounalGrpCriteria.EJGCClientName
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 29)
                        Case EJounalGrpCriteria.EJGCClientSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 30)
                        Case EJounalGrpCriteria.EJGCClientType
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 34)
                        Case EJounalGrpCriteria.EJGCNumBadge
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 35)
                        Case EJounalGrpCriteria.EJGCClientNameSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 32)
                        Case EJounalGrpCriteria.EJGCClientCodeNameSurname
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 33)
                        Case EJounalGrpCriteria.EJGCNumCard
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 31)
                        Case EJounalGrpCriteria.EJGCFamilyCode
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 70)
                        Case EJounalGrpCriteria.EJGCFamilyName
                            GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 71)
                    End Select
                End If
                If Detail Then
                    GRCI.CR.ReportTitle = GRCI.CR.ReportTitle & " " & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 36)
                End If
            Else
                GRCI.CR.ReportTitle = MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 37)
            End If
        Else
            GRCI.CR.ReportTitle = RTitle.Value
        End If
        ' The window title repeats the report title.
        GRCI.CR.WindowTitle = GRCI.CR.ReportTitle
        ' Slots from 6 upward hold this method's formulas, while Header fills slots 0 to 4. Each
        ' heading text goes through VBtoCR before it is placed between single quotes.
        Col = 6
        GRCI.CR.FFormulas(Col + 0) = "FGH1Company='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 38)) & "'"
        GRCI.CR.FFormulas(Col + 1) = "FGH1Ticket='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 39)) & "'"
        GRCI.CR.FFormulas(Col + 2) = "FGH1Label='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 40)) & "'"
        GRCI.CR.FFormulas(Col + 3) = "FGH1Price='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 41)) & "'"
        GRCI.CR.FFormulas(Col + 4) = "FGH1Quantity='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 42)) & "'"
        GRCI.CR.FFormulas(Col + 5) = "FGH1Amount='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 43)) & "'"
        GRCI.CR.FFormulas(Col + 6) = "FGF1Total='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 44)) & "'"
        GRCI.CR.FFormulas(Col + 7) = "FRFGeneral='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 45)) & "'"
        '** code Alpha monetaire
        Dim CodeAlpha As String
        ' The currency code gets a blank on the side facing the amount when WithBlank is set: with
        ' SymbolFirst the blank follows the code ("XX "), otherwise it precedes it (" XX").
        CodeAlpha = GDataGDGlobal.GD.MainCurrency.CodeAlpha.VBtoCR
        If GDataGDGlobal.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal.GD.MainCurrency.SymbolFirst.Value Then
                CodeAlpha = CodeAlpha & " "
            Else
                CodeAlpha = " " & CodeAlpha
            End If
        End If
        GRCI.CR.FFormulas(Col + 8) = "FCodeAlpha='" _
                & CodeAlpha _
                & "'"
        '** code format monetaire en chaine
        GRCI.CR.FFormulas(Col + 9) = "FFormat='" _
                & GDataGDGlobal.GD.MainCurrency.CFormat.VBtoCR() _
                & "'"
        '** euro
        If GDataGDGlobal.GD.SecondCurrency IsNot Nothing Then
            ' Second-currency slots 16, 17, 24 and 25 are assigned only when a second currency
            ' exists; otherwise this method does not set them.
            GRCI.CR.FFormulas(Col + 10) = "FCodeAlphaEuro=' " _
                    & GDataGDGlobal.GD.SecondCurrency.CodeAlpha.VBtoCR & "'"
            '** format
            GRCI.CR.FFormulas(Col + 11) = "FFormatEuro='" _
                    & GDataGDGlobal.GD.SecondCurrency.CFormat.VBtoCR() _
                    & "'"
        End If
        ' FIsDate, FIsDate2 and FIsDate3 mark date groups and are tested for all three groups
        ' regardless of NbGrp. FNbGrp then uses Trim(Str(NbGrp)) because Str puts a leading space
        ' before positive numbers (2 becomes " 2", then "2"), and FDetailGroup gets 1 or 0 from
        ' IIf.
        If grp1 = EJounalGrpCriteria.EJGCDate Then
            GRCI.CR.FFormulas(Col + 12) = "FIsDate='1'"
        Else
            GRCI.CR.FFormulas(Col + 12) = "FIsDate='0'"
        End If
        If grp2 = EJounalGrpCriteria.EJGCDate Then
            GRCI.CR.FFormulas(Col + 13) = "FIsDate2='1'"
        Else
            GRCI.CR.FFormulas(Col + 13) = "FIsDate2='0'"
        End If
        If grp3 = EJounalGrpCriteria.EJGCDate Then
            GRCI.CR.FFormulas(Col + 14) = "FIsDate3='1'"
        Else
            GRCI.CR.FFormulas(Col + 14) = "FIsDate3='0'"
        End If
        '** Nb de groupes 
        GRCI.CR.FFormulas(Col + 15) = "FNbGrp='" _
                & Trim(Str(NbGrp)) _
                & "'"
        '** detail group
        GRCI.CR.FFormulas(Col + 16) = "FDetailGroup='" _
                & IIf(DetailGroup, 1, 0) _
                & "'"
        '** calendar code
        If calendarcode IsNot Nothing Then
            ' The calendar code is inserted as it is, without VBtoCR; without one the slot holds
            ' an empty string.
            GRCI.CR.FFormulas(Col + 17) = "FCalendarCode='" _
                    & calendarcode.Value _
                    & "'"
        Else
            GRCI.CR.FFormulas(Col + 17) = "FCalendarCode=''"
        End If
        '** euro
        If GDataGDGlobal.GD.SecondCurrency IsNot Nothing Then
            ' Euro headings join message 46 or 47 with the second currency's label.
            GRCI.CR.FFormulas(Col + 18) = "FGH1EuroPrice='" _
                    & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 46) & " " _
                    & GDataGDGlobal.GD.SecondCurrency.Label.Value) _
                    & "'"
            GRCI.CR.FFormulas(Col + 19) = "FGH1AmountEuro='" _
                    & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 47) & " " _
                    & GDataGDGlobal.GD.SecondCurrency.Label.Value) _
                    & "'"
        End If
        ' The file name is read from the SaleHisto section: key Report for the detailed layout,
        ' which also gets a price-group heading in slot 26, and key ReportSimple otherwise, which
        ' empties slot 26.
        If Detail Then
            Ret = GGlobal.Config.ReadString("SaleHisto", "Report", "", Report, False)
            '** price group
            GRCI.CR.FFormulas(Col + 20) = "FGH1PriceGroupCode='" _
                    & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 48)) _
                    & "'"
        Else
            Ret = GGlobal.Config.ReadString("SaleHisto", "ReportSimple", "", Report, False)
            GRCI.CR.FFormulas(Col + 20) = ""
        End If
        ' Slots 27 and 28 carry the FBlocked and FNotAffected texts (messages 66 and 67), and slot
        ' 29 says whether the currency symbol goes before or after the amount.
        GRCI.CR.FFormulas(Col + 21) = "FBlocked='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 66)) _
                & "'"
        GRCI.CR.FFormulas(Col + 22) = "FNotAffected='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 67)) _
                & "'"
        GRCI.CR.FFormulas(Col + 23) = "FSymbolPlace='" _
                & IIf(GDataGDGlobal.GD.MainCurrency.SymbolFirst.Value, "Before", "After") _
                & "'"
        ' The report file is looked up under GB.G7Path.
        GRCI.CR.ReportFileName = GBasicGBGlobal.GB.G7Path & "\" & Report
        GRCI.CR.Destination = destination
        GRCI.CR.WindowState = Windows.Forms.FormWindowState.Maximized
        ' InitCR is called after every property is set, and Action = 1 is assigned last.
        GRCI.InitCR()
        GRCI.CR.Action = 1
    End Sub
    ''' <summary>
    ''' Fills report header slots 0 to 4 and the filter description. Slot 0 combines message 49, the
    ''' current date and time and the active season label; slot 1 names the editing company with its
    ''' code in parentheses; slot 2 lists the companies passed in companys.
    ''' </summary>
    Public Sub Header _
    (ByRef Company As GData.GCompany, ByRef companys As String _
     , ByRef Codes As GCollectionGCriteria, ByRef Names As GCollectionGCriteria, ByRef Surnames As GCollectionGCriteria _
     , ByRef Types As GCollectionGCriteria, ByRef Badges As GCollectionGCriteria, ByRef Cards As GCollectionGCriteria _
     , ByRef Tickets As GCollectionGCriteria, ByRef Units As GCollectionGCriteria, ByRef ProductTypes As GCollectionGCriteria _
     , ByRef CustomerTypes As GCollectionGCriteria, ByRef Validities As GCollectionGCriteria, ByRef PGs As GCollectionGCriteria _
     , ByRef CCs As GCollectionGCriteria, ByRef DateDeb As GBDate, ByRef DateEnd As GBDate _
     , ByRef calendarcode As GBString _
     )
        GRCI.CR.FFormulas(0) = "FRHNow='" _
                & GBasicGBGlobal.GB.VBtoCR(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 49)) _
                & " " & Now _
                & " - " & GBasicGBGlobal.GB.VBtoCR(GBasicGBGlobal.GB.ActiveSeasonLabel) _
                & "'"
        GRCI.CR.FFormulas(1) = "FRHEditComp='" & Company.Name.VBtoCR() _
                                               & " (" & Company.Code.VBtoCR() & ")'"
        GRCI.CR.FFormulas(2) = "FRHCompany='" & MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 50) _
                & " " & GBasicGBGlobal.GB.VBtoCR(companys) & "'"
        ' Without a calendar code slots 3 and 4 hold the begin and end dates; with one, slot 3
        ' shows the calendar code under message 62 and slot 4 is not assigned here. The begin
        ' label is formatted with width TABUC and the end label with TABUP.
        If calendarcode Is Nothing Then
            GRCI.CR.FFormulas(3) = "FRHBeginDate='" & GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 60), TABUC) _
                    & ": " & DateDeb.DateFormatString() _
                    & "'"
            GRCI.CR.FFormulas(4) = "FRHEndDate='" & GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 61), TABUP) _
                    & ": " & DateEnd.DateFormatString() _
                    & "'"
        Else
            GRCI.CR.FFormulas(3) = "FRHBeginDate='" & GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 62), TABUC) _
                    & ": " & calendarcode.Value _
                    & "'"
        End If

        ' The filter text is cleared first and then built in a fixed order; each call receives a
        ' label formatted with width TABUC, followed by ": ", and one criterion collection. Cards
        ' use message 55 and badges message 56.
        GGlobal.ClearReportFilter()
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 51), TABUC) + ": ", Codes)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 52), TABUC) + ": ", Names)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 53), TABUC) + ": ", Surnames)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 54), TABUC) + ": ", Types)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 56), TABUC) + ": ", Badges)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 55), TABUC) + ": ", Cards)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 57), TABUC) + ": ", Tickets)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 73), TABUC) + ": ", Units)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 74), TABUC) + ": ", ProductTypes)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 75), TABUC) + ": ", CustomerTypes)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 76), TABUC) + ": ", Validities)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 58), TABUC) + ": ", PGs)
        GGlobal.MakeReportFilter(GBasicGBGlobal.GB.Tabul(MMessage.FindMessage(EMessageFiles.EMFTDLABeginsUp, 59), TABUC) + ": ", CCs)
    End Sub
    ''' <summary>
    ''' Returns the WHERE text that links the sale to a second more-info row MI1 coded LCARD and
    ''' applies the card criteria to MI1.Info. A separate alias is needed because in MakeWithBadge
    ''' MI is already bound to the CTNUM row; the caller adds ClientSaleMoreInfo AS MI1 to FROM
    ''' whenever it appends this text.
    ''' </summary>
    Private Function MakeCardLimitForBadges(ByVal Cards As GCollectionGCriteria) As String
        Dim Req As String

        Req = " AND S.CompanyCode=MI1.ClientSaleOperation_CompanyCode"
        Req = Req & " AND S.CashState_InternalRef=MI1.ClientSaleOperation_CashStateRef"
        Req = Req & " AND S.InternalRef=MI1.ClientSaleOperation_InternalRef"
        Req = Req & " AND MI1.MoreInfoCode='LCARD'"
        Req = Req & MakeLimit(Cards, "MI1.Info")
        MakeCardLimitForBadges = Req
    End Function
    '' Retourne base et jointure requise
    Private Function AddFamilyFrom _
    (ByVal grp1 As EJounalGrpCriteria, ByVal grp2 As EJounalGrpCriteria, ByVal grp3 As EJounalGrpCriteria, ByVal Families As GCollectionGCriteria) As String
        ' Returns join text placed right after Client AS C, which each builder lists last before
        ' it, so the joins hang off C. A family code group or any family criteria join Member AS
        ' M: INNER when every criterion is an equality, LEFT otherwise, including when only a
        ' family code group is asked. A family name group adds a nested INNER JOIN to Family AS F
        ' before the ON clause; a family name group alone yields LEFT JOIN Member with the Family
        ' join; otherwise the result is empty.
        Dim familyAsClientGroup As Boolean
        Dim str As String = ""
        ' Determine if all specified family criteria are egality clause
        Dim isFamilyFilterOnly As Boolean = Families IsNot Nothing
        ' An empty but non-Nothing Families leaves isFamilyFilterOnly True, which gives an INNER
        ' join with no criterion.
        If Families IsNot Nothing Then
            For Each cr As GCriteria In Families
                If Not cr.Egality.Value Then
                    isFamilyFilterOnly = False
                End If
            Next
        End If

        ' Determine if family criteria have been asked to be displayed as a grouping criterion in the report
        familyAsClientGroup = grp1 = EJounalGrpCriteria.EJGCFamilyCode Or grp2 = EJounalGrpCriteria.EJGCFamilyCode _
        Or grp3 = EJounalGrpCriteria.EJGCFamilyCode Or Families IsNot Nothing
        If familyAsClientGroup Then
            ' Join a except realized with name to enhance the performance
            If isFamilyFilterOnly Then
                str = " INNER"
            Else
                str = " LEFT"
            End If
            str = str & " JOIN Member AS M"
            If grp1 = EJounalGrpCriteria.EJGCFamilyName _
            Or grp2 = EJounalGrpCriteria.EJGCFamilyName _
            Or grp3 = EJounalGrpCriteria.EJGCFamilyName Then
                str = str & " INNER JOIN Family AS F ON M.Family_Code = F.Code AND M.CompanyCode = F.CompanyCode"
            End If
            ' The Member ON clause comes after any nested Family join, giving Member INNER JOIN
            ' Family ON ... ON the client condition.
            str = str & " ON (C.Code = M.Client_Code AND C.CompanyCode = M.CompanyCode)"
        Else
            If grp1 = EJounalGrpCriteria.EJGCFamilyName _
            Or grp2 = EJounalGrpCriteria.EJGCFamilyName _
            Or grp3 = EJounalGrpCriteria.EJGCFamilyName Then
                str = str & " LEFT JOIN Member AS M INNER JOIN Family AS F ON M.Family_Code = F.Code AND M.CompanyCode = F.CompanyCode ON (C.Code = M.Client_Code AND C.CompanyCode = M.CompanyCode )"
            End If
        End If

        Return str
    End Function

    ' Determine if family criteria is entered for report
    Private Function IsFamily(ByVal grp1 As EJounalGrpCriteria, ByVal grp2 As EJounalGrpCriteria, ByVal grp3 As EJounalGrpCriteria, ByVal Families As GCollectionGCriteria) As Boolean
        ' True exactly when AddFamilyFrom returns a join: family code grouping, any family
        ' criteria, or family name grouping in any of the three groups. Groups beyond NbGrp are
        ' still tested.
        Dim familyAsClientGroup As Boolean = Families IsNot Nothing
        If grp1 = EJounalGrpCriteria.EJGCFamilyCode Or grp2 = EJounalGrpCriteria.EJGCFamilyCode _
                    Or grp3 = EJounalGrpCriteria.EJGCFamilyCode Or familyAsClientGroup Then
            Return True
        Else
            If grp1 = EJounalGrpCriteria.EJGCFamilyName _
                Or grp2 = EJounalGrpCriteria.EJGCFamilyName _
                Or grp3 = EJounalGrpCriteria.EJGCFamilyName Then
                Return True
            End If
            Return False
        End If
    End Function
    ' Determine if badge and card both are entered for report
    Private Function IsBadgeAndCard(ByVal grp1 As EJounalGrpCriteria, ByVal grp2 As EJounalGrpCriteria, ByVal grp3 As EJounalGrpCriteria, ByVal Badges As GCollectionGCriteria, ByVal Cards As GCollectionGCriteria) As Boolean
        ' The badge side is badge grouping in any group or badge criteria; the card side likewise
        ' uses card grouping or card criteria. The result is True only when both sides are
        ' present.
        Dim isBadge As Boolean = False
        Dim isCard As Boolean = False
        If grp1 = EJounalGrpCriteria.EJGCNumBadge _
                    Or grp2 = EJounalGrpCriteria.EJGCNumBadge _
                    Or grp3 = EJounalGrpCriteria.EJGCNumBadge Or Badges IsNot Nothing Then
            isBadge = True
        End If
        If grp1 = EJounalGrpCriteria.EJGCNumCard _
                    Or grp2 = EJounalGrpCriteria.EJGCNumCard _
                    Or grp3 = EJounalGrpCriteria.EJGCNumCard Or Cards IsNot Nothing Then
            isCard = True
        End If
        Return (isBadge And isCard)

    End Function

    ''' <summary>
    ''' Returns a UNION of grouped SELECTs sharing one column list. The first takes sales whose
    ''' CTNUM more-info value matches a BadgeHisto number of the same client, with serial and
    ''' validity from H; the second takes CTNUM values with no such match, serial from MI.Info and
    ''' validity -2; the third, added only without badge criteria, takes sales with no CTNUM row and
    ''' NULL serial columns. The first two sum the more-info quantity and price times that quantity;
    ''' the third sums the sale's own quantity and amount.
    ''' </summary>
    Private Function MakeWithBadge _
                    (ByVal CompanyCode As GBString, ByVal calendarcode As GBString, ByVal grp1 As EJounalGrpCriteria, ByVal grp2 As EJounalGrpCriteria, ByVal grp3 As EJounalGrpCriteria _
                    , ByVal NbGrp As Short, ByVal Badges As GCollectionGCriteria, ByVal Cards As GCollectionGCriteria _
                    , ByVal DateDeb As GBDate, ByVal DateEnd As GBDate _
                    , ByVal reqPeriods As String, ByRef reqLimits As String, ByVal Families As GCollectionGCriteria) As String

        Dim Req As String = ""

        ' With card criteria every branch adds the MI1 alias and the LCARD conditions from
        ' MakeCardLimitForBadges.
        Dim RC As Boolean = (Cards IsNot Nothing)

        ' Select Sale with Badge
        Req = Req & "(SELECT S.TicketCompanyCode, S.TicketCode, S.TicketMinUnit"
        Req = Req & ", S.TicketUsage, S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", SUM(MI.Quantity) AS Quantity"
        Req = Req & ", SUM((S.TicketPrice)*(MI.Quantity)) AS SAmount"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
        ' AccountingDate is selected and grouped only with a calendar code or a date group, the
        ' only cases in which Make and FillData read it; the same test guards the GROUP BY term
        ' below.
        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate AS AccountingDate"
        End If
        Req = Req & Me.Regroup(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNBadgeHisto)


        Req = Req & " FROM ClientSaleOperation AS S, ClientSaleMoreInfo AS MI,BadgeHisto AS H, Client AS C" + AddFamilyFrom(grp1, grp2, grp3, Families)
        If RC Then
            Req = Req & ", ClientSaleMoreInfo AS MI1"
        End If

        ' The ticket company comparison text comes from CompanyCode.VBtoSQLEgal.
        Req = Req & " WHERE S.TicketCompanyCode" & CompanyCode.VBtoSQLEgal
        Req = Req & " AND S.CompanyCode=C.CompanyCode"
        Req = Req & " AND S.ClientCode=C.Code"
        Req = Req & " AND S.CompanyCode=MI.ClientSaleOperation_CompanyCode"
        Req = Req & " AND S.CashState_InternalRef=MI.ClientSaleOperation_CashStateRef"
        Req = Req & " AND S.InternalRef=MI.ClientSaleOperation_InternalRef"
        Req = Req & " AND MI.MoreInfoCode='CTNUM'"
        Req = Req & " AND S.CompanyCode = H.CompanyCode"
        Req = Req & " AND S.ClientCode = H.Client_Code"
        ' Matches the CTNUM value to a badge number recorded for the sale's client in the same
        ' company.
        Req = Req & " AND " & MI_Info & "=H.NumBadge"

        ' The date range includes both DateDeb and DateEnd; a calendar code replaces it with the
        ' period text.
        If calendarcode Is Nothing Then
            Req = Req & " AND S.AccountingDate >= " & DateDeb.DateTimeVBtoSQL(GGC.BaseType)
            Req = Req & " AND S.AccountingDate <= " & DateEnd.DateTimeVBtoSQL(GGC.BaseType)
        Else
            Req = Req & reqPeriods
        End If

        Req = Req + reqLimits
        ' Badge criteria filter the CTNUM value itself.
        Req = Req & GGlobal.MakeLimit(Badges, MI_Info)

        ' Cards filter is to be attached normally
        If RC Then
            Req = Req & MakeCardLimitForBadges(Cards)
        End If

        ' Grouping on CashState_InternalRef and InternalRef keeps each sale operation in its own
        ' row, so the sums only merge more-info rows of one sale that share the grouping columns;
        ' two CTNUM rows of quantity 1 and 2 at price 10 give Quantity 3 and SAmount 30.
        Req = Req & " GROUP BY S.TicketCompanyCode, S.TicketCode"
        Req = Req & ", S.TicketMinUnit, S.TicketUsage"
        Req = Req & ", S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"

        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate"
        End If
        ' Passing the same Field value to Regroup and RegroupBy keeps this branch's SELECT and
        ' GROUP BY in step.
        Req = Req & Me.RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNBadgeHisto)
        ' UNION, not UNION ALL, also merges rows that come out identical in two branches.
        Req = Req & ") UNION "
        ' Select sale with more info key badge AND invalidate badge
        Req = Req & "(SELECT S.TicketCompanyCode, S.TicketCode, S.TicketMinUnit"
        Req = Req & ", S.TicketUsage, S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", SUM(MI.Quantity) AS Quantity"
        Req = Req & ", SUM((S.TicketPrice)*(MI.Quantity)) AS SAmount"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate AS AccountingDate"
        End If
        Req = Req & Me.Regroup(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNMoreInfo)

        Req = Req & " FROM ClientSaleOperation AS S, ClientSaleMoreInfo AS MI, Client AS C" + AddFamilyFrom(grp1, grp2, grp3, Families)
        If RC Then
            Req = Req & ", ClientSaleMoreInfo AS MI1"
        End If


        Req = Req & " WHERE S.TicketCompanyCode" & CompanyCode.VBtoSQLEgal
        Req = Req & " AND S.CompanyCode=C.CompanyCode"
        Req = Req & " AND S.ClientCode=C.Code"
        Req = Req & " AND S.CompanyCode = MI.ClientSaleOperation_CompanyCode"
        Req = Req & " AND S.CashState_InternalRef=MI.ClientSaleOperation_CashStateRef"
        Req = Req & " AND S.InternalRef=MI.ClientSaleOperation_InternalRef"
        Req = Req & " AND MI.MoreInfoCode='CTNUM'"

        ' This NOT EXISTS is the exact complement of the BadgeHisto match in the first branch, so
        ' each CTNUM row lands in one of the two branches.
        Req = Req & " AND NOT EXISTS (SELECT * FROM BadgeHisto AS H "
        Req = Req & "WHERE S.CompanyCode=H.CompanyCode AND S.ClientCode=H.Client_Code "
        Req = Req & " AND " & MI_Info & "=H.NumBadge)"

        If calendarcode Is Nothing Then
            Req = Req & " AND S.AccountingDate >= " & DateDeb.DateTimeVBtoSQL(GGC.BaseType)
            Req = Req & " AND S.AccountingDate <= " & DateEnd.DateTimeVBtoSQL(GGC.BaseType)
        Else
            Req = Req & reqPeriods
        End If

        Req = Req + reqLimits
        Req = Req & GGlobal.MakeLimit(Badges, MI_Info)

        ' Cards filter is to be attached normally
        If RC Then
            Req = Req & MakeCardLimitForBadges(Cards)
        End If

        Req = Req & " GROUP BY S.TicketCompanyCode, S.TicketCode"
        Req = Req & ", S.TicketMinUnit, S.TicketUsage"
        Req = Req & ", S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate"
        End If
        Req = Req & Me.RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNMoreInfo)
        Req = Req & ")"
        ' Sales without a CTNUM row are added only when no badge criteria are given.
        If Badges Is Nothing Then
            ' Select sale without badge
            Req = Req & " UNION "
            Req = Req & "(SELECT S.TicketCompanyCode, S.TicketCode, S.TicketMinUnit"
            Req = Req & ", S.TicketUsage, S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
            ' Without more-info rows, quantity and amount come from the sale record itself.
            Req = Req & ", SUM(S.TicketQuantity) AS Quantity"
            Req = Req & ", SUM(S.Amount) AS SAmount"
            Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
            If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
                Req = Req & ",S.AccountingDate AS AccountingDate"
            End If
            Req = Req & Me.Regroup(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNull)

            Req = Req & " FROM ClientSaleOperation AS S, Client AS C" + AddFamilyFrom(grp1, grp2, grp3, Families)
            If RC Then
                Req = Req & ", ClientSaleMoreInfo AS MI1"
            End If

            Req = Req & " WHERE S.TicketCompanyCode" & CompanyCode.VBtoSQLEgal
            Req = Req & " AND S.CompanyCode=C.CompanyCode"
            Req = Req & " AND S.ClientCode=C.Code"

            ' The subquery aliases ClientSaleMoreInfo as MI itself, which is the alias MI_Info
            ' refers to.
            Req = Req & " AND NOT EXISTS (SELECT MI.Info FROM ClientSaleMoreInfo AS MI"
            Req = Req & " WHERE S.CompanyCode = MI.ClientSaleOperation_CompanyCode"
            Req = Req & " AND S.CashState_InternalRef=MI.ClientSaleOperation_CashStateRef"
            Req = Req & " AND S.InternalRef=MI.ClientSaleOperation_InternalRef"
            Req = Req & " AND MI.MoreinfoCode='CTNUM'"
            Req = Req & GGlobal.MakeLimit(Badges, MI_Info) & ")"

            If calendarcode Is Nothing Then
                Req = Req & " AND S.AccountingDate >= " & DateDeb.DateTimeVBtoSQL(GGC.BaseType)
                Req = Req & " AND S.AccountingDate <= " & DateEnd.DateTimeVBtoSQL(GGC.BaseType)
            Else
                Req = Req & reqPeriods
            End If

            ' Cards filter is to be attached normally
            If RC Then
                Req = Req & MakeCardLimitForBadges(Cards)
            End If
            Req = Req + reqLimits

            Req = Req & " GROUP BY S.TicketCompanyCode, S.TicketCode"
            Req = Req & ", S.TicketMinUnit, S.TicketUsage"
            Req = Req & ", S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
            Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
            If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
                Req = Req & ",S.AccountingDate"
            End If
            Req = Req & Me.RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNull)
            Req = Req & ")"
        End If

        ' The ORDER BY applies to the whole UNION, sorting by ticket code and then usage, both
        ' descending.
        Req = Req & " ORDER BY S.TicketCode DESC,S.TicketUsage DESC"

        MakeWithBadge = Req
    End Function


    ''' <summary>
    ''' Same three-branch UNION as MakeWithBadge, with LCARD more-info rows in place of CTNUM and
    ''' card criteria on MI.Info. The third branch, sales with no LCARD row, is added only when
    ''' Cards is Nothing, which happens when card grouping selected this builder without card
    ''' criteria. No MI1 alias is needed because MI is already the LCARD row.
    ''' </summary>
    Private Function MakeWithCard _
                    (ByVal CompanyCode As GBString, ByVal calendarcode As GBString _
                    , ByVal grp1 As EJounalGrpCriteria, ByVal grp2 As EJounalGrpCriteria, ByVal grp3 As EJounalGrpCriteria _
                    , ByVal NbGrp As Short, ByVal Cards As GCollectionGCriteria _
                    , ByVal DateDeb As GBDate, ByVal DateEnd As GBDate _
                    , ByVal reqPeriods As String, ByVal reqLimits As String, ByVal Families As GCollectionGCriteria _
                                           ) As String

        Dim Req As String

        ' Select Sale with Badge
        Req = "(SELECT S.TicketCompanyCode, S.TicketCode, S.TicketMinUnit"
        Req = Req & ", S.TicketUsage, S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", SUM(MI.Quantity) AS Quantity"
        Req = Req & ", SUM((S.TicketPrice)*(MI.Quantity)) AS SAmount"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate AS AccountingDate"
        End If
        Req = Req & Me.Regroup(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNBadgeHisto)


        Req = Req & " FROM ClientSaleOperation AS S, ClientSaleMoreInfo AS MI,"
        Req = Req & "BadgeHisto AS H, Client AS C" + AddFamilyFrom(grp1, grp2, grp3, Families)

        Req = Req & " WHERE S.TicketCompanyCode" & CompanyCode.VBtoSQLEgal
        Req = Req & " AND S.CompanyCode=C.CompanyCode"
        Req = Req & " AND S.ClientCode=C.Code"
        Req = Req & " AND S.CompanyCode=MI.ClientSaleOperation_CompanyCode"
        Req = Req & " AND S.CashState_InternalRef=MI.ClientSaleOperation_CashStateRef"
        Req = Req & " AND S.InternalRef=MI.ClientSaleOperation_InternalRef"
        Req = Req & " AND MI.MoreInfoCode='LCARD'"
        Req = Req & " AND S.CompanyCode = H.CompanyCode"
        Req = Req & " AND S.ClientCode = H.Client_Code"
        ' The card value is matched against the BadgeHisto numbers of the sale's client.
        Req = Req & " AND " & MI_Info & "=H.NumBadge"

        If calendarcode Is Nothing Then
            Req = Req & " AND S.AccountingDate >= " & DateDeb.DateTimeVBtoSQL(GGC.BaseType)
            Req = Req & " AND S.AccountingDate <= " & DateEnd.DateTimeVBtoSQL(GGC.BaseType)
        Else
            Req = Req & reqPeriods
        End If

        Req = Req & reqLimits
        ' Card criteria filter the LCARD value itself.
        Req = Req & GGlobal.MakeLimit(Cards, MI_Info)

        Req = Req & " GROUP BY S.TicketCompanyCode, S.TicketCode"
        Req = Req & ", S.TicketMinUnit, S.TicketUsage"
        Req = Req & ", S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"

        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate"
        End If
        Req = Req & Me.RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNBadgeHisto)
        Req = Req & ") UNION "
        ' Select sale with more info key badge AND invalidate badge
        Req = Req & "(SELECT S.TicketCompanyCode, S.TicketCode, S.TicketMinUnit"
        Req = Req & ", S.TicketUsage, S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", SUM(MI.Quantity) AS Quantity"
        Req = Req & ", SUM((S.TicketPrice)*(MI.Quantity)) AS SAmount"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate AS AccountingDate"
        End If
        Req = Req & Me.Regroup(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNMoreInfo)

        Req = Req & " FROM ClientSaleOperation AS S, ClientSaleMoreInfo AS MI, Client AS C" + AddFamilyFrom(grp1, grp2, grp3, Families)

        Req = Req & " WHERE S.TicketCompanyCode" & CompanyCode.VBtoSQLEgal
        Req = Req & " AND S.CompanyCode=C.CompanyCode"
        Req = Req & " AND S.ClientCode=C.Code"
        Req = Req & " AND S.CompanyCode = MI.ClientSaleOperation_CompanyCode"
        Req = Req & " AND S.CashState_InternalRef=MI.ClientSaleOperation_CashStateRef"
        Req = Req & " AND S.InternalRef=MI.ClientSaleOperation_InternalRef"
        Req = Req & " AND MI.MoreInfoCode='LCARD'"

        Req = Req & " AND NOT EXISTS (SELECT * FROM BadgeHisto AS H "
        Req = Req & "WHERE S.CompanyCode=H.CompanyCode AND S.ClientCode=H.Client_Code "
        Req = Req & " AND " & MI_Info & "=H.NumBadge)"

        If calendarcode Is Nothing Then
            Req = Req & " AND S.AccountingDate >= " & DateDeb.DateTimeVBtoSQL(GGC.BaseType)
            Req = Req & " AND S.AccountingDate <= " & DateEnd.DateTimeVBtoSQL(GGC.BaseType)
        Else
            Req = Req & reqPeriods
        End If

        Req = Req & reqLimits
        Req = Req & GGlobal.MakeLimit(Cards, MI_Info)

        Req = Req & " GROUP BY S.TicketCompanyCode, S.TicketCode"
        Req = Req & ", S.TicketMinUnit, S.TicketUsage"
        Req = Req & ", S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate"
        End If
        Req = Req & Me.RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNMoreInfo)
        Req = Req & ")"
        If Cards Is Nothing Then

            ' Select sale without badge
            Req = Req & " UNION "
            Req = Req & "(SELECT S.TicketCompanyCode, S.TicketCode, S.TicketMinUnit"
            Req = Req & ", S.TicketUsage, S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
            Req = Req & ", SUM(S.TicketQuantity) AS Quantity"
            Req = Req & ", SUM(S.Amount) AS SAmount"
            Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
            If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
                Req = Req & ",S.AccountingDate AS AccountingDate"
            End If
            Req = Req & Me.Regroup(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNull)

            Req = Req & " FROM ClientSaleOperation AS S, Client AS C" + AddFamilyFrom(grp1, grp2, grp3, Families)

            Req = Req & " WHERE S.TicketCompanyCode" & CompanyCode.VBtoSQLEgal
            Req = Req & " AND S.CompanyCode=C.CompanyCode"
            Req = Req & " AND S.ClientCode=C.Code"

            Req = Req & " AND NOT EXISTS (SELECT MI.Info FROM ClientSaleMoreInfo AS MI"
            Req = Req & " WHERE S.CompanyCode = MI.ClientSaleOperation_CompanyCode"
            Req = Req & " AND S.CashState_InternalRef=MI.ClientSaleOperation_CashStateRef"
            Req = Req & " AND S.InternalRef=MI.ClientSaleOperation_InternalRef"
            Req = Req & " AND MI.MoreinfoCode='LCARD'"
            Req = Req & GGlobal.MakeLimit(Cards, MI_Info) & ")"

            If calendarcode Is Nothing Then
                Req = Req & " AND S.AccountingDate >= " & DateDeb.DateTimeVBtoSQL(GGC.BaseType)
                Req = Req & " AND S.AccountingDate <= " & DateEnd.DateTimeVBtoSQL(GGC.BaseType)
            Else
                Req = Req & reqPeriods
            End If

            Req = Req + reqLimits

            Req = Req & " GROUP BY S.TicketCompanyCode, S.TicketCode"
            Req = Req & ", S.TicketMinUnit, S.TicketUsage"
            Req = Req & ", S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
            Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
            If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
                Req = Req & ",S.AccountingDate"
            End If
            Req = Req & Me.RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNull)
            Req = Req & ")"
        End If

        Req = Req & " ORDER BY S.TicketCode DESC,S.TicketUsage DESC"

        MakeWithCard = Req
    End Function

    ''' <summary>
    ''' Returns a two-branch UNION: sales with CTNUM more-info rows, summing the more-info quantity,
    ''' and sales without any, summing the sale's quantity and amount. ESNNone matches no
    ''' serial-number case in Regroup or RegroupBy, so neither branch adds serial columns; Make
    ''' reaches this builder with Badges and Cards both Nothing and no badge or card group, so no
    ''' serial column is read.
    ''' </summary>
    Private Function MakeWithoutBadge _
    (ByRef CompanyCode As GBString, ByRef calendarcode As GBString _
                     , ByRef grp1 As EJounalGrpCriteria, ByRef grp2 As EJounalGrpCriteria, ByRef grp3 As EJounalGrpCriteria _
                     , ByRef NbGrp As Short, ByRef Badges As GCollectionGCriteria, ByRef Cards As GCollectionGCriteria _
                     , ByRef DateDeb As GBDate, ByRef DateEnd As GBDate _
                     , ByRef reqPeriods As String, ByRef reqLimits As String, ByVal Families As GCollectionGCriteria _
                                           ) As String

        Dim Req As String

        ' Select Sale with Badge
        Req = "(SELECT S.TicketCompanyCode, S.TicketCode, S.TicketMinUnit"
        Req = Req & ", S.TicketUsage, S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", SUM(MI.Quantity) AS Quantity"
        Req = Req & ", SUM((S.TicketPrice)*(MI.Quantity)) AS SAmount"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate AS AccountingDate"
        End If
        Req = Req & Me.Regroup(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNone)

        Req = Req & " FROM ClientSaleOperation AS S, ClientSaleMoreInfo AS MI, Client AS C" + AddFamilyFrom(grp1, grp2, grp3, Families)

        Req = Req & " WHERE S.TicketCompanyCode" & CompanyCode.VBtoSQLEgal
        Req = Req & " AND S.CompanyCode=C.CompanyCode"
        Req = Req & " AND S.ClientCode=C.Code"
        Req = Req & " AND S.CompanyCode=MI.ClientSaleOperation_CompanyCode"
        Req = Req & " AND S.CashState_InternalRef=MI.ClientSaleOperation_CashStateRef"
        Req = Req & " AND S.InternalRef=MI.ClientSaleOperation_InternalRef"
        ' Unlike the badge builders, this branch does not join BadgeHisto, so every CTNUM row
        ' counts.
        Req = Req & " AND MI.MoreInfoCode='CTNUM'"

        If calendarcode Is Nothing Then
            Req = Req & " AND S.AccountingDate >= " & DateDeb.DateTimeVBtoSQL(GGC.BaseType)
            Req = Req & " AND S.AccountingDate <= " & DateEnd.DateTimeVBtoSQL(GGC.BaseType)
        Else
            Req = Req & reqPeriods
        End If

        Req = Req + reqLimits
        Req = Req & GGlobal.MakeLimit(Badges, MI_Info)

        Req = Req & " GROUP BY S.TicketCompanyCode, S.TicketCode"
        ' The GROUP BY lists the same columns as the other branch in another order, which does not
        ' change the grouping.
        Req = Req & ", S.TicketMinUnit, S.TicketPrice, S.TicketUsage"
        Req = Req & ", S.PriceGroupCode, S.TicketLabel, S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"

        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate"
        End If
        Req = Req & Me.RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNone)
        Req = Req & ") UNION "
        Req = Req & "(SELECT S.TicketCompanyCode, S.TicketCode, S.TicketMinUnit"
        Req = Req & ", S.TicketUsage, S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", SUM(S.TicketQuantity) AS Quantity"
        Req = Req & ", SUM(S.Amount) AS SAmount"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate AS AccountingDate"
        End If
        Req = Req & Me.Regroup(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNone)

        Req = Req & " FROM ClientSaleOperation AS S, Client AS C" + AddFamilyFrom(grp1, grp2, grp3, Families)
        ' When Badges is set, the second branch joins BadgeHisto by client and narrows the NOT
        ' EXISTS to CTNUM rows matching one of that client's badge numbers.
        If Badges IsNot Nothing Then
            Req = Req & ", BadgeHisto AS H"
        End If

        Req = Req & " WHERE S.TicketCompanyCode" & CompanyCode.VBtoSQLEgal
        Req = Req & " AND S.CompanyCode=C.CompanyCode"
        Req = Req & " AND S.ClientCode=C.Code"
        If Badges IsNot Nothing Then
            Req = Req & " AND S.CompanyCode=H.CompanyCode"
            Req = Req & " AND S.ClientCode=H.Client_Code"
        End If

        Req = Req & " AND NOT EXISTS (SELECT MI.Info FROM ClientSaleMoreInfo AS MI"
        Req = Req & " WHERE S.CompanyCode = MI.ClientSaleOperation_CompanyCode"
        Req = Req & " AND S.CashState_InternalRef=MI.ClientSaleOperation_CashStateRef"
        Req = Req & " AND S.InternalRef=MI.ClientSaleOperation_InternalRef"
        Req = Req & " AND MI.MoreinfoCode='CTNUM'"
        If Badges IsNot Nothing Then
            Req = Req & " AND " & MI_Info & "=H.NumBadge"
        End If
        Req = Req & ")"

        If calendarcode Is Nothing Then
            Req = Req & " AND S.AccountingDate >= " & DateDeb.DateTimeVBtoSQL(GGC.BaseType)
            Req = Req & " AND S.AccountingDate <= " & DateEnd.DateTimeVBtoSQL(GGC.BaseType)
        Else
            Req = Req & reqPeriods
        End If


        Req = Req + reqLimits

        Req = Req & " GROUP BY S.TicketCompanyCode, S.TicketCode"
        Req = Req & ", S.TicketMinUnit, S.TicketUsage"
        Req = Req & ", S.TicketPrice, S.PriceGroupCode, S.TicketLabel"
        Req = Req & ", S.Voucher, S.RateTax, S.CashState_InternalRef, S.InternalRef"
        If (calendarcode IsNot Nothing) Or (grp1 = EJounalGrpCriteria.EJGCDate) Or (grp2 = EJounalGrpCriteria.EJGCDate) Or (grp3 = EJounalGrpCriteria.EJGCDate) Then
            Req = Req & ",S.AccountingDate"
        End If
        Req = Req & Me.RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNone)
        Req = Req & ")"

        Req = Req & " ORDER BY S.TicketCode DESC,S.TicketUsage DESC"

        MakeWithoutBadge = Req
    End Function
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function BValid(ByVal Valid As Boolean) As GDeclaration.EValidState
        ' Maps True to EVSValid and False to EVSBlocked; IIf returns Object, which is converted to
        ' the enum on return.
        BValid = IIf(Valid, GDeclaration.EValidState.EVSValid, GDeclaration.EValidState.EVSBlocked)
    End Function


    ''' <summary>
    ''' Names for the message numbers used with MMessage.FindMessage, numbered from 0 in order:
    ''' LTitleNumCard is 13, LTitle2 is 18, ELEdit is 49, LLegend1 is 66 and
    ''' ENoBadgesAndCardReportInAccess is 77. The methods pass the numbers as literals rather than
    ''' these members, so a change here does not alter the calls.
    ''' </summary>
    Private Enum Label
        LTitle = 0
        LTitleProd
        LTitleCust
        LTitleProdCust
        LTitleTicket
        LTitleDate
        LTitlePriceGroup
        LTitleContractcustomer
        LTitleVoucher
        LTitleVATRate
        LTitleClientCode
        LTitleClientName
        LTitleClientSurname
        LTitleNumCard
        LTitleClientNameSurname
        LTitleClientCodeNameSurname
        LTitleClientType
        LTitleNumBadge
        ''' <summary>
        ''' Members from here to LTitleNumBadge2 (18 to 35) are the texts appended for the second
        ''' and third groups.
        ''' </summary>
        LTitle2
        LTitleProd2
        LTitleCust2
        LTitleProdCust2
        LTitleTicket2
        LTitleDate2
        LTitlePriceGroup2
        LTitleContractcustomer2
        LTitleVoucher2
        LTitleVATRate2
        LTitleClientCode2
        LTitleClientName2
        LTitleClientSurname2
        LTitleNumCard2
        LTitleClientNameSurname2
        LTitleClientCodeNameSurname2
        LTitleClientType2
        LTitleNumBadge2
        ''' <summary>
        ''' LTitleDetail (36) is appended when Detail is set, and LTitleSimple (37) is the title
        ''' used without DetailGroup.
        ''' </summary>
        LTitleDetail
        LTitleSimple
        LCompany
        LTicket
        LLabel
        LPrice
        LQuantity
        LAmount
        LTotal
        LGeneral
        LPriceEuro
        LAmountEuro
        LPriceGroup
        ''' <summary>
        ''' ELEdit to ELCalendar (49 to 62) are the header and filter labels used by Header.
        ''' </summary>
        ELEdit
        ELHCompany
        ELHCode
        ELHName
        ELHSurname
        ELHType
        ELHCard
        ELHBadge
        ELHTicket
        ELHPG
        ELHCC
        ELBeginDate
        ELEndDate
        ELCalendar
        ELCopyRight
        LVATRate
        LVoucher
        ''' <summary>
        ''' LLegend1 and LLegend2 (66 and 67) feed the FBlocked and FNotAffected formulas.
        ''' </summary>
        LLegend1
        LLegend2
        LTitleFamilyCode
        LTitleFamilyName
        LTitleFamilyCode2
        LTitleFamilyName2
        ''' <summary>
        ''' ENoFamilyReportInAccess (72) is the Access refusal for family reports, and the last
        ''' member (77) is the Access refusal for badge and card input together.
        ''' </summary>
        ENoFamilyReportInAccess
        ELHUnit
        ELHProductType
        ELHCustomerType
        ELHValidity
        ENoBadgesAndCardReportInAccess
    End Enum
End Class
