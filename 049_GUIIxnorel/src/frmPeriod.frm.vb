' Lets the user pick a date range, either a single day on the calendar control or a period from a
' list, and exposes it through StartDate, EndDate and Canceled. On load, captions and the calendar
' are set up, then LoadCalendars fills the left list and selects its first entry; that selection
' raises SelectedIndexChanged, which calls LoadPeriods. LoadPeriods fills the period list for the
' chosen entry: generated weeks or months, the active season, or periods of a database calendar.
' It then shows either the calendar control or the period list. On OK, a listed period is parsed
' back into dates by ExtractDates; a calendar day is already stored by fpCalendar_Change.
#Region "Imports"

Imports GBasic
Imports GData
Imports GSafe
Imports GUI
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

#End Region

Partial Friend Class frmPeriod
    Inherits System.Windows.Forms.Form

#Region "VB Glob Var"

    ''' <summary>
    ''' Foreground and background colours applied to three calendar elements in InitFPCalendar.
    ''' </summary>
    Dim CELL_FORECOLOR As System.Drawing.Color = System.Drawing.Color.FromArgb(252, 195, 0)
    Dim CAL_BACKCOLOR As System.Drawing.Color = System.Drawing.Color.FromArgb(56, 63, 70)

    ''' <summary>
    ''' Set False by OK or by a calendar double-click, and True by Cancel; closing the window any
    ''' other way leaves it unchanged. StartDate and EndDate receive the chosen range and must
    ''' already hold objects, since only their Value is assigned here.
    ''' </summary>
    Public Canceled As GBBoolean
    Public StartDate As GBDate
    Public EndDate As GBDate

#End Region

