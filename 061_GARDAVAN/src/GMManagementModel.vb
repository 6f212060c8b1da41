' Reads, writes and checks management model rows in the ManagementModel table, each keyed by
' company code, card type and code. Delete, Update and AddNew build one SQL statement from a
' GManagementModel and run it through the shared Database, opening and closing their own
' transaction only when GCommit is True. FindManagementModel and GetAllManagementModel both fill
' objects through InitManagementModel, so the column names they select must match what it reads.
' IsEnabled tests a card against a model's limits, and GetSaleParameter turns the model into sale
' parameters through CalculateQuantity. Every failure path records its details in the shared
' GBCard.GCardComponent.Error object.
Imports GBasic

''' <summary>
''' Has no fields of its own; each method works only on its arguments and on the shared Database,
''' error object, message and configuration objects.
''' </summary>
Friend Class GMManagementModel
    ''' <summary>
    ''' Returns True only if the row delete ran; with GCommit False the caller is expected to own
    ''' any transaction, and this method neither begins nor ends one.
    ''' </summary>
    Public Function Delete(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Delete = True
        Dim SQL As String
        SQL = "Delete from ManagementModel "
        ' No "=" is written after the column name, so the helper's result must supply both the
        ' comparison and the value; the same pattern keys Update and the finders.
        SQL = SQL & " Where CompanyCode" & ManagementModel.companycode.VBtoSQLEgal
        SQL = SQL & " and CardType = " & ManagementModel.CardType
        SQL = SQL & " and Code" & ManagementModel.Code.VBtoSQLEgal

        If GCommit Then
            ' A failed BeginTransaction leaves Delete False, which skips the statement below and
            ' still passes the False outcome to EndTransaction.
            Delete = Database.BeginTransaction
        End If
        If Delete Then
            Delete = Database.ExecuteQuery(SQL)
        End If
        If GCommit Then
            ' The success flag is handed to EndTransaction, so the transaction is closed with the
            ' statement's outcome whichever way it went.
            Database.EndTransaction(Delete)
        End If
        If Not Delete Then
            ' Only the class, method and "company code + space + code" text are set here; the
            ' caller reads the shared error object after a False return.
            GBCard.GCardComponent.Error.Class = "GMManagementModel"
            GBCard.GCardComponent.Error.Method = "DeleteManagementModel"
            GBCard.GCardComponent.Error.Info = ManagementModel.companycode.Value & " " & _
                                    ManagementModel.Code.Value
        End If
    End Function
    ''' <summary>
    ''' Rewrites every non-key column of the row matching CompanyCode, CardType and Code; the key
    ''' columns themselves cannot be changed through this method.
    ''' </summary>
    Public Function Update(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Update = True
        Dim SQL As String
        SQL = "Update ManagementModel set "
        SQL = SQL & " Label = " & ManagementModel.Label.VBtoSQL
        ' The Boolean columns are formatted for the current Database.BaseType, while the numeric
        ' columns are plain CStr text.
        SQL = SQL & " ,SwallingCard = " & ManagementModel.SwallingCard.VBtoSQL(Database.BaseType)
        SQL = SQL & " ,Validity = " & CStr(ManagementModel.Validity)
        SQL = SQL & " ,Valid = " & ManagementModel.Valid.VBtoSQL(Database.BaseType)
        SQL = SQL & " ,MinPerOperation = " & CStr(ManagementModel.MinPerOperation)
        SQL = SQL & " ,MaxQuantity = " & CStr(ManagementModel.MaxQuantity)
        SQL = SQL & " ,MaxPerDay = " & CStr(ManagementModel.MaxPerDay)
        SQL = SQL & " ,Ticket_CompanyCode = " & ManagementModel.Ticket_CompanyCode.VBtoSQL
        SQL = SQL & " ,Ticket_Code = " & ManagementModel.Ticket_Code.VBtoSQL
        SQL = SQL & " ,Ticket_MinUnit = " & CStr(ManagementModel.Ticket_MinUnit)
        SQL = SQL & " ,ContractCustomer_CompanyCode = " & ManagementModel.ContractCustomer_CompanyCode.VBtoSQL
        SQL = SQL & " ,ContractCustomer_Code = " & ManagementModel.ContractCustomer_Code.VBtoSQL
        SQL = SQL & " ,PriceGroup_CompanyCode = " & ManagementModel.PriceGroup_CompanyCode.VBtoSQL
        SQL = SQL & " ,PriceGroup_Code = " & ManagementModel.PriceGroup_Code.VBtoSQL
        SQL = SQL & " Where CompanyCode" & ManagementModel.companycode.VBtoSQLEgal
        SQL = SQL & " and CardType = " & ManagementModel.CardType
        SQL = SQL & " and Code" & ManagementModel.Code.VBtoSQLEgal

        ' Same transaction pattern as Delete: begin only when GCommit is True, run only if still
        ' successful, then end with the outcome.
        If GCommit Then
            Update = Database.BeginTransaction
        End If
        If Update Then
            Update = Database.ExecuteQuery(SQL)
        End If
        If GCommit Then
            Database.EndTransaction(Update)
        End If
        If Not Update Then
            GBCard.GCardComponent.Error.Class = "GMManagementModel"
            GBCard.GCardComponent.Error.Method = "UpdateManagementModel"
            GBCard.GCardComponent.Error.Info = ManagementModel.companycode.Value & " " & _
                                    ManagementModel.Code.Value
        End If
    End Function
    ''' <summary>
    ''' Inserts one row, including InsertDate and UpdateDate taken from the object; the 19 names in
    ''' the column list must stay in the same order as the 19 values appended below.
    ''' </summary>
    Public Function AddNew(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        AddNew = True
        Dim SQL As String
        SQL = "Insert Into ManagementModel (CompanyCode,CardType,Code, "
        SQL = SQL & " Label, SwallingCard, Validity, Valid, MinPerOPeration, "
        SQL = SQL & " MaxQuantity, MaxPerDay ,"
        SQL = SQL & " Ticket_CompanyCode,Ticket_Code,Ticket_MinUnit,"
        SQL = SQL & " ContractCustomer_CompanyCode, ContractCustomer_Code,"
        SQL = SQL & " PriceGroup_CompanyCode,PriceGroup_Code, "
        SQL = SQL & " InsertDate,UpdateDate )"
        ' Value order mirrors the column list exactly, so adding a column means adding it at the
        ' same position in both places.
        SQL = SQL & " values ( " & ManagementModel.companycode.VBtoSQL
        SQL = SQL & "," & CStr(ManagementModel.CardType)
        SQL = SQL & "," & ManagementModel.Code.VBtoSQL
        SQL = SQL & "," & ManagementModel.Label.VBtoSQL
        SQL = SQL & "," & ManagementModel.SwallingCard.VBtoSQL(Database.BaseType)
        SQL = SQL & "," & CStr(ManagementModel.Validity)
        SQL = SQL & "," & ManagementModel.Valid.VBtoSQL(Database.BaseType)
        SQL = SQL & "," & CStr(ManagementModel.MinPerOperation)
        SQL = SQL & "," & CStr(ManagementModel.MaxQuantity)
        SQL = SQL & "," & CStr(ManagementModel.MaxPerDay)
        SQL = SQL & "," & ManagementModel.Ticket_CompanyCode.VBtoSQL
        SQL = SQL & "," & ManagementModel.Ticket_Code.VBtoSQL
        SQL = SQL & "," & CStr(ManagementModel.Ticket_MinUnit)
        SQL = SQL & "," & ManagementModel.ContractCustomer_CompanyCode.VBtoSQL
        SQL = SQL & "," & ManagementModel.ContractCustomer_Code.VBtoSQL
        SQL = SQL & "," & ManagementModel.PriceGroup_CompanyCode.VBtoSQL
        SQL = SQL & "," & ManagementModel.PriceGroup_Code.VBtoSQL
        ' Dates go through DateTimeVBtoSQL with the database type, so their literal form follows
        ' the backend in use.
        SQL = SQL & "," & ManagementModel.InsertDate.DateTimeVBtoSQL(Database.BaseType)
        SQL = SQL & "," & ManagementModel.UpdateDate.DateTimeVBtoSQL(Database.BaseType)
        SQL = SQL & ")"

        If GCommit Then
            AddNew = Database.BeginTransaction
        End If
        If AddNew Then
            AddNew = Database.ExecuteQuery(SQL)
        End If
        If GCommit Then
            Database.EndTransaction(AddNew)
        End If
        If Not AddNew Then
            GBCard.GCardComponent.Error.Class = "GMManagementModel"
            GBCard.GCardComponent.Error.Method = "AddNewManagmenetModel"
            GBCard.GCardComponent.Error.Info = ManagementModel.companycode.Value & " " & _
                                  ManagementModel.Code.Value
        End If

    End Function
    ''' <summary>
    ''' Returns True only when the query succeeds and returns exactly one row; with zero or several
    ''' matches it returns False and leaves the ByRef ManagementModel as it was.
    ''' </summary>
    Public Function FindManagementModel(ByVal companycode As String, ByVal CardType As Byte, ByVal Code As String, ByRef ManagementModel As GManagementModel) As Boolean
        Dim SQL As String
        Dim myResult As GMDBResultSet = Nothing
        Dim nbResult As Integer
        SQL = "select CompanyCode, CardType, Code, Label, SwallingCard, Validity"
        SQL = SQL & ", Valid, MinPerOperation, MaxQuantity, MaxPerDay"
        SQL = SQL & ", Ticket_CompanyCode,Ticket_Code,Ticket_MinUnit"
        SQL = SQL & ", ContractCustomer_CompanyCode, ContractCustomer_Code"
        SQL = SQL & ", PriceGroup_CompanyCode, PriceGroup_Code"
        SQL = SQL & " From ManagementModel "
        SQL = SQL & " Where CompanyCode" & GBString.VBtoSQLEgal(companycode)
        SQL = SQL & " and CardType = " & CardType
        SQL = SQL & " and Code" & GBString.VBtoSQLEgal(Code)
        FindManagementModel = Database.ExecuteQueryWithResult(SQL, myResult, nbResult)
        ' A new object is created only on the single-row path, so callers must not rely on
        ' ManagementModel being replaced after a False return.
        If FindManagementModel And nbResult = 1 Then
            ManagementModel = New GManagementModel
            InitManagementModel(myResult, ManagementModel)
        Else
            FindManagementModel = False
        End If
        ' The result set is closed on both the found and not-found paths.
        myResult.Close()
    End Function
    ''' <summary>
    ''' Copies the current row of the result set into the given object without moving the cursor, so
    ''' GetAllManagementModel advances it itself; when AUTOFORM is defined the body compiles to
    ''' nothing and the object keeps its defaults.
    ''' </summary>
    Private Sub InitManagementModel(ByRef myResult As GMDBResultSet, ByRef ManagementModel As GManagementModel)
#If Not AUTOFORM Then
        ManagementModel.companycode.SQLToVB(myResult.rdoColumns("CompanyCode").Value)
        ManagementModel.CardType = myResult.rdoColumns("CardType").Value
        ManagementModel.Code.SQLToVB(myResult.rdoColumns("Code").Value)
        ManagementModel.Label.SQLToVB(myResult.rdoColumns("Label").Value)
        ' CBool turns the stored flag into a Boolean whether the column comes back as a number or
        ' a Boolean.
        ManagementModel.SwallingCard.Value = CBool(myResult.rdoColumns("SwallingCard").Value)
        ManagementModel.Validity = myResult.rdoColumns("Validity").Value
        ManagementModel.Valid.Value = CBool(myResult.rdoColumns("Valid").Value)
        ManagementModel.MinPerOperation = myResult.rdoColumns("MinPerOperation").Value
        ManagementModel.MaxQuantity = myResult.rdoColumns("MaxQuantity").Value
        ManagementModel.MaxPerDay = myResult.rdoColumns("MaxPerDay").Value
        ManagementModel.Ticket_CompanyCode.SQLToVB(myResult.rdoColumns("Ticket_CompanyCode").Value)
        ManagementModel.Ticket_Code.SQLToVB(myResult.rdoColumns("Ticket_Code").Value)
        ManagementModel.Ticket_MinUnit = myResult.rdoColumns("Ticket_MinUnit").Value
        ManagementModel.ContractCustomer_Code.SQLToVB(myResult.rdoColumns("ContractCustomer_Code").Value)
        ManagementModel.ContractCustomer_CompanyCode.SQLToVB(myResult.rdoColumns("ContractCustomer_CompanyCode").Value)
        ManagementModel.PriceGroup_CompanyCode.SQLToVB(myResult.rdoColumns("PriceGroup_CompanyCode").Value)
        ManagementModel.PriceGroup_Code.SQLToVB(myResult.rdoColumns("PriceGroup_Code").Value)
#End If
    End Sub

    ''' <summary>
    ''' Indices for report parameters; from ERDay on, each value equals the message number that
    ''' PrintAllManagementModels fetches for the formula with the same label, for example ERFDTicket
    ''' = 11 and message 11 for FDTicket.
    ''' </summary>
    Private Enum EReport
        ERTitle = 0
        EREdit = 1
        ERDay = 3
        ERFDContractCustomer = 4
        ERFDIllimiteCMQ = 5
        ERFDMaxQuantity = 6
        ERFDMinOperation = 7
        ERFDMinPerDay = 8
        ERFDPriceGroup = 9
        ERFDSwalling = 10
        ERFDTicket = 11
        ERFDValidity = 12
        NoCmq = 13
        ERYesCmq = 14
    End Enum
    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure: the Valid flag, the card
    ''' end validity for swallowing models, the validity period, the total quantity, then the daily
    ''' quantity. Each failure records a warning with a context value and returns False.
    ''' </summary>
    Public Function IsEnabled(ByRef ManagementModel As GManagementModel, ByRef Card As GType, ByVal DateVal As Date) As Boolean
        IsEnabled = True
        If Not ManagementModel.Valid.Value Then
            IsEnabled = False
            GBCard.GCardComponent.Error.Init(MMessage, EGCMQDomain.EGCMQMManagementModel, _
                                        Error_Renamed.EIsEnabledValid, _
                                        GBasic.GDeclaration.EErrorLevel.EErrorWarning, _
                                        "GMManagementModel", "IsEnabled", _
                                        ManagementModel.Code.Value, "", 0, "")
        End If

        Dim EndDate As Date
        If IsEnabled And ManagementModel.SwallingCard.Value Then
            ' A negative day difference means the card's EndValidity falls on an earlier calendar
            ' day than today; the check runs only for models with SwallingCard set.
            If DateDiff(DateInterval.Day, Now, CType(Card, GBCard.GCardCard).EndValidity) < 0 Then
                IsEnabled = False
                GBCard.GCardComponent.Error.Init(MMessage, EGCMQDomain.EGCMQMManagementModel, _
                                            Error_Renamed.EIsEnabledEndValidity, _
                                            GBasic.GDeclaration.EErrorLevel.EErrorWarning, _
                                            "GMManagementModel", "IsEnabled", _
                                            CType(Card, GBCard.GCardCard).EndValidity, "", 0, "")

            End If
        End If
        ' Validity 0 means no period limit. For example, a first passage 10 days ago with Validity
        ' 7 gives an EndDate 3 days ago, DateDiff is -3, and the card is refused.
        If IsEnabled And ManagementModel.Validity <> 0 Then
            EndDate = DateAdd(DateInterval.Day, ManagementModel.Validity, Card.FirstPassage)
            If DateDiff(DateInterval.Day, Now, EndDate) < 0 Then
                IsEnabled = False
                GBCard.GCardComponent.Error.Init(MMessage, EGCMQDomain.EGCMQMManagementModel, _
                                            Error_Renamed.EIsEnabledValidity, _
                                            GBasic.GDeclaration.EErrorLevel.EErrorWarning, _
                                            "GMManagementModel", "IsEnabled", _
                                            EndDate, "", 0, "")
            End If
        End If
        If IsEnabled Then
            ' MaxQuantity 0 means unlimited; otherwise reaching the limit refuses the card, for
            ' example MaxQuantity 5 with TotQuantity 5.
            If (ManagementModel.MaxQuantity <> 0) And (Card.TotQuantity >= ManagementModel.MaxQuantity) Then
                IsEnabled = False
                GBCard.GCardComponent.Error.Init(MMessage, EGCMQDomain.EGCMQMManagementModel, _
                                            Error_Renamed.EIsEnabledMaxQuantity, _
                                            GBasic.GDeclaration.EErrorLevel.EErrorWarning, _
                                            "GMManagementModel", "IsEnabled", _
                                            Card.TotQuantity, "", 0, "")

            End If
        End If
        If IsEnabled Then
            ' Unlike the checks above, which compare with Now, this one uses DateVal. When DateVal
            ' is a later day than the last passage, the card's day counter is reset to 0 on the
            ' ByRef Card and the daily limit is not tested.
            If DateDiff(DateInterval.Day, Card.LastPassage, DateVal) > 0 Then
                Card.DayQuantity = 0
            Else
                ' The daily test refuses only when DayQuantity equals MaxPerDay exactly; MaxPerDay
                ' 0 disables it.
                If (ManagementModel.MaxPerDay <> 0) And (Card.DayQuantity = ManagementModel.MaxPerDay) Then
                    IsEnabled = False
                    GBCard.GCardComponent.Error.Init(MMessage, EGCMQDomain.EGCMQMManagementModel, _
                                               Error_Renamed.EIsEnabledMaxPerDay, _
                                               GBasic.GDeclaration.EErrorLevel.EErrorWarning, _
                                               "GMManagementModel", "IsEnabled", Card.DayQuantity, "", 0, "")

                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Error numbers passed to Error.Init by IsEnabled, one for each refusal reason.
    ''' </summary>
    Private Enum Error_Renamed
        EIsEnabledValid = 0
        EIsEnabledEndValidity = 1
        EIsEnabledValidity = 2
        EIsEnabledMaxQuantity = 3
        EIsEnabledMaxPerDay = 4
    End Enum
    ''' <summary>
    ''' Returns Val1 on a tie.
    ''' </summary>
    Private Function Min(ByVal Val1 As Short, ByVal Val2 As Short) As Short
        If Val1 <= Val2 Then
            Min = Val1
        Else
            Min = Val2
        End If
    End Function
    ''' <summary>
    ''' Sets CalculateMax from whichever limits are non-zero, with -1 when neither MaxPerDay nor
    ''' MaxQuantity is set, and derives CalculateMin from MinPerOperation and the incoming
    ''' CalculateMax.
    ''' </summary>
    Private Sub CalculateQuantity(ByVal MaxPerDay As Short, _
                                ByVal MaxQuantity As Short, _
                                ByVal MinPerOperation As Short, _
                                ByVal CardDayQuantity As Short, _
                                ByVal CardTotQuantity As Short, _
                                ByRef CalculateMin As Short, _
                                ByRef CalculateMax As Short)
        Dim CMaxPerDay As Short
        Dim CMaxQuantity As Short
        Dim CInitialMax As Short
        ' The incoming CalculateMax must be kept before it is overwritten, because the minimum
        ' below is computed from it.
        CInitialMax = CalculateMax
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
                CMaxPerDay = MaxPerDay - CardDayQuantity
                CMaxQuantity = MaxQuantity - CardTotQuantity

                ' Example: MaxPerDay 10 with day quantity 3 leaves 7, and MaxQuantity 50 with
                ' total 45 leaves 5, so CalculateMax becomes 5.
                CalculateMax = Min(CMaxPerDay, CMaxQuantity)
            End If
        End If
        If MinPerOperation = 0 Then
            CalculateMin = 0
        Else
            ' Example: MinPerOperation 4 and an initial max of 1 give 3, capped by CalculateMax 5,
            ' so CalculateMin is 3. When CalculateMax is -1, Min returns -1.
            If MinPerOperation - CInitialMax > 0 Then
                CalculateMin = Min(MinPerOperation - CInitialMax, CalculateMax)
            Else
                CalculateMin = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills saleparam from the model and the card and always returns True. The item and quantity
    ''' fields are written into the passed object, so the caller sees them after the call.
    ''' </summary>
    Public Function GetSaleParameter(ByVal ManagementModel As GManagementModel, _
                                       ByVal Card As GType, ByVal saleparam As GBCard.GSaleParameterCard) As Boolean
        GetSaleParameter = True
        With saleparam
            'treatment of contract customer
            .ContractCustomerCodes.Add(ManagementModel.ContractCustomer_Code.Value, Nothing, Nothing, Nothing)

            'treatment of price group
            If ManagementModel.PriceGroup_Code.Value <> "" Then
                .PriceGroupCodes.Add(ManagementModel.PriceGroup_Code.Value, Nothing, Nothing, Nothing)
            End If

            'treatment of tickets
            .Tickets.Add(ManagementModel.Ticket_Code.Value & Trim(Str(ManagementModel.Ticket_MinUnit)), Nothing, Nothing, Nothing)

            'treatment of quantity
            'choose the quantity ( per day , per total )
            Dim DayQuantity As Short
            Dim TotQuantity As Short

            ' Reads saleparam.MaxQuantity before CalculateQuantity overwrites it. For example, a
            ' current MaxQuantity of 2 and a card day quantity of 3 pass 5 as the day quantity.
            DayQuantity = Card.DayQuantity + .MaxQuantity
            TotQuantity = Card.TotQuantity + .MaxQuantity
            ' MinQuantity and MaxQuantity are passed ByRef, so the incoming MaxQuantity also
            ' becomes CalculateQuantity's initial max for the minimum rule, and both fields come
            ' back replaced.
            CalculateQuantity(ManagementModel.MaxPerDay, _
                                ManagementModel.MaxQuantity, _
                                ManagementModel.MinPerOperation, _
                                DayQuantity, _
                                TotQuantity, _
                                .MinQuantity, _
                                .MaxQuantity)

            ' The rounding rule and the debit fields are reset to fixed values on every call,
            ' whatever saleparam held before.
            .RoundRule = GBasic.GDeclaration.ERoundDoubleMode.ERDRound
            .MaxDebitAmount = 0
            .DebitTicketCode.Value = ""
            .DebitTicketUsage = 0
        End With

    End Function

    ''' <summary>
    ''' Configures and runs the management model report: ParamType and paramCompany fill parameters
    ''' 0 and 1, and every label formula is text taken from the message table.
    ''' </summary>
    Public Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
        Dim REPORTNAME As String = String.Empty

        Dim reportOK As Boolean
        'Chargement du Report Selon les valeurs sur l'ecran
        Dim Rp As New GUI.GReportDoc
        Rp.Reset()

        Rp.ParameterFields(CInt(EReport.ERTitle)) = ParamType
        Rp.ParameterFields(CInt(EReport.EREdit)) = paramCompany

        Rp.WindowState = FormWindowState.Maximized
        Rp.Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
        Rp.WindowTitle = MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 0)
        Rp.ReportTitle = MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 0)


        Rp.FFormulas(0) = "FRHNow='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 1)) & " " & Now & "'"
        Rp.FFormulas(1) = "FPFCopyRight='" & GBasicGBGlobal_definst.GB.VBtoCR(GGPLApplication_definst.GetCopyright()) & "'"
        Rp.FFormulas(2) = "Day='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 3)) & "'"

        Rp.FFormulas(3) = "FDContractCustomer='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 4)) & "'"
        Rp.FFormulas(4) = "FDIllimite='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 5)) & "'"
        Rp.FFormulas(5) = "FDMaxQuantity='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 6)) & "'"
        Rp.FFormulas(6) = "FDMinOperation='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 7)) & "'"
        Rp.FFormulas(7) = "FDMinPerDay='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 8)) & "'"
        Rp.FFormulas(8) = "FDPriceGroup='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 9)) & "'"
        Rp.FFormulas(9) = "FDSwalling='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 10)) & "'"
        Rp.FFormulas(10) = "FDTicket='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 11)) & "'"
        Rp.FFormulas(11) = "FDValidity='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 12)) & "'"

        Rp.FFormulas(12) = "No='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 13)) & "'"
        Rp.FFormulas(13) = "Yes='" & GBasicGBGlobal_definst.GB.VBtoCR(MMessage.FindMessage(CInt(EMessageclass.EMClasMessEnum), 14)) & "'"


        ' The report file name comes from the "Report" section, key "ManagementModel", of the
        ' configuration, and is joined to the G7Path folder.
        reportOK = Config.ReadString("Report", "ManagementModel", "", REPORTNAME, False)
        Rp.ReportFileName = GBasicGBGlobal_definst.GB.G7Path & "\" & REPORTNAME
        Rp.Connect = "DSN=" & CardComponent.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"

        Rp.SubreportToChange = "Company"
        ' Assigned after SubreportToChange names the Company subreport, so this second connection
        ' string, built from a different DSN, is set once that subreport is selected.
        Rp.Connect = "DSN=" & GDataGDGlobal_definst.GD.DSN & ";UID=" & GBasicGBGlobal_definst.GB.UserName & ";PWD=" & GBasicGBGlobal_definst.GB.Password & ";"


        ' Assigned last, after the parameters, formulas, file name and both connections are in
        ' place.
        Rp.Action = 1
    End Sub

    ''' <summary>
    ''' Returns every model of one company and card type in a new Collection. It returns False both
    ''' on query failure and when there are no rows, and in either case the caller still receives an
    ''' empty collection rather than Nothing.
    ''' </summary>
    Public Function GetAllManagementModel(ByVal companycode As String, _
                ByRef CardType As Byte, ByRef ManagementModels As Collection) As Boolean


        Dim rc As Boolean
        Dim rs As GMDBResultSet = Nothing
        Dim ManagementModel As New GManagementModel
        Dim nbRec As Integer
        Dim SQL As String

        ManagementModels = New Collection
        SQL = "SELECT CompanyCode,CardType,Code,Label,SwallingCard,Validity,Valid,MinPerOperation,MaxQuantity,MaxPerDay,Ticket_CompanyCode,Ticket_Code,Ticket_MinUnit,ContractCustomer_CompanyCode,ContractCustomer_Code,PriceGroup_CompanyCode,PriceGroup_Code,InsertDate,UpdateDate"
        SQL = SQL & " FROM ManagementModel"
        SQL = SQL & " WHERE CompanyCode" & GBString.VBtoSQLEgal(companycode)
        SQL = SQL & " AND CardType=" & CStr(CardType)


        rc = Database.ExecuteQueryWithResult(SQL, rs, nbRec)

        If rc And nbRec > 0 Then
            Do While Not rs.EOF
                ' The object is filled, added, then replaced by a fresh instance, so each
                ' collection entry is a distinct object; reusing one instance would leave every
                ' entry referring to the same, last row.
                InitManagementModel(rs, ManagementModel)
                ManagementModels.Add(ManagementModel)
                ManagementModel = New GManagementModel
                ' MoveNext is the only thing that advances the cursor, since InitManagementModel
                ' reads only the current row.
                rs.MoveNext()
            Loop
        Else
            rc = False
        End If
        rs.Close()

        GetAllManagementModel = rc
    End Function
End Class
