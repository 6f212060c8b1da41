' Collects an article, a start moment and an end or a duration for one rental, or for a batch of
' rentals, and prices the result as the user edits. Load fills the labels, the postponement list
' and the article and duration combos, then takes the start and end from the given rental or from
' global defaults. A working rental r holds the current start, end, ticket and price. Editing the
' end recalculates the duration through UpdateDuration, and editing the duration recalculates the
' end through UpdateEnd; both finish in refreshPrice. The raiseDurationChange flag keeps these two
' paths from triggering each other. OK and Next check the end with checkEnd and then copy r into
' the caller's rental or build the batch.
Option Strict Off
Option Explicit On
Imports GBasic.GBasicRoutine
Imports GBasic.GDebug
Imports GBasic.GVB6
Imports GBasic.GBasic
Imports GXCombo.GXCombo
Imports GXNumeric.GXNumeric
Imports GXECombo.GXECombo
Imports GUI.GUI
Imports GGCLient.GGCGlobal
Imports GDevice.GDevice
Imports GData.GData
Imports GSale.GSale
Imports GGArticle.GGArticleGlobal
Imports DrariRia.DrariRia
Imports GWGClient.GWGClientGlobal
Imports GPLApplication.GPLApplication
Imports GGQuery.GGQuery
Imports GKDLibCS.GKDLibCS