#Region "Declarations"

    ''' <summary>
    ''' Width of the label column in a period line: FormatPeriod pads or cuts labels to this width,
    ''' and ExtractDates skips this many characters to reach the dates, so both depend on it.
    ''' </summary>
    Private Const TABU As Short = 21
    ''' <summary>
    ''' Database calendar codes keyed by the string form of their list index, starting at "5".
    ''' </summary>
    Private CalendarCodes As GCollectionGBString

#End Region

#Region "Form Load, Close, Unload"

    ''' <summary>
    ''' Adds five fixed entries whose order must match ECalendars (day, two week kinds, month,
    ''' season), then every type-3 calendar of the current company sorted by label. Each calendar's
    ''' code is stored under the list index it takes, so the first database calendar is at index 5
    ''' with key "5".
    ''' </summary>
    Private Sub LoadCalendars()

        Dim sQuery As String
        Dim Rst As GMDBResultSet = Nothing
        Dim i As Short
        Dim code As GBString

        ' -----------------------------------------------------------------------------------
        ' załadowuje kalendarze do listy kalendarzy
        ' -----------------------------------------------------------------------------------

        CalendarCodes = New GCollectionGBString

        ' The two week entries show in brackets the first letters of two day-name messages, which
        ' are also used for the calendar's day names.
        lstCalendars.Items.Add(GGlobal.MMessage.FindMessage(1, 16))
        lstCalendars.Items.Add(GGlobal.MMessage.FindMessage(1, 15) & "[" & Microsoft.VisualBasic.Left(GGlobal.MMessage.FindMessage(1, 20), 1) & "-" & Microsoft.VisualBasic.Left(GGlobal.MMessage.FindMessage(1, 26), 1) & "]")
        lstCalendars.Items.Add(GGlobal.MMessage.FindMessage(1, 15) & "[" & Microsoft.VisualBasic.Left(GGlobal.MMessage.FindMessage(1, 25), 1) & "-" & Microsoft.VisualBasic.Left(GGlobal.MMessage.FindMessage(1, 24), 1) & "]")
        lstCalendars.Items.Add(GGlobal.MMessage.FindMessage(1, 14))
        lstCalendars.Items.Add(GGlobal.MMessage.FindMessage(1, 46))

        sQuery = "SELECT Code, Label"
        sQuery = sQuery & " FROM Calendar"
        sQuery = sQuery & " WHERE CompanyCode" & GDataGDGlobal_definst.GD.CompanyCode.VBtoSQLEgal()
        sQuery = sQuery & " AND Type=" & 3
        sQuery = sQuery & " ORDER BY Label"

        If GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sQuery, Rst) Then
            ' Starts at 5 because the five fixed entries occupy indexes 0 to 4.
            i = 5
            While Not Rst.EOF
                code = New GBString
                lstCalendars.Items.Add(Trim(Rst.rdoColumns("Label").Value))
                code.Value = Trim(Rst.rdoColumns("Code").Value)
                CalendarCodes.Add(code, CStr(i))
                i = i + 1
                Rst.MoveNext()
            End While
        End If
        If Not Rst Is Nothing Then
            Rst.Close()
        End If
        ' Selecting index 0 raises SelectedIndexChanged, which loads the single-day view.
        lstCalendars.SetSelected(0, True)

    End Sub

    ''' <summary>
    ''' Lists the periods of the selected database calendar in start-date order, excluding the
    ''' company's reserved period type. If no period contains today, it selects the first one; if
    ''' there are no periods, nothing is selected and UpdateContext disables OK.
    ''' </summary>
    Private Sub LoadSelectedCalendar()
        '---------------------------------------------------------------
        ' Récupère les périodes du calendrier sélectionné
        ' On sélectionne automatiquement la période contenant la date
        '   du jour, sinon la première
        '---------------------------------------------------------------
        Dim Rst As GMDBResultSet = Nothing
        Dim sQuery As String
        Dim FoundCurrent As Boolean
        Dim Label As String
        Dim StartDate1 As Date
        Dim EndDate1 As Date

        sQuery = "SELECT P.StartDate, P.EndDate, PT.Label"
        sQuery = sQuery & " FROM Period as P, PeriodType as PT"
        sQuery = sQuery & " WHERE P.CompanyCode" & GDataGDGlobal_definst.GD.CompanyCode.VBtoSQLEgal()
        ' The list index doubles as the CalendarCodes key, for example index 6 reads key "6", the
        ' second database calendar.
        sQuery = sQuery & " AND P.Calendar_Code" & CalendarCodes.Item(CStr(lstCalendars.SelectedIndex)).VBtoSQLEgal()
        sQuery = sQuery & " AND PT.CompanyCode=P.CompanyCode"
        sQuery = sQuery & " AND PT.Calendar_Type=P.Calendar_Type"
        sQuery = sQuery & " AND PT.Calendar_Code=P.Calendar_Code"
        sQuery = sQuery & " AND PT.Code=P.PeriodType_Code"
        sQuery = sQuery & " AND PT.Code" & GDataGDGlobal_definst.GD.ReservedPeriodType.VBtoSQLDiff()
        sQuery = sQuery & " ORDER BY P.StartDate"
        If GDataGDGlobal_definst.GD.ExecuteQueryWithResultNoNbr(sQuery, Rst) Then
            While Not Rst.EOF
                Label = Trim(Rst.rdoColumns("Label").Value)
                StartDate1 = Rst.rdoColumns("StartDate").Value
                EndDate1 = Rst.rdoColumns("EndDate").Value
                lstPeriods.Items.Add(FormatPeriod(Label, StartDate1, EndDate1))
                ' Compares the start against Now and the end day against today's date. The list allows one selection,
                ' so when periods overlap the last matching one stays selected.
                If Now >= Rst.rdoColumns("StartDate").Value And Today <= EndDate1.Date Then
                    lstPeriods.SetSelected(lstPeriods.Items.Count - 1, True)
                    FoundCurrent = True
                End If
                Rst.MoveNext()
            End While
            Rst.Close()
        End If
        ' Falls back to the first period only when at least one exists, because SetSelected(0) on
        ' an empty list would throw.
        If Not FoundCurrent And lstPeriods.Items.Count <> 0 Then
            ' Aucune période de sélec avec date courante
            lstPeriods.SetSelected(0, True)
        End If

    End Sub

    ''' <summary>
    ''' Marks the dialog as cancelled so the caller ignores StartDate and EndDate.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Canceled.Value = True
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim Period As String

        ' When the calendar is visible, fpCalendar_Change has already written the day into
        ' StartDate and EndDate, so only a listed period needs parsing.
        If Not fpCalendar.Visible Then
            Period = VB6.GetItemString(lstPeriods, lstPeriods.SelectedIndex)
            ExtractDates(Period, StartDate, EndDate)
        End If
        Canceled.Value = False
        Me.Close()
    End Sub

    Private Sub frmPeriod_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadMessage()
        InitFPCalendar()
        LoadCalendars()
        ' Shows the calendar because the index-0 selection made during LoadCalendars is the
        ' single-day entry.
        fpCalendar.Visible = True
    End Sub

