' Holds the module-wide state for the report client and builds the SQL fragments its report
' queries use from user filter criteria. Each Make*Limit function turns a GCollectionGCriteria
' into a string that begins with " AND" and is appended to a caller's WHERE clause. Criteria
' marked as equal are OR-ed inside one parenthesised group, and criteria marked as not equal are
' AND-ed outside it. Temporary tables are written through MDB: MakeTMPPeriods fills TMP_Periods,
' which FindSalePeriod then reads, and MakeReportFilter fills TMP_ReportFilter. For filtering in
' memory, GetCodesInCriterion splits criteria into code lists that ValidateValueInFilter later
' checks values against.
Option Strict Off
Option Explicit On
Imports GBasic
Imports GData
Module GGlobal
    'Global variables
    Public InitOK As Boolean
    Public MMessage As GMMessage
    Public Config As GConfig
    ''' <summary>
    ''' Every statement in this module that reads or writes the TMP_Periods and TMP_ReportFilter
    ''' tables goes through MDB, so it must be set before those functions are called.
    ''' </summary>
    Public MDB As GMDBDAO

    Friend GRCI As GGReportClient

    Friend MRSaleHisto As GMRSaleHisto
    Friend MROrderList As GMROrderList

    Friend MRPaymentOrderList As GMRPaymentOrderList

    Friend MRPaymentHisto As GMRPaymentHisto

    Friend MRClientFollowup As GMRClientFollowup
    Friend MRMileHisto As GMRMileHisto
    Public Const ADDSTEP As Short = 50
    Public MROrderHisto As GMROrderHisto
    Public MRPaymentOrderHisto As GMRPaymentOrderHisto

    Public MMailingClient As GMMailingClient
    Friend MRClient As GMRClient
    Public DATEFORM As String

    ''' <summary>
    ''' Rebuilds TMP_Periods from the Period rows of one company and calendar, and also returns in
    ''' reqPeriods a WHERE fragment that keeps ColLabel inside any of those periods. With two
    ''' periods the fragment is " AND ((Col &gt;= d1 AND Col &lt;= d2) OR (Col &gt;= d3 AND Col
    ''' &lt;= d4))". When no period row exists, reqPeriods is left as the caller passed it and is
    ''' not cleared. The function returns False as soon as the delete, the select or one insert
    ''' fails.
    ''' </summary>
    Public Function MakeTMPPeriods(ByRef Company As GBasic.GBString, ByRef calendarcode As GBasic.GBString, ByRef ColLabel As String, ByRef reqPeriods As String) As Boolean

        ' Create a temporary table with all the periods in the filters
        ' Utilise l'objet DAO pour que cela soit plus rapide
        Dim Query As String
        Dim Rows As Short

        Dim RS As GMDBResultSet
        Dim StartDate As GBasic.GBDate
        Dim EndDate As GBasic.GBDate
        Dim Label As GBasic.GBString
        Dim Done As Boolean


        StartDate = New GBasic.GBDate
        EndDate = New GBasic.GBDate
        Label = New GBasic.GBString
        MakeTMPPeriods = True
        ' The table is emptied first, so it holds only the periods of this call. If the delete
        ' fails, nothing is read and RS stays Nothing, which the Close guard below allows for.
        Query = "DELETE FROM TMP_Periods"
        Done = MDB.ExecuteQuery(Query)
        If Done Then
            Query = "SELECT P.StartDate, P.EndDate, PT.Label as PLabel"
            Query = Query & " FROM Period as P, PeriodType as PT"
            Query = Query & " WHERE P.CompanyCode" & Company.VBtoSQLEgal
            Query = Query & " AND P.Calendar_Type=" & Calendar_Type.CTY
            Query = Query & " AND P.Calendar_Code" & calendarcode.VBtoSQLEgal
            Query = Query & " AND P.CompanyCode=PT.CompanyCode"
            Query = Query & " AND P.Calendar_Type=PT.Calendar_Type"
            Query = Query & " AND P.Calendar_Code=PT.Calendar_Code"
            Query = Query & " AND P.PeriodType_Code=PT.Code"

            Done = GD.ExecuteQueryWithResultNoNbr(Query, RS)

            If (Done) Then
                While Not RS.EOF And (Done)
                    StartDate.Value = CDate(RS.rdoColumns("StartDate").Value)
                    EndDate.Value = CDate(RS.rdoColumns("EndDate").Value)
                    Label.Value = Trim$(RS.rdoColumns("PLabel").Value)
                    ' Rows starts at 0. The first period opens the " AND (" group and every later
                    ' period is joined with " OR ".
                    If Rows = 0 Then
                        reqPeriods = " AND ("
                    Else
                        reqPeriods = reqPeriods & " OR "
                    End If
                    ' The fragment's dates are formatted for GGC.BaseType, while the rows inserted
                    ' below use MDB.BaseType.
                    reqPeriods = reqPeriods & "(" & ColLabel & " >= " & StartDate.DateTimeVBtoSQL(GGC.BaseType)
                    reqPeriods = reqPeriods & " AND " & ColLabel & " <= " & EndDate.DateTimeVBtoSQL(GGC.BaseType)
                    reqPeriods = reqPeriods & ")"
                    Query = "INSERT INTO TMP_Periods(StartDate, EndDate, Label)"
                    Query = Query & " VALUES (" & StartDate.DateTimeVBtoSQL(MDB.BaseType)
                    Query = Query & "," & EndDate.DateTimeVBtoSQL(MDB.BaseType)
                    Query = Query & "," & Label.VBtoSQL
                    Query = Query & ")"
                    ' A failed insert sets Done to False, and the While condition then stops the
                    ' loop at that row.
                    Done = MDB.ExecuteQuery(Query)
                    RS.MoveNext()
                    Rows = Rows + 1
                End While
                ' The group is closed only when at least one period opened it, so the parentheses
                ' stay balanced.
                If Rows > 0 Then
                    reqPeriods = reqPeriods & ")"
                End If
            End If
        End If


        If Not RS Is Nothing Then
            RS.Close()
        End If
        MakeTMPPeriods = Done
    End Function


    ''' <summary>
    ''' Returns the label of the validity found for this company, code and usage. If there is none,
    ''' it returns the label of the unit with the same code, and "" when neither exists.
    ''' </summary>
    Public Function FindBestValidityLabel(ByVal CompanyCode As String, ByVal Code As String, ByVal Usage As Integer) As String
        Dim validity As GData.GValidity = GData.GDataProxy.GetValidity(New GBasic.GBString(CompanyCode), New GBasic.GBString(Code), Usage)
        If Not validity Is Nothing Then
            Return validity.Label.Value
        Else
            Dim unit As GData.GUnit = GData.GDataProxy.GetUnit(New GBasic.GBString(CompanyCode), New GBasic.GBString(Code))
            If Not unit Is Nothing Then
                Return unit.Label.Value
            Else
                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the filter for one column. Consecutive equal criteria share one OR group, and each
    ''' not-equal criterion closes that group and is AND-ed on its own. For [= SAL, = AB*, &lt;&gt;
    ''' X] the result is " AND (c1 OR c2)  AND c3", where each c is produced by
    ''' GB.CreateSQLLimitation. An equal criterion that follows a not-equal one opens a new group. A
    ''' Nothing or empty collection gives "".
    ''' </summary>
    Public Function MakeLimit(ByVal limits As GCollectionGCriteria, ByVal Criteria As String) As String
        ' rajoute dans la requete les criteres ajoutes par l'utilisateur, sauf pour les chaines de caracteres
        ' ex de chaine de caracteres SAL,ABC: les codes doivent etre unique, il ne peut pas y avoir
        ' de substitution donc le critere doit etre egal a une valeur
        Dim Rows As Short
        Dim AddParenthese As Boolean
        Dim T As GBasic.GBString


        T = New GBasic.GBString
        MakeLimit = ""
        If Not limits Is Nothing Then
            If limits.Count > 0 Then
                For Rows = 1 To limits.Count
                    T.Value = limits(Rows).Value.Value
                    ' Only single values go through TranslateLikeCriteria. Comma lists such as
                    ' SAL,ABC are passed unchanged to GB.CreateSQLLimitation, per the comment
                    ' above.
                    If InStr(T.Value, ",") = 0 Then
                        T.Value = T.TranslateLikeCriteria(False) 'type*
                    End If
                    ' The Egality flag chooses both the join word and the first argument of
                    ' GB.CreateSQLLimitation, so the same flag drives the grouping and the
                    ' comparison.
                    If limits(Rows).Egality.Value Then
                        If Not AddParenthese Then
                            AddParenthese = True
                            MakeLimit = MakeLimit & " AND ("
                        Else
                            MakeLimit = MakeLimit & " OR "
                        End If
                    Else
                        If AddParenthese Then
                            AddParenthese = False
                            MakeLimit = MakeLimit & ") "
                        End If
                        MakeLimit = MakeLimit & " AND "
                    End If
                    MakeLimit = MakeLimit & GB.CreateSQLLimitation(limits(Rows).Egality.Value, Criteria, T.Value, False)
                Next Rows
                ' Closes a group still open after the last criterion, so the fragment never ends
                ' with an unmatched parenthesis.
                If AddParenthese Then
                    AddParenthese = False
                    MakeLimit = MakeLimit & ") "
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Same grouping as MakeLimit, but the user's value is first replaced by a fixed comma list.
    ''' "V" becomes "0,7" and any other value becomes "4,10", and that list is what
    ''' GB.CreateSQLLimitation receives for Criteria.
    ''' </summary>
    Public Function MakeLimitForOperationType(ByVal limits As GCollectionGCriteria, ByVal Criteria As String) As String
        ' rajoute dans la requete les criteres ajoutes par l'utilisateur, sauf pour les chaines de caracteres
        ' ex de chaine de caracteres SAL,ABC: les codes doivent etre unique, il ne peut pas y avoir
        ' de substitution donc le critere doit etre egal a une valeur
        Dim Rows As Short
        Dim AddParenthese As Boolean
        Dim T As GBasic.GBString


        T = New GBasic.GBString
        MakeLimitForOperationType = ""
        If Not limits Is Nothing Then
            If limits.Count > 0 Then
                For Rows = 1 To limits.Count
                    T.Value = limits(Rows).Value.Value
                    ' The comparison is exact and case-sensitive, so "v" or " V" falls into the
                    ' "4,10" branch.
                    If T.Value = "V" Then
                        T.Value = "0,7"
                    Else
                        T.Value = "4,10"
                    End If
                    If InStr(T.Value, ",") = 0 Then
                        T.Value = T.TranslateLikeCriteria(False) 'type*
                    End If
                    If limits(Rows).Egality.Value Then
                        If Not AddParenthese Then
                            AddParenthese = True
                            MakeLimitForOperationType = MakeLimitForOperationType & " AND ("
                        Else
                            MakeLimitForOperationType = MakeLimitForOperationType & " OR "
                        End If
                    Else
                        If AddParenthese Then
                            AddParenthese = False
                            MakeLimitForOperationType = MakeLimitForOperationType & ") "
                        End If
                        MakeLimitForOperationType = MakeLimitForOperationType & " AND "
                    End If
                    MakeLimitForOperationType = MakeLimitForOperationType & GB.CreateSQLLimitation(limits(Rows).Egality.Value, Criteria, T.Value, False)
                Next Rows
                If AddParenthese Then
                    AddParenthese = False
                    MakeLimitForOperationType = MakeLimitForOperationType & ") "
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Same as MakeLimit, except that not-equal criteria also accept NULL in the column. For a
    ''' left-joined column, rows with no joined record are therefore kept when the user only
    ''' excluded a value.
    ''' </summary>
    Public Function MakeLimitForLeftJoin(ByVal limits As GCollectionGCriteria, ByVal Criteria As String) As String
        ' rajoute dans la requete les criteres ajoutes par l'utilisateur, sauf pour les chaines de caracteres
        ' ex de chaine de caracteres SAL,ABC: les codes doivent etre unique, il ne peut pas y avoir
        ' de substitution donc le critere doit etre egal a une valeur
        Dim Rows As Short
        Dim AddParenthese As Boolean
        Dim T As GBasic.GBString


        T = New GBasic.GBString
        MakeLimitForLeftJoin = ""
        If Not limits Is Nothing Then
            If limits.Count > 0 Then
                For Rows = 1 To limits.Count
                    T.Value = limits(Rows).Value.Value
                    If InStr(T.Value, ",") = 0 Then
                        T.Value = T.TranslateLikeCriteria(False) 'type*
                    End If
                    If limits(Rows).Egality.Value Then
                        If Not AddParenthese Then
                            AddParenthese = True
                            MakeLimitForLeftJoin = MakeLimitForLeftJoin & " AND ("
                        Else
                            MakeLimitForLeftJoin = MakeLimitForLeftJoin & " OR "
                        End If
                        MakeLimitForLeftJoin = MakeLimitForLeftJoin & GB.CreateSQLLimitation(limits(Rows).Egality.Value, Criteria, T.Value, False)
                    Else
                        If AddParenthese Then
                            AddParenthese = False
                            MakeLimitForLeftJoin = MakeLimitForLeftJoin & ") "
                        End If
                        ' Each not-equal criterion is wrapped on its own as " AND (limit OR
                        ' Criteria IS NULL)", so the IS NULL alternative belongs only to that
                        ' criterion.
                        MakeLimitForLeftJoin = MakeLimitForLeftJoin & " AND ("
                        MakeLimitForLeftJoin = MakeLimitForLeftJoin & GB.CreateSQLLimitation(limits(Rows).Egality.Value, Criteria, T.Value, False)
                        MakeLimitForLeftJoin = MakeLimitForLeftJoin & " OR " & Criteria & " IS NULL)"
                    End If
                Next Rows
                If AddParenthese Then
                    AddParenthese = False
                    MakeLimitForLeftJoin = MakeLimitForLeftJoin & ") "
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Builds the ticket filter over two columns, the code (ticketCode) and the usage
    ''' (ticketUsage). A plain value is split into code and usage by GTicketCodeUsage. When the
    ''' usage is numeric, both columns are compared separately. Wildcard values and comma lists are
    ''' matched against the trimmed code followed by a two-digit usage. Equal criteria share one OR
    ''' group, and not-equal criteria are negated and AND-ed.
    ''' </summary>
    Public Function MakeTicketLimit(ByVal Tickets As GCollectionGCriteria, ByVal ticketCode As String, ByVal ticketUsage As String) As String
        Dim Rows As Short
        Dim AddParenthese As Boolean
        Dim MyTicket As GBasic.GBString
        Dim MyUsage As GBasic.GBString
        Dim isTicketChar As Boolean
        Dim Criteria As String
        Dim MakeLimit As String

        MyTicket = New GBasic.GBString
        MyUsage = New GBasic.GBString

        MakeLimit = ""

        If Not Tickets Is Nothing Then
            If Tickets.Count > 0 Then
                For Rows = 1 To Tickets.Count
                    MyTicket.Value = Tickets(Rows).Value.Value

                    ' A value containing ? or * is a pattern. It skips GTicketCodeUsage, because
                    ' it is matched whole against the concatenated code and usage.
                    If InStr(MyTicket.Value, "?") <> 0 Or InStr(MyTicket.Value, "*") <> 0 Then
                        isTicketChar = True
                    Else
                        isTicketChar = False
                    End If
                    If InStr(MyTicket.Value, ",") = 0 Then
                        If Not isTicketChar Then
                            ' When GTicketCodeUsage finds no code, the two parts are swapped:
                            ' MyTicket takes the usage text and MyUsage takes the empty code.
                            ' Because MyUsage is then empty, the later IsNumeric test fails and
                            ' only the code column is compared.
                            Dim TU As GTicketCodeUsage = New GTicketCodeUsage("", MyTicket.Value)
                            If Not String.IsNullOrEmpty(TU.Code) Then
                                MyUsage.Value = TU.Usage.ToString
                                MyTicket.Value = TU.Code
                            Else
                                MyUsage.Value = TU.Code
                                MyTicket.Value = TU.Usage.ToString
                            End If
                            TU = Nothing
                        End If
                        MyTicket.Value = MyTicket.TranslateLikeCriteria(False)
                    End If
                    ' Opens the OR group on the first equal criterion, and joins every later equal
                    ' criterion with OR.
                    If Tickets(Rows).Egality.Value Then
                        If AddParenthese Then
                            MakeLimit = MakeLimit & " OR "
                        Else
                            AddParenthese = True
                            MakeLimit = MakeLimit & " AND ( "
                        End If
                        If InStr(MyTicket.Value, ",") = 0 Then
                            If isTicketChar Then
                                ' Right('0'+usage,2) pads the usage to two characters, so usage 5
                                ' becomes "05" and a pattern such as ABC* is compared against
                                ' "ABC05". The usage is converted to a string through
                                ' GB.SQLConverter.GCStr for GGC.BaseType before it is
                                ' concatenated.
                                Criteria = " RTRIM(" & ticketCode & ")+Right('0'+" & GB.SQLConverter.GCStr(GGC.BaseType, "RTRIM(" & ticketUsage & ")") & ",2)"
                                MakeLimit = MakeLimit & GB.CreateSQLLimitation(True, Criteria, MyTicket.Value, False)
                            Else
                                ' CShort requires a numeric usage, so the usage condition is added
                                ' only when IsNumeric holds. Otherwise only the trimmed code is
                                ' compared.
                                If Trim(MyUsage.Value) <> "" And IsNumeric(Trim(MyUsage.Value)) Then
                                    MakeLimit = MakeLimit & " ( "
                                    MakeLimit = MakeLimit & GB.CreateSQLLimitation(True, "RTRIM(" & ticketCode & ")", MyTicket.Value, False)
                                    MakeLimit = MakeLimit & " AND " & ticketUsage & "=" & CShort(MyUsage.Value) & " ) "
                                Else
                                    MakeLimit = MakeLimit & GB.CreateSQLLimitation(True, "RTRIM(" & ticketCode & ")", MyTicket.Value, False)
                                End If
                            End If
                        Else
                            ' A comma list is compared with IN against the concatenated code and
                            ' usage. Each list entry must therefore be written in that
                            ' concatenated form.
                            Criteria = " RTRIM(" & ticketCode & ")+Right('0'+" & GB.SQLConverter.GCStr(GGC.BaseType, "RTRIM(" & ticketUsage & ")") & ",2)"
                            MakeLimit = MakeLimit & Criteria & " IN ( " & GB.PrepareEnumCriteria(MyTicket.Value) & ")"
                        End If
                    Else
                        ' A not-equal criterion first closes any open OR group, so the exclusion
                        ' applies to the whole result and not to one alternative.
                        If AddParenthese Then
                            MakeLimit = MakeLimit & " ) "
                            AddParenthese = False
                        End If
                        If InStr(MyTicket.Value, ",") = 0 Then
                            If isTicketChar Then
                                Criteria = " RTRIM(" & ticketCode & ")+Right('0'+" & GB.SQLConverter.GCStr(GGC.BaseType, "RTRIM(" & ticketUsage & ")") & ",2)"
                                MakeLimit = MakeLimit & " AND "
                                MakeLimit = MakeLimit & GB.CreateSQLLimitation(False, Criteria, MyTicket.Value, False)
                            Else
                                If Trim(MyUsage.Value) <> "" And IsNumeric(Trim(MyUsage.Value)) Then
                                    ' The exclusion is written as NOT (code matches AND usage =
                                    ' n). A ticket is then dropped only when both parts match, and
                                    ' the same code with another usage is kept.
                                    MakeLimit = MakeLimit & " AND ( NOT ( "
                                    MakeLimit = MakeLimit & GB.CreateSQLLimitation(True, "RTRIM(" & ticketCode & ")", MyTicket.Value, False)
                                    MakeLimit = MakeLimit & " AND " & ticketUsage & "=" & CShort(MyUsage.Value) & " ) ) "
                                Else
                                    MakeLimit = MakeLimit & " AND " & GB.CreateSQLLimitation(False, "RTRIM(" & ticketCode & ")", MyTicket.Value, False)
                                End If
                            End If
                        Else
                            ' In this branch the leading " AND " is part of Criteria itself, so no
                            ' separate join is appended.
                            Criteria = " AND RTRIM(" & ticketCode & ")+Right('0'+" & GB.SQLConverter.GCStr(GGC.BaseType, "RTRIM(" & ticketUsage & ")") & ",2)"
                            MakeLimit = MakeLimit & Criteria & " NOT IN ( " & GB.PrepareEnumCriteria(MyTicket.Value) & ")"
                        End If
                    End If
                Next Rows
                ' Balances the group opened by the first equal criterion if no not-equal criterion
                ' closed it.
                If AddParenthese Then MakeLimit = MakeLimit & " ) "
            End If
        End If

        MakeTicketLimit = MakeLimit

    End Function
    ''' <summary>
    ''' Same grouping as MakeLimit, with one extra rule. An equal criterion whose value is NULL, in
    ''' any letter case and with surrounding spaces ignored, becomes "Criteria IS NULL" instead of a
    ''' value comparison. Not-equal criteria are always passed to GB.CreateSQLLimitation, NULL
    ''' included.
    ''' </summary>
    Public Function MakeCCLimit(ByVal CCs As GCollectionGCriteria, ByVal Criteria As String) As String
        ' rajoute dans la requete les criteres ajoutes par l'utilisateur, sauf pour les chaines de caracteres
        ' ex de chaine de caracteres SAL,ABC: les codes doivent etre unique, il ne peut pas y avoir
        ' de substitution donc le critere doit etre egal a une valeur
        Dim Rows As Short
        Dim AddParenthese As Boolean
        Dim T As GBasic.GBString


        T = New GBasic.GBString
        MakeCCLimit = ""
        If Not CCs Is Nothing Then
            If CCs.Count > 0 Then
                For Rows = 1 To CCs.Count
                    T.Value = CCs(Rows).Value.Value
                    If InStr(T.Value, ",") = 0 Then
                        T.Value = T.TranslateLikeCriteria(False) 'type*
                    End If
                    If CCs(Rows).Egality.Value Then
                        If AddParenthese Then
                            MakeCCLimit = MakeCCLimit & " OR "
                        Else
                            AddParenthese = True
                            MakeCCLimit = MakeCCLimit & " AND ( "
                        End If
                        ' The raw criterion value is tested here, not the translated T, so the
                        ' text NULL is recognised before any like-translation.
                        If Trim(UCase(CCs(Rows).Value.Value)) = "NULL" Then
                            ' pour prendre en compte les NULL
                            MakeCCLimit = MakeCCLimit & Criteria & " IS NULL "
                        Else
                            MakeCCLimit = MakeCCLimit & GB.CreateSQLLimitation(True, Criteria, T.Value, False)
                        End If
                    Else
                        If AddParenthese Then
                            AddParenthese = False
                            MakeCCLimit = MakeCCLimit & " )"
                        End If
                        MakeCCLimit = MakeCCLimit & " AND "
                        MakeCCLimit = MakeCCLimit & GB.CreateSQLLimitation(False, Criteria, T.Value, False)
                    End If
                Next Rows
                If AddParenthese Then MakeCCLimit = MakeCCLimit & " ) "
            End If
        End If
    End Function


    ''' <summary>
    ''' Reads the Ticket rows of the company that match the equal criteria in TicketCriteria, and
    ''' adds each label to Tickets. The key is the trimmed CompanyCode, Code and MinUnit joined
    ''' without a separator. Returns False if the query fails, leaving Tickets unchanged.
    ''' </summary>
    Public Function MakeTs(Company As GBasic.GBString, ByRef TicketCriteria As GCollectionGCriteria, ByRef Tickets As GBasic.GCollectionGBString) As Boolean
        ' Fill the filter list Tickets with the ticket defines in the TicketCriteria
        Dim Query As String
        Dim RS As GMDBResultSet

        Dim T As GBasic.GBString
        MakeTs = True

        Query = "SELECT CompanyCode,Code,MinUnit,Label FROM Ticket"
        Query = Query & " WHERE CompanyCode" & Company.VBtoSQLEgal
        Query = Query & MakeTsTicketLabel(TicketCriteria)
        MakeTs = GD.ExecuteQueryWithResultNoNbr(Query, RS)

        ' On failure RS is not used, so the function leaves before the loop and before the Close
        ' guard.
        If MakeTs = False Then Exit Function

        While Not RS.EOF
            T = New GBasic.GBString
            T.SQLToVB(RS.rdoColumns("Label").Value)
            ' Keys are concatenated without separators, so two different code and MinUnit pairs
            ' with the same joined text would produce the same key.
            Tickets.Add(T, Trim(RS.rdoColumns("CompanyCode").Value) & Trim(RS.rdoColumns("Code").Value) & Trim(RS.rdoColumns("MinUnit").Value), Nothing, Nothing)
            RS.MoveNext()
        End While

        If Not RS Is Nothing Then RS.Close()
    End Function

    ''' <summary>
    ''' Builds the extra WHERE clause on Ticket.Code from the equal criteria only; not-equal
    ''' criteria are ignored. Returns "" when no equal criterion exists, even though the opening "
    ''' AND (" was already written into Str. Otherwise it returns " AND (c1 OR c2 ... ) ".
    ''' </summary>
    Private Function MakeTsTicketLabel(Tickets As GCollectionGCriteria) As String
        ' Make the Where clause depending of what the user indicate in the ticketCriteria
        Dim Str As String = ""
        Dim Rows As Short
        Dim AddParenthese As Boolean
        Dim MyTicket As GBasic.GBString
        Dim posS, Length As Short
        Dim isTicketChar As Boolean
        Dim TU As GTicketCodeUsage

        MyTicket = New GBasic.GBString
        MakeTsTicketLabel = ""

        If Not Tickets Is Nothing Then
            If Tickets.Count > 0 Then
                ' The group is opened before the loop, but Str is returned only when at least one
                ' equal criterion set AddParenthese.
                Str = Str & " AND ("
                For Rows = 1 To Tickets.Count
                    If Tickets(Rows).Egality.Value Then
                        If AddParenthese Then Str = Str & " OR "

                        MyTicket.Value = Tickets(Rows).Value.Value
                        posS = InStr(MyTicket.Value, "*")
                        If InStr(MyTicket.Value, "?") <> 0 Or posS <> 0 Then
                            isTicketChar = True
                        Else
                            isTicketChar = False
                        End If
                        ' If criteria contains egality ( , ) then build a list criteria
                        ' Le RTRIM est enlevé pas sur la communication GAP
                        If InStr(MyTicket.Value, ",") <> 0 Then
                            ' A comma list becomes Code IN (...) through
                            ' GB.PrepareTicketEnumCriteria, without the wildcard handling below.
                            Str = Str & " Code IN ( " & GB.PrepareTicketEnumCriteria(MyTicket.Value) & ")"
                        Else
                            ' A pattern is cut to the length of the code column. With short codes,
                            ' "AB*" stays "AB*" and "ABCD*" becomes "ABC", so any usage part of
                            ' the pattern is dropped.
                            If isTicketChar Then
                                ' With GD.IsLongProductCode the limit is 5 characters instead of
                                ' 3. For example, "ABCDEF*" is cut to "ABCDE".
                                If Not GD.IsLongProductCode Then
                                    Length = Len(MyTicket.Value)
                                    If Length < 5 Then
                                        If posS > 0 And posS < 4 Then
                                            ' quand produit*
                                            MyTicket.Value = Left(MyTicket.Value, posS)
                                        End If
                                    End If
                                    MyTicket.Value = Mid(MyTicket.Value, 1, 3)
                                Else
                                    Length = Len(MyTicket.Value)
                                    If Length < 7 Then
                                        If posS > 0 And posS < 6 Then
                                            ' quand produit*
                                            MyTicket.Value = Left(MyTicket.Value, posS)
                                        End If
                                    End If
                                    MyTicket.Value = Mid(MyTicket.Value, 1, 5)
                                End If

                            Else
                                ' A plain value keeps only the code part that GTicketCodeUsage
                                ' finds. If there is no code part, the usage text is compared
                                ' against Code instead.
                                TU = New GTicketCodeUsage("", MyTicket.Value)
                                If Not String.IsNullOrEmpty(TU.Code) Then
                                    MyTicket.Value = TU.Code
                                Else
                                    MyTicket.Value = TU.Usage.ToString
                                End If
                                TU = Nothing
                            End If

                            MyTicket.Value = MyTicket.TranslateLikeCriteria(False)
                            Str = Str & GB.CreateSQLLimitation(True, " Code ", MyTicket.Value, False)
                        End If

                        ' Marks that an equal criterion was written. The next equal criterion is
                        ' then joined with OR, and the clause is returned at the end.
                        AddParenthese = True
                    End If
                Next Rows
                Str = Str & " ) "
            End If
        End If

        If AddParenthese Then MakeTsTicketLabel = Str

    End Function

    ''' <summary>
    ''' Fills Col with the labels of every member of the grouping chosen by grp, each keyed by the
    ''' company code followed by the member's codes. The product-customer and ticket groupings
    ''' cross-join their tables on the company only. As a result, every combination of product type,
    ''' customer type and unit gets its own entry. Any grouping without a case returns True and
    ''' leaves Col untouched.
    ''' </summary>
    Public Function MakeColLabel(Col As GBasic.GCollectionGBString, Company As GBasic.GBString, grp As EJounalGrpCriteria) As Boolean
        ' Fill the filter list Col with the product depending on what the user indicates in the ProductBox.
        Dim Query As String
        Dim RS As GMDBResultSet
        Dim T As GBasic.GBString
        Dim LabelKey As String
        T = Nothing


        MakeColLabel = True

        Select Case grp
            Case EJounalGrpCriteria.EJGCTime
                Query = "SELECT CompanyCode,Code,Label FROM Unit"
                Query = Query & " WHERE CompanyCode" & Company.VBtoSQLEgal
            Case EJounalGrpCriteria.EJGCProduct
                Query = "SELECT CompanyCode,Code,Label FROM ProductType"
                Query = Query & " WHERE CompanyCode" & Company.VBtoSQLEgal
            Case EJounalGrpCriteria.EJGCCustomer
                Query = "SELECT CompanyCode,Code,Label FROM CustomerType"
                Query = Query & " WHERE CompanyCode" & Company.VBtoSQLEgal
            Case EJounalGrpCriteria.EJGCProductCustomer
                ' Only the company is shared, so this yields one row per product type and customer
                ' type pair, with the two labels joined by a space.
                Query = "SELECT PT.CompanyCode,PT.Code as PTC,CT.Code as CTC,PT.Label+ ' '+ CT.Label as Label"
                Query = Query & " FROM ProductType PT,CustomerType CT"
                Query = Query & " WHERE PT.CompanyCode" & Company.VBtoSQLEgal
                Query = Query & " AND PT.CompanyCode=CT.CompanyCode "
            Case EJounalGrpCriteria.EJGCPriceGroup
                Query = "SELECT CompanyCode,Code,Label FROM PriceGroup"
                Query = Query & " WHERE CompanyCode" & Company.VBtoSQLEgal
            Case EJounalGrpCriteria.EJGCContractCustomer
                Query = "SELECT CompanyCode,Code,Name AS Label FROM ContractCustomer "
                Query = Query & " WHERE CompanyCode" & Company.VBtoSQLEgal
            Case EJounalGrpCriteria.EJGCTicket
                Query = "SELECT PT.CompanyCode, PT.Code as PTC"
                Query = Query & ", CT.Code as CTC, U.Code as UC"
                Query = Query & ", PT.Label + ' ' + CT.Label + ' ' + U.Label as Label"
                Query = Query & " FROM ProductType PT, CustomerType CT, Unit as U"
                Query = Query & " WHERE PT.CompanyCode" & Company.VBtoSQLEgal
                Query = Query & " AND PT.CompanyCode=CT.CompanyCode"
                Query = Query & " AND PT.CompanyCode=U.CompanyCode"
            Case EJounalGrpCriteria.EJGCVATRate
                ' DISTINCT applies to rate and label together, so the same rate can still come
                ' back several times under different tax labels.
                Query = "SELECT DISTINCT TaxPeriod.Rate as R, TaxPeriod.Tax_Code + ' ' + Tax.Label as Label"
                Query = Query & " ,TaxPeriod.CompanyCode"
                Query = Query & " FROM TaxPeriod,Tax"
                Query = Query & " WHERE TaxPeriod.CompanyCode " & Company.VBtoSQLEgal
                Query = Query & " AND TaxPeriod.CompanyCode=Tax.CompanyCode"
                Query = Query & " AND TaxPeriod.Tax_Code = Tax.Code"
            ' This Exit Function skips the query and the code below it, so for these groupings Col
            ' receives nothing.
            Case Else
                MakeColLabel = True
                Exit Function
        End Select

        MakeColLabel = GD.ExecuteQueryWithResultNoNbr(Query, RS)
        If MakeColLabel Then

            While Not RS.EOF
                T = New GBasic.GBString
                T.SQLToVB(RS.rdoColumns("Label").Value)
                Select Case grp
                    Case EJounalGrpCriteria.EJGCProductCustomer
                        ' The key has no separators. For company C, product type P1 and customer
                        ' type K it is "CP1K".
                        Col.Add(T, Trim(RS.rdoColumns("CompanyCode").Value) & Trim(RS.rdoColumns("PTC").Value) & Trim(RS.rdoColumns("CTC").Value), Nothing, Nothing)
                    Case EJounalGrpCriteria.EJGCTicket
                        Col.Add(T, Trim(RS.rdoColumns("CompanyCode").Value) & Trim(RS.rdoColumns("PTC").Value) & Trim(RS.rdoColumns("CTC").Value) & Trim(RS.rdoColumns("UC").Value), Nothing, Nothing)
                    Case EJounalGrpCriteria.EJGCVATRate
                        ' Str() puts a leading space before a positive number, which Trim removes,
                        ' so a rate of 5.5 gives the key company & "5.5". Only the first label
                        ' read for each rate is kept, and later rows with the same rate are
                        ' skipped.
                        LabelKey = Trim(RS.rdoColumns("CompanyCode").Value) & Trim(Str(RS.rdoColumns("R").Value))
                        If (Not Col.ExistItem(LabelKey)) Then
                            Col.Add(T, LabelKey, Nothing, Nothing)
                        End If
                    Case Else
                        Col.Add(T, Trim(RS.rdoColumns("CompanyCode").Value) & Trim(RS.rdoColumns("Code").Value), Nothing, Nothing)
                End Select
                RS.MoveNext()
            End While

        End If
        If grp = EJounalGrpCriteria.EJGCOrder Then
            Col.Add(T, Company.Value, Nothing, Nothing)
        End If

        If Not RS Is Nothing Then
            RS.Close()
        End If
    End Function

    ''' <summary>
    ''' Looks up the TMP_Periods row whose StartDate and EndDate enclose AccountingDate.
    ''' MakeTMPPeriods must run before this to fill the table. Returns False when the query fails or
    ''' no period matches, and sets period only on success.
    ''' </summary>
    Public Function FindSalePeriod(AccountingDate As GBasic.GBDate, ByRef period As GPeriod) As Boolean

        ' Utilise l'objet DAO pour que cela soit plus rapide

        Dim Query As String
        Dim RS As DAO.Recordset
        Dim RowsCount As Integer

        FindSalePeriod = True


        Query = "SELECT StartDate, EndDate, Label"
        Query = Query & " FROM TMP_Periods"

        Query = Query & " WHERE StartDate<=" & AccountingDate.DateTimeVBtoSQL(MDB.BaseType)
        Query = Query & " AND EndDate>=" & AccountingDate.DateTimeVBtoSQL(MDB.BaseType)

        FindSalePeriod = MDB.ExecuteQueryWithResult(Query, RS, RowsCount)
        ' A successful query with no rows also counts as not found, so period is left as the
        ' caller passed it.
        FindSalePeriod = FindSalePeriod And RowsCount > 0

        If FindSalePeriod Then
            period = New GPeriod
            ' Only the first matching row is read. If periods overlap, whichever row the recordset
            ' returns first is used.
            period.StartDate.Value = RS.Fields("StartDate").Value
            period.EndDate.Value = RS.Fields("EndDate").Value
            period.PeriodType_Code.Value = Trim(RS.Fields("Label").Value)
        End If

        If Not RS Is Nothing Then
            RS.Close()
        End If
    End Function

    ''' <summary>
    ''' Builds a status filter. The value "C" maps to OrderStatus.OSValidate, and any other value
    ''' maps to OrderStatus.OSGoodies. Equal criteria are OR-ed in one group as "Criteria= n", and
    ''' not-equal criteria are AND-ed as "Criteria&lt;&gt; n".
    ''' </summary>
    Public Function MakeStatusLimit(ByRef Status As GCollectionGCriteria, ByRef Criteria As String) As String
        Dim StatusInt As Short
        Dim Rows As Short
        Dim AddParenthese As Boolean

        MakeStatusLimit = ""

        If Not Status Is Nothing Then
            If Status.Count > 0 Then
                For Rows = 1 To Status.Count
                    ' Don't take in acount the goodies in case of a received order
                    If Trim(Status.Item(Rows).Value.Value) = "C" Then
                        ' The value is trimmed before the comparison, but the letter case is not
                        ' changed, so only an upper-case C selects OSValidate.
                        StatusInt = OrderStatus.OSValidate
                    Else
                        StatusInt = OrderStatus.OSGoodies
                    End If

                    ' The grouping follows MakeLimit: a not-equal criterion closes the open OR
                    ' group before adding its own condition.
                    If Status(Rows).Egality.Value Then
                        If Not AddParenthese Then
                            AddParenthese = True
                            MakeStatusLimit = MakeStatusLimit & " AND ( "
                        Else
                            MakeStatusLimit = MakeStatusLimit & " OR "
                        End If
                        MakeStatusLimit = MakeStatusLimit & Criteria & "= " & StatusInt
                    Else
                        If AddParenthese Then
                            AddParenthese = False
                            MakeStatusLimit = MakeStatusLimit & ") "
                        End If
                        MakeStatusLimit = MakeStatusLimit & " AND " & Criteria & "<> " & StatusInt
                    End If
                Next
                If AddParenthese Then
                    AddParenthese = False
                    MakeStatusLimit = MakeStatusLimit & ") "
                End If
            End If
        End If
    End Function


    ''' <summary>
    ''' Returns the value stored under key, or "" when FindItem returns Nothing, so callers cannot
    ''' tell a missing key from an empty value.
    ''' </summary>
    Public Function FindStringValue(ByVal coll As GBasic.GCollectionGBString, ByVal key As String) As String
        Dim sh As GBasic.GBString = coll.FindItem(key)
        If sh Is Nothing Then
            Return ""
        Else
            Return sh.Value
        End If
    End Function

    ''' <summary>
    ''' A database null becomes "". Any other value is converted to a string by Trim with its spaces
    ''' removed.
    ''' </summary>
    Public Function TrimObj(ByVal obj As Object) As String
        If GBasic.GGBasic.IsDBValueNull(obj) Then
            Return ""
        Else
            Return Trim(obj)
        End If
    End Function

    ''' <summary>
    ''' Empties TMP_ReportFilter so MakeReportFilter can write the filters of a new report. Returns
    ''' the result of the delete.
    ''' </summary>
    Public Function ClearReportFilter() As Boolean
        Dim SQL As String

        SQL = "DELETE FROM TMP_ReportFilter"
        Return MDB.ExecuteQuery(SQL)
    End Function

    ''' <summary>
    ''' Writes one TMP_ReportFilter row per criterion, each with the same filterLabel. Stops at the
    ''' first failed insert and returns False. A Nothing or empty collection writes nothing and
    ''' returns True.
    ''' </summary>
    Public Function MakeReportFilter(ByVal filterLabel As String, ByVal criterion As GCollectionGCriteria) As Boolean
        Dim SQL As String
        Dim result As Boolean = True

        If Not criterion Is Nothing AndAlso criterion.Count > 0 Then
            For Each val As GCriteria In criterion
                Dim FName As New GBasic.GBString(filterLabel)
                ' A not-equal criterion is marked with "[-] ". The criterion named Product with
                ' value SAL and not-equal gives "Product ([-] SAL)", and the equal one gives
                ' "Product (SAL)".
                Dim LimitValue As New GBasic.GBString(String.Format("{0} ({1}{2})", val.Name.Value, IIf(val.Egality.Value, "", "[-] "), val.Value.Value))
                ' The text is cut to 200 characters before it is inserted.
                LimitValue.Value = Left(LimitValue.Value, 200)

                SQL = "INSERT INTO TMP_ReportFilter(FName, FValue)"
                SQL = SQL & " VALUES (" & FName.VBtoSQL
                SQL = SQL & "," & LimitValue.VBtoSQL
                SQL = SQL & ")"
                result = MDB.ExecuteQuery(SQL)
                If Not result Then
                    Exit For
                End If
            Next
        End If

        Return result
    End Function


    ''' <summary>
    ''' Splits a criterion value on commas, then trims and upper-cases each part and keeps the first
    ''' occurrence only. "sal, abc,SAL" gives [SAL, ABC], and "A,,B" gives [A, "", B]. Returns
    ''' Nothing when the criterion or its value is Nothing or empty.
    ''' </summary>
    Private Function GetCodesInCriteria(ByVal criteria As GCriteria) As List(Of String)
        Dim result As List(Of String) = Nothing

        If Not criteria Is Nothing AndAlso Not String.IsNullOrEmpty(criteria.Value.Value) Then
            Dim tabCriteria() As String = criteria.Value.Value.Split(",")
            If Not tabCriteria Is Nothing AndAlso tabCriteria.Length > 0 Then
                result = New List(Of String)
                For cptTabCriteria As Integer = 0 To tabCriteria.Length - 1
                    Dim strCriteria As String = Trim(tabCriteria(cptTabCriteria)).ToUpper
                    If Not result.Contains(strCriteria) Then
                        result.Add(strCriteria)
                    End If
                Next
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' Collects the codes of all criteria into two deduplicated lists, one for equal criteria and
    ''' one for not-equal criteria. Both lists are replaced with new ones on every call, so whatever
    ''' the caller passed in is discarded. The results are meant for ValidateValueInFilter.
    ''' </summary>
    Public Sub GetCodesInCriterion(ByVal criterion As GCollectionGCriteria, ByRef criteriaCodesEqual As List(Of String), ByRef criteriaCodesNotEqual As List(Of String))
        criteriaCodesEqual = New List(Of String)
        criteriaCodesNotEqual = New List(Of String)

        If Not criterion Is Nothing AndAlso criterion.Count > 0 Then
            For Each critere As GCriteria In criterion
                Dim codesInCriterion As List(Of String) = GetCodesInCriteria(critere)
                If Not codesInCriterion Is Nothing AndAlso codesInCriterion.Count > 0 Then
                    For Each strCriteria As String In codesInCriterion
                        ' A code can end up in both lists when the user both includes and excludes
                        ' it. ValidateValueInFilter then rejects it, because the exclusion is
                        ' checked independently.
                        If critere.Egality.Value Then
                            If Not criteriaCodesEqual.Contains(strCriteria) Then
                                criteriaCodesEqual.Add(strCriteria)
                            End If
                        Else
                            If Not criteriaCodesNotEqual.Contains(strCriteria) Then
                                criteriaCodesNotEqual.Add(strCriteria)
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Accepts value when the equal list is Nothing, empty or contains it, and the not-equal list
    ''' does not contain it. With equal [SAL] and not-equal [ABC], "SAL" passes and "XYZ" fails.
    ''' With an empty equal list, only "ABC" fails.
    ''' </summary>
    Public Function ValidateValueInFilter(ByVal value As String, ByVal criteriaCodesEqual As List(Of String), ByVal criteriaCodesNotEqual As List(Of String)) As Boolean
        Dim ok As Boolean = True

        ' List.Contains compares strings exactly, and GetCodesInCriterion stores upper-cased
        ' codes, so a lower-case value never matches either list.
        If Not (criteriaCodesEqual Is Nothing OrElse criteriaCodesEqual.Count <= 0 OrElse criteriaCodesEqual.Contains(value)) _
            OrElse (Not criteriaCodesNotEqual Is Nothing AndAlso criteriaCodesNotEqual.Count > 0 AndAlso criteriaCodesNotEqual.Contains(value)) Then
            ok = False
        End If

        Return ok
    End Function

End Module
