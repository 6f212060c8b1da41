''' <summary>
''' Builds and shows a miles-history report. Make clears the GRMileHisto table, runs one SQL string
''' built by MakeRequest from three UNIONed SELECTs, and writes one GRMileHisto record for each row
''' it keeps, using FillData to fill up to three grouping columns. Header and Edit then fill the
''' report's formula slots, and Edit ends by starting the report. The criteria grp1..grp3 and NbGrp
''' drive every stage: RegroupBy adds the extra SELECT and GROUP BY columns, FillData fills the
''' column values, MakeTitle builds the title and Edit sets the FIsDate flags. Shared state is the
''' label lists Col2, Col4 and Col6, filled in Make and read by FillData, and
''' GRCI.CR.ParameterFields(0), which Make resets and FillData may change.
''' </summary>
Public Class GReportMileHisto

    ''' <summary>
    ''' Message identifiers for report texts. Each member's numeric value is passed to
    ''' MMessage.FindMessage with TMReports, so inserting or reordering members changes which
    ''' message every later member fetches. The members ending in "2" give the wording for the
    ''' second and third groups in MakeTitleFromGroup.
    ''' </summary>
    Private Enum Label
        LTitle
        LTitleTicket
        LTitleDate
        LTitlePriceGroup
        LTitleContractcustomer
        LTitleClientCode
        LTitleClientName
        LTitleClientSurname
        LTitleClientNameSurname
        LTitleClientCodeNameSurname
        LTitleClientType
        LTitleNumMilesCard
        LTitle2
        LTitleTicket2
        LTitleDate2
        LTitlePriceGroup2
        LTitleContractcustomer2
        LTitleClientCode2
        LTitleClientName2
        LTitleClientSurname2
        LTitleClientNameSurname2
        LTitleClientCodeNameSurname2
        LTitleClientType2
        LTitleNumMilesCard2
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
        LMiles
        ELEdit
        ELHCompany
        ELHCode
        ELHName
        ELHSurname
        ELHType
        ELHMilesCard
        ELHTicket
        ELHPG
        ELHCC
        ELBeginDate
        ELEndDate

        ELCalendar
        ELCopyRight
        LLegend1
        LLegend2
        ELHTypeOPe
    End Enum

    ''' <summary>
    ''' Widths passed to Tabul in Header. TABUC pads most filter captions and TABUP pads the
    ''' end-date caption.
    ''' </summary>
    Private Const TABU As Short = 22
    Private Const TABUP As Short = 8
    Private Const TABUC As Short = 17

    ''' <summary>
    ''' Label list for group 1, built by MakeColLabel in Make and searched by FillData when it fills
    ''' column 2. Col4 and Col6 do the same for groups 2 and 3 and are built only when NbGrp reaches
    ''' 2 or 3.
    ''' </summary>
    Private Col2 As New GBasic.GCollectionGBString

    Private Col4 As New GBasic.GCollectionGBString

    Private Col6 As New GBasic.GCollectionGBString

    ''' <summary>
    ''' Returns True when the query, the label lists and every AddNew succeeded. A failure stops the
    ''' row loop, and records already added stay in the table. When calendarcode is Nothing, the
    ''' query filters on the DateDeb to DateEnd range. Otherwise the query uses the calendar's
    ''' periods, and each row is also checked with FindSalePeriod.
    ''' </summary>
    Public Function Make(ByRef Company As GBasic.GBString, ByRef Codes As GCollectionGCriteria, ByRef Names As GCollectionGCriteria, ByRef Surnames As GCollectionGCriteria, ByRef Types As GCollectionGCriteria, ByRef MilesCards As GCollectionGCriteria, ByRef Tickets As GCollectionGCriteria, ByRef PGs As GCollectionGCriteria, ByRef CCs As GCollectionGCriteria, ByVal TypOpe As GCollectionGCriteria, ByRef DateDeb As GBasic.GBDate, ByRef DateEnd As GBasic.GBDate, ByRef calendarcode As GBasic.GBString, ByRef grp1 As GDeclaration.EJounalMilesGrpCriteria, ByRef grp2 As GDeclaration.EJounalMilesGrpCriteria, ByRef grp3 As GDeclaration.EJounalMilesGrpCriteria, ByRef NbGrp As Short, ByRef Detail As Boolean, ByRef DetailGroup As Boolean, ByVal StatusBar As GUI.GStatusBar) As Boolean

        Dim myResult As GBasic.GMDBResultSet = Nothing

        ' One record object is reused for every result row. Fields not assigned on a row, such as
        ' Col1 to Col6 when DetailGroup is False, keep the previous row's values.
        Dim myLigne As New GRMileHisto

        ' The delete result is overwritten by the query result two steps later, so a failed delete
        ' does not stop the run by itself.
        Dim Success As Boolean = MRMileHisto.DeleteAllGRMileHisto(True)

        Dim strSQL As String = MakeRequest(Company, Codes, Names, Surnames, Types, MilesCards, Tickets, PGs, CCs, TypOpe, DateDeb, DateEnd, calendarcode, grp1, grp2, grp3, NbGrp)

        Success = GGCLientGGCGlobal_definst.GGC.ExecuteQueryWithResultNoNbr(strSQL, myResult)

        ' A failed query or a Nothing result set ends Make here with the query's result, and no
        ' record is written.
        If Not (Success) Or (myResult Is Nothing) Then
            Return Success
        End If

        Dim StateTS As New GBasic.GCollectionGBString

        ' The MakeTs result seeds Success. Each MakeColLabel result is then ANDed onto it, and
        ' because the call is on the left of AndAlso, every MakeColLabel call still runs after an
        ' earlier failure.
        Success = MakeTs(Company, Tickets, StateTS)

        Success = MakeColLabel(Col2, Company, grp1) AndAlso Success

        ' Groups 2 and 3 get label lists only when NbGrp covers them. FillData receives Col4 and
        ' Col6 under the same NbGrp tests.
        If NbGrp >= 2 Then
            Success = MakeColLabel(Col4, Company, grp2) AndAlso Success
        End If
        If NbGrp >= 3 Then
            Success = MakeColLabel(Col6, Company, grp3) AndAlso Success
        End If

        If Success Then

            ' Resets the badge parameter to column 0 before reading rows. FillData changes it to
            ' 1, 3 or 5 when a card-number group finds a non-empty serial, so the last such kept
            ' row decides the final value.
            GRCI.CR.ParameterFields(0) = ("PNumBadge;0;TRUE")

            Dim myTicket As GData.GTicket = Nothing

            Dim NumUsage As Integer

            Dim myPeriod As New GData.GPeriod

            ' True for rows from the MakeManualAndInitialMilesRequest part, which selects '' as
            ' CashState_InternalRef. These rows get no ticket lookup and an empty Ticket column.
            Dim bEmptyStr As Boolean = False

            ' Ends at end of data or at the first failure. MoveNext runs only while Success holds,
            ' so after a failure the loop exits without advancing.
            While Not (myResult.EOF Or (Not (Success)))

                myLigne.Label = New GBasic.GBString
                myLigne.Label.SQLToVB(myResult.rdoColumns("TicketLabel").Value)

                bEmptyStr = String.IsNullOrEmpty(myResult.rdoColumns("CashState_InternalRef").Value)

                ' A row counts only when its label is non-empty and its quantity is non-zero. Rows
                ' from the manual-and-initial part pass whenever their M.Label is non-empty,
                ' because that query selects 1 AS TicketQuantity.
                Dim bIsTicket As Boolean = ((Not (myLigne.Label Is Nothing)) AndAlso (Not (myLigne.Label.Value = "")) AndAlso (Not (CDbl(myResult.rdoColumns("TicketQuantity").Value) = 0)))

                If bIsTicket AndAlso (calendarcode IsNot Nothing) Then
                    ' A date that FindSalePeriod cannot place drops the row without touching
                    ' Success. The manual-and-initial part selects M.InsertDate, but UNION takes
                    ' column names from the first SELECT, so that date is also read here as
                    ' AccountingDate.
                    bIsTicket = FindSalePeriod(New GBasic.GBDate(myResult.rdoColumns("AccountingDate").Value), myPeriod)
                End If

                ' Looks up the sold ticket from the trimmed company code, ticket code and min
                ' unit. If GetTicket returns Nothing, bIsTicket turns False and the row is
                ' dropped.
                If bIsTicket AndAlso Not bEmptyStr Then
                    'Recherche du ticket vendu de la ligne
                    myTicket = GData.GDataProxy.GetTicket(New GBasic.GBString(TrimObj(myResult.rdoColumns("TicketCompanyCode").Value)), New GBasic.GBString(TrimObj(myResult.rdoColumns("TicketCode").Value)), CShort(TrimObj(myResult.rdoColumns("TicketMinUnit").Value)))
                    ' The trimmed TicketUsage text is converted implicitly to Integer. It is later
                    ' formatted as a two-digit suffix.
                    NumUsage = Trim(myResult.rdoColumns("TicketUsage").Value)
                    bIsTicket = (Not (myTicket Is Nothing))
                Else
                    myTicket = Nothing
                    NumUsage = 0
                End If


                If bIsTicket Then

                    ' The period fields are copied for every kept row. myPeriod is filled by
                    ' FindSalePeriod only when a calendar code is given.
                    myLigne.PeriodStartDate.Value = myPeriod.StartDate.Value
                    myLigne.PeriodEndDate.Value = myPeriod.EndDate.Value
                    myLigne.PeriodLabel.Value = myPeriod.PeriodType_Code.Value

                    myLigne.CompanyCode.SQLToVB(myResult.rdoColumns("TicketCompanyCode").Value)
                    myLigne.PriceGroupCode.Value = TrimObj(myResult.rdoColumns("PriceGroupCode").Value)
                    ' The ticket column is the ticket code plus the usage padded to two digits;
                    ' for example, code "SKI" with usage 3 gives "SKI03". Rows from the
                    ' manual-and-initial part get an empty value.
                    If bEmptyStr Then
                        myLigne.Ticket.Value = ""
                    Else
                        myLigne.Ticket.Value = myTicket.Code.Value & NumUsage.ToString("00")
                    End If

                    myLigne.Price.Value = CDbl(myResult.rdoColumns("TicketPrice").Value)
                    myLigne.Quantity = CInt(myResult.rdoColumns("TicketQuantity").Value)
                    myLigne.Amount.Value = CDbl(myResult.rdoColumns("Amount").Value)

                    myLigne.MilesQuantity = CInt(myResult.rdoColumns("MilesQuantity").Value)

                    ' Second-currency columns are computed only when SecondCurrency exists. A
                    ' failed Convert leaves that field unchanged, and Success is then replaced by
                    ' the AddNew result below.
                    If Not GDataGDGlobal_definst.GD.SecondCurrency Is Nothing Then
                        Dim Price As Double
                        Success = GDataGDGlobal_definst.GD.MainCurrency.Convert(myLigne.Price.Value, GDataGDGlobal_definst.GD.SecondCurrency, Price)
                        If Success Then
                            myLigne.EuroPrice.Value = Price
                        End If

                        Dim Amount As Double
                        Success = GDataGDGlobal_definst.GD.MainCurrency.Convert(myLigne.Amount.Value, GDataGDGlobal_definst.GD.SecondCurrency, Amount)
                        If Success Then
                            myLigne.EuroAmount.Value = Amount
                        End If
                    End If

                    ' Valid starts at 1 on each row. FillData may replace it with the BValid
                    ' mapping when a group is by card number.
                    myLigne.Valid = 1

                    ' Each group fills a pair of columns: the odd one holds the code and the even
                    ' one the label. Pairs 3–4 and 5–6 are cleared when NbGrp does not reach them.
                    ' The 1, 3 or 5 tells FillData which column the badge parameter should name.
                    If DetailGroup Then
                        FillData(grp1, Detail, myResult, myTicket, NumUsage, myLigne.Label, Col2, myLigne.Valid, myLigne.Col1, 1, myLigne.Col2)
                        If NbGrp >= 2 Then
                            FillData(grp2, Detail, myResult, myTicket, NumUsage, myLigne.Label, Col4, myLigne.Valid, myLigne.Col3, 3, myLigne.Col4)
                        Else
                            myLigne.Col3.Value = ""
                            myLigne.Col4.Value = ""
                        End If

                        If NbGrp >= 3 Then
                            FillData(grp3, Detail, myResult, myTicket, NumUsage, myLigne.Label, Col6, myLigne.Valid, myLigne.Col5, 5, myLigne.Col6)
                        Else
                            myLigne.Col5.Value = ""
                            myLigne.Col6.Value = ""
                        End If
                    End If

                    ' The AddNew result decides whether the loop moves on or stops.
                    Success = myLigne.AddNew(False)
                End If

                If Success Then
                    myResult.MoveNext()
                End If
            End While

        End If

        ' Closes the result set on every path that opened one, including after a failure inside
        ' the loop.
        If Not (myResult Is Nothing) Then
            myResult.Close()
        End If

        GBasicGBGlobal_definst.GB.FSystem.Sleep(500)

        Return Success
    End Function

    ''' <summary>
    ''' Fills one code/label column pair for one grouping criterion. The first Select sets colCode
    ''' and, for price group and contract customer, a lookup key tmpCode. The second Select sets
    ''' colLabel from the ticket, a validity label or LabelList. ValidState changes only for the
    ''' card-number criterion when BValid is not null.
    ''' </summary>
    Private Sub FillData(ByVal grp As GDeclaration.EJounalMilesGrpCriteria, ByVal detail As Boolean, ByVal myResult As GBasic.GMDBResultSet, ByVal Ticket As GData.GTicket, ByVal TicketUsage As Integer, ByVal MilesLabel As GBasic.GBString, ByVal LabelList As GBasic.GCollectionGBString, ByRef ValidState As GDeclaration.EValidState, ByRef colCode As GBasic.GBString, ByVal colNumber As Short, ByRef colLabel As GBasic.GBString)
        Dim tmpCode As New GBasic.GBString()
        Select Case grp
            ' The code is the ticket unit code plus the two-digit usage; for example, unit "D"
            ' with usage 2 gives "D02". Rows without a ticket use the miles label instead.
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCTime
                If Ticket IsNot Nothing Then
                    colCode.Value = Ticket.Unit_Code.Value & TicketUsage.ToString("00")
                Else
                    colCode.Value = MilesLabel.Value
                End If
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCTicket
                tmpCode.Value = ""
                If Ticket IsNot Nothing Then
                    colCode.Value = Ticket.Code.Value & TicketUsage.ToString("00")
                Else
                    colCode.Value = MilesLabel.Value
                End If
            ' colCode gets DateFormatStringRevDB and colLabel gets DateFormatString, so the code
            ' and the shown label can differ. The second Select has an empty Date case, so this
            ' label is kept.
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCDate
                Dim myDate As New GBasic.GBDate(myResult.rdoColumns("AccountingDate").Value)
                colCode.Value = myDate.DateFormatStringRevDB()
                colLabel.Value = myDate.DateFormatString()
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCPriceGroup
                colCode.SQLToVB(myResult.rdoColumns("PriceGroupCode").Value)
                ' The LabelList key is the trimmed company code followed by the code; for example,
                ' company "C1" and price group "A" give "C1A". FindStringValue receives this key
                ' below.
                tmpCode.Value = TrimObj(myResult.rdoColumns("TicketCompanyCode").Value) & colCode.Value
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCContractCustomer
                ' Rows from the manual-and-initial part carry an empty ContractCustomerCode,
                ' selected as a constant by RegroupBy.
                colCode.SQLToVB(myResult.rdoColumns("ContractCustomerCode").Value)
                tmpCode.Value = TrimObj(myResult.rdoColumns("TicketCompanyCode").Value) & colCode.Value
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientCode
                colCode.SQLToVB(myResult.rdoColumns("Code").Value)
                tmpCode.Value = ""
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientName
                colCode.SQLToVB(myResult.rdoColumns("Name").Value)
                tmpCode.Value = ""
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientSurname
                colCode.SQLToVB(myResult.rdoColumns("Surname").Value)
                tmpCode.Value = ""
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientNameSurname
                ' Name and surname are trimmed and joined with one space; for example, "AB" and
                ' "CD" give "AB CD".
                colCode.SQLToVB(TrimObj(myResult.rdoColumns("Name").Value) & " " & TrimObj(myResult.rdoColumns("Surname").Value))
                tmpCode.Value = ""
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientType
                colCode.SQLToVB(myResult.rdoColumns("ClientType").Value)
                tmpCode.Value = ""
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCNumMilesCard
                ' BValid holds the badge state text that RegroupBy put in each query part. Here it
                ' is mapped through BValid into ValidState.
                If Not IsDBNull(myResult.rdoColumns("BValid").Value) Then
                    ValidState = BValid(myResult.rdoColumns("BValid").Value)
                End If
                colCode.SQLToVB(myResult.rdoColumns("SerialNum").Value)

                ' Only a non-empty serial moves the badge parameter. A colNumber other than 1, 3
                ' or 5 leaves it unchanged.
                If colCode.Value <> "" Then
                    If colNumber = 1 Then
                        GRCI.CR.ParameterFields(0) = ("PNumBadge;1;TRUE")
                    ElseIf colNumber = 3 Then
                        GRCI.CR.ParameterFields(0) = ("PNumBadge;3;TRUE")
                    ElseIf colNumber = 5 Then
                        GRCI.CR.ParameterFields(0) = ("PNumBadge;5;TRUE")
                    End If
                End If
                tmpCode.Value = ""
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientCodeNameSurname
                colCode.SQLToVB(TrimObj(myResult.rdoColumns("Code").Value) & " " & TrimObj(myResult.rdoColumns("Name").Value) & " " & TrimObj(myResult.rdoColumns("Surname").Value))
                tmpCode.Value = ""
        End Select

        Select Case grp
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCDate
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCTicket
                ' For ticket groups, the label is the ticket's own label only when detail is
                ' False. With detail, colLabel keeps whatever it held before.
                If Not detail Then
                    If Ticket IsNot Nothing Then
                        colLabel.Value = Ticket.Label.Value
                    Else
                        colLabel.Value = ""
                    End If
                End If

            Case GDeclaration.EJounalMilesGrpCriteria.EJGCTime
                If Ticket IsNot Nothing Then
                    ' The time label comes from FindBestValidityLabel, using the ticket's unit
                    ' company, unit code and the usage number.
                    colLabel.Value = FindBestValidityLabel(Ticket.Unit_CompanyCode.Value, Ticket.Unit_Code.Value, TicketUsage)
                Else
                    colLabel.Value = ""
                End If
            ' Every other criterion takes its label from LabelList by tmpCode, so that list must
            ' belong to the same group as grp.
            Case Else
                colLabel.Value = FindStringValue(LabelList, tmpCode.Value)
        End Select
    End Sub

    ''' <summary>
    ''' Concatenates the per-group fragments for the groups NbGrp covers. For example, NbGrp 2 with
    ''' ClientCode and ClientType gives ",C.Code,C.ClientType", and grp3 is ignored. Callers pass
    ''' the same criteria with isSelectClause True and False, so the SELECT and GROUP BY lists line
    ''' up.
    ''' </summary>
    Private Function RegroupBy(ByVal NbGrp As Short, ByVal grp1 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp2 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp3 As GDeclaration.EJounalMilesGrpCriteria, ByVal Field As GDeclaration.ESerialNumber, ByVal isSelectClause As Boolean, ByVal isInitialOrManual As Boolean) As String
        Dim mySQL As String = RegroupBy(grp1, Field, isSelectClause, isInitialOrManual)

        If NbGrp >= 2 Then
            mySQL &= RegroupBy(grp2, Field, isSelectClause, isInitialOrManual)
        End If

        If NbGrp >= 3 Then
            mySQL &= RegroupBy(grp3, Field, isSelectClause, isInitialOrManual)
        End If

        Return mySQL
    End Function

    ''' <summary>
    ''' Returns a SQL fragment starting with a comma for one criterion. Time, ticket, date and
    ''' price-group criteria add nothing here because their columns are already in each base SELECT.
    ''' isInitialOrManual picks the form for the query without sale tables, which selects constants
    ''' instead of columns.
    ''' </summary>
    Private Function RegroupBy(ByVal grp As GDeclaration.EJounalMilesGrpCriteria, ByVal Field As GDeclaration.ESerialNumber, ByVal isSelectClause As Boolean, ByVal isInitialOrManual As Boolean) As String
        Dim GroupBy As String = ""

        Select Case grp
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientCode
                GroupBy = GroupBy & ",C.Code"
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientName
                GroupBy = GroupBy & ",C.Name"
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientSurname
                GroupBy = GroupBy & ",C.Surname"
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientNameSurname
                GroupBy = GroupBy & ",C.Name,C.Surname"
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientCodeNameSurname
                GroupBy = GroupBy & ",C.Code,C.Name,C.Surname"
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientType
                GroupBy = GroupBy & ",C.ClientType"
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCContractCustomer
                ' The manual-and-initial query has no ClientSaleOperation table. It selects an
                ' empty ContractCustomerCode to keep the UNION column lists aligned, and a
                ' constant needs no GROUP BY entry.
                If isInitialOrManual Then
                    If isSelectClause Then
                        GroupBy = GroupBy & ",'' AS ContractCustomerCode"
                    End If
                Else
                    GroupBy = GroupBy & ",S.ContractCustomerCode"
                End If
            Case GDeclaration.EJounalMilesGrpCriteria.EJGCNumMilesCard
                ' Covers the four combinations of clause and query kind: a constant '' in the
                ' manual-and-initial SELECT, MI.Info in the sale SELECT and GROUP BY, and nothing
                ' in the manual-and-initial GROUP BY.
                If (isSelectClause AndAlso isInitialOrManual) Then
                    GroupBy = GroupBy & ",'' AS SerialNum"
                ElseIf (isSelectClause AndAlso Not (isInitialOrManual)) Then
                    GroupBy = GroupBy & ",MI.Info AS SerialNum"
                ElseIf Not (isSelectClause) AndAlso isInitialOrManual Then
                    'Nothing to do
                ElseIf Not (isSelectClause) AndAlso Not (isInitialOrManual) Then
                    GroupBy = GroupBy & ",MI.Info"
                End If

                ' Builds the BValid column. When a badge matches, it is BadgeHisto.Valid turned
                ' into text through SQLConverter.GCStr for the database type. It is '-2' for sale
                ' cards not in BadgeHisto and '-1' for manual-and-initial rows. Only the badge
                ' form needs a GROUP BY entry.
                Select Case Field
                    Case GDeclaration.ESerialNumber.ESNBadgeHisto
                        If isSelectClause Then
                            GroupBy = GroupBy & "," & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GGCLientGGCGlobal_definst.GGC.BaseType, "'' & B.Valid") & " AS BValid"
                        Else
                            GroupBy = GroupBy & ", B.Valid"
                        End If
                    Case GDeclaration.ESerialNumber.ESNMoreInfo
                        If isSelectClause Then
                            GroupBy = GroupBy & ",'-2' AS BValid"
                        End If
                    Case GDeclaration.ESerialNumber.ESNNull
                        If isSelectClause Then
                            GroupBy = GroupBy & ",'-1' AS BValid"
                        End If
                End Select

        End Select


        Return GroupBy
    End Function

    ''' <summary>
    ''' Sets the report title and formula slots 6 to 30 (Form1Position plus 0 to 24), then starts
    ''' the report. Header uses slots 0 to 4, so the two methods do not overwrite each other's
    ''' slots.
    ''' </summary>
    Public Sub Edit(ByVal destination As GUI.GReportViewer.DestinationEnum, ByVal grp1 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp2 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp3 As GDeclaration.EJounalMilesGrpCriteria, ByVal NbGrp As Short, ByVal Detail As Boolean, ByVal DetailGroup As Boolean, ByVal RTitle As GBasic.GBString, ByVal calendarcode As GBasic.GBString)

        GRCI.CR.ReportTitle = MakeTitle(grp1, grp2, grp3, NbGrp, Detail, DetailGroup, RTitle)
        GRCI.CR.WindowTitle = GRCI.CR.ReportTitle

        Dim Form1Position As Short = 6

        ' Each caption is fetched by its Label member and passed through VBtoCR before it is
        ' quoted into the formula text.
        GRCI.CR.FFormulas(Form1Position + 0) = ("FGH1Company='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LCompany)) & "'")
        GRCI.CR.FFormulas(Form1Position + 1) = ("FGH1Ticket='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTicket)) & "'")
        GRCI.CR.FFormulas(Form1Position + 2) = ("FGH1Label='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LLabel)) & "'")
        GRCI.CR.FFormulas(Form1Position + 3) = ("FGH1Price='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LPrice)) & "'")
        GRCI.CR.FFormulas(Form1Position + 4) = ("FGH1Quantity='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LQuantity)) & "'")
        GRCI.CR.FFormulas(Form1Position + 5) = ("FGH1Amount='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LAmount)) & "'")
        GRCI.CR.FFormulas(Form1Position + 6) = ("FGH1Miles='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LMiles)) & "'")
        GRCI.CR.FFormulas(Form1Position + 7) = ("FGF1Total='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTotal)) & "'")
        GRCI.CR.FFormulas(Form1Position + 8) = ("FRFGeneral='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LGeneral)) & "'")

        ' With WithBlank set, a blank goes after the symbol when it comes first and before it
        ' otherwise; for example, "EUR" becomes "EUR " or " EUR".
        Dim Symbole As String = GDataGDGlobal_definst.GD.MainCurrency.CodeAlpha.VBtoCR
        If GDataGDGlobal_definst.GD.MainCurrency.WithBlank.Value Then
            If GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value Then
                Symbole = Symbole & " "
            Else
                Symbole = " " & Symbole
            End If
        End If
        Dim CodeAlpha As String = "FCodeAlpha='" & Symbole & "'"
        Dim CodeAlphaFormat As String = "FFormat='" & GDataGDGlobal_definst.GD.MainCurrency.CFormat.VBtoCR & "'"

        GRCI.CR.FFormulas(Form1Position + 9) = CodeAlpha
        GRCI.CR.FFormulas(Form1Position + 10) = CodeAlphaFormat

        ' Slots 17 and 18, and 25 and 26 below, are written only when SecondCurrency exists;
        ' otherwise this method leaves them as they were. The second symbol is stored with a
        ' leading space.
        If Not (GDataGDGlobal_definst.GD.SecondCurrency Is Nothing) Then
            GRCI.CR.FFormulas(Form1Position + 11) = ("FCodeAlphaEuro=' " & GDataGDGlobal_definst.GD.SecondCurrency.CodeAlpha.VBtoCR & "'")
            GRCI.CR.FFormulas(Form1Position + 12) = ("FFormatEuro='" & GDataGDGlobal_definst.GD.SecondCurrency.CFormat.VBtoCR & "'")
        End If

        ' The FIsDate flags test grp2 and grp3 whatever NbGrp is.
        If grp1 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate Then
            GRCI.CR.FFormulas(Form1Position + 13) = "FIsDate='1'"
        Else
            GRCI.CR.FFormulas(Form1Position + 13) = "FIsDate='0'"
        End If

        If grp2 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate Then
            GRCI.CR.FFormulas(Form1Position + 14) = "FIsDate2='1'"
        Else
            GRCI.CR.FFormulas(Form1Position + 14) = "FIsDate2='0'"
        End If

        If grp3 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate Then
            GRCI.CR.FFormulas(Form1Position + 15) = "FIsDate3='1'"
        Else
            GRCI.CR.FFormulas(Form1Position + 15) = "FIsDate3='0'"
        End If

        ' Str puts a leading space before a non-negative number, and Trim removes it, so 2 becomes
        ' "2".
        GRCI.CR.FFormulas(Form1Position + 16) = ("FNbGrp='" & Trim(Str(NbGrp)) & "'")
        ' IIf returns 1 or 0 as Object, which the concatenation turns into "1" or "0".
        GRCI.CR.FFormulas(Form1Position + 17) = "FDetailGroup='" & IIf(DetailGroup, 1, 0) & "'"
        If calendarcode IsNot Nothing Then
            GRCI.CR.FFormulas(Form1Position + 18) = ("FCalendarCode='" & calendarcode.Value & "'")
        Else
            GRCI.CR.FFormulas(Form1Position + 18) = "FCalendarCode=''"
        End If

        If Not (GDataGDGlobal_definst.GD.SecondCurrency Is Nothing) Then
            GRCI.CR.FFormulas(Form1Position + 19) = ("FGH1EuroPrice='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LPriceEuro) & " " & GDataGDGlobal_definst.GD.SecondCurrency.Label.Value) & "'")
            GRCI.CR.FFormulas(Form1Position + 20) = ("FGH1AmountEuro='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LAmountEuro) & " " & GDataGDGlobal_definst.GD.SecondCurrency.Label.Value) & "'")
        End If

        Dim ReportFileName As String = ""
        Dim Success As Boolean = True
        ' Detail picks the layout: the "Report" or "ReportSimple" key of the "MileHisto" section,
        ' with the defaults shown. Slot 27 holds the price-group caption only for the detail
        ' layout and is emptied otherwise.
        If Detail Then
            Success = Config.ReadString("MileHisto", "Report", "DesignReport\MileHisto.rpt", ReportFileName, False)
            GRCI.CR.FFormulas(Form1Position + 21) = ("FGH1PriceGroupCode='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LPriceGroup)) & "'")
        Else
            Success = Config.ReadString("MileHisto", "ReportSimple", "DesignReport\MileHistoSimple.rpt", ReportFileName, False)
            GRCI.CR.FFormulas(Form1Position + 21) = ""
        End If


        ' Slots 28 and 29 hold the legend texts. Slot 30 says whether the main currency symbol
        ' goes before or after the amount.
        GRCI.CR.FFormulas(Form1Position + 22) = "FBlocked='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LLegend1)) & "'"
        GRCI.CR.FFormulas(Form1Position + 23) = "FNotAffected='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LLegend2)) & "'"

        GRCI.CR.FFormulas(Form1Position + 24) = "FSymbolPlace='" & IIf(GDataGDGlobal_definst.GD.MainCurrency.SymbolFirst.Value, "Before", "After") & "'"

        ' The configured file name is treated as relative to G7Path.
        GRCI.CR.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & ReportFileName
        GRCI.CR.Destination = destination
        GRCI.CR.WindowState = Windows.Forms.FormWindowState.Maximized
        ' InitCR and Action = 1 come last, after the title, formulas, file name and destination
        ' have been set above.
        GRCI.InitCR()
        GRCI.CR.Action = 1

    End Sub

    ''' <summary>
    ''' Writes header slots 0 to 4 and the filter lines. Slot 0 holds the edit caption, the current
    ''' time and the active season label. Slot 1 holds the editing company as "Name (Code)", and
    ''' slot 2 the companies text. With a calendar code, slot 3 shows that code and slot 4 is not
    ''' written.
    ''' </summary>
    Public Sub Header(ByVal Company As GData.GCompany, ByVal companys As String, ByVal Codes As GCollectionGCriteria, ByVal Names As GCollectionGCriteria, ByVal Surnames As GCollectionGCriteria, ByVal Types As GCollectionGCriteria, ByVal MilesCards As GCollectionGCriteria, ByVal Tickets As GCollectionGCriteria, ByVal PGs As GCollectionGCriteria, ByVal CCs As GCollectionGCriteria, ByVal TypOpe As GCollectionGCriteria, ByVal DateDeb As GBasic.GBDate, ByVal DateEnd As GBasic.GBDate, ByVal calendarcode As GBasic.GBString)

        GRCI.CR.FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELEdit)) & " " & Now & " - " & GBasicGBGlobal_definst.GB.VBtoCR(GBasicGBGlobal_definst.GB.ActiveSeasonLabel) & "'"
        GRCI.CR.FFormulas(1) = "FRHEditComp='" & Company.Name.VBtoCR() & " (" & Company.Code.VBtoCR() & ")'"
        GRCI.CR.FFormulas(2) = "FRHCompany='" & MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHCompany) & " " & GBasicGBGlobal_definst.GB.VBtoCR(companys) & "'"

        If calendarcode Is Nothing Then
            GRCI.CR.FFormulas(3) = "FRHBeginDate='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELBeginDate), TABUC) & ": " & DateDeb.DateFormatString() & "'"
            GRCI.CR.FFormulas(4) = "FRHEndDate='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELEndDate), TABUP) & ": " & DateEnd.DateFormatString() & "'"
        Else
            GRCI.CR.FFormulas(3) = "FRHBeginDate='" & GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELCalendar), TABUC) & ": " & calendarcode.Value & "'"
        End If

        ' ClearReportFilter runs before the nine MakeReportFilter calls. Each call gets a caption
        ' from its Label member, padded to TABUC and followed by ": ".
        ClearReportFilter()

        MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHCode), TABUC) & ": ", Codes)
        MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHName), TABUC) & ": ", Names)
        MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHSurname), TABUC) & ": ", Surnames)
        MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHType), TABUC) & ": ", Types)
        MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHMilesCard), TABUC) & ": ", MilesCards)
        MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHTicket), TABUC) & ": ", Tickets)
        MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHPG), TABUC) & ": ", PGs)
        MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHCC), TABUC) & ": ", CCs)
        MakeReportFilter(GBasicGBGlobal_definst.GB.Tabul(MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.ELHTypeOPe), TABUC) & ": ", TypOpe)
    End Sub

    ''' <summary>
    ''' A non-empty RTitle is used as is; RTitle itself must not be Nothing because its Value is
    ''' read. Without DetailGroup, the fixed simple title is used. Otherwise the group titles are
    ''' joined with spaces; for example, NbGrp 2 with ticket then date and Detail gives
    ''' LTitleTicket, LTitleDate2 and LTitleDetail texts in that order.
    ''' </summary>
    Private Function MakeTitle(ByVal grp1 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp2 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp3 As GDeclaration.EJounalMilesGrpCriteria, ByVal NbGrp As Short, ByVal Detail As Boolean, ByVal DetailGroup As Boolean, ByVal RTitle As GBasic.GBString) As String
        Dim strTitleFinal As String = String.Empty

        If Not String.IsNullOrEmpty(RTitle.Value) Then
            strTitleFinal = RTitle.Value
        Else
            If Not (DetailGroup) Then
                strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleSimple)
            Else
                strTitleFinal = MakeTitleFromGroup(True, grp1)
                If (NbGrp >= 2) Then
                    strTitleFinal &= " " & MakeTitleFromGroup(False, grp2)
                End If

                If (NbGrp >= 3) Then
                    strTitleFinal &= " " & MakeTitleFromGroup(False, grp3)
                End If

                If Detail Then
                    strTitleFinal &= " " & MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleDetail)
                End If
            End If
        End If
        Return strTitleFinal
    End Function

    ''' <summary>
    ''' The first group uses the plain Label members and later groups use the members ending in "2".
    ''' A criterion not listed gives an empty string.
    ''' </summary>
    Private Function MakeTitleFromGroup(ByVal isFirstGroup As Boolean, ByVal grp As GDeclaration.EJounalMilesGrpCriteria) As String
        Dim strTitleFinal As String = String.Empty

        If (isFirstGroup) Then
            Select Case grp
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCTime
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitle)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCTicket
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleTicket)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCDate
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleDate)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCPriceGroup
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitlePriceGroup)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCContractCustomer
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleContractcustomer)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientCode
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientCode)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientName
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientName)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientSurname
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientSurname)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientType
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientType)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCNumMilesCard
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleNumMilesCard)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientNameSurname
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientNameSurname)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientCodeNameSurname
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientCodeNameSurname)
            End Select
        Else
            Select Case grp
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCTime
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitle2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCTicket
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleTicket2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCDate
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleDate2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCPriceGroup
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitlePriceGroup2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCContractCustomer
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleContractcustomer2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientCode
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientCode2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientName
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientName2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientSurname
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientSurname2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientType
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientType2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCNumMilesCard
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleNumMilesCard2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientNameSurname
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientNameSurname2)
                Case GDeclaration.EJounalMilesGrpCriteria.EJGCClientCodeNameSurname
                    strTitleFinal = MMessage.FindMessage(CShort(TypeMess.TMReports), GReportMileHisto.Label.LTitleClientCodeNameSurname2)
            End Select
        End If
        Return strTitleFinal
    End Function

    ''' <summary>
    ''' Maps BValid text: "0" is blocked, "-2" is not affected, and "-1" or any other text is valid.
    ''' </summary>
    Private Function BValid(ByVal Valid As String) As GDeclaration.EValidState

        If Valid = "0" Then
            Return GDeclaration.EValidState.EVSBlocked
        ElseIf Valid = "-1" Then
            Return GDeclaration.EValidState.EVSValid
        ElseIf Valid = "-2" Then
            Return GDeclaration.EValidState.EVSNotAffected
        Else
            Return GDeclaration.EValidState.EVSValid
        End If
    End Function

    ''' <summary>
    ''' Joins three parenthesised SELECTs with UNION: sales whose card number is one of the client's
    ''' BadgeHisto badges, sales whose card number is not, and MileHisto entries with
    ''' TransactionCode 0. UNION matches columns by position and takes their names from the first
    ''' SELECT, so all three must list the same columns in the same order. UNION also drops rows
    ''' identical in every column. TypOpe filters only the two sale parts.
    ''' </summary>
    Private Function MakeRequest(ByVal CompanyCode As GBasic.GBString, ByVal Codes As GCollectionGCriteria, ByVal Names As GCollectionGCriteria, ByVal Surnames As GCollectionGCriteria, ByVal Types As GCollectionGCriteria, ByVal MilesCards As GCollectionGCriteria, ByVal Tickets As GCollectionGCriteria, ByVal PGs As GCollectionGCriteria, ByVal CCs As GCollectionGCriteria, ByVal TypOpe As GCollectionGCriteria, ByVal DateDeb As GBasic.GBDate, ByVal DateEnd As GBasic.GBDate, ByVal calendarcode As GBasic.GBString, ByVal grp1 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp2 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp3 As GDeclaration.EJounalMilesGrpCriteria, ByVal NbGrp As Short) As String
        Dim mySQL As String = "("

        mySQL &= MakeGenericRequest(CompanyCode, Codes, Names, Surnames, Types, MilesCards, Tickets, PGs, CCs, TypOpe, DateDeb, DateEnd, calendarcode, grp1, grp2, grp3, NbGrp, True)
        mySQL &= ") UNION ("

        mySQL &= MakeGenericRequest(CompanyCode, Codes, Names, Surnames, Types, MilesCards, Tickets, PGs, CCs, TypOpe, DateDeb, DateEnd, calendarcode, grp1, grp2, grp3, NbGrp, False)
        mySQL &= ") UNION ("

        mySQL &= MakeManualAndInitialMilesRequest(CompanyCode, Codes, Names, Surnames, Types, MilesCards, Tickets, PGs, CCs, DateDeb, DateEnd, calendarcode, grp1, grp2, grp3, NbGrp, False)
        mySQL &= ")"

        Return mySQL
    End Function

    ''' <summary>
    ''' Selects sale lines with their miles quantity and card number. With badgeExist True, it joins
    ''' BadgeHisto and keeps only rows whose card number equals a badge of that client. With False,
    ''' it keeps rows whose card number is in none of the client's badges.
    ''' </summary>
    Private Function MakeGenericRequest(ByVal CompanyCode As GBasic.GBString, ByVal Codes As GCollectionGCriteria, ByVal Names As GCollectionGCriteria, ByVal Surnames As GCollectionGCriteria, ByVal Types As GCollectionGCriteria, ByVal MilesCards As GCollectionGCriteria, ByVal Tickets As GCollectionGCriteria, ByVal PGs As GCollectionGCriteria, ByVal CCs As GCollectionGCriteria, ByVal TypOpe As GCollectionGCriteria, ByVal DateDeb As GBasic.GBDate, ByVal DateEnd As GBasic.GBDate, ByVal calendarcode As GBasic.GBString, ByVal grp1 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp2 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp3 As GDeclaration.EJounalMilesGrpCriteria, ByVal NbGrp As Short, ByVal badgeExist As Boolean) As String

        Dim mySQL As String = "SELECT S.CashState_InternalRef,S.TransactionCode,S.TicketCompanyCode,S.TicketCode"
        mySQL &= ",S.TicketMinUnit,S.TicketUsage,S.TicketLabel,S.PriceGroupCode"
        mySQL &= ",S.TicketPrice,S.TicketQuantity,S.Amount"
        ' The optional date column and the RegroupBy columns follow the fixed ones, in the same
        ' order as in the manual-and-initial SELECT.
        mySQL &= ",M.Quantity AS MilesQuantity"

        ' The date is selected here and grouped at the GROUP BY below under the same test that
        ' adds M.InsertDate in the manual-and-initial query. Changing one of these conditions
        ' without the others breaks the UNION column count.
        If (calendarcode IsNot Nothing) Or (grp1 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Or _
            (grp2 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Or (grp3 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Then
            mySQL &= ",S.AccountingDate"
        End If

        If badgeExist Then
            mySQL &= RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNBadgeHisto, True, False)
        Else
            mySQL &= RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNMoreInfo, True, False)
        End If

        ' The sale, its miles entry and its extra-info row are joined on cash-desk ref, sale ref
        ' and company code, and the client is joined on code and company code.
        mySQL &= " FROM (Client AS C INNER JOIN "
        mySQL &= "("
        mySQL &= " ClientSaleMoreInfo AS  MI INNER JOIN "
        mySQL &= "  ("
        mySQL &= "   MileHisto AS M  INNER JOIN ClientSaleOperation AS S"
        mySQL &= "   ON M.CashDeskRef = S.CashState_InternalRef"
        mySQL &= "   AND M.SaleRef = S.InternalRef"
        mySQL &= "   AND M.CompanyCode = S.CompanyCode"
        mySQL &= "  )"
        mySQL &= "   ON  M.CashDeskRef=MI.ClientSaleOperation_CashStateRef"
        mySQL &= "   AND M.SaleRef=MI.ClientSaleOperation_InternalRef"
        mySQL &= "   AND M.CompanyCode=MI.ClientSaleOperation_CompanyCode"
        mySQL &= ")"
        mySQL &= " ON C.Code=M.ClientCode "
        mySQL &= "AND C.CompanyCode=M.CompanyCode"
        mySQL &= ")"

        If badgeExist Then
            ' Although this is a LEFT JOIN, the MI.Info=B.NumBadge condition below keeps only rows
            ' that have a matching badge.
            mySQL &= " LEFT JOIN BadgeHisto AS B "
            mySQL &= " ON M.ClientCode=B.Client_Code"
            mySQL &= " AND M.CompanyCode=B.CompanyCode"
        End If

        ' The card number is read from the extra-info row with this code and NumOrder 1, for the
        ' given company only.
        mySQL &= " WHERE MI.MoreInfoCode='LMCRD'"
        mySQL &= " AND MI.ClientSaleOperation_CompanyCode" & CompanyCode.VBtoSQLEgal
        mySQL &= " AND MI.NumOrder=1"


        If badgeExist Then
            mySQL &= " AND MI.Info=B.NumBadge"
        Else
            mySQL &= " AND MI.Info NOT IN "
            mySQL &= " (SELECT NumBadge"
            mySQL &= " FROM BadgeHisto AS B1"
            mySQL &= " WHERE M.ClientCode=B1.Client_Code"
            mySQL &= " AND M.CompanyCode=B1.CompanyCode)"
        End If

        ' Without a calendar, both date bounds are inclusive. With a calendar, the criteria from
        ' MakeTMPPeriods are appended, and nothing is appended if it returns False.
        If calendarcode Is Nothing Then
            mySQL &= " AND S.AccountingDate>=" & DateDeb.DateTimeVBtoSQL(GGCLientGGCGlobal_definst.GGC.BaseType)
            mySQL &= " AND S.AccountingDate<=" & DateEnd.DateTimeVBtoSQL(GGCLientGGCGlobal_definst.GGC.BaseType)
        Else
            Dim PeriodCriteria As String = ""

            If MakeTMPPeriods(CompanyCode, calendarcode, "S.AccountingDate", PeriodCriteria) Then
                mySQL &= PeriodCriteria
            End If
        End If

        ' Each criteria collection adds its own condition on the matching client, sale or card
        ' column.
        mySQL &= MakeLimit(Codes, "C.Code")
        mySQL &= MakeLimit(Names, "C.Name")
        mySQL &= MakeLimit(Surnames, "C.Surname")
        mySQL &= MakeLimit(Types, "C.ClientType")
        mySQL &= MakeLimit(PGs, "S.PriceGroupCode")

        mySQL &= MakeTicketLimit(Tickets, "S.TicketCode", "S.TicketUsage")
        mySQL &= MakeCCLimit(CCs, "S.ContractCustomerCode")
        mySQL &= MakeLimit(MilesCards, "MI.Info")

        mySQL &= MakeLimitForOperationType(TypOpe, "S.OperationType")

        ' GROUP BY repeats every non-aggregate selected column, then adds the GROUP BY form of the
        ' RegroupBy columns.
        mySQL &= " GROUP BY S.CashState_InternalRef,S.TransactionCode,S.TicketCompanyCode,S.TicketCode,S.TicketMinUnit,S.TicketUsage,S.TicketPrice,S.TicketQuantity"
        mySQL &= ",S.Amount,S.TicketLabel,S.PriceGroupCode,M.Quantity"

        If (calendarcode IsNot Nothing) Or (grp1 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Or _
(grp2 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Or (grp3 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Then
            mySQL &= ",S.AccountingDate"
        End If

        If badgeExist Then
            mySQL &= RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNBadgeHisto, False, False)
        Else
            mySQL &= RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNMoreInfo, False, False)
        End If

        Return mySQL
    End Function

    ''' <summary>
    ''' Selects MileHisto entries with TransactionCode 0, which are not joined to any sale. The
    ''' ticket columns are constants: empty codes and ref, price and amount 0, quantity 1. Make uses
    ''' the empty ref to skip the ticket lookup, and quantity 1 passes its non-zero test. Dates are
    ''' filtered on InsertDate instead of AccountingDate.
    ''' </summary>
    Private Function MakeManualAndInitialMilesRequest(ByVal CompanyCode As GBasic.GBString, ByVal Codes As GCollectionGCriteria, ByVal Names As GCollectionGCriteria, ByVal Surnames As GCollectionGCriteria, ByVal Types As GCollectionGCriteria, ByVal MilesCards As GCollectionGCriteria, ByVal Tickets As GCollectionGCriteria, ByVal PGs As GCollectionGCriteria, ByVal CCs As GCollectionGCriteria, ByVal DateDeb As GBasic.GBDate, ByVal DateEnd As GBasic.GBDate, ByVal calendarcode As GBasic.GBString, ByVal grp1 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp2 As GDeclaration.EJounalMilesGrpCriteria, ByVal grp3 As GDeclaration.EJounalMilesGrpCriteria, ByVal NbGrp As Short, ByVal badgeExist As Boolean) As String

        Dim mySQL As String = "SELECT '' AS CashState_InternalRef,M.TransactionCode,M.CompanyCode AS TicketCompanyCode,'' AS TicketCode"
        mySQL &= ",'' AS TicketMinUnit,'' AS TicketUsage,M.Label AS TicketLabel,'' AS PriceGroupCode"
        mySQL &= ",0 AS TicketPrice,1 AS TicketQuantity,0 AS Amount"
        mySQL &= ",SUM(M.Quantity) AS MilesQuantity"

        If (calendarcode IsNot Nothing) Or (grp1 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Or _
            (grp2 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Or (grp3 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Then
            mySQL &= ",M.InsertDate"
        End If

        mySQL &= RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNull, True, True)

        mySQL &= " FROM (Client AS C INNER JOIN MileHisto AS M"
        mySQL &= " ON C.Code=M.ClientCode"
        mySQL &= " AND C.CompanyCode=M.CompanyCode)"

        ' BadgeHisto is joined only when card numbers were given, because the B.NumBadge limit
        ' below refers to it.
        If (MilesCards IsNot Nothing) AndAlso MilesCards.Count > 0 Then
            mySQL &= " INNER JOIN BadgeHisto AS B "
            mySQL &= " ON M.ClientCode=B.Client_Code"
            mySQL &= " AND M.CompanyCode=B.CompanyCode"
        End If

        ' TransactionCode 0 restricts this part to entries not produced by a sale transaction, and
        ' the company condition is on the client.
        mySQL &= " WHERE M.TransactionCode=0"
        mySQL &= " AND C.CompanyCode" & CompanyCode.VBtoSQLEgal

        If calendarcode Is Nothing Then
            mySQL &= " AND M.InsertDate>=" & DateDeb.DateTimeVBtoSQL(GGCLientGGCGlobal_definst.GGC.BaseType)
            mySQL &= " AND M.InsertDate<=" & DateEnd.DateTimeVBtoSQL(GGCLientGGCGlobal_definst.GGC.BaseType)
        Else
            Dim PeriodCriteria As String = ""

            If MakeTMPPeriods(CompanyCode, calendarcode, "M.InsertDate", PeriodCriteria) Then
                mySQL &= PeriodCriteria
            End If
        End If

        mySQL &= MakeLimit(Codes, "C.Code")
        mySQL &= MakeLimit(Names, "C.Name")
        mySQL &= MakeLimit(Surnames, "C.Surname")
        mySQL &= MakeLimit(Types, "C.ClientType")

        mySQL &= MakeLimit(MilesCards, "B.NumBadge")

        ' The GROUP BY covers the plain MileHisto columns; the optional date and RegroupBy columns
        ' are added under the same tests as in the SELECT.
        mySQL &= " GROUP BY M.TransactionCode,M.CompanyCode,M.Label,M.Quantity"

        If (calendarcode IsNot Nothing) Or (grp1 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Or _
            (grp2 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Or (grp3 = GDeclaration.EJounalMilesGrpCriteria.EJGCDate) Then
            mySQL &= ",M.InsertDate"
        End If

        mySQL &= RegroupBy(NbGrp, grp1, grp2, grp3, GDeclaration.ESerialNumber.ESNNull, False, True)

        Return mySQL
    End Function

End Class