#End Region

#Region "Divers"

    Private Enum ELabel
        ETitle
        EcmdOK
        EcmdCancel
    End Enum

    ''' <summary>
    ''' Values 0 to 4 match the order of the fixed list entries. Database calendars sit at higher
    ''' indexes that name no member and reach the Case Else branch of LoadPeriods.
    ''' </summary>
    Private Enum ECalendars
        EDay
        EWeekMS
        EWeekSW
        EMonth
        ESeason
    End Enum

    ''' <summary>
    ''' Clears the period list, then fills it according to the chosen entry.
    ''' </summary>
    Private Sub LoadPeriods(ByRef CalendarItem As ECalendars)
        '---------------------------------------------------------
        ' appelé lorsque l'item de la listecalendriers est
        '   sélectionné
        ' Selon l'item choisi récupére les périodes adéquates
        '---------------------------------------------------------

        ' effacement
        lstPeriods.Items.Clear()

        ' affiche en fonction de la sélection
        Select Case CalendarItem
            Case ECalendars.EWeekMS
                LoadWeeks(FirstDayOfWeek.Monday)
            Case ECalendars.EWeekSW
                LoadWeeks(FirstDayOfWeek.Saturday)
            Case ECalendars.EMonth
                LoadMonths()
            Case ECalendars.ESeason
                'saison
                lstPeriods.Items.Add(FormatPeriod(GBasicGBGlobal_definst.GB.ActiveSeasonLabel, GDataGDGlobal_definst.GD.GDConfig.StartDate.Value, GDataGDGlobal_definst.GD.GDConfig.EndDate.Value))
                lstPeriods.SetSelected(0, True)
            ' A single day needs no list; the day is picked on the calendar control instead.
            Case ECalendars.EDay
            Case Else
                LoadSelectedCalendar()
        End Select

        ' Exactly one of the two controls is shown.
        fpCalendar.Visible = (CalendarItem = ECalendars.EDay)
        ' The enum converts to Boolean, so EDay (0) hides the list and every other value shows it.
        lstPeriods.Visible = CalendarItem

        ' Runs last so OK reflects the list just filled.
        UpdateContext()

    End Sub

    ''' <summary>
    ''' Adds one line per calendar month from the season's start month to its end month. Each line
    ''' spans the whole month even when the season starts or ends mid-month. The month name comes
    ''' from messages 0 to 11, indexed by Month - 1.
    ''' </summary>
    Private Sub LoadMonths()
        '-----------------------------------------------------------------
        ' intialise la liste avec tous les mois de la saison
        ' sélectionne automatiquement le mois courant s'il est dans la
        ' saison, sinon le premier mois
        '-----------------------------------------------------------------

        Dim DEnd As Date
        Dim D As Date
        Dim DCursorMin As Date
        Dim bFoundCurrent As Boolean

        'démarre
        Me.Cursor = Cursors.WaitCursor

        'calcule fin de saison
        DEnd = LastDayOfMonth(GDataGDGlobal_definst.GD.GDConfig.EndDate.Value)

        ' Date du mois courant
        DCursorMin = FirstDayOfMonth(Now)

        'balaie les mois de la saison
        D = GDataGDGlobal_definst.GD.GDConfig.StartDate.Value
        ' Runs at least once and steps one month from the season start date. For example, from 15
        ' Sep the steps go 15 Oct … 15 Jun; with an end date of 10 Jun, DEnd is 30 Jun, so June is
        ' included and 15 Jul stops the loop. Starting on 31 Jan, DateAdd clamps to the month's
        ' last day (28 or 29 Feb), so no month is skipped.
        Do
            ' ajoute le mois
            lstPeriods.Items.Add(FormatPeriod(GGlobal.MMessage.FindMessage(1, Month(D) - 1) & " " & CStr(Year(D)), FirstDayOfMonth(D), LastDayOfMonth(D)))

            ' Test si Mois courant
            If DCursorMin = FirstDayOfMonth(D) Then
                lstPeriods.SetSelected(lstPeriods.Items.Count - 1, True)
                bFoundCurrent = True
            End If

            ' Mois suivant
            D = DateAdd(Microsoft.VisualBasic.DateInterval.Month, 1, D)
        Loop Until D > DEnd

        ' Si mois courant absent sélectionne 1er mois
        If Not bFoundCurrent Then
            lstPeriods.SetSelected(0, True)
        End If

        ' fin
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds seven-day weeks beginning on WeekType from the week holding the season start until a
    ''' week's start passes the season end. The last week may run past the season end. Each week is
    ''' labelled with the month and year of its first day.
    ''' </summary>
    Private Sub LoadWeeks(ByRef WeekType As FirstDayOfWeek)
        '-----------------------------------------------------------------
        ' initialise la liste avec les semaines de la saison
        ' chaque semaine débute par un WeekType
        ' sélectionne automatiquement la semaine de la date du jour
        ' dans le cas où celle-ci est active
        '-----------------------------------------------------------------

        Dim D As Date

        Dim CalDate As New GBDate
        Dim CalStart As New GBDate
        Dim CalEnd As New GBDate
        Dim bFoundCurrent As Boolean

        ' démarre
        Me.Cursor = Cursors.WaitCursor

        'date du jour
        CalDate.Value = Now

        '1ère semaine le jour du week type
        D = DayInWeek(GDataGDGlobal_definst.GD.GDConfig.StartDate.Value, WeekType)
        Do
            ' calcule la plage de la semaine
            CalStart.Value = D
            ' A week is its start day plus six days, e.g. Monday 2nd to Sunday 8th.
            CalEnd.Value = DateAdd(Microsoft.VisualBasic.DateInterval.Day, +6, D)

            ' ajoute à la liste
            lstPeriods.Items.Add(FormatPeriod(GGlobal.MMessage.FindMessage(1, Month(CalStart.Value) - 1) & " " & CStr(Year(CalStart.Value)), CalStart.Value, CalEnd.Value))

            ' sélectionne si semaine courante
            If Not (CalStart.IsDaySupTo(CalDate) Or CalEnd.IsDayInfTo(CalDate)) Then
                ' Selected when its start is not after today and its end not before today, as
                ' compared by IsDaySupTo and IsDayInfTo. Each later match moves the single
                ' selection.
                lstPeriods.SetSelected(lstPeriods.Items.Count - 1, True)
                bFoundCurrent = True
            End If

            ' semaine suivante
            D = DateAdd(Microsoft.VisualBasic.DateInterval.WeekOfYear, +1, D)
        Loop Until D > GDataGDGlobal_definst.GD.GDConfig.EndDate.Value

        ' au moins une sélection
        If Not bFoundCurrent Then
            lstPeriods.SetSelected(0, True)
        End If

        ' fin
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Builds "label padded to TABU columns, a space, start - end". A 12-character label gets 9
    ''' padding spaces, while a 25-character label is cut to 21.
    ''' </summary>
    Private Function FormatPeriod(ByRef Label As String, ByRef StartDate As Date, ByRef EndDate As Date) As String
        'Formate la période pour s'afficher dans la listebox
        Dim Start As New GBDate
        Dim Fin As New GBDate

        Start.Value = StartDate
        Fin.Value = EndDate
        ' Keeps the dates at a fixed offset so ExtractDates can find them by position.
        FormatPeriod = Microsoft.VisualBasic.Left(Label & Space(TABU), TABU) & " " & _
                       Start.DateFormatString() & " - " & _
                       Fin.DateFormatString()
    End Function

    ''' <summary>
    ''' Scans from index 0 to the first selected entry, which is the index passed to LoadPeriods;
    ''' indexes 5 and above are database calendars.
    ''' </summary>
    Private Sub lstCalendars_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstCalendars.SelectedIndexChanged
        Dim i As ECalendars

        ' reconnaît le calendrier
        Do While Not lstCalendars.GetSelected(i)
            ' Only reached while no selection has been found yet.
            i = i + 1
        Loop

        ' affiche les périodes
        If VB6.GetItemString(lstCalendars, lstCalendars.SelectedIndex) <> "" Then LoadPeriods(i)
    End Sub

    ''' <summary>
    ''' Double-clicking either list acts as OK, but only when OK is enabled.
    ''' </summary>
    Private Sub lstCalendars_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstCalendars.DoubleClick
        If cmdOK.Enabled Then cmdOK_Click(cmdOK, New System.EventArgs())
    End Sub

    Private Sub lstPeriods_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstPeriods.DoubleClick
        If cmdOK.Enabled Then cmdOK_Click(cmdOK, New System.EventArgs())
    End Sub

