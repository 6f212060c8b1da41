' Stores, loads and applies the rules of card management models, kept in the ManagementModel table
' with per-passage discount rows in DiscountModel. The write methods build SQL text through the
' value wrappers' VBtoSQL helpers and run it on the shared GGlobal.MDB connection. When GCommit is
' True each statement gets its own begin/end transaction; otherwise no transaction is opened here.
' Failures are reported by filling GCardComponent.Error rather than by throwing. Loaded models
' then drive sales: IsEnabled checks whether a card may be used on a date, GetSaleParameter turns
' the model limits into sale quantity bounds, FindDiscountRate picks the discount tier for the
' card's next passage, and a report listing all models can be launched.
Imports GBCard
Imports GBCard.GCardDeclaration
Imports GBCard.GCardGlobal
Imports GBCard.GCardComponent
Imports GUI
Imports GUI.GXCombo

''' <summary>
''' Every member works on a GManagementModel passed in; the class keeps no fields of its own and
''' shares only the global database connection and error object.
''' </summary>
Friend Class GMManagementModel
    ''' <summary>
    ''' Message numbers handed to GCardComponent.Error.Init by IsEnabled; members take 0 to 5 in
    ''' declared order, so reordering them changes which message text is shown.
    ''' </summary>
    Private Enum Error_Renamed
        EIsEnabledValid
        EIsEnabledEndValidity
        EIsEnabledValidity
        EIsEnabledMaxQuantity
        EIsEnabledMaxPerDay
        EIsEnabledPrivilege
    End Enum
    'UPGRADE_NOTE: Report was upgraded to Report_Renamed.
    Private Enum EReport
        ERTitle
        EREdit
        ERDay = 3
        ERFDAtHour
        ERFDIllimiteCMQ
        ERFDMaxQuantity
        ERFDMinOperation
        ERFDMinPerDay
        ERFDPriceGroup
        ERFDSwalling
        ERFDNewDateEnd
        ERFDQuarterHour
        ERNoCMQ
        ERYesCmq
        ERFDPassage
        ERFDDiscount
    End Enum

    ''' <summary>
    ''' Removes one model row identified by company, card type and code; its DiscountModel rows are
    ''' not touched here. Returns True on success.
    ''' </summary>
    Public Function Delete(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Dim StrSql As String
        Dim ReturnValue As Boolean = True
        StrSql = "Delete from ManagementModel "
        ' VBtoSQLEgal yields the comparison together with the value, which is why no operator
        ' follows the column name; the numeric CardType is appended as plain text.
        StrSql = StrSql & " Where CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        StrSql = StrSql & " and CardType = " & ManagementModel.CardType
        StrSql = StrSql & " and Code" & ManagementModel.Code.VBtoSQLEgal
        ' If BeginTransaction fails, ReturnValue is already False and the query is skipped.
        If GCommit Then
            ReturnValue = GGlobal.MDB.BeginTransaction
        End If
        If ReturnValue Then
            ReturnValue = GGlobal.MDB.ExecuteQuery(StrSql)
        End If
        ' EndTransaction receives the outcome, so the transaction is closed according to success
        ' or failure.
        If GCommit Then
            GGlobal.MDB.EndTransaction(ReturnValue)
        End If
        ' Only the context fields of the shared error object are set, so callers read
        ' GCardComponent.Error for details after a False result.
        If Not ReturnValue Then
            GCardComponent.Error.Class = "GMManagementModel"
            GCardComponent.Error.Method = "DeleteManagementModel"
            GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        Delete = ReturnValue
    End Function

    ''' <summary>
    ''' Rewrites a model in three steps: update the header row, delete all its DiscountModel rows,
    ''' then insert one row per used line of Y. Y is read with column 0 as the passage count and
    ''' column 1 as the rate, for rows 0 to YCount - 1.
    ''' </summary>
    Public Function Update(ByVal ManagementModel As GManagementModel, ByVal Y As GXArray, ByVal YCount As Short, ByVal GCommit As Boolean) As Boolean
        Dim StrSql As String
        Dim ReturnValue As Boolean = True
        Dim i As Short
        StrSql = " Update ManagementModel set "
        StrSql = StrSql & " Label = " & ManagementModel.Label.VBtoSQL
        StrSql = StrSql & " ,SwallingCard = " & ManagementModel.SwallingCard.VBtoSQL(GGlobal.MDB.BaseType)
        StrSql = StrSql & " ,Valid = " & ManagementModel.Valid.VBtoSQL(GGlobal.MDB.BaseType)
        StrSql = StrSql & " ,MinPerOperation = " & ManagementModel.MinPerOperation
        StrSql = StrSql & " ,MaxQuantity = " & ManagementModel.MaxQuantity
        StrSql = StrSql & " ,MaxPerDay = " & ManagementModel.MaxPerDay
        StrSql = StrSql & " ,PriceGroup_CompanyCode = " & ManagementModel.PriceGroup_CompanyCode.VBtoSQL
        StrSql = StrSql & " ,PriceGroup_Code = " & ManagementModel.PriceGroup_Code.VBtoSQL
        StrSql = StrSql & " ,ContractCustomer_Code = " & ManagementModel.ContractCustomer_Code.VBtoSQL
        StrSql = StrSql & " Where CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        StrSql = StrSql & " and CardType = " & ManagementModel.CardType
        StrSql = StrSql & " and Code" & ManagementModel.Code.VBtoSQLEgal
        ' With GCommit, the header update, the delete and each single insert get separate
        ' transactions, so a failure in a later step leaves earlier steps already ended.
        If GCommit Then
            ReturnValue = GGlobal.MDB.BeginTransaction
        End If
        If ReturnValue Then
            ReturnValue = GGlobal.MDB.ExecuteQuery(StrSql)
        End If
        If GCommit Then
            GGlobal.MDB.EndTransaction(ReturnValue)
        End If
        StrSql = "delete from discountmodel "
        StrSql = StrSql & " Where CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        StrSql = StrSql & " and CardType = " & ManagementModel.CardType
        StrSql = StrSql & " and Code" & ManagementModel.Code.VBtoSQLEgal
        ' The delete is only attempted after a successful header update; once ReturnValue is
        ' False, every later query is skipped.
        If GCommit And ReturnValue Then
            ReturnValue = GGlobal.MDB.BeginTransaction
        End If
        If ReturnValue Then
            ReturnValue = GGlobal.MDB.ExecuteQuery(StrSql)
        End If
        If GCommit Then
            GGlobal.MDB.EndTransaction(ReturnValue)
        End If
        i = 0
        ' The loop stops at the first failed insert. Example: YCount = 3 with rows (5, 10), (0,
        ' 0), (10, 20) inserts passages 5 and 10 only, because a passage of 0 marks an unused
        ' line.
        Do While ReturnValue And i < YCount
            If Y.Value(i, 0) <> 0 Then
                ' A fresh GBDate is created for each row, and the same instance feeds both
                ' insertdate and updatedate, so the two columns get equal values.
                Dim Time As New GBasic.GBDate
                StrSql = " Insert Into DiscountModel (CompanyCode,CardType,Code, "
                StrSql = StrSql & " Passage, Rate, insertdate, updatedate )"
                StrSql = StrSql & " values ( " & ManagementModel.CompanyCode.VBtoSQL
                StrSql = StrSql & "," & ManagementModel.CardType
                StrSql = StrSql & "," & ManagementModel.Code.VBtoSQL
                StrSql = StrSql & "," & Y.Value(i, 0)
                StrSql = StrSql & "," & Y.Value(i, 1)
                StrSql = StrSql & "," & Time.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
                StrSql = StrSql & "," & Time.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
                StrSql = StrSql & " )"
                If GCommit Then
                    ReturnValue = GGlobal.MDB.BeginTransaction
                End If
                If ReturnValue Then
                    ReturnValue = GGlobal.MDB.ExecuteQuery(StrSql)
                End If
                If GCommit Then
                    GGlobal.MDB.EndTransaction(ReturnValue)
                End If
            End If
            i = i + 1
        Loop
        If Not ReturnValue Then
            GCardComponent.Error.Class = "GMManagementModel"
            GCardComponent.Error.Method = "UpdateManagementModel"
            GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        Update = ReturnValue
    End Function

    ''' <summary>
    ''' Inserts a new model header with all its fields, including the InsertDate and UpdateDate held
    ''' by the model; discount rows are written only by Update.
    ''' </summary>
    Public Function AddNew(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Dim StrSql As String
        Dim ReturnValue As Boolean = True

        StrSql = " Insert Into ManagementModel (CompanyCode,CardType,Code, "
        StrSql = StrSql & " Label, SwallingCard, Valid, MinPerOPeration, "
        StrSql = StrSql & " MaxQuantity, MaxPerDay ,"
        StrSql = StrSql & " PriceGroup_CompanyCode,PriceGroup_Code, "
        StrSql = StrSql & " ContractCustomer_Code, "
        StrSql = StrSql & " InsertDate,UpdateDate )"
        StrSql = StrSql & " values ( " & ManagementModel.CompanyCode.VBtoSQL
        StrSql = StrSql & "," & ManagementModel.CardType
        StrSql = StrSql & "," & ManagementModel.Code.VBtoSQL
        StrSql = StrSql & "," & ManagementModel.Label.VBtoSQL
        StrSql = StrSql & "," & ManagementModel.SwallingCard.VBtoSQL(GGlobal.MDB.BaseType)
        StrSql = StrSql & "," & ManagementModel.Valid.VBtoSQL(GGlobal.MDB.BaseType)
        StrSql = StrSql & "," & ManagementModel.MinPerOperation
        StrSql = StrSql & "," & ManagementModel.MaxQuantity
        StrSql = StrSql & "," & ManagementModel.MaxPerDay
        StrSql = StrSql & "," & ManagementModel.PriceGroup_CompanyCode.VBtoSQL
        StrSql = StrSql & "," & ManagementModel.PriceGroup_Code.VBtoSQL
        StrSql = StrSql & "," & ManagementModel.ContractCustomer_Code.VBtoSQL
        StrSql = StrSql & "," & ManagementModel.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        StrSql = StrSql & "," & ManagementModel.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        StrSql = StrSql & ")"
        If GCommit Then
            ReturnValue = GGlobal.MDB.BeginTransaction
        End If
        If ReturnValue Then
            ReturnValue = GGlobal.MDB.ExecuteQuery(StrSql)
        End If
        If GCommit Then
            GGlobal.MDB.EndTransaction(ReturnValue)
        End If
        If Not ReturnValue Then
            GCardComponent.Error.Class = "GMManagementModel"
            GCardComponent.Error.Method = "AddNewManagementModel"
            GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        AddNew = ReturnValue
    End Function

    ''' <summary>
    ''' Loads one model by its full key. Succeeds only when the query returns exactly one row; the
    ''' ByRef ManagementModel is replaced by a new, filled instance only then and left as it was
    ''' otherwise.
    ''' </summary>
    Public Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As Byte, ByVal Code As String, ByRef ManagementModel As GManagementModel) As Boolean
        Dim myResult As GBasic.GMDBResultSet
        Dim ReturnValue As Boolean
        Dim StrSql As String
        Dim rsize As Integer
        StrSql = "select CompanyCode, CardType, Code, Label, SwallingCard "
        StrSql = StrSql & ", Valid, MinPerOperation, MaxQuantity, MaxPerDay"
        StrSql = StrSql & ", PriceGroup_CompanyCode, PriceGroup_Code, ContractCustomer_Code"
        StrSql = StrSql & " From ManagementModel "
        StrSql = StrSql & " Where CompanyCode" & GBasic.GBString.VBtoSQLEgal(CompanyCode)
        StrSql = StrSql & " and CardType = " & CardType
        StrSql = StrSql & " and Code" & GBasic.GBString.VBtoSQLEgal(Code)
        ReturnValue = GGlobal.MDB.ExecuteQueryWithResult(StrSql, myResult, rsize)
        If ReturnValue And rsize = 1 Then
            ManagementModel = New GManagementModel
            Call InitManagementModel(myResult, ManagementModel)
        Else
            ReturnValue = False
        End If
        myResult.Close()
        FindManagementModel = ReturnValue
    End Function

    ''' <summary>
    ''' Copies the current row of the result set into the given model; the caller positions the row.
    ''' Numeric and boolean columns go through CByte, CShort and CBool, string-like fields through
    ''' their wrapper's SQLToVB. InsertDate and UpdateDate are not read, even when selected.
    ''' </summary>
    Private Sub InitManagementModel(ByVal myResult As GBasic.GMDBResultSet, ByRef ManagementModel As GManagementModel)
        ManagementModel.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
        ManagementModel.CardType = CByte(myResult.rdoColumns("CardType").Value)
        ManagementModel.Code.SQLToVB(myResult.rdoColumns("Code").Value)
        ManagementModel.Label.SQLToVB(myResult.rdoColumns("Label").Value)
        ManagementModel.SwallingCard.Value = CBool(myResult.rdoColumns("SwallingCard").Value)
        ManagementModel.Valid.Value = CBool(myResult.rdoColumns("Valid").Value)
        ManagementModel.MinPerOperation = CShort(myResult.rdoColumns("MinPerOperation").Value)
        ManagementModel.MaxQuantity = CShort(myResult.rdoColumns("MaxQuantity").Value)
        ManagementModel.MaxPerDay = CShort(myResult.rdoColumns("MaxPerDay").Value)
        ManagementModel.PriceGroup_CompanyCode.SQLToVB(myResult.rdoColumns("PriceGroup_CompanyCode").Value)
        ManagementModel.PriceGroup_Code.SQLToVB(myResult.rdoColumns("PriceGroup_Code").Value)
        ManagementModel.ContractCustomer_Code.SQLToVB(myResult.rdoColumns("ContractCustomer_Code").Value)
    End Sub

    ''' <summary>
    ''' Decides whether Card may be used under ManagementModel on DateVal. Checks run in order:
    ''' model valid, card validity when SwallingCard is set, then either the privilege spacing rule
    ''' or the total and daily quantity limits. Each refusal records a fatal error with its
    ''' Error_Renamed code and makes the result False.
    ''' </summary>
    Public Function IsEnabled(ByRef ManagementModel As GManagementModel, ByRef Card As GType, ByVal DateVal As Date) As Boolean
        Dim ReturnValue As Boolean = True
        Dim END_DateVal As Date
        If Not ManagementModel.Valid.Value Then
            ReturnValue = False
            Call GCardComponent.Error.Init(MMessage, 0, Error_Renamed.EIsEnabledValid, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMManagementModel", "IsEnabled", ManagementModel.Code.Value, "", 0, "")
        End If

        If ReturnValue And ManagementModel.SwallingCard.Value Then
            ' The day difference is taken from the current clock, not from DateVal, to
            ' Card.EndValidity; a negative value means the end date has passed.
            If DateDiff(DateInterval.Day, Now, Card.EndValidity) < 0 Then
                ReturnValue = False
                Call GCardComponent.Error.Init(MMessage, 0, Error_Renamed.EIsEnabledEndValidity, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMManagementModel", "IsEnabled", Card.EndValidity, "", 0, "")
            End If
        End If
        ' The privilege check runs whatever the earlier results were. END_DateVal is LastPassage
        ' plus TotQuantity days, and use is refused while DateVal is still before it. Example with
        ' midnight dates: LastPassage on the 10th and TotQuantity 3 give the 13th; on the 12th
        ' DateDiff is 1 and use is refused, on the 13th it is 0 and allowed.
        If ManagementModel.IsPrivilege Then
            END_DateVal = DateAdd(DateInterval.Day, CDbl(Card.TotQuantity), Card.LastPassage)
            If DateDiff(DateInterval.Day, DateVal, END_DateVal) > 0 Then
                ReturnValue = False
                Call GCardComponent.Error.Init(MMessage, 0, Error_Renamed.EIsEnabledPrivilege, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMManagementModel", "IsEnabled", END_DateVal, "", 0, "")
            End If
        Else
            If ReturnValue Then
                ' A MaxQuantity of 0 means no total limit. Example: MaxQuantity 10 refuses a card
                ' with TotQuantity 10 and lets one with 9 pass.
                If ManagementModel.MaxQuantity <> 0 And Card.TotQuantity >= ManagementModel.MaxQuantity Then
                    ReturnValue = False
                    Call GCardComponent.Error.Init(MMessage, 0, Error_Renamed.EIsEnabledMaxQuantity, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMManagementModel", "IsEnabled", CStr(Card.TotQuantity), "", 0, "")
                End If
            End If
            If ReturnValue Then
                ' A DateDiff of zero or less means DateVal is not a whole day past the last
                ' passage, so the daily counter still applies; MaxPerDay 0 disables that limit.
                If DateDiff(DateInterval.Day, Card.LastPassage, DateVal) <= 0 Then
                    If ManagementModel.MaxPerDay <> 0 And Card.DayQuantity >= ManagementModel.MaxPerDay Then
                        ReturnValue = False
                        Call GCardComponent.Error.Init(MMessage, 0, Error_Renamed.EIsEnabledMaxPerDay, GBasic.GDeclaration.EErrorLevel.EErrorFatal, "GMManagementModel", "IsEnabled", CStr(Card.DayQuantity), "", 0, "")
                    End If
                Else
                    ' A later day resets the card's daily counter; Card is ByRef, so the caller
                    ' sees the reset.
                    Card.DayQuantity = 0
                End If
            End If
        End If
        IsEnabled = (ReturnValue)
    End Function
    ''' <summary>
    ''' Minimum of two quantities in which -1 stands for no limit: Min(-1, 5) = 5, Min(3, 5) = 3 and
    ''' Min(-1, -1) = -1.
    ''' </summary>
    Private Function Min(ByVal Val1 As Short, ByVal Val2 As Short) As Short
        If Val1 = -1 Then
            Min = Val2
        ElseIf Val2 = -1 Then
            Min = Val1
        ElseIf Val1 <= Val2 Then
            Min = Val1
        Else
            Min = Val2
        End If
    End Function

    ''' <summary>
    ''' Computes the bounds of one sale from the model limits and card counters that already include
    ''' the quantity added by the caller. CalculateMax is both input and output, so its incoming
    ''' value is saved in OldMax before being overwritten.
    ''' </summary>
    Private Sub CalculateQuantity(ByVal MaxPerDay As Short, _
                                  ByVal MaxQuantity As Short, _
                                  ByVal MinPerOperation As Short, _
                                  ByVal CardDayQuantity As Short, _
                                  ByVal CardTotQuantity As Short, _
                                  ByRef CalculateMin As Short, _
                                  ByRef CalculateMax As Short)
        Dim DayMax, GlobalMax As Short
        Dim OldMax As Short

        OldMax = CalculateMax

        ' A limit of 0 means unlimited, and -1 marks no maximum at all. Otherwise the remainder is
        ' limit minus used, and with both limits the smaller remainder wins.
        If MaxQuantity = 0 Then
            If MaxPerDay = 0 Then
                CalculateMax = -1
            Else
                CalculateMax = MaxPerDay - CardDayQuantity
            End If
        Else
            If MaxPerDay = 0 Then
                CalculateMax = MaxQuantity - CardTotQuantity
            Else
                DayMax = MaxPerDay - CardDayQuantity
                GlobalMax = MaxQuantity - CardTotQuantity
                CalculateMax = System.Math.Min(DayMax, GlobalMax)
            End If
        End If
        ' The minimum is the part of MinPerOperation not already covered by OldMax, capped by the
        ' new maximum through Min. Example: MaxPerDay 5, MaxQuantity 20, day count 3 and total 17
        ' give DayMax 2 and GlobalMax 3, so CalculateMax = 2; with MinPerOperation 4 and OldMax 2,
        ' CalculateMin = Min(2, 2) = 2.
        If MinPerOperation = 0 Then
            CalculateMin = 0
        Else
            If MinPerOperation - OldMax > 0 Then
                CalculateMin = Min(MinPerOperation - OldMax, CalculateMax)
            Else
                CalculateMin = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills SaleParam from the model: the codes it may use, the quantity bounds, and fixed
    ''' defaults for rounding and debit fields. Always returns True.
    ''' </summary>
    Public Function GetSaleParameter(ByRef ManagementModel As GManagementModel, ByRef Card As GType, ByRef SaleParam As GSaleParameterCard) As Boolean
        Dim CardTotQuantity As Short
        Dim CardDayQuantity As Short
        With SaleParam
            ' An empty contract customer code adds nothing, while the price group code is added
            ' even when empty.
            If ManagementModel.ContractCustomer_Code.Value <> "" Then
                Call .ContractCustomerCodes.Add(ManagementModel.ContractCustomer_Code.Value, Nothing, Nothing, Nothing)
            End If
            Call .PriceGroupCodes.Add(ManagementModel.PriceGroup_Code.Value, Nothing, Nothing, Nothing)

            If Not ManagementModel.IsPrivilege Then
                ' The incoming SaleParam.MaxQuantity is added to both card counters before it is
                ' overwritten, so the remaining quantities account for it. Example: DayQuantity 1,
                ' TotQuantity 15 and MaxQuantity 2 pass 3 and 17 to CalculateQuantity. The ByRef
                ' MinQuantity and MaxQuantity results are written back into SaleParam.
                CardDayQuantity = Card.DayQuantity + .MaxQuantity
                CardTotQuantity = Card.TotQuantity + .MaxQuantity
                Call CalculateQuantity(ManagementModel.MaxPerDay, ManagementModel.MaxQuantity, _
                                       ManagementModel.MinPerOperation, CardDayQuantity, _
                                       CardTotQuantity, .MinQuantity, .MaxQuantity)
            Else
                ' For privilege models the minimum is one unit and the maximum flips: an incoming
                ' 1 becomes 0, any other value becomes 1.
                .MinQuantity = 1
                If .MaxQuantity = 1 Then
                    .MaxQuantity = 0
                Else
                    .MaxQuantity = 1
                End If
            End If
            .RoundRule = 0
            .MaxDebitAmount = 0
            .DebitTicketCode.Value = ""
            .DebitTicketUsage = 0
        End With
        GetSaleParameter = True
    End Function

    ''' <summary>
    ''' Looks up the discount rate for the card's next passage and gives 0 when no tier applies.
    ''' Returns False only when the query itself fails.
    ''' </summary>
    Public Function FindDiscountRate(ByVal ManagementModel As GManagementModel, _
                                     ByVal Card As GType, _
                                     ByRef Discountrate As Double) As Boolean
        Dim StrSql As String
        Dim ReturnValue As Boolean = True
        Dim RsmyResult As GBasic.GMDBResultSet
        Dim rsize As Integer
        StrSql = " select Rate from discountmodel "
        StrSql = StrSql & " Where CompanyCode" & ManagementModel.CompanyCode.VBtoSQLEgal
        StrSql = StrSql & " and CardType = " & ManagementModel.CardType
        StrSql = StrSql & " and Code" & ManagementModel.Code.VBtoSQLEgal
        ' Card.NumberOfPassage + 1 is computed before the concatenation, since + binds tighter
        ' than &. Rows come back by ascending passage and the first row's Rate is taken, the
        ' nearest tier at or after the next passage. Example: tiers at 5 (rate 10) and 10 (rate
        ' 20); with 2 passages the next is 3, giving rate 10; with 5 passages the next is 6,
        ' giving rate 20.
        StrSql = StrSql & " and passage >= " & Card.NumberOfPassage + 1
        StrSql = StrSql & " order by passage "
        If ReturnValue Then
            ReturnValue = GGlobal.MDB.ExecuteQueryWithResult(StrSql, RsmyResult, rsize)
        End If
        If ReturnValue And rsize <> 0 Then
            Discountrate = RsmyResult.rdoColumns("Rate").Value
        Else
            Discountrate = 0
        End If
        If Not ReturnValue Then
            GCardComponent.Error.Class = "GMManagementModel"
            GCardComponent.Error.Method = "FindDiscountRate"
            GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        ' The result set is closed only if the query produced one.
        If Not RsmyResult Is Nothing Then
            RsmyResult.Close()
        End If
        FindDiscountRate = ReturnValue
    End Function

    ''' <summary>
    ''' Opens the management model report in a maximized window, filtered by the given card type and
    ''' company. Every caption comes from the report message domain and is handed to the report as
    ''' formula text.
    ''' </summary>
    Public Sub PrintAllManagementModels(ByVal paramcompany As String, ByVal paramType As String)
        Const ONE_KEY As Short = 0
        Const TWO_KEY As Short = 1
        Dim Report_Renamed As GUI.GReportDoc
        Dim rep As Boolean
        Dim reportname As String = String.Empty

        Report_Renamed = New GUI.GReportDoc
        Call Report_Renamed.Reset()
        Report_Renamed.ParameterFields(0) = paramType
        Report_Renamed.ParameterFields(1) = paramcompany
        Report_Renamed.WindowTitle = MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERTitle)
        Report_Renamed.ReportTitle = MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERTitle)
        ' Formula slots 0 to 12 keep these fixed indexes; each is written as Name='text', with the
        ' text passed through GB.VBtoCR before quoting. FRHNow joins the edit caption with the
        ' current date and time.
        Report_Renamed.FFormulas(ONE_KEY) = "FRHNow='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.EREdit)) & " " & Now() & "'"
        Report_Renamed.FFormulas(TWO_KEY) = "FPFCopyRight='" & GB.VBtoCR(GGPLApplication_definst.GetCopyright) & "'"
        Report_Renamed.FFormulas(2) = "Day='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERDay)) & "'"
        Report_Renamed.FFormulas(3) = "FDIllimite='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERFDIllimiteCMQ)) & "'"
        Report_Renamed.FFormulas(4) = "FDMaxQuantity='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERFDMaxQuantity)) & "'"
        Report_Renamed.FFormulas(5) = "FDMinOperation='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERFDMinOperation)) & "'"
        Report_Renamed.FFormulas(6) = "FDMinPerDay='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERFDMinPerDay)) & "'"
        Report_Renamed.FFormulas(7) = "FDPriceGroup='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERFDPriceGroup)) & "'"
        Report_Renamed.FFormulas(8) = "FDSwalling='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERFDSwalling)) & "'"
        Report_Renamed.FFormulas(9) = "No='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERNoCMQ)) & "'"
        Report_Renamed.FFormulas(10) = "Yes='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERYesCmq)) & "'"
        Report_Renamed.FFormulas(11) = "FDDiscount='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERFDDiscount)) & "'"
        Report_Renamed.FFormulas(12) = "FDPassage='" & GB.VBtoCR(MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBReportManagementModel, EReport.ERFDPassage)) & "'"
        ' The report file name comes from the Report/ManagementModel configuration entry and is
        ' joined to GB.G7Path.
        rep = Config.ReadString("Report", "ManagementModel", "", reportname, False)
        Report_Renamed.ReportFileName = GB.G7Path & "\" & reportname

        Report_Renamed.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Report_Renamed.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
        ' Connect is assigned before and after SubreportToChange is set to Company, from two
        ' different DSN sources with the same user credentials; these three lines have to keep
        ' this order.
        Report_Renamed.Connect = "DSN=" & GCLUBI.DSN & ";UID=" & GB.UserName & ";PWD=" & GB.Password & ";"
        Report_Renamed.SubreportToChange = "Company"
        Report_Renamed.Connect = "DSN=" & GD.DSN & ";UID=" & GB.UserName & ";PWD=" & GB.Password & ";"
        ' Action is set last, after every other report property is in place.
        Report_Renamed.Action = 1
    End Sub

    ''' <summary>
    ''' Loads every model of a company and card type into a new Collection. Returns False when the
    ''' query fails or finds no rows; in both cases ManagementModels is an empty collection.
    ''' </summary>
    Public Function GetAllManagementModel(ByVal CompanyCode As String, ByVal CardType As Byte, ByRef ManagementModels As Collection) As Boolean
        Dim myResult As GBasic.GMDBResultSet
        Dim StrSql As String
        Dim ReturnValue As Boolean
        Dim rsize As Integer
        Dim ManagementModel As New GManagementModel

        myResult = Nothing
        ManagementModels = New Collection

        StrSql = "SELECT CompanyCode,CardType,Code,Label,SwallingCard,Valid,MinPerOperation,MaxQuantity,MaxPerDay"
        StrSql = StrSql & ",PriceGroup_CompanyCode,PriceGroup_Code,ContractCustomer_Code,InsertDate,UpdateDate"
        StrSql = StrSql & " FROM ManagementModel"
        StrSql = StrSql & " WHERE CompanyCode" & GBasic.GBString.VBtoSQLEgal(CompanyCode)
        StrSql = StrSql & " AND CardType=" & CardType
        ReturnValue = GGlobal.MDB.ExecuteQueryWithResult(StrSql, myResult, rsize)

        If ReturnValue And rsize > 0 Then
            Do While Not myResult.EOF
                ' A new GManagementModel is created after each Add, so every collection item is a
                ' separate object rather than the same instance refilled row after row.
                Call InitManagementModel(myResult, ManagementModel)
                Call ManagementModels.Add(ManagementModel)
                ManagementModel = New GManagementModel
                myResult.MoveNext()
            Loop
        Else
            ReturnValue = False
        End If
        myResult.Close()

        Return ReturnValue
    End Function
End Class
