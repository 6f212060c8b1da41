' Reads and writes management models and their tempo tables (TicketTempo, PeriodTempo,
' QuarterTempo) by building SQL text and running it on GGlobal.MDB. Each write wraps its statement
' in BeginTransaction/EndTransaction only when GCommit is True, and fills
' GBCard.GCardComponent.Error when it fails. The class also checks a card against a model in
' IsEnabled, and builds and parses 14-digit bar codes whose last digit comes from CtrlCar. It
' prices tempo tickets: CalculateCredit relies on FindTicketTempo and the QuarterTempo and
' PeriodTempo rows, and CalculateDebit on FindDefaultManagementModel and IsTempo. CodeBarCode
' shares a per-date counter through the LastDate table and GGlobal.LastQuarter and LastSecond.
Option Strict Off
Option Explicit On

Imports GBasic
Imports GGCardSystem
Imports GData
Imports GBCard
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Holds no fields of its own; every method works only on its arguments, the database behind
''' GGlobal.MDB and the shared globals and error object.
''' </summary>
Friend Class GMManagementModel

    ''' <summary>
    ''' Deletes one management model by CompanyCode, CardType and Code, then its rows in all three
    ''' tempo tables. It returns True only when every statement reports success. On failure the
    ''' shared error object receives the class, a method label, and the company and code.
    ''' </summary>
    Public Function Delete(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True

        mySQL = "Delete from ManagementModel "
        ' No '=' is written before the company and code values, so the text from VBtoSQLEgal
        ' carries the comparison as well as the literal; CardType is a plain number and gets an
        ' explicit '='.
        mySQL = mySQL & " Where CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
        mySQL = mySQL & " and CardType = " & ManagementModel.CardType
        mySQL = mySQL & " and Code  " & ManagementModel.Code.VBtoSQLEgal
        Delete = False

        ' When GCommit is True, this method opens one transaction that covers both the model
        ' delete and the child deletes, and EndTransaction receives the combined outcome.
        If GCommit Then myOK = GGlobal.MDB.BeginTransaction()
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        ' GCommit False is passed on, so DeleteAllTicketTempo makes no transaction calls of its
        ' own and its three deletes stay inside the transaction opened above. It runs only when
        ' the model delete succeeded.
        If myOK Then myOK = Me.DeleteAllTicketTempo(ManagementModel, False)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)
        ' This method sets the error fields on failure only and does not clear them on success, so
        ' after a success they still hold whatever an earlier failure left.
        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMManagementModel"
            GBCard.GCardComponent.Error.Method = "DeleteManagementModel"
            GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        Delete = myOK

    End Function

    ''' <summary>
    ''' Rewrites every non-key column of one model row. CompanyCode, CardType and Code only select
    ''' the row, and InsertDate is left as stored. The result is the ExecuteQuery outcome; no row
    ''' count is checked.
    ''' </summary>
    Public Function Update(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True

        mySQL = " Update ManagementModel set "
        mySQL = mySQL & " Label = " & ManagementModel.Label.VBtoSQL
        ' Fields converted with GGlobal.MDB.BaseType get a literal chosen for the kind of database
        ' in use, so the same model can produce different SQL text on different databases.
        mySQL = mySQL & " ,Valid = " & ManagementModel.Valid.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " ,ControlNbCard = " & ManagementModel.ControlNbCard.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " ,UpdateCDTime = " & ManagementModel.UpdateCDTime.VBtoSQL(GGlobal.MDB.BaseType)
        ' DefaultCDTime, MaxCDTime, TicketMaxReturn and YearReference are appended through VB's
        ' own string conversion, with no quoting or helper call.
        mySQL = mySQL & " ,DefaultCDTime = " & ManagementModel.DefaultCDTime
        mySQL = mySQL & " ,MaxCDTime = " & ManagementModel.MaxCDTime
        mySQL = mySQL & " ,TicketMaxReturn = " & ManagementModel.TicketMaxReturn
        mySQL = mySQL & " ,ReturnInvalidCard = " & ManagementModel.ReturnInvalidCard.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " ,InvalidCardOther = " & ManagementModel.InvalidcardOther.VBtoSQL(GGlobal.MDB.BaseType)
        ' The two dates go through DateTimeVBtoSQL here and keep their time part; AddNew writes
        ' the same two columns with DateVBtoSQL.
        mySQL = mySQL & " ,ReturnToDate = " & ManagementModel.ReturnToDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " ,YearReference = " & ManagementModel.YearReference
        mySQL = mySQL & " ,NewDateEnd = " & ManagementModel.NewDateEnd.DateTimeVBtoSQL(GGlobal.MDB.BaseType)

        mySQL = mySQL & " ,Calendar_CompanyCode = " & ManagementModel.Calendar_CompanyCode.VBtoSQL
        mySQL = mySQL & " ,calendar_type = " & ManagementModel.Calendar_Type
        mySQL = mySQL & " ,calendar_code = " & ManagementModel.Calendar_Code.VBtoSQL
        mySQL = mySQL & " ,Ticket_CompanyCode = " & ManagementModel.Ticket_CompanyCode.VBtoSQL
        mySQL = mySQL & " ,Ticket_Code = " & ManagementModel.Ticket_Code.VBtoSQL
        mySQL = mySQL & " ,Ticket_Usage = " & ManagementModel.Ticket_usage
        mySQL = mySQL & " ,UpdateDate = " & ManagementModel.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " ,ControlUniqueTicket = " & ManagementModel.ControlUniqueTicket.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " Where CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
        mySQL = mySQL & " and CardType = " & ManagementModel.CardType
        mySQL = mySQL & " and Code " & ManagementModel.Code.VBtoSQLEgal
        Update = False

        If GCommit Then myOK = GGlobal.MDB.BeginTransaction
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)

        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMManagementModel"
            GBCard.GCardComponent.Error.Method = "UpdateManagementModel"
            GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        Return myOK

    End Function

    ''' <summary>
    ''' Inserts a full model row. The column list and the value list below each hold 24 entries in
    ''' the same order, so a new column must be added at the matching place in both.
    ''' </summary>
    Public Function AddNew(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True

        mySQL = " Insert Into ManagementModel (CompanyCode,CardType,Code, "
        mySQL = mySQL & " Label, Valid,ControlNbCard,UpdateCDTime,DefaultCDTime, "
        mySQL = mySQL & " MaxCDTime,TicketMaxReturn,ReturnInvalidCard,InvalidCardOther, "
        mySQL = mySQL & " ReturntoDate,YearReference,NewDateEnd,"
        mySQL = mySQL & " Calendar_CompanyCode,calendar_type,calendar_code,"
        mySQL = mySQL & " Ticket_CompanyCode,Ticket_Code,Ticket_Usage,"
        mySQL = mySQL & " InsertDate,UpdateDate,ControlUniqueTicket )"

        ' Text keys use VBtoSQL here, giving a plain literal, unlike the VBtoSQLEgal form used in
        ' WHERE clauses.
        mySQL = mySQL & " values ( " & ManagementModel.CompanyCode.VBtoSQL
        mySQL = mySQL & "," & ManagementModel.CardType
        mySQL = mySQL & "," & ManagementModel.Code.VBtoSQL
        mySQL = mySQL & "," & ManagementModel.Label.VBtoSQL
        mySQL = mySQL & "," & ManagementModel.Valid.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & ManagementModel.ControlNbCard.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & ManagementModel.UpdateCDTime.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & ManagementModel.DefaultCDTime
        mySQL = mySQL & "," & ManagementModel.MaxCDTime
        mySQL = mySQL & "," & ManagementModel.TicketMaxReturn
        mySQL = mySQL & "," & ManagementModel.ReturnInvalidCard.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & ManagementModel.InvalidcardOther.VBtoSQL(GGlobal.MDB.BaseType)
        ' ReturnToDate and NewDateEnd use DateVBtoSQL here, while InsertDate and UpdateDate below
        ' use DateTimeVBtoSQL.
        mySQL = mySQL & "," & ManagementModel.ReturnToDate.DateVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & ManagementModel.YearReference
        mySQL = mySQL & "," & ManagementModel.NewDateEnd.DateVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & ManagementModel.Calendar_CompanyCode.VBtoSQL
        mySQL = mySQL & "," & ManagementModel.Calendar_Type
        mySQL = mySQL & "," & ManagementModel.Calendar_Code.VBtoSQL
        mySQL = mySQL & "," & ManagementModel.Ticket_CompanyCode.VBtoSQL
        mySQL = mySQL & "," & ManagementModel.Ticket_Code.VBtoSQL
        mySQL = mySQL & "," & ManagementModel.Ticket_usage
        mySQL = mySQL & "," & ManagementModel.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & ManagementModel.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & ManagementModel.ControlUniqueTicket.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & ")"

        AddNew = False
        If GCommit Then myOK = GGlobal.MDB.BeginTransaction
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)
        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMManagementModel"
            GBCard.GCardComponent.Error.Method = "AddNewManagementModel"
            GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        AddNew = myOK

    End Function

    ''' <summary>
    ''' Loads one model by its full key. A failed query, zero rows or more than one row all give
    ''' False and leave the caller's ManagementModel reference as it was. On success the reference
    ''' is replaced by a new object rather than filling the one passed in.
    ''' </summary>
    Public Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal Code As String, ByRef ManagementModel As GManagementModel) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean
        Dim myResult As GMDBResultSet = Nothing
        Dim myNb As Integer

        ' The column list must contain every column that InitManagementModel reads by name;
        ' dropping one here breaks the load.
        mySQL = "select CompanyCode, CardType, Code, Label, "
        mySQL = mySQL & " valid,ControlNbCard,UpdateCDTime,DefaultCDTime, "
        mySQL = mySQL & " MaxCDTime,TicketMaxReturn,ReturnInvalidCard,InvalidCardOther, "
        mySQL = mySQL & " ReturnTodate, YearReference, NewDateEnd,"
        mySQL = mySQL & " Calendar_CompanyCode, calendar_type, calendar_code "
        mySQL = mySQL & ", Ticket_CompanyCode,Ticket_Code,Ticket_Usage,ControlUniqueTicket"
        mySQL = mySQL & " From ManagementModel "
        mySQL = mySQL & " Where CompanyCode " & GBasic.GBString.VBtoSQLEgal(CompanyCode)
        mySQL = mySQL & " and CardType = " & CardType
        mySQL = mySQL & " and Code " & GBasic.GBString.VBtoSQLEgal(Code)
        myOK = GGlobal.MDB.ExecuteQueryWithResult(mySQL, myResult, myNb)
        ' Requiring myNb = 1 rejects duplicate keys as well as misses.
        If (myOK And myNb = 1) Then
            ManagementModel = New GManagementModel
            InitManagementModel(myResult, ManagementModel)
        Else
            myOK = False
        End If
        FindManagementModel = myOK

    End Function

    ''' <summary>
    ''' Copies the current row of myResult into ManagementModel, so the result set must be
    ''' positioned on a row; GetAllManagementModel calls it once per row between MoveNext calls.
    ''' Columns are fetched by name, so their order in the select does not matter, but every name
    ''' used here must be selected. InsertDate and UpdateDate are not copied.
    ''' </summary>
    Private Sub InitManagementModel(ByVal myResult As GMDBResultSet, ByVal ManagementModel As GManagementModel)
        ManagementModel.CompanyCode.SQLToVB(myResult.rdoColumns("CompanyCode"))
        ManagementModel.CardType = myResult.rdoColumns("CardType").Value
        ManagementModel.Code.SQLToVB(myResult.rdoColumns("Code"))
        ManagementModel.Label.SQLToVB(myResult.rdoColumns("Label"))
        ' Valid, ControlNbCard, UpdateCDTime, ReturnInvalidCard and InvalidcardOther take the raw
        ' column value directly, without the SQLToVB conversion used for the text and date fields.
        ManagementModel.Valid.Value = myResult.rdoColumns("Valid").Value
        ManagementModel.ControlNbCard.Value = myResult.rdoColumns("ControlNbCard").Value
        ManagementModel.UpdateCDTime.Value = myResult.rdoColumns("UpdateCDTime").Value
        ManagementModel.DefaultCDTime = myResult.rdoColumns("DefaultCDTime").Value
        ManagementModel.MaxCDTime = myResult.rdoColumns("MaxCDTime").Value
        ManagementModel.TicketMaxReturn = myResult.rdoColumns("TicketMaxReturn").Value
        ManagementModel.ReturnInvalidCard.Value = myResult.rdoColumns("ReturnInvalidcard").Value
        ManagementModel.InvalidcardOther.Value = myResult.rdoColumns("InvalidcardOther").Value
        ManagementModel.ReturnToDate.SQLToVB(myResult.rdoColumns("ReturnToDate"))
        ManagementModel.Calendar_CompanyCode.SQLToVB(myResult.rdoColumns("Calendar_CompanyCode"))
        ManagementModel.Calendar_Type = myResult.rdoColumns("Calendar_Type").Value
        ManagementModel.Calendar_Code.SQLToVB(myResult.rdoColumns("Calendar_Code"))
        ManagementModel.YearReference = myResult.rdoColumns("YearReference").Value
        ManagementModel.NewDateEnd.SQLToVB(myResult.rdoColumns("NewDateEnd"))
        ' These two pass the column's Value rather than the column object that the other SQLToVB
        ' calls receive.
        ManagementModel.Ticket_CompanyCode.SQLToVB(myResult.rdoColumns("Ticket_CompanyCode").Value)
        ManagementModel.Ticket_Code.SQLToVB(myResult.rdoColumns("Ticket_Code").Value)
        ManagementModel.Ticket_usage = myResult.rdoColumns("Ticket_Usage").Value
        ' ControlUniqueTicket is the only field whose SQLToVB call also receives the database
        ' BaseType.
        ManagementModel.ControlUniqueTicket.SQLToVB(myResult.rdoColumns("ControlUniqueTicket"), GGlobal.MDB.BaseType)
    End Sub

    ''' <summary>
    ''' Picks a default model for a company and card type. It selects all of them ordered by Code
    ''' and loads the first row, so with codes B2 and A1 stored, A1 is returned. Any positive row
    ''' count succeeds. Zero rows or a failed query give False and leave the reference untouched.
    ''' </summary>
    Public Function FindDefaultManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModel As GManagementModel) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean
        Dim myResult As GMDBResultSet = Nothing
        Dim myNb As Integer

        mySQL = "select CompanyCode, CardType, Code, Label, "
        mySQL = mySQL & " valid,ControlNbCard,UpdateCDTime,DefaultCDTime, "
        mySQL = mySQL & " MaxCDTime,TicketMaxReturn,ReturnInvalidCard,InvalidCardOther, "
        mySQL = mySQL & " ReturnTodate, YearReference, NewDateEnd,"
        mySQL = mySQL & " Calendar_CompanyCode, calendar_type, calendar_code "
        mySQL = mySQL & ", Ticket_CompanyCode,Ticket_Code,Ticket_Usage,ControlUniqueTicket"
        mySQL = mySQL & " From ManagementModel "
        mySQL = mySQL & " Where CompanyCode " & GBasic.GBString.VBtoSQLEgal(CompanyCode)
        mySQL = mySQL & " and CardType = " & CardType
        mySQL = mySQL & " order by  Code"

        myOK = GGlobal.MDB.ExecuteQueryWithResult(mySQL, myResult, myNb)
        If (myOK And myNb > 0) Then
            ManagementModel = New GManagementModel
            InitManagementModel(myResult, ManagementModel)
        Else
            myOK = False
        End If

        FindDefaultManagementModel = myOK

    End Function

    ''' <summary>
    ''' Decides whether Card may be used under ManagementModel and may change the card. An expired
    ''' card can get a new EndValidity from NewDateEnd, and its Avoir may be set to 0. Once the
    ''' model is valid, Card must be a GBCard.GCardCard, because the expiry checks cast to it and
    ''' CType on another reference type throws. Refusals are recorded through Error.Init at warning
    ''' level.
    ''' </summary>
    Public Function IsEnabled(ByRef ManagementModel As GManagementModel, ByRef Card As GType) As Boolean
        'validity of the management model
        Dim vResult As Boolean

        vResult = True

        ' An invalid model stops the check here. The card is not looked at, and the model code
        ' becomes the error info.
        If Not ManagementModel.Valid.Value Then
            vResult = False
            Call GBCard.GCardComponent.Error.Init(GGlobal.MMessage, 0, Error_Renamed.EIsEnabledValid, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMManagementModel", "IsEnabled", ManagementModel.Code.Value, "", 0, "")
        End If

        If vResult Then
            ' DateDiff by day truncates the time difference, so the card counts as expired only
            ' once a whole day has passed its EndValidity. With EndValidity at the midnight that
            ' starts a day and Now at 15:00 that day, the difference is -0.625 day, truncated to
            ' 0, so the card is still valid. At 15:00 the next day it is -1.625, giving -1, so the
            ' card is expired.
            If DateDiff(DateInterval.Day, Now, CType(Card, GBCard.GCardCard).EndValidity) < 0 Then
                ' validity of the management model
                If DateDiff(DateInterval.Day, Now, ManagementModel.ReturnToDate.Value) > 0 And ManagementModel.ReturnInvalidCard.Value And VB6.Format(CType(Card, GBCard.GCardCard).EndValidity, "YYYY") >= ManagementModel.YearReference Then
                    ' Reached when three conditions hold: ReturnToDate is at least a whole day
                    ' ahead of Now, returns are allowed, and the four-digit year of the old
                    ' EndValidity is at or past YearReference. The card keeps its Avoir, and only
                    ' its end date moves to NewDateEnd.
                    CType(Card, GBCard.GCardCard).EndValidity = ManagementModel.NewDateEnd.Value
                Else
                    ' Any other expired case with returns allowed still renews the card, but first
                    ' sets its Avoir to 0.
                    If ManagementModel.ReturnInvalidCard.Value Then
                        ' return money on the card
                        Card.Avoir = 0
                        CType(Card, GBCard.GCardCard).EndValidity = ManagementModel.NewDateEnd.Value
                    Else
                        ' Returns are not allowed, so the card stays expired and its old
                        ' EndValidity goes into the error info.
                        vResult = False
                        Call GBCard.GCardComponent.Error.Init(GGlobal.MMessage, 0, Error_Renamed.EIsEnabledEndValidity, GBasic.GDeclaration.EErrorLevel.EErrorWarning, "GMManagementModel", "IsEnabled", CType(Card, GBCard.GCardCard).EndValidity, "", 0, "")
                    End If
                End If
            End If
        End If


        IsEnabled = vResult

    End Function

    ''' <summary>
    ''' Loads the tempo settings of one ticket under one model, matched on all five key fields.
    ''' TicketTempo must already be an object, because only its fields are assigned; the key fields
    ''' are copied from the parameters rather than read from the row. Exactly one matching row is
    ''' required; otherwise False is returned and TicketTempo is left unchanged.
    ''' </summary>
    Public Function FindTicketTempo(ByVal CompanyCode As GBasic.GBString, ByVal CardType As Byte, ByVal Code As GBasic.GBString, ByVal Ticket_Code As GBasic.GBString, ByVal Ticket_usage As Short, ByRef TicketTempo As GTicketTempo) As Boolean

        Dim myOK As Boolean
        Dim mySQL As String
        Dim myNb As Integer
        Dim myResult As GMDBResultSet = Nothing

        mySQL = " Select startHour,EndHour,Calculate,  "
        mySQL = mySQL & " MaxMinutePerDay,MinMinutePerDay,StartSkiStartHour "
        mySQL = mySQL & " From TicketTempo "
        mySQL = mySQL & " Where CompanyCode " & CompanyCode.VBtoSQLEgal
        mySQL = mySQL & " and CardType = " & CardType
        mySQL = mySQL & " and ManagementModel_Code " & Code.VBtoSQLEgal
        mySQL = mySQL & " and Ticket_Code " & Ticket_Code.VBtoSQLEgal
        mySQL = mySQL & " and Ticket_Usage = " & Ticket_usage

        myOK = GGlobal.MDB.ExecuteQueryWithResult(mySQL, myResult, myNb)

        If (myOK And myNb = 1) Then

            TicketTempo.CompanyCode.Value = CompanyCode.Value
            TicketTempo.CardType = CardType
            TicketTempo.ManagementModel_Code.Value = Code.Value
            TicketTempo.Ticket_Code.Value = Ticket_Code.Value
            TicketTempo.Ticket_usage = Ticket_usage
            ' Missing hours default to the whole day, 0:0 to 23:59. Missing per-day minute limits
            ' default to 0. Calculate and StartSkiStartHour are read without a null check.
            If Not IsDBNull(myResult.rdoColumns("startHour").Value) Then
                TicketTempo.StartHour.Value = myResult.rdoColumns("startHour").Value
            Else
                TicketTempo.StartHour.Value = "0:0"
            End If
            If Not IsDBNull(myResult.rdoColumns("EndHour").Value) Then
                TicketTempo.EndHour.Value = myResult.rdoColumns("EndHour").Value
            Else
                TicketTempo.EndHour.Value = "23:59"
            End If
            TicketTempo.Calculate = myResult.rdoColumns("Calculate").Value
            ' CalculateCredit prices only when the counted minutes are below this limit, so a
            ' MaxMinutePerDay of 0 rules out any count of zero or more.
            If Not IsDBNull(myResult.rdoColumns("MaxMinutePerDay").Value) Then
                TicketTempo.MaxMinutePerDay = myResult.rdoColumns("MaxMinutePerDay").Value
            Else
                TicketTempo.MaxMinutePerDay = 0
            End If
            If Not IsDBNull(myResult.rdoColumns("MinMinutePerDay").Value) Then
                TicketTempo.MinMinutePerDay = myResult.rdoColumns("MinMinutePerDay").Value
            Else
                TicketTempo.MinMinutePerDay = 0
            End If
            TicketTempo.StartSkiStartHour.Value = myResult.rdoColumns("StartSkiStartHour").Value
        Else
            myOK = False
        End If

        FindTicketTempo = myOK

    End Function

    ''' <summary>
    ''' Removes one ticket's tempo row and then its PeriodTempo and QuarterTempo rows, matched on
    ''' the same five key fields. With GCommit True, each delete gets its own
    ''' BeginTransaction/EndTransaction pair, so the three are not grouped. A failure stops the
    ''' remaining deletes, while the earlier pairs have already ended.
    ''' </summary>
    Public Function DeleteTicketTempo(ByVal TicketTempo As GTicketTempo, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True
        mySQL = "Delete from TicketTempo "
        mySQL = mySQL & " Where CompanyCode " & TicketTempo.CompanyCode.VBtoSQLEgal
        mySQL = mySQL & " and CardType = " & TicketTempo.CardType
        mySQL = mySQL & " and ManagementModel_Code " & TicketTempo.ManagementModel_Code.VBtoSQLEgal
        mySQL = mySQL & " and Ticket_Code " & TicketTempo.Ticket_Code.VBtoSQLEgal
        mySQL = mySQL & " and Ticket_Usage = " & TicketTempo.Ticket_usage

        If GCommit Then myOK = GGlobal.MDB.BeginTransaction()
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)

        If myOK Then
            mySQL = "Delete from PeriodTempo "
            mySQL = mySQL & " Where CompanyCode " & TicketTempo.CompanyCode.VBtoSQLEgal
            mySQL = mySQL & " and CardType = " & TicketTempo.CardType
            mySQL = mySQL & " and ManagementModel_Code " & TicketTempo.ManagementModel_Code.VBtoSQLEgal
            mySQL = mySQL & " and Ticket_Code " & TicketTempo.Ticket_Code.VBtoSQLEgal
            mySQL = mySQL & " and Ticket_Usage = " & TicketTempo.Ticket_usage
            If GCommit Then myOK = GGlobal.MDB.BeginTransaction()
            If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
            If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)
        End If

        If myOK Then
            mySQL = "Delete from QuarterTempo "
            mySQL = mySQL & " Where CompanyCode " & TicketTempo.CompanyCode.VBtoSQLEgal
            mySQL = mySQL & " and CardType = " & TicketTempo.CardType
            mySQL = mySQL & " and ManagementModel_Code " & TicketTempo.ManagementModel_Code.VBtoSQLEgal
            mySQL = mySQL & " and Ticket_Code " & TicketTempo.Ticket_Code.VBtoSQLEgal
            mySQL = mySQL & " and Ticket_Usage = " & TicketTempo.Ticket_usage
            If GCommit Then myOK = GGlobal.MDB.BeginTransaction()
            If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
            If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)
        End If

        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMTicketTempo"
            GBCard.GCardComponent.Error.Method = "DeleteTicketTempo"
            GBCard.GCardComponent.Error.Info = TicketTempo.CompanyCode.Value & " " & TicketTempo.ManagementModel_Code.Value
        End If
        DeleteTicketTempo = myOK


    End Function

    ''' <summary>
    ''' Performs the same three-table delete as DeleteTicketTempo, but keyed only on company, card
    ''' type and model code, so it clears the rows of every ticket of the model. Delete calls it
    ''' with GCommit False inside its own transaction. Called with True, it makes three separate
    ''' transaction pairs.
    ''' </summary>
    Public Function DeleteAllTicketTempo(ByVal ManagementModel As GManagementModel, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True
        mySQL = "Delete from TicketTempo "
        mySQL = mySQL & " Where CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
        mySQL = mySQL & " and CardType = " & ManagementModel.CardType
        mySQL = mySQL & " and ManagementModel_Code " & ManagementModel.Code.VBtoSQLEgal

        If GCommit Then myOK = GGlobal.MDB.BeginTransaction()
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)

        If myOK Then
            mySQL = "Delete from PeriodTempo "
            mySQL = mySQL & " Where CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
            mySQL = mySQL & " and CardType = " & ManagementModel.CardType
            mySQL = mySQL & " and ManagementModel_Code " & ManagementModel.Code.VBtoSQLEgal
            If GCommit Then myOK = GGlobal.MDB.BeginTransaction()
            If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
            If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)
        End If

        If myOK Then
            mySQL = "Delete from QuarterTempo "
            mySQL = mySQL & " Where CompanyCode " & ManagementModel.CompanyCode.VBtoSQLEgal
            mySQL = mySQL & " and CardType = " & ManagementModel.CardType
            mySQL = mySQL & " and ManagementModel_Code " & ManagementModel.Code.VBtoSQLEgal
            If GCommit Then myOK = GGlobal.MDB.BeginTransaction()
            If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
            If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)
        End If

        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMTicketTempo"
            GBCard.GCardComponent.Error.Method = "DeleteTicketTempo"
            GBCard.GCardComponent.Error.Info = ManagementModel.CompanyCode.Value & " " & ManagementModel.Code.Value
        End If
        DeleteAllTicketTempo = myOK


    End Function

    ''' <summary>
    ''' Rewrites the hours, calculation mode, minute limits and StartSkiStartHour of one ticket's
    ''' tempo row; the five key fields only locate it. StartHour and EndHour go through TimeVBtoSQL
    ''' here, whereas AddNewTicketTempo writes them with DateTimeVBtoSQL.
    ''' </summary>
    Public Function UpdateTicketTempo(ByVal TicketTempo As GTicketTempo, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True

        mySQL = "Update TicketTempo set "
        mySQL = mySQL & " StartHour = " & TicketTempo.StartHour.TimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " ,EndHour = " & TicketTempo.EndHour.TimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " ,Calculate = " & TicketTempo.Calculate
        mySQL = mySQL & " ,MaxMinutePerDay = " & TicketTempo.MaxMinutePerDay
        mySQL = mySQL & " ,MinMinutePerDay = " & TicketTempo.MinMinutePerDay
        mySQL = mySQL & " ,StartSkiStartHour = " & TicketTempo.StartSkiStartHour.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " ,UpdateDate = " & TicketTempo.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & " Where CompanyCode " & TicketTempo.CompanyCode.VBtoSQLEgal
        mySQL = mySQL & " and CardType = " & TicketTempo.CardType
        mySQL = mySQL & " and ManagementModel_Code " & TicketTempo.ManagementModel_Code.VBtoSQLEgal
        mySQL = mySQL & " and Ticket_Code " & TicketTempo.Ticket_Code.VBtoSQLEgal
        mySQL = mySQL & " and Ticket_usage = " & TicketTempo.Ticket_usage
        UpdateTicketTempo = False

        If GCommit Then myOK = GGlobal.MDB.BeginTransaction
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)

        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMTicketTempo"
            GBCard.GCardComponent.Error.Method = "UpdateTicketTempo"
            GBCard.GCardComponent.Error.Info = TicketTempo.CompanyCode.Value & " " & TicketTempo.ManagementModel_Code.Value & " " & TicketTempo.Ticket_Code.Value
        End If
        Return myOK

    End Function

    ''' <summary>
    ''' Clears the PeriodTempo rows and then the QuarterTempo rows of one ticket, but keeps its
    ''' TicketTempo row, unlike DeleteTicketTempo. The QuarterTempo delete is skipped if the first
    ''' one fails. Each delete runs in its own transaction pair when GCommit is True.
    ''' </summary>
    Public Function DeleteAllPeriod(ByVal TicketTempo As GTicketTempo, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True
        'delete PeriodTempo
        mySQL = "Delete from PeriodTempo "
        mySQL = mySQL & " Where CompanyCode " & TicketTempo.CompanyCode.VBtoSQLEgal
        mySQL = mySQL & " and CardType = " & TicketTempo.CardType
        mySQL = mySQL & " and ManagementModel_Code " & TicketTempo.ManagementModel_Code.VBtoSQLEgal
        mySQL = mySQL & " and Ticket_code " & TicketTempo.Ticket_Code.VBtoSQLEgal
        mySQL = mySQL & " and Ticket_usage = " & TicketTempo.Ticket_usage

        If GCommit Then myOK = GGlobal.MDB.BeginTransaction()
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)

        If myOK Then
            mySQL = "Delete from QuarterTempo "
            mySQL = mySQL & " Where CompanyCode " & TicketTempo.CompanyCode.VBtoSQLEgal
            mySQL = mySQL & " and CardType = " & TicketTempo.CardType
            mySQL = mySQL & " and ManagementModel_Code " & TicketTempo.ManagementModel_Code.VBtoSQLEgal
            mySQL = mySQL & " and Ticket_code " & TicketTempo.Ticket_Code.VBtoSQLEgal
            mySQL = mySQL & " and Ticket_usage = " & TicketTempo.Ticket_usage
            If GCommit Then myOK = GGlobal.MDB.BeginTransaction()
            If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
            If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)
        End If

        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMTicketTempo"
            GBCard.GCardComponent.Error.Method = "DeleteTicketTempo"
            GBCard.GCardComponent.Error.Info = TicketTempo.CompanyCode.Value & " " & TicketTempo.ManagementModel_Code.Value
        End If
        DeleteAllPeriod = myOK


    End Function

    ''' <summary>
    ''' Inserts one TicketTempo row; the 13 columns and 13 values must stay in step. Period and
    ''' quarter-hour prices are separate rows, added with AddNewPeriod and AddNewQuarter.
    ''' </summary>
    Public Function AddNewTicketTempo(ByVal TicketTempo As GTicketTempo, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True

        mySQL = " Insert Into TicketTempo (CompanyCode,CardType,ManagementModel_Code, "
        mySQL = mySQL & " Ticket_code,Ticket_Usage,StartHour,EndHour,Calculate, "
        mySQL = mySQL & " MaxMinutePerDay,MinMinutePerDay,StartSkiStartHour, "
        mySQL = mySQL & " InsertDate,UpdateDate )"

        mySQL = mySQL & " values ( " & TicketTempo.CompanyCode.VBtoSQL
        mySQL = mySQL & "," & TicketTempo.CardType
        mySQL = mySQL & "," & TicketTempo.ManagementModel_Code.VBtoSQL
        mySQL = mySQL & "," & TicketTempo.Ticket_Code.VBtoSQL
        mySQL = mySQL & "," & TicketTempo.Ticket_usage
        mySQL = mySQL & "," & TicketTempo.StartHour.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & TicketTempo.EndHour.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & TicketTempo.Calculate
        mySQL = mySQL & "," & TicketTempo.MaxMinutePerDay
        mySQL = mySQL & "," & TicketTempo.MinMinutePerDay
        mySQL = mySQL & "," & TicketTempo.StartSkiStartHour.VBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & TicketTempo.InsertDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & "," & TicketTempo.UpdateDate.DateTimeVBtoSQL(GGlobal.MDB.BaseType)
        mySQL = mySQL & ")"

        AddNewTicketTempo = False
        If GCommit Then myOK = GGlobal.MDB.BeginTransaction
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)
        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMManagementModel"
            GBCard.GCardComponent.Error.Method = "AddNewTicketTempo"
            GBCard.GCardComponent.Error.Info = TicketTempo.CompanyCode.Value & " " & TicketTempo.ManagementModel_Code.Value
        End If
        AddNewTicketTempo = myOK

    End Function

    ''' <summary>
    ''' Adds the per-period prices of one ticket. The row key is the ticket's five key fields plus
    ''' the calendar type, calendar code and period code, and the row carries AmountTicket and
    ''' MinPayment. CalculateCredit reads AmountTicket, and CalculateDebit reads MinPayment, from
    ''' these rows for the period of the day.
    ''' </summary>
    Public Function AddNewPeriod(ByVal TicketTempo As GTicketTempo, ByVal Calendar_Type As Short, ByVal Calendar_Code As GBasic.GBString, ByVal period As GBasic.GBString, ByVal Amount As Double, ByVal MinPayment As Double, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True

        mySQL = " Insert Into PeriodTempo (CompanyCode,CardType,ManagementModel_Code, "
        mySQL = mySQL & " Ticket_code,Ticket_Usage,  "
        mySQL = mySQL & " PeriodType_CalType,PeriodType_CalCode,PeriodType_Code, "
        mySQL = mySQL & " AmountTicket,MinPayment )"

        mySQL = mySQL & " values ( " & TicketTempo.CompanyCode.VBtoSQL
        mySQL = mySQL & "," & TicketTempo.CardType
        mySQL = mySQL & "," & TicketTempo.ManagementModel_Code.VBtoSQL
        mySQL = mySQL & "," & TicketTempo.Ticket_Code.VBtoSQL
        mySQL = mySQL & "," & TicketTempo.Ticket_usage
        mySQL = mySQL & "," & Calendar_Type
        mySQL = mySQL & "," & Calendar_Code.VBtoSQL
        mySQL = mySQL & "," & period.VBtoSQL
        ' Amounts go in as quoted text written with a point whatever the user's culture, so the
        ' database has to convert them back.
        mySQL = mySQL & ",'" & New GBasic.GBDouble(Amount).VBtoSQL & "'"
        mySQL = mySQL & ",'" & New GBasic.GBDouble(MinPayment).VBtoSQL & "'"
        mySQL = mySQL & ")"


        AddNewPeriod = False
        If GCommit Then myOK = GGlobal.MDB.BeginTransaction
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)
        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMManagementModel"
            GBCard.GCardComponent.Error.Method = "AddNewPeriod"
            GBCard.GCardComponent.Error.Info = TicketTempo.CompanyCode.Value & " " & TicketTempo.ManagementModel_Code.Value
        End If
        AddNewPeriod = myOK

    End Function

    ''' <summary>
    ''' Adds one quarter-hour price band for a ticket and period. CalculateCredit orders these rows
    ''' by Hour and treats each Hour as the end of a band that began at the previous row's Hour, or
    ''' at StartHour for the first row. It charges AmountQuarterHour for each started 15 minutes.
    ''' </summary>
    Public Function AddNewQuarter(ByVal TicketTempo As GTicketTempo, ByVal Calendar_Type As Short, ByVal Calendar_Code As GBasic.GBString, ByVal period As GBasic.GBString, ByVal hour_Renamed As GBasic.GBDate, ByVal Amount As Double, ByVal GCommit As Boolean) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean

        myOK = True

        mySQL = "Insert Into QuarterTempo (CompanyCode,CardType,ManagementModel_Code, "
        mySQL = mySQL & " Ticket_code,Ticket_Usage,  "
        mySQL = mySQL & " PeriodType_CalType,PeriodType_CalCode,PeriodType_Code, "
        mySQL = mySQL & " Hour,AmountQuarterHour )"


        mySQL = mySQL & " values ( " & TicketTempo.CompanyCode.VBtoSQL
        mySQL = mySQL & "," & TicketTempo.CardType
        mySQL = mySQL & "," & TicketTempo.ManagementModel_Code.VBtoSQL
        mySQL = mySQL & "," & TicketTempo.Ticket_Code.VBtoSQL
        mySQL = mySQL & "," & TicketTempo.Ticket_usage
        mySQL = mySQL & "," & Calendar_Type
        mySQL = mySQL & "," & Calendar_Code.VBtoSQL
        mySQL = mySQL & "," & period.VBtoSQL
        ' Only the time of day is written for Hour, so a band applies to every date of its period.
        mySQL = mySQL & "," & hour_Renamed.TimeVBtoSQL(GGlobal.MDB.BaseType)
        ' The amount is quoted as in AddNewPeriod. The closing quote sits in the next line's text,
        ' so the two lines must change together.
        mySQL = mySQL & ",'" & New GBasic.GBDouble(Amount).VBtoSQL
        mySQL = mySQL & "' )"

        AddNewQuarter = False
        If GCommit Then myOK = GGlobal.MDB.BeginTransaction
        If myOK Then myOK = GGlobal.MDB.ExecuteQuery(mySQL)
        If GCommit Then Call GGlobal.MDB.EndTransaction(myOK)

        If Not myOK Then
            GBCard.GCardComponent.Error.Class = "GMManagementModel"
            GBCard.GCardComponent.Error.Method = "AddNewQuarter"
            GBCard.GCardComponent.Error.Info = TicketTempo.CompanyCode.Value & " " & TicketTempo.ManagementModel_Code.Value
        End If
        AddNewQuarter = myOK

    End Function

    ''' <summary>
    ''' Builds 13 digits plus a check digit: cash desk (2), last digit of the year (1), day of the
    ''' year (3), ticket bar code (2), quarter of the day (2) and second within the quarter (3).
    ''' Today's date uses the current time; any other ValidityDate uses quarter 01 and second 000.
    ''' The LastDate table keeps the last quarter and next second for each date, so codes issued in
    ''' the same quarter get increasing second values. The function returns True whatever the
    ''' database calls report.
    ''' </summary>
    Public Function CodeBarCode(ByVal ValidityDate As GBDate, ByVal Ticket_Code As GBString, ByVal Ticket_usage As Short, ByVal CashDesk As GBString, ByRef BarCode As String) As Boolean
        Dim myPart, Quarter, Second As String
        Dim Current As Date
        Dim myError As Boolean
        Dim myResult As GMDBResultSet = Nothing
        Dim myNb As Integer
        Dim mySQL As String
        Dim myLastDate As New GBString


        ' Pads the cash desk to two characters with leading zeros, so 7 becomes 07. A value longer
        ' than two characters gives New String a negative count, which throws.
        BarCode = New String("0"c, 2 - Len(CashDesk.Value))
        BarCode = BarCode & CashDesk.Value

        If VB6.Format(Now, "DD/MM/YYYY") = VB6.Format(ValidityDate.Value, "DD/MM/YYYY") Then
            Current = Now
            ' Quarter counts 15-minute slots from 1. At 10:37:20 it is 10*4 + 37\15 + 1 = 43, and
            ' Second is (37 Mod 15)*60 + 20 = 440, the seconds since that quarter began (0 to
            ' 899). The formatted text parts become numbers implicitly because Option Strict is
            ' Off.
            Quarter = VB6.Format(Current, "hh") * 4 + VB6.Format(Current, "n") \ 15 + 1
            Second = (VB6.Format(Current, "n") Mod 15) * 60 + VB6.Format(Current, "s")
        Else
            Current = ValidityDate.Value
            Quarter = "01"
            Second = "000"
        End If

        ' Character 10 of DD/MM/YYYY is the last digit of the year.
        BarCode = BarCode & Mid(VB6.Format(Current, "DD/MM/YYYY"), 10, 1)

        ' Format y gives the day of the year, 1 to 366, padded here to three digits.
        myPart = VB6.Format(Current, "y")
        BarCode = BarCode & New String("0"c, 3 - Len(myPart)) & myPart

        ' Adds nothing when the ticket has no single BarCode row. The finished code then has 12
        ' digits, which DecodeBarCode rejects by length.
        BarCode = BarCode & ConvertToTicketBarCode(Ticket_Code, Ticket_usage)

        'code jour quart
        BarCode = BarCode & New String("0"c, 2 - Len(Quarter)) & Quarter
        'avoid running 2 in the same day, in the same quarter
        myLastDate.Value = VB6.Format(Current, "DD/MM/YYYY")
        ' The LastDate row is keyed on the date text built above, so every code for one date
        ' shares one counter row.
        mySQL = "Select LastQuarter,LastSecond from LastDate "
        mySQL = mySQL & "Where LastDate" & myLastDate.VBtoSQLEgal
        myError = GGlobal.MDB.ExecuteQueryWithResult(mySQL, myResult, myNb)
        ' Despite its name, myError holds the success flag of the query. A stored row loads the
        ' last quarter and next second into the globals. Without one, the current values become
        ' the globals and are inserted as a new row.
        If myError And myNb <> 0 Then
            GGlobal.LastQuarter = myResult.rdoColumns("LastQuarter").Value
            GGlobal.LastSecond = myResult.rdoColumns("LastSecond").Value
        Else
            GGlobal.LastQuarter = Quarter
            GGlobal.LastSecond = Second
            mySQL = "insert into LastDate (LastDate ,LastQuarter ,LastSecond) values ("
            mySQL = mySQL & myLastDate.VBtoSQL & ","
            mySQL = mySQL & GGlobal.LastQuarter & " , "
            mySQL = mySQL & GGlobal.LastSecond & ")"
            myError = GGlobal.MDB.ExecuteQuery(mySQL)
        End If
        ' Within the same quarter, the stored second wins when it is ahead. Example: stored 43 and
        ' 441 against current 43 and 440, so this code uses 441 and 442 is stored next. In a new
        ' quarter, the current second is used as it is.
        If GGlobal.LastQuarter = CShort(Quarter) And GGlobal.LastSecond > CShort(Second) Then Second = GGlobal.LastSecond
        GGlobal.LastQuarter = Quarter
        GGlobal.LastSecond = CShort(Second) + 1
        mySQL = "update LastDate  set LastQuarter = " & GGlobal.LastQuarter
        mySQL = mySQL & " ,LastSecond = " & GGlobal.LastSecond
        mySQL = mySQL & " Where LastDate " & myLastDate.VBtoSQLEgal
        myError = GGlobal.MDB.ExecuteQuery(mySQL)

        ' Second is padded to three digits. A count that climbs past 999 within one quarter gives
        ' a negative pad length and throws.
        BarCode = BarCode & New String("0"c, 3 - Len(Second)) & Second
        ' The check digit is computed over the 13 digits built so far and appended as the 14th.
        myPart = CtrlCar(BarCode)
        BarCode = BarCode & myPart
        CodeBarCode = True

    End Function

    ''' <summary>
    ''' Reverses CodeBarCode. The code must be 14 digits whose last digit matches CtrlCar over the
    ''' first 13; otherwise the function returns False with no output changed. Positions 1-2 give
    ''' the cash desk, 3-6 the year digit and day of year, 7-8 the ticket bar code, 9-10 the quarter
    ''' and 11-13 the second. The ticket lookup result is kept in myOK but does not change the
    ''' returned True.
    ''' </summary>
    Public Function DecodeBarCode(ByVal BarCode As String, ByRef TicketCode As GBasic.GBString, ByRef TicketUsage As Short, ByRef CashDesk As GBasic.GBString, ByRef BCDate As GBasic.GBDate) As Boolean
        Dim myOK As Boolean
        Dim DateScan As New GBDate
        Dim HourScan As New GBDate

        DecodeBarCode = False
        ' Any length other than 14 fails before the digit and check-digit tests run.
        If Len(BarCode) <> 14 Then Exit Function

        Dim i As Integer
        For i = 0 To BarCode.Length - 1
            If Not Char.IsDigit(BarCode, i) Then
                DecodeBarCode = False
                Exit Function
            End If
        Next i
        Dim tmpBarCode As String

        tmpBarCode = Mid(BarCode, 1, 13)
        ' read Crtl character
        If CtrlCar(tmpBarCode) <> Mid(BarCode, 14, 1) Then
            Exit Function
        End If


        CashDesk.Value = Mid(BarCode, 1, 2)
        ' ConvertAJJJToDate receives the four characters holding the year's last digit and the
        ' three-digit day of the year.
        DateScan.Value = GBasic.GGBasic.ConvertAJJJToDate(Mid(BarCode, 3, 4))
        ' The two-character text is passed to a Short ByRef parameter and converted implicitly.
        myOK = ConvertToTicket(Mid(BarCode, 7, 2), TicketCode, TicketUsage)
        ' ConvertToHour ignores the seconds, so the decoded time is the start of the quarter:
        ' quarter 43 gives 10:30:00.
        HourScan.Value = ConvertToHour(Mid(BarCode, 9, 2), Mid(BarCode, 11, 3))
        ' Date and time are joined as dd/mm/yyyy hh:nn:ss text before being assigned to BCDate.
        Dim cBCDate As String = VB6.Format(DateScan.Value, "dd/mm/yyyy") & " " & VB6.Format(HourScan.Value, "hh:nn:ss")
        BCDate.Value = cBCDate
        DecodeBarCode = True

    End Function

    ''' <summary>
    ''' Turns a quarter number into the time the quarter starts. TimeSerial carries extra minutes
    ''' into hours, so (43 - 1) * 15 = 630 minutes becomes 10:30. The secondNumber argument is not
    ''' used.
    ''' </summary>
    Private Function ConvertToHour(ByRef Quarter As Short, ByRef secondNumber As Short) As Date
        ' convert the quarter to a time
        ConvertToHour = TimeSerial(0, (Quarter - 1) * 15, 0)

    End Function

    ''' <summary>
    ''' Looks up which ticket code and usage a two-digit bar code number stands for in the BarCode
    ''' table. The outputs are set only when exactly one row matches, but the return value is the
    ''' query's success alone, so True can come back with the outputs unchanged.
    ''' </summary>
    Private Function ConvertToTicket(ByRef TicketCodeBarre As Short, ByRef TicketCode As GBasic.GBString, ByRef TicketUsage As Short) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean
        Dim myNb As Integer
        Dim myResult As GMDBResultSet = Nothing

        mySQL = "select Ticket_Code, Ticket_Usage from BarCode "
        mySQL = mySQL & "where Ticket_BarCode = " & TicketCodeBarre
        myOK = GGlobal.MDB.ExecuteQueryWithResult(mySQL, myResult, myNb)
        If (myOK And myNb = 1) Then
            TicketCode.SQLToVB(myResult.rdoColumns("Ticket_code"))
            TicketUsage = myResult.rdoColumns("Ticket_Usage").Value
        End If
        ConvertToTicket = myOK

    End Function

    ''' <summary>
    ''' Performs the reverse lookup: it finds the bar code number of a ticket code and usage and
    ''' pads it to two digits, so 5 becomes 05. Without exactly one matching row, it returns empty
    ''' text.
    ''' </summary>
    Private Function ConvertToTicketBarCode(ByRef TicketCode As GBasic.GBString, ByRef TicketUsage As Short) As String
        Dim mySQL As String
        Dim myOK As Boolean
        Dim myNb As Integer
        Dim myResult As GMDBResultSet = Nothing

        ConvertToTicketBarCode = ""
        mySQL = "select Ticket_BarCode from BarCode "
        mySQL = mySQL & " where Ticket_code " & TicketCode.VBtoSQLEgal
        mySQL = mySQL & " and Ticket_Usage = " & TicketUsage
        myOK = GGlobal.MDB.ExecuteQueryWithResult(mySQL, myResult, myNb)
        If (myOK And myNb = 1) Then
            ConvertToTicketBarCode = New String("0"c, 2 - Len(CStr(myResult.rdoColumns("Ticket_BarCode").Value)))
            ConvertToTicketBarCode = ConvertToTicketBarCode & myResult.rdoColumns("Ticket_BarCode").Value
        End If


    End Function

    ''' <summary>
    ''' Computes a check digit from a digit string. Counting from the left, the 1st, 3rd, 5th and
    ''' later odd-position digits weigh 3 and the others weigh 1; the result is what brings the sum
    ''' up to the next multiple of 10. For 1234 the sum is 3+2+9+4 = 18, so the digit is 2, and a
    ''' sum of 20 gives 0.
    ''' </summary>
    Private Function CtrlCar(ByRef BarCode As String) As String
        Dim chiffre, val, i As Short

        val = 0
        For i = 0 To Len(BarCode) - 1
            ' Option Strict Off lets the one-character string be stored in the Short; a non-digit
            ' character makes that conversion throw.
            chiffre = Mid(BarCode, i + 1, 1)
            If i Mod 2 <> 0 Then
                val = val + chiffre
            Else
                val = val + chiffre * 3
            End If
        Next i
        ' Mod binds tighter than subtraction, so this is 10 - (sum Mod 10). Only a sum that is
        ' already a multiple of 10 gives 10, which the next line turns into 0.
        val = 10 - val Mod 10
        If val = 10 Then Return "0"
        Return CStr(val)
    End Function

    ''' <summary>
    ''' Returns True when any TicketTempo row exists for the ticket code and usage, whatever
    ''' company, card type or model it belongs to. A failed query also gives False.
    ''' </summary>
    Public Function IsTempo(ByVal TicketCode As String, ByVal TicketUsage As Short) As Boolean
        Dim mySQL As String
        Dim myOK As Boolean
        Dim myNb As Integer
        Dim myResult As GMDBResultSet = Nothing

        mySQL = "select Ticket_Code from ticketTempo"
        mySQL = mySQL & " where Ticket_code " & GBasic.GBString.VBtoSQLEgal(TicketCode)
        mySQL = mySQL & " And Ticket_Usage = " & TicketUsage
        myOK = GGlobal.MDB.ExecuteQueryWithResult(mySQL, myResult, myNb)
        IsTempo = False
        If myOK And myNb > 0 Then
            IsTempo = True
        End If

        ' The result set is closed whether or not rows were found.
        If Not myResult Is Nothing Then
            myResult.Close()
        End If

    End Function

    ''' <summary>
    ''' Computes a credit for a tempo ticket first used at GetHour. It charges each quarter-hour
    ''' band used up to a validity time. It then subtracts that charge from the period's
    ''' AmountTicket when Calculate is 0, or otherwise from the full-day quarter-hour cost less
    ''' AmountTicket. Credit is written only when a PeriodTempo row is found, and only then is the
    ''' result True. On other paths Credit keeps the caller's value, raised to 0 if negative.
    ''' </summary>
    Public Function CalculateCredit(ByRef CompanyCode As GBasic.GBString, ByRef CardType As Byte, ByRef TicketCode As GBasic.GBString, ByRef TicketUsage As Short, ByRef WaitTime As Short, ByRef GetHour As GBasic.GBDate, ByRef Credit As Double) As Boolean
        Dim myOK As Boolean
        Dim mySQL As String
        Dim MyHourResult, myResult, MyResultMinPayment As GMDBResultSet
        Dim myNb, myNbQH, myMinPayment As Integer
        Dim myCode As New GBasic.GBString
        Dim myValidity As Date
        Dim vTicketTempo As New GTicketTempo
        Dim myQuarterHourCost As Double
        Dim MyStartMinuteHour As Double
        Dim myMinute As Short
        Dim myQuarterHour As Short
        Dim mycalendar As New GData.GCalendar
        Dim myPeriodType As New GData.GPeriodType
        Dim myHour2 As New GBasic.GBDate

        CalculateCredit = False
        myOK = True

        mySQL = "select Code,Calendar_CompanyCode,Calendar_Type,Calendar_code from managementModel"
        ' Reads every management model with no filter and no order by, and uses the first row
        ' returned for its code and calendar; which row that is rests with the database. myResult
        ' stays on that row and is read again when the QuarterTempo and PeriodTempo queries are
        ' built below.
        If Not GGlobal.MDB.ExecuteQueryWithResult(mySQL, myResult, myNb) OrElse myNb = 0 Then
            CalculateCredit = False
            Exit Function
        End If

        myCode.SQLToVB(myResult.rdoColumns("code"))

        ' vTicketTempo is a fresh object, as FindTicketTempo requires. A missing or duplicated
        ' tempo row ends the calculation with False.
        If Not FindTicketTempo(CompanyCode, CardType, myCode, TicketCode, TicketUsage, vTicketTempo) Then
            CalculateCredit = False
            Exit Function
        End If

        mycalendar.CompanyCode.SQLToVB(myResult.rdoColumns("Calendar_CompanyCode"))
        mycalendar.CType = myResult.rdoColumns("Calendar_Type").Value
        mycalendar.Code.SQLToVB(myResult.rdoColumns("Calendar_code"))

        ' The period type comes from that model row's calendar for the date in GetHour. Its Code
        ' selects the matching QuarterTempo and PeriodTempo rows.
        If Not mycalendar.FindPeriodType(GetHour, myPeriodType) Then
            CalculateCredit = False
            Exit Function
        End If

        ' When StartSkiStartHour is set, usage is counted from StartHour on GetHour's day,
        ' whatever the actual time. Otherwise only a time before StartHour is moved up to it.
        ' GetHour is the caller's object, so the caller sees the change.
        If vTicketTempo.StartSkiStartHour.Value Then
            GetHour.Value = VB6.Format(GetHour.Value, "dd/mm/yyyy") & " " & VB6.Format(vTicketTempo.StartHour.Value, "hh:nn:ss")
        End If
        ' Times are compared as hh:nn:ss text. With fixed width and 24-hour hours, text order
        ' matches time order, so 08:59:00 sorts before 09:00:00.
        If VB6.Format(GetHour.Value, "hh:nn:ss") < VB6.Format(vTicketTempo.StartHour.Value, "hh:nn:ss") Then
            GetHour.Value = VB6.Format(GetHour.Value, "dd/mm/yyyy") & " " & VB6.Format(vTicketTempo.StartHour.Value, "hh:nn:ss")
        End If

        myValidity = Now


        ' Test to check if the validity is on the same day of the Reception
        If VB6.Format(GetHour.Value, "DD/MM/YYYY") = VB6.Format(myValidity, "DD/MM/YYYY") Then
            ' On the same day, usage runs up to now minus WaitTime minutes, cut back to EndHour
            ' and never earlier than GetHour. Example: GetHour 11:20, now 13:25 and WaitTime 15
            ' give 13:10.
            myValidity = DateAdd(Microsoft.VisualBasic.DateInterval.Minute, -WaitTime, myValidity)

            ' check if the hour of the validity minute by minute 
            If VB6.Format(myValidity, "hh:nn:ss") > VB6.Format(vTicketTempo.EndHour.Value, "hh:nn:ss") Then
                myValidity = VB6.Format(myValidity, "dd/mm/yyyy") & " " & VB6.Format(vTicketTempo.EndHour.Value, "hh:nn:ss")
            End If
            If VB6.Format(myValidity, "hh:nn:ss") < VB6.Format(GetHour.Value, "hh:nn:ss") Then
                myValidity = GetHour.Value
            End If

        Else

            ' check if the Reception Date is inferior the validity Date 

            If VB6.Format(GetHour.Value, "YYYY/MM/DD") < VB6.Format(myValidity, "YYYY/MM/DD") Then
                ' When GetHour is on an earlier day than today, usage is counted up to that day's
                ' EndHour. A later day falls to the Else, which leaves myOK False, so nothing is
                ' priced.
                myValidity = VB6.Format(GetHour.Value, "dd/mm/yyyy") & " " & VB6.Format(vTicketTempo.EndHour.Value, "hh:nn:ss")
            Else
                myOK = False
            End If

        End If

        Dim minutes As GBasic.GBDate
        minutes = New GBasic.GBDate

        ' Pricing happens only when the counted minutes are below MaxMinutePerDay. With the
        ' default limit of 0, a count of zero or more never qualifies.
        If (myOK And DateDiff(DateInterval.Minute, GetHour.Value, myValidity) < vTicketTempo.MaxMinutePerDay) Then
            ' lire les periods 
            mySQL = "select hour,AmountQuarterHour from QuarterTempo "
            mySQL = mySQL & " where CompanyCode " & CompanyCode.VBtoSQLEgal
            mySQL = mySQL & " and CardType= " & CardType
            mySQL = mySQL & " and ManagementModel_code " & myCode.VBtoSQLEgal
            mySQL = mySQL & " and Ticket_Code " & TicketCode.VBtoSQLEgal
            mySQL = mySQL & " and Ticket_Usage = " & TicketUsage
            ' The calendar type and code come from the model row still held in myResult, and the
            ' period code comes from the period type found above.
            mySQL = mySQL & " and PeriodType_CalType =" & myResult.rdoColumns("Calendar_type").Value
            mySQL = mySQL & " and PeriodType_CalCode = '" & myResult.rdoColumns("Calendar_Code").Value
            mySQL = mySQL & "' and PeriodType_Code = " & myPeriodType.Code.VBtoSQL


            ' select the entries per hour, concerned the period of today when hour is > time of presentation 

            mySQL = mySQL & " and (hour >= " & GetHour.TimeVBtoSQL(GGlobal.MDB.BaseType)
            ' The hour filter keeps rows whose Hour is at or after GetHour, plus any at or before
            ' the validity time. The rows are ordered by Hour for the band walk below.
            minutes.Value = myValidity
            mySQL = mySQL & " or hour <= " & minutes.TimeVBtoSQL(GGlobal.MDB.BaseType) & ")"

            mySQL = mySQL & " order by hour "

            myOK = GGlobal.MDB.ExecuteQueryWithResult(mySQL, MyHourResult, myNbQH)
            myQuarterHourCost = CDbl(0)
            If myOK Then
                ' With a single row, the whole day is priced at one rate.
                If myNbQH = 1 Then


                    myMinute = DateDiff(DateInterval.Minute, GetHour.Value, myValidity)
                    ' MinMinutePerDay acts as a floor only on this single-row path.
                    If myMinute < vTicketTempo.MinMinutePerDay Then myMinute = vTicketTempo.MinMinutePerDay
                    ' Each started quarter is charged. For 37 minutes at 2.5 per quarter, 37\15 =
                    ' 2, plus one for the remainder, gives 3 quarters, so 7.5.
                    If myMinute Mod 15 = 0 Then
                        MyStartMinuteHour = (myMinute \ 15) * CDbl(MyHourResult.rdoColumns("AmountQuarterHour").Value)
                    Else
                        MyStartMinuteHour = ((myMinute \ 15) + 1) * CDbl(MyHourResult.rdoColumns("AmountQuarterHour").Value)

                    End If
                    ' myQuarterHourCost is the whole day's price, counted in whole quarters from
                    ' StartHour to EndHour: 09:00 to 17:00 is 480 minutes, or 32 quarters, which
                    ' is 80 at 2.5.
                    myQuarterHourCost = myQuarterHourCost + (MyHourResult.rdoColumns("AmountQuarterHour").Value * (DateDiff(DateInterval.Minute, vTicketTempo.StartHour.Value, vTicketTempo.EndHour.Value) \ 15))

                Else
                    ' calculate the time from hour of reception to end of card validity and count number of quarter from the datbase
                    Dim myLastHour As String

                    ' With several rows, each row's hour closes a band that began at the previous
                    ' row's hour, and the first band begins at StartHour. This relies on the
                    ' ascending order by hour in the query. A row's hour is read back as its "hh:nn:ss"
                    ' text, so that it falls on the day CDate gives the times it is counted from.
                    myLastHour = vTicketTempo.StartHour.Value

                    ' Example: StartHour 09:00, bands ending at 12:00 priced 2 and at 17:00 priced
                    ' 3, GetHour 11:20 and validity 13:10. The day cost is 12*2 + 20*3 = 84. The
                    ' first band charges 11:20 to 12:00, 40 minutes, 3 quarters, so 6. The second
                    ' charges 12:00 to 13:10, 70 minutes, 5 quarters, so 15. The total charge is
                    ' 21.
                    For myQuarterHour = 1 To myNbQH

                        myQuarterHourCost = myQuarterHourCost + (MyHourResult.rdoColumns("AmountQuarterHour").Value * (DateDiff(DateInterval.Minute, CDate(myLastHour), CDate(CStr(MyHourResult.rdoColumns("hour").Value))) \ 15))

                        ' When GetHour falls inside this band, the charge runs from GetHour up to
                        ' the validity time or the band end, whichever comes first.
                        If VB6.Format(GetHour.Value, "hh:nn:ss") < CStr(MyHourResult.rdoColumns("hour").Value) And VB6.Format(GetHour.Value, "hh:nn:ss") >= myLastHour Then
                            If VB6.Format(myValidity, "hh:nn:ss") < CStr(MyHourResult.rdoColumns("hour").Value) Then
                                myMinute = DateDiff(DateInterval.Minute, GetHour.Value, myValidity)
                            Else
                                myMinute = DateDiff(DateInterval.Minute, CDate(VB6.Format(GetHour.Value, "hh:nn:ss")), CDate(CStr(MyHourResult.rdoColumns("hour").Value)))

                            End If
                        Else
                            ' When the band starts after GetHour and the validity time is past its
                            ' start, the charge runs from the band start to the validity time or
                            ' the band end. Bands matching neither case keep myMinute at 0 and add
                            ' nothing.
                            If (VB6.Format(GetHour.Value, "hh:nn:ss") < myLastHour) And (VB6.Format(myValidity, "hh:nn:ss") > myLastHour) Then
                                If Not (VB6.Format(myValidity, "hh:nn:ss") > CStr(MyHourResult.rdoColumns("hour").Value)) Then
                                    myMinute = DateDiff(DateInterval.Minute, CDate(myLastHour), CDate(VB6.Format(myValidity, "hh:nn:ss")))
                                Else
                                    myMinute = DateDiff(DateInterval.Minute, CDate(myLastHour), CDate(CStr(MyHourResult.rdoColumns("hour").Value)))
                                End If

                            End If
                        End If


                        ' calculate the time charged
                        If myMinute Mod 15 = 0 Then
                            MyStartMinuteHour = MyStartMinuteHour + ((myMinute \ 15) * CDbl(MyHourResult.rdoColumns("AmountQuarterHour").Value))
                        Else
                            MyStartMinuteHour = MyStartMinuteHour + (((myMinute \ 15) + 1) * CDbl(MyHourResult.rdoColumns("AmountQuarterHour").Value))
                        End If

                        ' The band end becomes the next band's start, and myMinute is reset so
                        ' that a later band matching neither case is not charged again.
                        myLastHour = MyHourResult.rdoColumns("hour").Value
                        myMinute = 0
                        MyHourResult.MoveNext()
                    Next

                End If

                ' AmountTicket for the same ticket and period is needed before any credit is
                ' written.
                mySQL = "select AmountTicket from PeriodTempo "
                mySQL = mySQL & " where CompanyCode " & CompanyCode.VBtoSQLEgal
                mySQL = mySQL & " and CardType= " & CardType
                mySQL = mySQL & " and ManagementModel_code " & myCode.VBtoSQLEgal
                mySQL = mySQL & " and Ticket_Code " & TicketCode.VBtoSQLEgal
                mySQL = mySQL & " and Ticket_Usage = " & TicketUsage
                mySQL = mySQL & " and PeriodType_CalType =" & myResult.rdoColumns("Calendar_type").Value
                mySQL = mySQL & " and PeriodType_CalCode = '" & myResult.rdoColumns("Calendar_Code").Value
                mySQL = mySQL & "' and PeriodType_Code " & myPeriodType.Code.VBtoSQLEgal

                myOK = GGlobal.MDB.ExecuteQueryWithResult(mySQL, MyResultMinPayment, myMinPayment)
                ' Without a PeriodTempo row, the function stays False and Credit is not assigned.
                If (myOK And myMinPayment > 0) Then
                    CalculateCredit = True

                    If vTicketTempo.Calculate = 0 Then
                        ' When Calculate is 0, the credit is the period's AmountTicket less the
                        ' charge, for example 30 - 21 = 9.
                        Credit = CDbl(MyResultMinPayment.rdoColumns("AmountTicket").Value) - MyStartMinuteHour
                    Else
                        If myMinPayment = 0 Then
                            Credit = myQuarterHourCost - MyStartMinuteHour
                        Else
                            ' For other Calculate values, the credit is the day cost less the
                            ' charge less AmountTicket, for example 84 - 21 - 30 = 33.
                            Credit = myQuarterHourCost - MyStartMinuteHour - CDbl(MyResultMinPayment.rdoColumns("AmountTicket").Value) ' - cout du ticket
                        End If
                    End If
                End If
            End If


        End If
        ' A charge above the amount gives a negative figure, which is clamped to 0: AmountTicket
        ' 15 against a charge of 21 gives 0.
        If Credit < 0 Then
            Credit = 0
        End If
    End Function

    ''' <summary>
    ''' Sums, over a list of tickets, how much may be debited and how many cards may be handed out.
    ''' Only tickets that IsTempo recognises add to the totals. The ticket named by GetDebitTicket
    ''' instead removes one card per list entry. Each tempo ticket adds its price times quantity,
    ''' less its MinPayment for today's period. True means at least one tempo ticket was seen.
    ''' </summary>
    Public Function CalculateDebit(ByVal CompanyCode As GBasic.GBString, ByVal TTickets As GCollectionGTTicket, ByRef MaxDebit As Double, ByRef MaxNumberOfCard As Integer) As Boolean
        Dim vResult As Boolean
        Dim vTicket As GTTicket = New GTTicket
        Dim vManagementModel As GManagementModel = New GManagementModel
        Dim myOK As Boolean
        Dim mycalendar As New GData.GCalendar
        Dim myPeriodType As New GData.GPeriodType
        Dim myValidity As New GBasic.GBDate
        Dim myResult As GBasic.GMDBResultSet = Nothing
        Dim myNb As Integer
        Dim MySQL As String
        Dim myRedevanceCardCode As New GBasic.GBString
        Dim myRedevanceCardType As Short
        Dim myValue As Double

        vResult = False
        MaxNumberOfCard = 0
        MaxDebit = 0

        ' The model used is the default for card type EGDCSkiTimeCard, which is the one with the
        ' lowest code.
        myOK = FindDefaultManagementModel(CompanyCode.Value, GData.GDeclaration.ECardType.EGDCSkiTimeCard, vManagementModel)
        If Not myOK Then
            CalculateDebit = False
            Exit Function
        End If

        ' Fills myRedevanceCardCode and myRedevanceCardType, the ticket that the loop below counts
        ' against the number of cards instead of adding to the debit.
        vManagementModel.GetDebitTicket(myRedevanceCardCode, myRedevanceCardType)

        mycalendar.CompanyCode.Value = vManagementModel.Calendar_CompanyCode.Value
        mycalendar.CType = vManagementModel.Calendar_Type
        mycalendar.Code.Value = vManagementModel.Calendar_Code.Value

        ' Today's period type drives the MinPayment lookups for every ticket.
        myValidity.Value = Today

        myOK = mycalendar.FindPeriodType(myValidity, myPeriodType)
        If Not myOK Then
            CalculateDebit = False
            Exit Function
        End If

        For Each vTicket In TTickets
            ' count redevance card
            If vTicket.Code.Value = myRedevanceCardCode.Value And vTicket.Usage = myRedevanceCardType Then
                ' Subtracts one per list entry, not per quantity.
                MaxNumberOfCard -= 1
            Else
                If IsTempo(vTicket.Code.Value, vTicket.Usage) Then
                    MySQL = "select MinPayment from PeriodTempo "
                    MySQL = MySQL & " where CompanyCode " & CompanyCode.VBtoSQLEgal
                    MySQL = MySQL & " and CardType= " & GData.GDeclaration.ECardType.EGDCSkiTimeCard
                    MySQL = MySQL & " and ManagementModel_code " & vManagementModel.Code.VBtoSQLEgal
                    MySQL = MySQL & " and Ticket_Code " & vTicket.Code.VBtoSQLEgal
                    MySQL = MySQL & " and Ticket_Usage = " & vTicket.Usage
                    MySQL = MySQL & " and PeriodType_CalType = " & myPeriodType.Calendar_Type
                    MySQL = MySQL & " and PeriodType_CalCode " & myPeriodType.Calendar_Code.VBtoSQLEgal
                    MySQL = MySQL & " and PeriodType_Code " & myPeriodType.Code.VBtoSQLEgal

                    myOK = GGlobal.MDB.ExecuteQueryWithResult(MySQL, myResult, myNb)
                    If myOK Then
                        If myNb <> 0 Then
                            ' Example: price 40, quantity 2 and MinPayment 15 add 80 - 30 = 50.
                            MaxDebit += vTicket.Price.Value * vTicket.Quantity - CDbl(myResult.rdoColumns("MinPayment").Value * vTicket.Quantity)
                        Else
                            ' When today's period has no row, the calendar is reloaded through
                            ' FindCalendar, and its PeriodType_Code is tried instead.
                            myOK = UpgradeSupport.GDataGDGlobal_definst.GD.FindCalendar(vManagementModel.Calendar_CompanyCode, vManagementModel.Calendar_Code, vManagementModel.Calendar_Type, mycalendar)
                            MySQL = "select MinPayment from PeriodTempo "
                            MySQL = MySQL & " where CompanyCode " & CompanyCode.VBtoSQLEgal
                            MySQL = MySQL & " and CardType= " & GData.GDeclaration.ECardType.EGDCSkiTimeCard
                            MySQL = MySQL & " and ManagementModel_code " & vManagementModel.Code.VBtoSQLEgal
                            MySQL = MySQL & " and Ticket_Code " & vTicket.Code.VBtoSQLEgal
                            MySQL = MySQL & " and Ticket_Usage = " & vTicket.Usage
                            MySQL = MySQL & " and PeriodType_CalType =" & myPeriodType.Calendar_Type
                            MySQL = MySQL & " and PeriodType_CalCode " & myPeriodType.Calendar_Code.VBtoSQLEgal
                            MySQL = MySQL & " and PeriodType_Code " & mycalendar.PeriodType_Code.VBtoSQLEgal
                            myOK = GGlobal.MDB.ExecuteQueryWithResult(MySQL, myResult, myNb)
                            ' With exactly one row, the price above MinPayment is added per unit,
                            ' and nothing is added when MinPayment reaches the price. Otherwise
                            ' the full price times quantity is added.
                            If myOK And myNb = 1 Then
                                myValue = myResult.rdoColumns("MinPayment").Value
                                If myValue < vTicket.Price.Value Then
                                    MaxDebit += (vTicket.Price.Value - myValue) * vTicket.Quantity
                                End If
                            Else
                                MaxDebit += vTicket.Price.Value * vTicket.Quantity
                            End If
                        End If
                    Else
                        ' If the first query fails, the full price times quantity is added.
                        MaxDebit += vTicket.Price.Value * vTicket.Quantity
                    End If

                    ' Without ControlNbCard, each tempo ticket's quantity adds cards; with it, the
                    ' count is pinned at 30000. Order matters: a debit-ticket entry after the pin
                    ' leaves 29999, while one before it is overwritten by the pin.
                    If Not vManagementModel.ControlNbCard.Value Then
                        MaxNumberOfCard += vTicket.Quantity
                    Else
                        MaxNumberOfCard = 30000
                    End If
                    vResult = True
                End If
            End If
        Next

        ' More debit-ticket entries than cards would give a negative count, which becomes 0. One
        ' tempo ticket of quantity 1 and two debit entries give -1, and then 0.
        If MaxNumberOfCard < 0 Then
            MaxNumberOfCard = 0
        End If

        CalculateDebit = vResult

    End Function

    ''' <summary>
    ''' Loads the companies listed in CreditCompany for CompanyCode into a new Collection keyed by
    ''' the trimmed code. CreditCompanies is replaced before the query, so a failed query returns
    ''' False with an empty collection. A code that appears twice makes Collection.Add throw,
    ''' because keys must be unique.
    ''' </summary>
    Public Function FindConfigTempo(ByVal CompanyCode As GBasic.GBString, ByRef CreditCompanies As Microsoft.VisualBasic.Collection) As Boolean
        Dim MySQL As String
        Dim myResult As GBasic.GMDBResultSet = Nothing
        Dim myAuthCompanyCode As GBasic.GBString
        CreditCompanies = New Microsoft.VisualBasic.Collection
        MySQL = "SELECT AuthCompanyCode FROM CreditCompany WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        If Not GGlobal.MDB.ExecuteQueryWithResultNoNbr(MySQL, myResult) Then
            Exit Function
        End If
        While Not myResult.EOF
            myAuthCompanyCode = New GBasic.GBString()
            myAuthCompanyCode.Value = Trim(myResult.rdoColumns("AuthCompanyCode").Value)
            CreditCompanies.Add(myAuthCompanyCode, myAuthCompanyCode.Value)
            myResult.MoveNext()
        End While
        FindConfigTempo = True
    End Function

    ''' <summary>
    ''' Replaces the stored list: all of the company's rows are deleted, then one row is inserted
    ''' per collection item. No transaction call is made here, so a failing insert returns False
    ''' after the delete and any earlier inserts have run. Every item must be a GBString, or the For
    ''' Each conversion throws.
    ''' </summary>
    Public Function SaveConfigTempo(ByVal CompanyCode As GBasic.GBString, ByVal CreditCompanies As Microsoft.VisualBasic.Collection) As Boolean
        Dim MySQL As String
        Dim myAuthCompanyCode As GBasic.GBString
        '1 - delete config
        MySQL = "DELETE FROM CreditCompany WHERE CompanyCode" & CompanyCode.VBtoSQLEgal
        If Not GGlobal.MDB.ExecuteQuery(MySQL) Then
            Exit Function
        End If
        '2 - insert config
        For Each myAuthCompanyCode In CreditCompanies
            MySQL = "INSERT INTO CreditCompany (CompanyCode,AuthCompanyCode) Values ( " & CompanyCode.VBtoSQL & "," & myAuthCompanyCode.VBtoSQL & ")"
            If Not GGlobal.MDB.ExecuteQuery(MySQL) Then
                Exit Function
            End If
        Next
        SaveConfigTempo = True
    End Function

    ''' <summary>
    ''' A company may always use its own credit, with no query needed. Another company is allowed
    ''' only when exactly one CreditCompany row pairs the two, the same kind of pair that
    ''' SaveConfigTempo writes.
    ''' </summary>
    Public Function IsCompanyAllowedForCredit(ByVal CurrentCompanyCode As GBasic.GBString, ByVal CreditCompanyCode As GBasic.GBString) As Boolean
        Dim MySQL As String
        Dim myResult As GBasic.GMDBResultSet = Nothing
        Dim myNb As Integer
        Dim myOK As Boolean
        If CurrentCompanyCode.Value = CreditCompanyCode.Value Then
            IsCompanyAllowedForCredit = True
            Exit Function
        End If
        MySQL = "SELECT AuthCompanyCode FROM CreditCompany WHERE CompanyCode" & CurrentCompanyCode.VBtoSQLEgal & "AND AuthCompanyCode" & CreditCompanyCode.VBtoSQLEgal
        myOK = GGlobal.MDB.ExecuteQueryWithResult(MySQL, myResult, myNb)
        IsCompanyAllowedForCredit = (myOK And myNb = 1)
    End Function

    ''' <summary>
    ''' Values match the message numbers of group 7 that PrintAllManagementModels asks FindMessage
    ''' for; the number 2 has no member.
    ''' </summary>
    Private Enum EReport
        ERTitle = 0
        EREdit = 1
        ERDay = 3
        ERFDAtHour = 4
        ERFDCalendar = 5
        ERFDChangeWaitTime = 6
        ERFDCtrlCard = 7
        ERFDDefaultCDTime = 8
        ERFDIllimite = 9
        ERFDMaxCDTime = 10
        ERFDNewDateEnd = 11
        ERFDQuarterHour = 12
        ERFDReturnOtherCard = 13
        ERFDReturntoDate = 14
        ERFDTicketReturn = 15
        ERFDYearRef = 16
        ERFGH2Calulate = 17
        ERFGH2End = 18
        ERFGH2Maximum = 19
        ERFGH2Minimum = 20
        ERFGH2NumberofMinute = 21
        ERFGH2Start = 22
        ERFGH2StartSki = 23
        ERFGH2Ticket = 24
        ERFGH2TicketHour = 25
        ERFGH3FixedAmount = 26
        ERFGH3MinPayment = 27
        ERFGH3Period = 28
        ERNo = 29
        ERNoReturn = 30
        ERNoUpdate = 31
        ERReturn = 32
        ERUpdate = 33
        ERYes = 34
    End Enum

    ''' <summary>
    ''' Opens the management-model report in a maximised window, passing the card type and company
    ''' as parameters 0 and 1. Each label is a formula holding a message from groups 7, 8 and 9,
    ''' escaped with VBtoCR and wrapped in single quotes; message 31 of group 7 is not passed. The
    ''' report file name comes from the ManagementModel entry of the Report section of the
    ''' configuration, relative to G7Path.
    ''' </summary>
    Public Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
        Dim Path As String = ""
        Dim myOK As Boolean
        Dim ReportDoc As New GUI.GReportDoc
        With ReportDoc
            .Reset()
            .ParameterFields(0) = ParamType
            .ParameterFields(1) = paramCompany
            .WindowState = System.Windows.Forms.FormWindowState.Maximized
            .Destination = GUI.GReportViewer.DestinationEnum.crptToWindow
            .WindowTitle = GGlobal.MMessage.FindMessage(7, 0)
            .ReportTitle = GGlobal.MMessage.FindMessage(7, 0)
            ' FRHNow carries the label followed by the current date and time in the default text
            ' format.
            .FFormulas(0) = "FRHNow='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 1)) & " " & Now & "'"
            .FFormulas(1) = "FPFCopyRight='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(UpgradeSupport.GGPLApplication_definst.GetCopyright()) & "'"
            .FFormulas(2) = "Day='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 3)) & "'"
            .FFormulas(3) = "FDAtHour='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 4)) & "'"
            .FFormulas(4) = "FDCalendar='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 5)) & "'"
            .FFormulas(5) = "FDChangeWaitTime='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 6)) & "'"
            .FFormulas(6) = "FDCtrlCard='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 7)) & "'"
            .FFormulas(7) = "FDDefaultCDTime='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 8)) & "'"
            .FFormulas(8) = "FDIllimite='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 9)) & "'"
            .FFormulas(9) = "FDMaxCDTime='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 10)) & "'"
            .FFormulas(10) = "FDNewDateEnd='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 11)) & "'"
            .FFormulas(11) = "FDQuarterHour='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 12)) & "'"
            .FFormulas(12) = "FDReturnOtherCard='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 13)) & "'"
            .FFormulas(13) = "FDReturntoDate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 14)) & "'"
            .FFormulas(14) = "FDTicketReturn='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 15)) & "'"
            .FFormulas(15) = "FDYearRef='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 16)) & "'"
            .FFormulas(16) = "FGH2Calulate='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 17)) & "'"
            .FFormulas(17) = "FGH2End='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 18)) & "'"
            .FFormulas(18) = "FGH2Maximum='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 19)) & "'"
            .FFormulas(19) = "FGH2Minimum='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 20)) & "'"
            .FFormulas(20) = "FGH2NumberofMinute='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 21)) & "'"
            .FFormulas(21) = "FGH2Start='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 22)) & "'"
            .FFormulas(22) = "FGH2StartSki='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 23)) & "'"
            .FFormulas(23) = "FGH2Ticket='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 24)) & "'"
            .FFormulas(24) = "FGH2TicketHour='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 25)) & "'"
            .FFormulas(25) = "FGH3FixedAmount='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 26)) & "'"
            .FFormulas(26) = "FGH3MinPayment='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 27)) & "'"
            .FFormulas(27) = "FGH3Period='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 28)) & "'"
            .FFormulas(28) = "No='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 29)) & "'"
            .FFormulas(29) = "NoReturn='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 30)) & "'"
            .FFormulas(30) = "Return='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 32)) & "'"
            .FFormulas(31) = "Update='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 33)) & "'"
            .FFormulas(32) = "Yes='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(7, 34)) & "'"
            ' The labels named after Calculate and StartSkiStartHour values come from message
            ' groups 9 and 8.
            .FFormulas(33) = "Calculate0='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, 1)) & "'"
            .FFormulas(34) = "Calculate1='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(9, 2)) & "'"

            .FFormulas(35) = "Startski0='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 1)) & "'"
            .FFormulas(36) = "Startski1='" & UpgradeSupport.GBasicGBGlobal_definst.GB.VBtoCR(GGlobal.MMessage.FindMessage(8, 2)) & "'"

            myOK = GGlobal.Config.ReadString("Report", "ManagementModel", "", Path, False)
            .ReportFileName = UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & Path
            ' The first Connect uses the GTEMPI DSN. The two that follow, each after a
            ' SubreportToChange naming Company and then Ticket, use the DSN from GD with the same
            ' user name and password.
            .Connect = "DSN=" & GGlobal.GTEMPI.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
            .SubreportToChange = "Company"
            .Connect = "DSN=" & UpgradeSupport.GDataGDGlobal_definst.GD.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
            .SubreportToChange = "Ticket"
            .Connect = "DSN=" & UpgradeSupport.GDataGDGlobal_definst.GD.DSN & ";UID=" & UpgradeSupport.GBasicGBGlobal_definst.GB.UserName & ";PWD=" & UpgradeSupport.GBasicGBGlobal_definst.GB.Password & ";"
            ' Action is assigned after every other property of the report.
            .Action = 1
        End With
    End Sub

    ''' <summary>
    ''' These are the error numbers passed to Error.Init; IsEnabled uses the first two.
    ''' </summary>
    Private Enum Error_Renamed
        EIsEnabledValid = 0
        EIsEnabledEndValidity = 1
        EIsEnabledValidity = 2
        EIsEnabledMaxQuantity = 3
        EIsEnabledMaxPerDay = 4
        ESetWaitTime = 5
    End Enum

    ''' <summary>
    ''' Loads every model of a company and card type into a new, unkeyed Collection, in the order
    ''' the database returns them. It returns False on a failed query or when there are no rows,
    ''' leaving the collection empty.
    ''' </summary>
    Public Function GetAllManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModels As Microsoft.VisualBasic.Collection) As Boolean
        Dim mResultSet As GBasic.GMDBResultSet = Nothing
        Dim MySQL As String
        Dim RecordCount As Integer

        Dim vManagementModel As New GManagementModel
        ManagementModels = New Microsoft.VisualBasic.Collection
        'get all card'companies
        MySQL = "SELECT CompanyCode,CardType,Code,Label,InsertDate,UpdateDate"
        MySQL = MySQL & ",Valid,ControlNbCard,UpdateCDTime,DefaultCDTime,MaxCDTime,TicketMaxReturn,ReturnInvalidCard,InvalidCardOther"
        MySQL = MySQL & ",ReturnToDate,YearReference,NewDateEnd,Calendar_CompanyCode,Calendar_Type,Calendar_Code"
        MySQL = MySQL & ",Ticket_CompanyCode,Ticket_Code,Ticket_Usage,ControlUniqueTicket"
        MySQL = MySQL & " FROM ManagementModel"
        MySQL = MySQL & " WHERE CompanyCode" & GBasic.GBString.VBtoSQLEgal(CompanyCode)
        MySQL = MySQL & " AND CardType=" & CardType
        GetAllManagementModel = GGlobal.MDB.ExecuteQueryWithResult(MySQL, mResultSet, RecordCount)
        If GetAllManagementModel = False Or RecordCount <= 0 Then
            GetAllManagementModel = False
        Else
            While (Not mResultSet.EOF)
                InitManagementModel(mResultSet, vManagementModel)
                ManagementModels.Add(vManagementModel)
                ' Creating a new object after each Add keeps the entries separate. The Collection
                ' stores the reference, so reusing one object would leave every entry pointing at
                ' the last row.
                vManagementModel = New GManagementModel
                mResultSet.MoveNext()
            End While
        End If
        mResultSet.Close()

    End Function
End Class