#End Region

#Region "Dates"

    ''' <summary>
    ''' Weekday with Monday first gives Monday = 1 … Sunday = 7, while FirstDayOfWeek has Sunday =
    ''' 1, Monday = 2 … Saturday = 7. Mapping Sunday to 8 and computing d - weekday - 1 + n lands on
    ''' that day within d's Monday-to-Sunday week. For example, with Wednesday 3rd (weekday 3),
    ''' Monday (2) gives the 1st and Saturday (7) gives the 6th. Any time of day in d is kept.
    ''' </summary>
    Private Function DayInWeek(ByRef d As Date, ByRef n As FirstDayOfWeek) As Date
        '-----------------------------------------------------------
        ' Rend la date du jour "n" de la semaine (lundi à dimanche)
        ' à laquelle la date "d" appartient
        '-----------------------------------------------------------

        'dimanche compte comme 8e jour
        If n = FirstDayOfWeek.Sunday Then n = 8

        ' soustrait la différence
        DayInWeek = Date.FromOADate(d.ToOADate - Weekday(d, FirstDayOfWeek.Monday) - 1 + n)

    End Function

    ''' <summary>
    ''' Builds a new date from year and month, so the time part is dropped; LoadMonths relies on
    ''' this when comparing months with Now.
    ''' </summary>
    Private Function FirstDayOfMonth(ByRef d As Date) As Date
        '--------------------------------------------
        ' Rend le 1er jour du mois de la date "d"
        '--------------------------------------------
        FirstDayOfMonth = New Date(d.Year, d.Month, 1)
    End Function

    ''' <summary>
    ''' Goes to the first day of the month, adds one month, then subtracts one day, e.g. 15 Feb 2024
    ''' → 1 Feb → 1 Mar → 29 Feb 2024.
    ''' </summary>
    Public Function LastDayOfMonth(ByRef d As Date) As Date
        Dim d2 As Date
        '-----------------------------------------------------------------
        ' Rend la dernière date du mois de la date "d"
        '-----------------------------------------------------------------
        d2 = FirstDayOfMonth(d)
        d2 = d2.AddMonths(1)
        LastDayOfMonth = d2.AddDays(-1)
    End Function

    ''' <summary>
    ''' Reverses FormatPeriod: it drops the TABU-wide label, trims, and splits on '-' into start and
    ''' end. This works only while the formatted dates themselves contain no hyphen.
    ''' </summary>
    Private Sub ExtractDates(ByRef Period As String, ByRef StartDate As GBDate, ByRef EndDate As GBDate)
        Dim Dates() As String

        'extrait et converti les dates
        Dates = Period.Substring(TABU).Trim.Split(CChar("-"))

        ' Range les dates converties dans les variables globales
        StartDate.Value = CDate(Dates(0))
        EndDate.Value = CDate(Dates(1))
    End Sub