Partial Friend Class frmRentArticle
	'------------------------------------------------------------
	'*
	'* Rent form
	'* This form can be used to create new rent or update a rent which
	'* starting date is in future. When created, GCreate must be set to
	'* TRUE. When create all rents from a package, GcreateAll must be set to
	'* TRUE too. PackagePriceGroup is used to restrain the list of article
	'* to those belonging to this price group.
	'*
	'* when updating a rent, the property Rent must be set to the rent
	'* to be update (GCreate must be set to False)
	'*
	'* Results are returned in Canceled, NextRental and Rent or Rents properties
	'* Canceled is set to TRUE if the Cancel button has been used
	'* NextRental is set to TRUE if the Next button has been used by
	'* the user
	'* Rent is set with the created or updated rent if the OK button
	'* has been choosen by the user
	'* Rents is filled with created rent if GCreateAll is TRUE
	'--------------------------------------------------------------
	
	Public GCreate As Boolean 'TRUE If create, FALSE if changing
	Public GCreateAll As Boolean
	Public canceled As Boolean
	Public nextRental As Boolean
	Public frmMain As Form
	''' <summary>
	''' Passed to ReqTypes to limit the article list and batch query, and copied onto every rental
	''' built here.
	''' </summary>
	Public PackagePriceGroup As String
	''' <summary>
	''' Copied into by FillRental. LoadLoadMessage and refreshPrice also read its ticket and company
	''' code, so it must be assigned before the form loads, even in create mode.
	''' </summary>
	Public rental As GRental
	
	''' <summary>
	''' FillRentals only adds to this collection, so the caller must supply it.
	''' </summary>
	Public Rentals As GCollectionGRental
	''' <summary>
	''' Upper bound on the number of rentals FillRentals creates, however many article rows the
	''' query returns.
	''' </summary>
	Public nbFree As Short
	
	''' <summary>
	''' Start moment for a postponed rental, computed from the selected postponement. It is set to
	''' null when no postponement applies.
	''' </summary>
	Private Tomorrow As New GBDate
	'temporary rental
	Private r As GRental
	
	''' <summary>
	''' Kept False while Load and UpdateDuration set the duration unit programmatically, so
	''' GcmbDuration_Change does not round the duration and recompute the end it was derived from.
	''' </summary>
	Private raiseDurationChange As Boolean
	''' <summary>
	''' Set from the cashier's right; it chooses between the editable price field and the read-only
	''' price label.
	''' </summary>
	Private allowChgPrice As Boolean
	''' <summary>
	''' Filled in the same order as cboPostPone's items, so combo index i matches collection item i
	''' + 1 (the collection is 1-based).
	''' </summary>
	Private collPostpone As New GCollectionGPostPone
	
	''' <summary>
	''' Message identifiers passed to MMessage.FindMessage with group 5. The ordinal of each member
	''' selects the translated text.
	''' </summary>
	Private Enum EfrmRentArticle
		ETitle
		EcmdOK
		EcmdCancel
		ElblArticle
		ElblDuration
		ElblEnd
		ElblStart
		EchkRentTomorrow
		EfraEnd
		ETitleGCreate
		ElblPrice
		ETitleGCreateAll
		EcmdOKGCreateAll
		EcmdNext
		EcmdStock
	End Enum

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

	''' <summary>
	''' Loads the postponement rules whose application hour has already passed today into the combo
	''' and collection. It then derives Tomorrow from the first rule.
	''' </summary>
	Private Sub LoadListPostPones()
		Dim rs As GBasic.GMDBResultSet = Nothing
		Dim SQLQuery As String
		Dim NError As Integer
		
        Dim CurrentHour As New GBDate(Now) 'CurrentHour is a date type to use TimeVBToSQL Method
		
		SQLQuery = "SELECT labelPostPone, SlideDayPostPone,"
        SQLQuery = SQLQuery & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(MDB.BaseType, "HourPostPone", "hh:nn:ss")
		SQLQuery = SQLQuery & " as hpostpone,"
		SQLQuery = SQLQuery & GBasicGBGlobal_definst.GB.SQLConverter.GFormatDate(MDB.BaseType, "ApplicationHour", "hh:mm:ss")
		SQLQuery = SQLQuery & " as aHour"
        SQLQuery = SQLQuery & " FROM PostPone "
		' Only rules already in effect at the current time of day are listed. The ordering puts
		' the earliest applicable rule first, and that rule becomes the default.
		SQLQuery = SQLQuery & "WHERE ApplicationHour <=" & CurrentHour.TimeVBtoSQL(MDB.BaseType)
		SQLQuery = SQLQuery & "order by ApplicationHour, SlideDayPostPone,HourPostPone"
		
		' Rows are read only when the query succeeds and reports a positive count in NError. Any
		' other outcome disables postponement, as the Else branch below does.
		If MDB.ExecuteQueryWithResult(SQLQuery, rs, NError) And NError > 0 Then
            rs.MoveFirst()
            Do While Not rs.EOF
                Me.cboPostPone.Items.Add(rs.rdoColumns("labelPostPone").Value)
                Dim newPostpone As New GPostpone
                newPostpone.HourPostPone = rs.rdoColumns("hpostpone").Value
                newPostpone.SlideDayPostPone = rs.rdoColumns("SlideDayPostPone").Value
                newPostpone.ApplicationHour = rs.rdoColumns("aHour").Value
                collPostpone.Add(newPostpone)
                rs.MoveNext()
            Loop
            If collPostpone.Count > 0 Then
                Me.chkRentTomorrow.Enabled = True
                ' Setting the index raises cboPostPone_SelectedIndexChanged, which also uses r.
                ' This is why Load creates r before calling this method.
                Me.cboPostPone.SelectedIndex = 0
                Tomorrow.Value = collPostpone.Item(1).ComputePostPoneDate(Date.Today)
            Else
                Me.chkRentTomorrow.Enabled = False
                Tomorrow.SetDateNull()
            End If
        Else
            Me.chkRentTomorrow.Enabled = False
            Tomorrow.SetDateNull()
		End If
		
		If Not rs Is Nothing Then rs.Close()
		
    End Sub
    ''' <summary>
    ''' In update mode the title is followed by the label of the ticket being edited. Create-all
    ''' mode uses its own title and OK caption.
    ''' </summary>
    Private Sub LoadMessage()
        If GCreate Then
            If GCreateAll Then
                Me.Text = MMessage.FindMessage(5, EfrmRentArticle.ETitleGCreateAll)
                Me.cmdOK.Text = MMessage.FindMessage(5, EfrmRentArticle.EcmdOKGCreateAll)
            Else
                Me.Text = MMessage.FindMessage(5, EfrmRentArticle.ETitleGCreate)
                Me.cmdOK.Text = MMessage.FindMessage(5, EfrmRentArticle.EcmdOK)
            End If
        Else
            Me.Text = MMessage.FindMessage(5, EfrmRentArticle.ETitle) & " - " & GRentI.FindTicketLabel(rental.TicketCode.Value, CStr(rental.TicketMinunit.Value))
            Me.cmdOK.Text = MMessage.FindMessage(5, EfrmRentArticle.EcmdOK)
        End If
        Me.cmdCancel.Text = MMessage.FindMessage(5, EfrmRentArticle.EcmdCancel)
        Me.lblArticle.Text = MMessage.FindMessage(5, EfrmRentArticle.ElblArticle)
        Me.lblDuration.Text = MMessage.FindMessage(5, EfrmRentArticle.ElblDuration)
        Me.lblEnd.Text = MMessage.FindMessage(5, EfrmRentArticle.ElblEnd)
        Me.lblStart.Text = MMessage.FindMessage(5, EfrmRentArticle.ElblStart)
        Me.chkRentTomorrow.Text = MMessage.FindMessage(5, EfrmRentArticle.EchkRentTomorrow)
        Me.lblArticle.Text = MMessage.FindMessage(5, EfrmRentArticle.ElblArticle)
        Me.fraEnd.Text = MMessage.FindMessage(5, EfrmRentArticle.EfraEnd)
        Me.lblPrice.Text = MMessage.FindMessage(5, EfrmRentArticle.ElblPrice)
        Me.cmdNext.Text = MMessage.FindMessage(5, EfrmRentArticle.EcmdNext)
        Me.cmdStock.Text = MMessage.FindMessage(5, EfrmRentArticle.EcmdStock)
    End Sub
    ''' <summary>
    ''' OK is enabled without an article in create-all mode, because there the articles come from
    ''' the ReqTypes query and not from the combo, which is disabled.
    ''' </summary>
    Private Sub UpdateContext()
        'Enable disable Labels and fields according to context
        Me.cmdOK.Enabled = Me.GcmbArticle.BoundText <> "" Or GCreateAll
        Me.cmdNext.Enabled = Me.GcmbArticle.BoundText <> ""
        Me.lblPrice.Visible = Me.GcmbArticle.BoundText <> ""
        Me.lblPriceValue.Visible = Me.GcmbArticle.BoundText <> "" And Not Me.allowChgPrice
        Me.GnumPrice.Visible = Me.GcmbArticle.BoundText <> "" And Me.allowChgPrice
        Me.GcmbArticle.GEnabled = Not GCreateAll
    End Sub
    ''' <summary>
    ''' Uses the postponed start when the box is checked, otherwise the current moment.
    ''' </summary>
    Private Sub UpdateContextStart()
        If Me.chkRentTomorrow.CheckState = System.Windows.Forms.CheckState.Checked Then
            fillStart(Tomorrow)
        Else
            Dim b As New GBDate(Now)
            fillStart(b)
        End If
    End Sub
    Private Sub cboPostPone_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboPostPone.SelectedIndexChanged
        Dim idpostpone As Short
        ' Example: the second item (index 1) reads collPostpone.Item(2).
        idpostpone = cboPostPone.SelectedIndex + 1  'Index start from 0; ID start from 1
        Tomorrow.Value = collPostpone.Item(idpostpone).ComputePostPoneDate(Date.Today)
        UpdateContextStart()
        ' Recomputes the end from the unchanged duration, so moving the start moves the end with
        ' it.
        UpdateEnd()
    End Sub

    Private Sub chkRentTomorrow_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRentTomorrow.CheckStateChanged
        Me.cboPostPone.Visible = chkRentTomorrow.CheckState <> System.Windows.Forms.CheckState.Unchecked
        
        UpdateContextStart()
        UpdateEnd()
    End Sub
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Leaves rental and Rentals untouched, so the caller should read them only when canceled
        ' is False.
        canceled = True
        nextRental = False
		Me.Close()
	End Sub
    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        ' checkEnd(False) checks and stores the end without recalculating the duration. When a
        ' field is invalid it keeps the form open with focus on that field.
        If checkEnd(False) Then
            FillRental()
            canceled = False
            nextRental = True
            Me.Close()
        End If
    End Sub
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        If checkEnd(False) Then
            If (GCreateAll) Then
                FillRentals()
            Else
                FillRental()
            End If
            canceled = False
            nextRental = False
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Copies the working rental into the caller's rental. The start is moved forward by the
    ''' configured wait time, e.g. a start of 10:00 with WaitTime 15 is saved as 10:15.
    ''' </summary>
    Private Sub FillRental()
        rental.TicketCode.Value = r.TicketCode.Value
        rental.TicketMinunit.Value = r.TicketMinunit.Value
        rental.startDate.Value = DateAdd(DateInterval.Minute, GRentI.RConfig.WaitTime.Value, r.startDate.Value)
        rental.EstimateEndDate.Value = r.EstimateEndDate.Value
        rental.EstimateDiscountRate.Value = r.EstimateDiscountRate.Value
        rental.PackagePriceGroup.Value = Me.PackagePriceGroup
        ' The price is read from the numeric field, not from r, so a price typed by an authorised
        ' cashier is kept.
        rental.EstimatePrice.Value = CDbl(Me.GnumPrice.Text)
    End Sub
    ''' <summary>
    ''' Builds one rental per article row returned by ReqTypes, up to nbFree rows. Each rental
    ''' shares r's start, end and discount and is priced separately with CalculatePrice.
    ''' </summary>
    Private Sub FillRentals()
        Dim RArticles As GBasic.GMDBResultSet = Nothing
        Dim rentA As GRental
        Dim ticket As GBasic.GTicketCodeUsage
        Dim i As Short
        Cursor = System.Windows.Forms.Cursors.WaitCursor
        If GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(ReqTypes(), RArticles) Then
            ' i starts at zero as a new Short, so at most nbFree rentals are added. With nbFree 0
            ' the loop never runs.
            Do While Not RArticles.EOF And i < nbFree
                rentA = New GRental
                ' SCode is the trimmed ticket code followed by the trimmed usage. GTicketCodeUsage
                ' splits it back into Code and Usage.
                ticket = New GBasic.GTicketCodeUsage("", Trim(CStr(RArticles.rdoColumns("SCode").Value)))
                rentA.TicketCode.Value = ticket.Code
                rentA.TicketMinunit.Value = ticket.Usage
                ticket = Nothing
                rentA.startDate.Value = DateAdd(DateInterval.Minute, GRentI.RConfig.WaitTime.Value, r.startDate.Value)
                rentA.EstimateEndDate.Value = r.EstimateEndDate.Value
                rentA.EstimateDiscountRate.Value = r.EstimateDiscountRate.Value
                rentA.PackagePriceGroup.Value = Me.PackagePriceGroup
                rentA.State = GData.GDeclaration.ERentState.ERSRent
                rentA.CompanyCode.Value = GRentI.CompanyCode.Value
                rentA.ClientCode.Value = GGCLientGGCGlobal_definst.GGC.Client.Code.Value
                rentA.CalculatePrice(r.EstimateEndDate, False, rentA.EstimatePrice)
                Rentals.Add(rentA)
                i = i + 1
                RArticles.MoveNext()
            Loop
        End If
        If Not RArticles Is Nothing Then RArticles.Close()
        Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    Private Sub cmdStock_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStock.Click
        GRentI.ShowStock(GRentI.SiteCode, Me.GcmbArticle.Text)
    End Sub
    Private Sub frmRentArticle_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Integer division by &H10000 drops the key code bits and leaves the modifier flags as
        ' small numbers: Shift 1, Control 2, Alt 4. This is the form GetFindTicketShortcutKey
        ' receives.
        Dim shift As Short = eventArgs.KeyData \ &H10000
        Dim newFocusShortcut As String = ""
        ' Enter runs Next when it is offered and enabled, and OK otherwise.
        If KeyCode = System.Windows.Forms.Keys.Return Or KeyCode = System.Windows.Forms.Keys.Separator Then
            If Me.cmdNext.Enabled AndAlso GCreate AndAlso Not GCreateAll Then
                cmdNext_Click(cmdNext, New System.EventArgs())
            ElseIf Me.cmdOK.Enabled Then 
                cmdOK_Click(cmdOK, New System.EventArgs())
            End If
        ElseIf (KeyCode = System.Windows.Forms.Keys.End And Me.cmdOK.Enabled) Then
            cmdOK_Click(cmdOK, New System.EventArgs())
            'begin tickets shortcut keys
        ElseIf GRentI.GetFindTicketShortcutKey(KeyCode, shift, newFocusShortcut) Then
            Me.GcmbArticle.BoundText = newFocusShortcut
        End If
	End Sub
    ''' <summary>
    ''' Order matters here. r must exist before LoadListPostPones raises handlers that use it, and
    ''' the combos must be loaded before their BoundText is set. The start must be filled before the
    ''' end or duration, since both are measured from r.startDate.
    ''' </summary>
    Private Sub frmRentArticle_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        r = New GRental
        LoadMessage()
        raiseDurationChange = False
        allowChgPrice = GRentI.Cashier.Allow("SRChangePrice")
        LoadListPostPones()
        loadGcmbArticle()
        loadGcmbDuration()
        GnumPrice.ViewFormat = GDataGDGlobal_definst.GD.MainCurrency.GetFormatCurr(True)
        If GCreate Then
            If GGlobal.defaultStartDate Is Nothing Then
                'default start date is now
                UpdateContextStart()
            Else

                fillStart(GGlobal.defaultStartDate)
            End If
            If GGlobal.defaultEndDate Is Nothing Then
                'default duration is one day
                Me.GnumDuration.Text = CStr(1)
                Me.GcmbDuration.BoundText = CStr(1) 'day
                UpdateEnd()
            Else
                'default end date is given by GGlobal.defaultEndDate
                GmskEndDate.Text = GGlobal.defaultEndDate.DateFormatString
                GmskEndTime.Text = GGlobal.defaultEndDate.FormatString("hh:mm")
                ' checkEnd(True) moves an end earlier than the start up to the start, then derives
                ' the duration and unit from the given end.
                checkEnd(True)
            End If
        Else
            'rental given by the user
            fillStart(rental.startDate)
            GmskEndDate.Text = rental.EstimateEndDate.DateFormatString
            GmskEndTime.Text = rental.EstimateEndDate.FormatString("hh:mm")
            ' The bound column is ticket code plus usage, the same form as SCode in ReqTypes.
            GcmbArticle.BoundText = rental.TicketCode.Value & rental.TicketMinunit.Value
            UpdateDuration()
            ' UpdateDuration has just recalculated the price. This puts back the stored price, so
            ' a previously agreed price is not replaced.
            If GnumPrice.Text <> CStr(rental.EstimatePrice.Value) Then
                GnumPrice.Text = CStr(rental.EstimatePrice.Value)
            End If
        End If
        cmdNext.Visible = (GCreate And Not GCreateAll)
        
        UpdateContext()
        raiseDurationChange = True
        ' Set last so that closing the window any way other than OK or Next is reported as a
        ' cancel.
        canceled = True
    End Sub
    Private Sub loadGcmbArticle()
        ' The combo is given a query only when articles are configured. With none, the article
        ' list stays empty.
        If GGArticleGArticleGlobal_definst.GART.ConfArticles.Count > 0 Then
            GcmbArticle.DSN = GDataGDGlobal_definst.GD.DSN
            GcmbArticle.SQL = ReqTypes()
            GcmbArticle.BoundColumn = "SCode"
            GcmbArticle.ListField = "SLabel"
        End If
    End Sub
    ''' <summary>
    ''' Builds the article query that feeds both the combo and FillRentals. It returns an empty
    ''' string when the package price group cannot be found.
    ''' </summary>
    Private Function ReqTypes() As String
        'NEW 401
        'depend of the package price group choosen by the user
        'find the corresponding tickets from the article list
        Dim i As Short
        Dim strSql As String = ""
        Dim pricegroupForPackage As New GBasic.GBString
        Dim packageGroup As New GData.GPriceGroup
        pricegroupForPackage.Value = PackagePriceGroup
        If GDataGDGlobal_definst.GD.FindPriceGroup(GRentI.CompanyCode, pricegroupForPackage, packageGroup) Then
            ' SCode concatenates the trimmed ticket code and usage, so one string identifies a
            ' ticket and its usage. The usage is converted to text in the syntax of the current
            ' database.
            strSql = "SELECT LTRIM(rtrim(CDMT.Ticket_Code)) + lTRIM(rtrim(" & GBasicGBGlobal_definst.GB.SQLConverter.GCStr(GDataGDGlobal_definst.GD.BaseType, "CDMT.Ticket_Usage")
            strSql = strSql & ")) AS SCode, CDMT.Ticket_Label AS SLabel"
            strSql = strSql & " FROM GroupTicket as GT, TmpCDMTicket as CDMT"
            strSql = strSql & " WHERE GT.CompanyCode" & GRentI.CompanyCode.VBtoSQLEgal
            strSql = strSql & " AND GT.CompanyCode=CDMT.CashDeskModel_CompanyCode"
            strSql = strSql & " AND GT.Group_Type" & GDataGDGlobal_definst.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.EGTCArticleGroup).VBtoSQLEgal
            strSql = strSql & " AND CDMT.Ticket_Code=GT.Ticket_Code"
            strSql = strSql & " AND CDMT.Ticket_MinUnit=GT.Ticket_MinUnit"
            strSql = strSql & " AND CDMT.Ticket_CompanyCode" & GRentI.CompanyCode.VBtoSQLEgal
            strSql = strSql & " AND CashDeskModel_CompanyCode" & GRentI.CompanyCode.VBtoSQLEgal
            strSql = strSql & " AND CashDeskModel_Code" & GRentI.CashdeskModelCode.VBtoSQLEgal
            strSql = strSql & " AND ("
            ' Adds one OR term per configured article group. For example, two groups A and B give
            ' "(GT.Group_Code=A OR GT.Group_Code=B)", with each value in SQL form.
            For i = 1 To GGArticleGArticleGlobal_definst.GART.ConfArticles.Count
                If i > 1 Then
                    strSql = strSql & " OR "
                End If
                strSql = strSql & "GT.Group_Code=" & GGArticleGArticleGlobal_definst.GART.ConfArticles.Item(i).VBtoSQL
            Next
            strSql = strSql & ")"
            ' An empty group code in the package group means no restriction, and every article in
            ' the configured groups is listed.
            If packageGroup.Group_Code.Value <> "" Then
                'restrain the view to article belonging to the choosen PriceGroup
                'find if the article is in the package price group article group
                strSql = strSql & " AND EXISTS ("
                strSql = strSql & " SELECT CDMT2.Ticket_Code"
                strSql = strSql & " FROM GroupTicket AS GT2, TmpCDMTicket AS CDMT2"
                strSql = strSql & " WHERE CDMT2.Ticket_CompanyCode" & GRentI.CompanyCode.VBtoSQLEgal
                strSql = strSql & " AND CDMT2.Ticket_Code=CDMT.Ticket_Code"
                strSql = strSql & " AND CDMT2.Ticket_Usage=CDMT.Ticket_Usage"
                strSql = strSql & " AND GT2.Group_Type" & packageGroup.Group_Type.VBtoSQLEgal
                strSql = strSql & " AND GT2.Group_Code" & packageGroup.Group_Code.VBtoSQLEgal
                strSql = strSql & " AND GT2.Ticket_Code=CDMT2.Ticket_Code"
                strSql = strSql & " AND GT2.Ticket_MinUnit=CDMT2.Ticket_MinUnit"
                strSql = strSql & " AND GT2.CompanyCode=CDMT2.Ticket_CompanyCode"
                strSql = strSql & " AND CashDeskModel_CompanyCode" & GRentI.CompanyCode.VBtoSQLEgal
                strSql = strSql & " AND CashDeskModel_Code" & GRentI.CashdeskModelCode.VBtoSQLEgal
                strSql = strSql & ")"
            End If
            strSql = strSql & " ORDER BY CDMT.Ticket_Code"
        End If
        ReqTypes = strSql
    End Function
    Private Sub loadGcmbDuration()
        GcmbDuration.Language = GBasicGBGlobal_definst.GB.Language
        GcmbDuration.DatabaseName = GRentI.MDataBaseName
        ' Tells the combo to list the duration-type domain in the current language.
        GcmbDuration.Domain = CStr(GData.GDeclaration.EDomain.EDTypeDuration)
        ' Initial unit code. Load replaces it with 1 in create mode when no default end is given,
        ' and UpdateDuration replaces it when an end is known.
        GcmbDuration.BoundText = CStr(5)
    End Sub
    Private Sub GcmbArticle_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbArticle.Change
        UpdateContext()
        refreshPrice()
    End Sub
    Private Sub GmskEndDate_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GmskEndDate.Leave
        checkEnd(True)
    End Sub
    Private Sub GmskEndTime_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GmskEndTime.Leave
        checkEnd(True)
    End Sub
    ''' <summary>
    ''' Checks that the end time and end date are valid, in that order, and puts focus on the first
    ''' bad field. It stores the combined end in r. An end day before the start day is moved to the
    ''' start day, and an earlier time on the start day is moved to the start time.
    ''' </summary>
    Private Function checkEnd(ByVal withUpdateDuration As Boolean) As Boolean
        If Not IsDate(GmskEndTime.Text) Then
            GmskEndTime.Focus()
            checkEnd = False
            Exit Function
        End If
        If Not IsDate(GmskEndDate.Text) Then
            GmskEndDate.Focus()
            checkEnd = False
            Exit Function
        End If
        
        ' Combines the two fields into one date-time, e.g. a date plus "17:30".
        r.EstimateEndDate.Value = CDate(GmskEndDate.Text & " " & GmskEndTime.Text)

        If r.EstimateEndDate.IsDayInfTo(r.startDate) Then
            GmskEndDate.Text = r.startDate.DateFormatString
        End If
        If r.EstimateEndDate.IsDayEgalTo(r.startDate) AndAlso r.EstimateEndDate.IsInfTo(r.startDate) Then
            GmskEndTime.Text = r.startDate.FormatString("hh:mm")
        End If
        ' Callers that are about to close the form pass False, because recalculating the duration
        ' would also recalculate the price.
        If withUpdateDuration Then
            UpdateDuration()
        End If
        checkEnd = True
    End Function
    Private Sub GnumPrice_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GnumPrice.Leave
        ' An empty price keeps focus in the field. Otherwise the typed price is stored in r.
        If GnumPrice.Text = "" Then
            GnumPrice.Focus()
            Exit Sub
        End If
        
        r.EstimatePrice.Value = CDbl(GnumPrice.Text)
	End Sub
    ''' <summary>
    ''' Moving the scrollbar up (a lower value) adds one day to the end. Moving it down removes one
    ''' day, but never below the start day.
    ''' </summary>
    Private Sub sbDateEnd_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles sbDateEnd.Scroll
        Dim myScroller As ScrollBar
        myScroller = sender
        If e.NewValue < myScroller.Value Then
            r.EstimateEndDate.Value = DateAdd(DateInterval.Day, 1, CDate(GmskEndDate.Text))

            GmskEndDate.Text = r.EstimateEndDate.DateFormatString
            UpdateDuration()
        ElseIf e.NewValue > myScroller.Value Then
            r.EstimateEndDate.Value = DateAdd(DateInterval.Day, -1, CDate(GmskEndDate.Text))
            ' Only accepts the earlier day if it is not before the start day. checkEnd then fixes
            ' the time and updates the duration.
            If Not r.EstimateEndDate.IsDayInfTo(r.startDate) Then
                GmskEndDate.Text = r.EstimateEndDate.DateFormatString
                checkEnd(True)
            End If

        End If
	End Sub
    ''' <summary>
    ''' Rounds the duration shown in the field. For hours it rounds to a whole number. For days it
    ''' keeps the whole half-days and rounds the remainder, which is the value mod 0.5, up to the
    ''' next half-day when it is over 0.25. Other units and negative values leave the field
    ''' unchanged.
    ''' </summary>
    Private Sub RoundDuration(ByRef newValue As Double)
        Dim decimalNewValue As Double
        'if negative, doesn't update duration
        If newValue >= 0 Then
            ' Example: 2.7 gives 27 Mod 5 = 2, so 0.2, and the days branch shows 2.5. 2.9 gives
            ' 0.4, over 0.25, so it shows 2.9 - 0.4 + 0.5 = 3.
            decimalNewValue = (newValue * 10 Mod 5) / 10
            Select Case Me.GcmbDuration.BoundText
                Case CStr(GData.GDeclaration.ETypeDuration.EDTHours)
                    GnumDuration.Text = CStr(GBasicGBGlobal_definst.GB.RoundDouble(newValue, 0))
                Case CStr(GData.GDeclaration.ETypeDuration.EDTDays)
                    If decimalNewValue > CDbl(0.25) Then
                        GnumDuration.Text = CStr(newValue - decimalNewValue + CDbl(0.5))
                    Else
                        GnumDuration.Text = CStr(newValue - decimalNewValue)
                    End If
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Moving the scrollbar up adds one step, which is 1 for hours or 0.5 for days; moving it down
    ''' removes one step. The result is rounded, and the end is then recomputed from the new
    ''' duration. For any other unit the field is left as it is, but the end is still recomputed.
    ''' </summary>
    Private Sub sbDuration_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles sbDuration.Scroll
        Dim myScroller As ScrollBar
        myScroller = sender
        Dim temp As Double
        If e.NewValue < myScroller.Value Then
            Select Case Me.GcmbDuration.BoundText
                Case CStr(GData.GDeclaration.ETypeDuration.EDTHours)
                    temp = CDbl(GnumDuration.Text) + CDbl(1)
                    RoundDuration(temp)
                Case CStr(GData.GDeclaration.ETypeDuration.EDTDays)
                    temp = CDbl(GnumDuration.Text) + CDbl(0.5)
                    RoundDuration(temp)
            End Select
            UpdateEnd()
        ElseIf e.NewValue > myScroller.Value Then
            Select Case Me.GcmbDuration.BoundText
                Case CStr(GData.GDeclaration.ETypeDuration.EDTHours)
                    temp = CDbl(GnumDuration.Text) - CDbl(1)
                    RoundDuration(temp)
                Case CStr(GData.GDeclaration.ETypeDuration.EDTDays)
                    temp = CDbl(GnumDuration.Text) - CDbl(0.5)
                    RoundDuration(temp)
            End Select
            UpdateEnd()
        End If
    End Sub
    Private Sub GcmbDuration_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GcmbDuration.Change
        If raiseDurationChange Then
            ' Changing the unit rounds the current number to fit the new unit and moves the end to
            ' match. This runs only for user changes, not while UpdateDuration or Load are setting
            ' the unit.
            RoundDuration(CDbl(GnumDuration.Text))
            UpdateEnd()
        End If
    End Sub
    Private Sub GnumDuration_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GnumDuration.Leave
        ' Non-numeric text keeps focus in the field and leaves the end unchanged.
        If IsNumeric(GnumDuration.Text) Then
            RoundDuration(CDbl(GnumDuration.Text))


            checkDuration()
        Else
            GnumDuration.Focus()
        End If
    End Sub
    ''' <summary>
    ''' A negative duration is reset to 0, so the end cannot fall before the start. The end is then
    ''' recomputed.
    ''' </summary>
    Private Sub checkDuration()
        If CDbl(GnumDuration.Text) < 0 Then
            GnumDuration.Text = "0"
            RoundDuration(CDbl(GnumDuration.Text))

        End If
        UpdateEnd()
    End Sub
    ''' <summary>
    ''' Derives the duration and its unit from the start and the end fields. The flag is lowered
    ''' while the unit is set, so GcmbDuration_Change does not round the duration back and move the
    ''' end.
    ''' </summary>
    Private Sub UpdateDuration()
        Dim typeDuration As GData.GDeclaration.ETypeDuration
        Dim duration As New GBasic.GBDouble
        r.EstimateEndDate.Value = CDate(GmskEndDate.Text & " " & GmskEndTime.Text)
        If GRentI.CalculateDuration(r.startDate, r.EstimateEndDate, typeDuration, duration) Then
            raiseDurationChange = False
            GnumDuration.Text = CStr(duration.Value)
            GcmbDuration.BoundText = CStr(typeDuration)
            refreshPrice()
            raiseDurationChange = True
        End If
    End Sub
    ''' <summary>
    ''' Computes the end from r.startDate plus the duration and unit. When CalculateEndDate returns
    ''' True, the end fields and the price are refreshed; otherwise they are left as they were.
    ''' </summary>
    Private Sub UpdateEnd()
        'NEW 401
        Dim OnError As Boolean
        Dim duration As New GBasic.GBDouble
        ' Errors such as non-numeric duration text or an unreadable unit are skipped, and
        ' execution continues with the next statement.
        On Error Resume Next
        duration.Value = CDbl(Me.GnumDuration.Text)
        
        OnError = GRentI.CalculateEndDate(r.startDate, CType(GcmbDuration.BoundText, GData.GDeclaration.ETypeDuration), duration, r.EstimateEndDate)
        If OnError Then
            GmskEndDate.Text = r.EstimateEndDate.DateFormatString
            GmskEndTime.Text = r.EstimateEndDate.FormatString("hh:mm")
            refreshPrice()
        End If
    End Sub
    ''' <summary>
    ''' Shows the start in the two labels and stores it in r, which every later end, duration and
    ''' price calculation uses.
    ''' </summary>
    Private Sub fillStart(ByRef d As GBDate)
        lblStartDate.Text = d.DateFormatString
        lblStartTime.Text = d.FormatString("hh:mm")
        r.startDate.Value = d.Value
    End Sub
    ''' <summary>
    ''' Recalculates the price of the working rental from the selected ticket, the end in the
    ''' fields, the package price group and the company of the caller's rental. It does nothing when
    ''' no article is selected.
    ''' </summary>
    Private Sub refreshPrice()
        Dim ticket As GBasic.GTicketCodeUsage

        If GcmbArticle.BoundText <> "" Then
            ticket = New GBasic.GTicketCodeUsage("", GcmbArticle.BoundText)
            r.TicketCode.Value = ticket.Code
            r.TicketMinunit.Value = ticket.Usage
            ticket = Nothing
            r.EstimateEndDate.Value = CDate(GmskEndDate.Text & " " & GmskEndTime.Text)

            r.PackagePriceGroup.Value = PackagePriceGroup
            r.CompanyCode.Value = Me.rental.CompanyCode.Value
            If r.CalculatePrice(r.EstimateEndDate, False, r.EstimatePrice) Then
                ' Both the read-only label and the editable field are updated, so the price is
                ' right whichever one allowChgPrice makes visible. A price typed by the user is
                ' therefore replaced whenever the article, duration or end changes.
                lblPriceValue.Text = GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(r.EstimatePrice.Value)

                GnumPrice.Text = CStr(r.EstimatePrice.Value)
            End If
            
        End If
        
    End Sub
End Class
