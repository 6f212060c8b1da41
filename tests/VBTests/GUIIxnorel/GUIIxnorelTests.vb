' Tests that open the library's period and criterion dialogs the way a reporting screen would,
' then check the values the dialogs wrote back into the GB objects passed in. The shared Started
' field runs Start once, when the class is first used, and each test asserts it before going on.
' WithDialog runs the dialog on a hosted window thread with French as the default culture and a
' pinned season, and it puts both back afterwards. Tests that need database rows delete and insert
' them with StateData.Execute, and delete them again in Finally. CriteriaGrid supplies the value
' items that ShowCriteria takes.
Imports System.Globalization
Imports System.Reflection
Imports GBasic
Imports GUIIxnorel

''' <summary>
''' GUIIxnorel's dialogs as a reporting screen calls them through GUIGlobal.GUG: the period
''' (a day on the calendar, or a period of a stored calendar) and the criterion editor (codes picked
''' from a list, a two-choice value), with the criteria lists of a grid that InitLimitationsList fills.
''' </summary>
<Collection("GData")>
Public Class GUIIxnorelTests
    ''' <summary>
    ''' The expected date texts below, such as 20/12/2030, follow this culture's day/month/year
    ''' order.
    ''' </summary>
    Private Shared ReadOnly French As CultureInfo = CultureInfo.GetCultureInfo("fr-FR")
    ''' <summary>
    ''' If Start throws, the type initializer fails, so every test in the class fails instead of
    ''' running against a library that did not start.
    ''' </summary>
    Private Shared ReadOnly Started As Boolean = Start()

    ''' <summary>
    ''' Folders are registered before GUG.Init. On a False result, the exception carries the error
    ''' text read from a new GBGlobal.
    ''' </summary>
    Private Shared Function Start() As Boolean
        SuiteFolders.Register()
        If Not GUG.Init() Then Throw New InvalidOperationException("GUIIxnorel did not start: " & New GBGlobal().GB.Error.ToString())
        Return True
    End Function

    ''' <summary>
    ''' Each read goes through a new GUIGlobal; the tests keep no GUG of their own.
    ''' </summary>
    Private Shared ReadOnly Property GUG() As GGUIIxnorel
        Get
            Return New GUIGlobal().GUG
        End Get
    End Property

    Private Shared ReadOnly Property GD() As GData.GGData
        Get
            Return New GData.GDGlobal().GD
        End Get
    End Property

    ''' <summary>Runs a dialog of GUG on a window's thread (it is modal there) and gives it to test once shown; the season is December 2030 to April 2031.</summary>
    Private Shared Sub WithDialog(Of T As Form)(ByVal show As Action, ByVal test As Action(Of FormHost, T))
        ' The culture and the season dates are saved here so that Finally can restore them, and
        ' later tests see the configuration unchanged.
        Dim culture As CultureInfo = CultureInfo.DefaultThreadCurrentCulture
        Dim startDate As Date = GD.GDConfig.StartDate.Value, endDate As Date = GD.GDConfig.EndDate.Value
        ' The season GD read at its start (table Config).
        GD.GDConfig.StartDate.Value = New Date(2030, 12, 1)
        GD.GDConfig.EndDate.Value = New Date(2031, 4, 30)
        ' DefaultThreadCurrentCulture reaches threads whose culture was never set, including the
        ' FormHost window thread created on the next line.
        CultureInfo.DefaultThreadCurrentCulture = French
        Try
            Using host As New FormHost(Function() New Form())
                ' BeginInvoke returns at once, while the show call stays blocked in the modal loop
                ' on the window thread. The test therefore acts from this thread, through
                ' host.Invoke, which the modal loop keeps serving.
                host.Form.BeginInvoke(show)
                host.WaitFor(Function() Application.OpenForms.OfType(Of T)().Any(Function(f) FormHost.Shown(f)))
                Try
                    ' OpenForms is read on the window thread, and the first open T is handed to
                    ' test.
                    test(host, host.Invoke(Function() Application.OpenForms.OfType(Of T)().First()))
                    ' Each test ends the dialog itself (OK, Cancel, a double-click or Close), and
                    ' this waits until no T is left open.
                    host.WaitFor(Function() Not Application.OpenForms.OfType(Of T)().Any())
                Finally
                    ' Any T still open, for instance after a failed assertion inside test, is
                    ' closed so that the modal call returns and the host can be disposed.
                    host.Invoke(Sub()
                                    For Each dialog As T In Application.OpenForms.OfType(Of T)().ToList()
                                        dialog.Close()
                                    Next
                                End Sub)
                End Try
            End Using
        Finally
            CultureInfo.DefaultThreadCurrentCulture = culture
            GD.GDConfig.StartDate.Value = startDate
            GD.GDConfig.EndDate.Value = endDate
        End Try
    End Sub

    ''' <summary>A mouse event on the calendar stand-in at the cell of the day (its month grid: a title row, a row of day names, then six weeks from Monday).</summary>
    Private Shared Sub OnCalendarDay(ByVal calendar As Control, ByVal day As Date, ByVal handler As String)
        ' firstCell is the Monday on or before the 1st. For December 2030 the 1st is a Sunday, so
        ' (0 - 1 + 7) Mod 7 = 6, and firstCell is 25 November.
        Dim first As New Date(day.Year, day.Month, 1)
        Dim firstCell As Date = first.AddDays(-((first.DayOfWeek - DayOfWeek.Monday + 7) Mod 7))
        ' The index counts cells from firstCell: for 10 December 2030 it is 15.
        Dim index As Integer = CInt((day - firstCell).TotalDays)
        ' Seven columns and eight rows: the title row, the day-name row, then six week rows.
        Dim w As Integer = calendar.Width \ 7, h As Integer = calendar.Height \ 8
        ' Index 15 gives column 1 (Tuesday) and row 15 \ 7 + 2 = 4. The point is the centre of
        ' that cell, and a double-click carries a click count of 2.
        Dim e As New MouseEventArgs(MouseButtons.Left, If(handler = "OnMouseDoubleClick", 2, 1), (index Mod 7) * w + w \ 2, (index \ 7 + 2) * h + h \ 2, 0)
        ' The control's protected OnMouseDown or OnMouseDoubleClick is called through reflection,
        ' with the same arguments real mouse input would bring, and no window message is sent.
        calendar.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(calendar, New Object() {e})
    End Sub

    ''' <summary>The period window opens on the day calendar at the season's start; a day clicked, then double-clicked, is the period.</summary>
    <Fact>
    Public Sub ShowPeriod_ADayPickedOnTheCalendar()
        Assert.True(Started)
        ' canceled starts True, so the False asserted afterwards proves that the dialog wrote it.
        Dim startDate As New GBDate, endDate As New GBDate, canceled As New GBBoolean(True)
        WithDialog(Of frmPeriod)(Sub() GUG.ShowPeriod(startDate, endDate, canceled),
                                 Sub(host, f)
                                     Dim calendar As Control = host.Invoke(Function() CType(f.fpCalendar.GetOcx(), Control))
                                     Assert.True(host.Invoke(Function() f.fpCalendar.Visible))
                                     ' CurrentDate is a yyyyMMdd text; it must equal the season
                                     ' start that WithDialog pinned.
                                     Assert.Equal("20301201", host.Invoke(Function() f.fpCalendar.CurrentDate))
                                     host.Invoke(Sub() OnCalendarDay(calendar, New Date(2030, 12, 10), "OnMouseDown"))
                                     ' The double-click ends the dialog; no OK click follows.
                                     host.Invoke(Sub() OnCalendarDay(calendar, New Date(2030, 12, 10), "OnMouseDoubleClick"))
                                 End Sub)
        Assert.False(canceled.Value)
        ' A single day picked gives the same start and end.
        Assert.Equal(New Date(2030, 12, 10), startDate.Value)
        Assert.Equal(New Date(2030, 12, 10), endDate.Value)
    End Sub

    ''' <summary>A stored calendar (type 3) lists its periods of the types other than the reserved one; the one chosen is the period.</summary>
    <Fact>
    Public Sub ShowPeriod_APeriodOfAStoredCalendar()
        Assert.True(Started)
        ' Rows left by an interrupted run are deleted before the insert. Calendar GSCAL gets two
        ' period types and one period for each.
        StateData.Execute("GData",
            "DELETE FROM Calendar WHERE CompanyCode='1' AND Code='GSCAL'", "DELETE FROM PeriodType WHERE CompanyCode='1' AND Calendar_Code='GSCAL'", "DELETE FROM Period WHERE CompanyCode='1' AND Calendar_Code='GSCAL'",
            "INSERT INTO Calendar (CompanyCode, Code, Type, Label) VALUES ('1', 'GSCAL', 3, 'Vacances')",
            "INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1', 'GSCAL', 3, 'NOEL', 'Noel'), ('1', 'GSCAL', 3, 'FEV', 'Fevrier')",
            "INSERT INTO Period (CompanyCode, Calendar_Code, Calendar_Type, StartDate, EndDate, PeriodType_Code) VALUES " &
                "('1', 'GSCAL', 3, '2030-12-20', '2031-01-04', 'NOEL'), ('1', 'GSCAL', 3, '2031-02-08', '2031-03-08', 'FEV')")
        Dim startDate As New GBDate, endDate As New GBDate, canceled As New GBBoolean(True)
        Try
            WithDialog(Of frmPeriod)(Sub() GUG.ShowPeriod(startDate, endDate, canceled),
                                     Sub(host, f)
                                         ' The calendar is chosen by its label, and lstPeriods
                                         ' then fills with that calendar's periods.
                                         host.Invoke(Sub() f.lstCalendars.SelectedIndex = f.lstCalendars.Items.IndexOf("Vacances"))
                                         Assert.Equal(New String() {"Noel                  20/12/2030 - 04/01/2031", "Fevrier               08/02/2031 - 08/03/2031"},
                                                      host.Invoke(Function() f.lstPeriods.Items.Cast(Of String)().ToArray()))
                                         host.Invoke(Sub()
                                                         ' Index 1 is the FEV period, so the result is 8
                                                         ' February to 8 March 2031.
                                                         f.lstPeriods.SelectedIndex = 1
                                                         f.cmdOK.PerformClick()
                                                     End Sub)
                                     End Sub)
        Finally
            ' This cleanup runs even when the dialog test fails.
            StateData.Execute("GData", "DELETE FROM Calendar WHERE CompanyCode='1' AND Code='GSCAL'", "DELETE FROM PeriodType WHERE CompanyCode='1' AND Calendar_Code='GSCAL'", "DELETE FROM Period WHERE CompanyCode='1' AND Calendar_Code='GSCAL'")
        End Try
        Assert.False(canceled.Value)
        Assert.Equal(New Date(2031, 2, 8), startDate.Value)
        Assert.Equal(New Date(2031, 3, 8), endDate.Value)
    End Sub

    ''' <summary>The criteria grid as a report screen prepares it: the criteria and the two comparisons, with their texts.</summary>
    Private Shared Function CriteriaGrid() As C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Dim grid As New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        ' Column 0 takes the criteria and column 1 the comparisons; InitLimitationsList receives
        ' them as indexes 0 and 1.
        grid.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn())
        grid.Columns.Add(New C1.Win.C1TrueDBGrid.C1DataColumn())
        ' Only the criteria in limits appear in column 0, in this order.
        Dim limits As New GCollectionInteger()
        limits.Add(GUIIxnorel.GDeclaration.EReportCriteria.ERCPriceGroup)
        limits.Add(GUIIxnorel.GDeclaration.EReportCriteria.ERCOrderStatus)
        GUG.InitLimitationsList(grid, 0, 1, limits)
        Return grid
    End Function

    <Fact>
    Public Sub InitLimitationsList_GivesTheCriteriaAndComparisonsTheirTexts()
        Assert.True(Started)
        Dim grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid = CriteriaGrid()
        ' ERCPriceGroup is stored as 12 and ERCOrderStatus as 44, each with its French display
        ' text.
        Assert.Equal(New String() {"12=Groupe de prix", "44=Etat de la commande"}, grid.Columns(0).ValueItems.Values.Cast(Of C1.Win.C1TrueDBGrid.ValueItem)().Select(Function(v) CInt(v.Value) & "=" & CStr(v.DisplayValue)).ToArray())
        Assert.Equal(New String() {"0=Egal à", "1=Différent de"}, grid.Columns(1).ValueItems.Values.Cast(Of C1.Win.C1TrueDBGrid.ValueItem)().Select(Function(v) CInt(v.Value) & "=" & CStr(v.DisplayValue)).ToArray())
        ' Translate makes the grid show the display text in place of the stored number.
        Assert.True(grid.Columns(0).ValueItems.Translate)
    End Sub

    ''' <summary>A list criterion: the price groups of the company to pick from; the codes picked are the criterion's value, and OK reports it changed.</summary>
    <Fact>
    Public Sub ShowCriteria_CodesPickedFromTheList()
        Assert.True(Started)
        ' Company 1 gets two price groups, GSA and GSB, to pick from.
        StateData.Execute("GData", "DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('GSA', 'GSB')",
                          "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1', 'GSA', 'Public'), ('1', 'GSB', 'Groupes')")
        Dim company As New GData.GCompany
        Assert.True(GD.FindCompany(New GBString("1"), company))
        Dim criteria As New GCriteria
        ' The criterion code is the enum's number as text, here "12".
        criteria.Criteria.Value = CStr(GUIIxnorel.GDeclaration.EReportCriteria.ERCPriceGroup)
        criteria.Value.Value = ""
        Dim items As C1.Win.C1TrueDBGrid.ValueItems = CriteriaGrid().Columns(0).ValueItems
        Dim result As DialogResult
        Try
            WithDialog(Of frmCriteria)(Sub() result = GUG.ShowCriteria(Nothing, company, criteria, items),
                                       Sub(host, f)
                                           Assert.Equal("Groupe de prix", host.Invoke(Function() f.cmbCriteria.Text))
                                           host.Invoke(Sub()
                                                           ' The row whose Code is GSB is selected in the list
                                                           ' to pick from, and cmdAdd moves it into
                                                           ' GridSelected.
                                                           Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(f.GridToSelect.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
                                                           For row As Integer = 0 To view.RowCount - 1
                                                               If CStr(view.GetRowCellValue(row, "Code")) = "GSB" Then view.SelectRow(row)
                                                           Next
                                                           f.cmdAdd.PerformClick()
                                                       End Sub)
                                           Assert.Equal("Groupes", host.Invoke(Function() CStr(CType(f.GridSelected.MainView, DevExpress.XtraGrid.Views.Grid.GridView).GetRowCellValue(0, "Label"))))
                                           host.Invoke(Sub() f.cmdOK.PerformClick())
                                       End Sub)
        Finally
            StateData.Execute("GData", "DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('GSA', 'GSB')")
        End Try
        ' A single code is picked, so the value is "GSB" alone. Egality stays True, meaning "equal
        ' to".
        Assert.Equal("GSB", criteria.Value.Value)
        Assert.Equal("True", criteria.Label.Value)
        Assert.True(criteria.Egality.Value)
    End Sub

    ''' <summary>A two-choice criterion (an order's status: current C or edited E): a choice made then cancelled leaves the criterion as it was.</summary>
    <Fact>
    Public Sub ShowCriteria_ACancelledChoiceLeavesTheCriterion()
        Assert.True(Started)
        Dim company As New GData.GCompany
        Assert.True(GD.FindCompany(New GBString("1"), company))
        Dim criteria As New GCriteria
        criteria.Criteria.Value = CStr(GUIIxnorel.GDeclaration.EReportCriteria.ERCOrderStatus)
        criteria.Value.Value = "C"
        criteria.Name.Value = "Statut"
        WithDialog(Of frmCriteria)(Sub() GUG.ShowCriteria(Nothing, company, criteria, CriteriaGrid().Columns(0).ValueItems),
                                   Sub(host, f)
                                       ' The two-choice panel opens with the first option checked,
                                       ' because the value starts as "C".
                                       Assert.True(host.Invoke(Function() f.PanelBoolean.Visible AndAlso f.RadioButtonChoiceOne.Checked))
                                       Assert.Equal("Commandes en cours", host.Invoke(Function() f.RadioButtonChoiceOne.Text))
                                       host.Invoke(Sub()
                                                       f.RadioButtonChoiceTwo.Checked = True
                                                       ' "Différent de" is chosen by its text, not by a
                                                       ' fixed index.
                                                       f.cmbEgality.SelectedIndex = f.cmbEgality.Items.Cast(Of Object)().ToList().FindIndex(Function(o) o.ToString() = "Différent de")
                                                   End Sub)
                                       ' The dialog writes into criteria as soon as a control
                                       ' changes, before any OK. So Cancel has to put the earlier
                                       ' value, comparison and name back.
                                       Assert.Equal("E", criteria.Value.Value)
                                       Assert.False(criteria.Egality.Value)
                                       host.Invoke(Sub() f.cmdCancel.PerformClick())
                                   End Sub)
        Assert.Equal("C", criteria.Value.Value)
        Assert.True(criteria.Egality.Value)
        Assert.Equal("Statut", criteria.Name.Value)
        ' Label reads "False" after Cancel, where OK gave "True".
        Assert.Equal("False", criteria.Label.Value)
    End Sub

    ''' <summary>The same choice, then the dialog closed from its title bar: the criterion stays as it was, as on Cancel.</summary>
    <Fact>
    Public Sub ShowCriteria_AChoiceClosedFromTheTitleBarLeavesTheCriterion()
        Assert.True(Started)
        Dim company As New GData.GCompany
        Assert.True(GD.FindCompany(New GBString("1"), company))
        Dim criteria As New GCriteria
        criteria.Criteria.Value = CStr(GUIIxnorel.GDeclaration.EReportCriteria.ERCOrderStatus)
        criteria.Value.Value = "C"
        WithDialog(Of frmCriteria)(Sub() GUG.ShowCriteria(Nothing, company, criteria, CriteriaGrid().Columns(0).ValueItems),
                                   Sub(host, f)
                                       host.Invoke(Sub() f.RadioButtonChoiceTwo.Checked = True)
                                       Assert.Equal("E", criteria.Value.Value)
                                       ' Close is called from code, with no button click to set a
                                       ' result.
                                       host.Invoke(Sub() f.Close())
                                   End Sub)
        Assert.Equal("C", criteria.Value.Value)
        Assert.Equal("False", criteria.Label.Value)
    End Sub
End Class