#End Region

#Region "Saisie date dans le Fpcalendar"
    Private Sub InitFPCalendar()
        ' Gestion du jour courant
        Dim Col As Short
        Dim ColText As String
        Dim ColFgnd As Integer
        ' ---

        Dim Ba As New GBDate

        ' Couleurs d'affichage
        fpCalendar.Element = CType(3, CalObjXLib.ElementConstants)
        fpCalendar.ElementForeColor = CELL_FORECOLOR
        fpCalendar.ElementBackColor = CAL_BACKCOLOR

        fpCalendar.Element = CType(1, CalObjXLib.ElementConstants)
        fpCalendar.ElementForeColor = CELL_FORECOLOR
        fpCalendar.ElementBackColor = CAL_BACKCOLOR

        fpCalendar.Element = CType(4, CalObjXLib.ElementConstants)
        fpCalendar.ElementForeColor = CELL_FORECOLOR
        fpCalendar.ElementBackColor = CAL_BACKCOLOR

        ' Noms complet des mois et des semaines
        fpCalendar.LongMonthName(1) = GGlobal.MMessage.FindMessage(1, 0)
        ' Month names come from messages 0 to 11 in calendar order; LoadMonths and LoadWeeks use
        ' the same indexes.
        fpCalendar.LongMonthName(2) = GGlobal.MMessage.FindMessage(1, 1)
        fpCalendar.LongMonthName(3) = GGlobal.MMessage.FindMessage(1, 2)
        fpCalendar.LongMonthName(4) = GGlobal.MMessage.FindMessage(1, 3)
        fpCalendar.LongMonthName(5) = GGlobal.MMessage.FindMessage(1, 4)
        fpCalendar.LongMonthName(6) = GGlobal.MMessage.FindMessage(1, 5)
        fpCalendar.LongMonthName(7) = GGlobal.MMessage.FindMessage(1, 6)
        fpCalendar.LongMonthName(8) = GGlobal.MMessage.FindMessage(1, 7)
        fpCalendar.LongMonthName(9) = GGlobal.MMessage.FindMessage(1, 8)
        fpCalendar.LongMonthName(10) = GGlobal.MMessage.FindMessage(1, 9)
        fpCalendar.LongMonthName(11) = GGlobal.MMessage.FindMessage(1, 10)
        fpCalendar.LongMonthName(12) = GGlobal.MMessage.FindMessage(1, 11)
        fpCalendar.LongDayName(1) = GGlobal.MMessage.FindMessage(1, 26)
        fpCalendar.LongDayName(2) = GGlobal.MMessage.FindMessage(1, 20)
        fpCalendar.LongDayName(3) = GGlobal.MMessage.FindMessage(1, 21)
        fpCalendar.LongDayName(4) = GGlobal.MMessage.FindMessage(1, 22)
        fpCalendar.LongDayName(5) = GGlobal.MMessage.FindMessage(1, 23)
        fpCalendar.LongDayName(6) = GGlobal.MMessage.FindMessage(1, 24)
        fpCalendar.LongDayName(7) = GGlobal.MMessage.FindMessage(1, 25)
        fpCalendar.DisplayFormat = CType(2, CalObjXLib.FormatConstants)
        ' Limits the calendar to the active season, passing the dates in the format returned by
        ' DateFormatStringRevDB.
        fpCalendar.DateMax = GDataGDGlobal_definst.GD.GDConfig.EndDate.DateFormatStringRevDB()
        fpCalendar.DateMin = GDataGDGlobal_definst.GD.GDConfig.StartDate.DateFormatStringRevDB()
        fpCalendar.WeekDayHeader = CType(4, CalObjXLib.WeekDayHdrConstants)
        fpCalendar.FirstDayOfWeek = CType(1, CalObjXLib.FirstDayOfWeekConstants)
        Ba.Value = Now
        ' Opens on today when it falls within the season, otherwise on the season start.
        If Ba.IsSupOrEgalTo(GDataGDGlobal_definst.GD.GDConfig.StartDate) And Ba.IsInfOrEgalTo(GDataGDGlobal_definst.GD.GDConfig.EndDate) Then
            fpCalendar.CurrentDate = Ba.DateFormatStringRevDB()
        Else
            fpCalendar.CurrentDate = GDataGDGlobal_definst.GD.GDConfig.StartDate.DateFormatStringRevDB()
        End If
        fpCalendar.Element = CType(6, CalObjXLib.ElementConstants)

        'Mise en forme le jour
        Col = CShort(VB6.Format(Now, "dd"))
        ' The element index is today's day of the month, whichever date was opened. That element's
        ' text and fore colour are copied onto element 8 with a different text style and wrapping.
        fpCalendar.ElementIndex = Col
        ColText = fpCalendar.ElementText
        ColFgnd = ColorTranslator.ToOle(fpCalendar.ElementForeColor)
        fpCalendar.Element = CType(8, CalObjXLib.ElementConstants)
        fpCalendar.ElementTextStyle = CType(4, CalObjXLib.ElementTextStyleConstants)
        fpCalendar.ElementTextWrap = True
        fpCalendar.ElementForeColor = ColorTranslator.FromOle(ColFgnd)
        fpCalendar.ElementText = ColText
    End Sub

    ''' <summary>
    ''' A calendar pick is a one-day period, so start and end both get the chosen day at midnight.
    ''' </summary>
    Private Sub fpCalendar_Change(ByVal eventSender As System.Object, ByVal eventArgs As AxCalObjXLib._DfpCalendarEvents_ChangeEvent) Handles fpCalendar.Change
        StartDate.Value = DateSerial(eventArgs.newYear, eventArgs.newMonth, eventArgs.newDay)
        EndDate.Value = DateSerial(eventArgs.newYear, eventArgs.newMonth, eventArgs.newDay)
    End Sub

    ''' <summary>
    ''' Accepts the currently picked day without needing OK.
    ''' </summary>
    Private Sub fpCalendar_DblClick(ByVal sender As System.Object, ByVal e As AxCalObjXLib._DfpCalendarEvents_DblClickEvent) Handles fpCalendar.DblClick
        Canceled.Value = False
        Me.Close()
    End Sub

#End Region

#Region "Fenêtre"

    ''' <summary>
    ''' Window title and button captions come from message group 0.
    ''' </summary>
    Private Sub LoadMessage()
        Me.Text = GGlobal.MMessage.FindMessage(0, 0)
        cmdOK.Text = GGlobal.MMessage.FindMessage(0, 1)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(0, 2)
    End Sub

    ''' <summary>
    ''' OK is usable for the single-day entry, or when the period list has at least one line to
    ''' parse.
    ''' </summary>
    Private Sub UpdateContext()
        'actives ou non
        cmdOK.Enabled = lstCalendars.GetSelected(0) Or lstPeriods.Items.Count > 0
    End Sub

#End Region

End Class
