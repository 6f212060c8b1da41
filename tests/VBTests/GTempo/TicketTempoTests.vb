''' <summary>A Temposki model's product time rule (mdiTicketTempo) from GUICard's model window.</summary>
Public Class TicketTempoTests
    Implements IClassFixture(Of PlugInRights)

    ''' <summary>
    ''' The site started by the shared fixture, so the model list opens without a new login.
    ''' </summary>
    Private ReadOnly site As PlugInSite

    Public Sub New(ByVal rights As PlugInRights)
        site = rights.Site
    End Sub

    ''' <summary>
    ''' The time rule's start and calculation rules are saved as the numbers their choices begin with,
    ''' and (saved in French) its hours and its quarter prices with their hour, times of day on day zero as the credit reads them.
    ''' </summary>
    <Fact>
    Public Sub TimeRule_OK_SavesTheChosenRules()
        ' QuarterTempo rows are removed before TicketTempo and ManagementModel, the reverse of the
        ' order they are inserted in.
        CardSite.Run("GTEMPO", "DELETE FROM QuarterTempo WHERE ManagementModel_Code='TP4'")
        CardSite.Run("GTEMPO", "DELETE FROM TicketTempo")
        CardSite.Run("GTEMPO", "DELETE FROM ManagementModel")
        CardSite.Run("GTEMPO", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, Valid, ControlNbCard, UpdateCDTime, DefaultCDTime, MaxCDTime, TicketMaxReturn, ReturnInvalidCard, InvalidCardOther, ReturnToDate, YearReference, NewDateEnd, Calendar_CompanyCode, Calendar_Type, Calendar_Code, Ticket_CompanyCode, Ticket_Code, Ticket_Usage, ControlUniqueTicket) " &
                    "VALUES ('1', 5, 'TP4', 'Temposki', 1, 0, 0, 0, 0, 0, 0, 0, '2030-01-01', 2030, '2030-12-31', '1', 3, 'CALM3', '1', 'TMPO', 1, 0)")
        ' Hours are stored as times on 1899-12-30, the zero day of OLE Automation dates; the rule
        ' starts as Calculate 0 and StartSkiStartHour 1, so the test sees both values change.
        CardSite.Run("GTEMPO", "INSERT INTO TicketTempo (CompanyCode, CardType, ManagementModel_Code, Ticket_Code, Ticket_Usage, StartHour, EndHour, Calculate, MaxMinutePerDay, MinMinutePerDay, StartSkiStartHour) VALUES ('1', 5, 'TP4', 'TMPO', 1, '1899-12-30 08:00:00', '1899-12-30 17:00:00', 0, 0, 0, 1)")
        ' One quarter-hour price, 0.5 at 08:15 in period HS, which must come back unchanged after
        ' the save.
        CardSite.Run("GTEMPO", "INSERT INTO QuarterTempo (CompanyCode, CardType, ManagementModel_Code, Ticket_Code, Ticket_Usage, PeriodType_CalType, PeriodType_CalCode, PeriodType_Code, Hour, AmountQuarterHour) VALUES ('1', 5, 'TP4', 'TMPO', 1, 3, 'CALM3', 'HS', '1899-12-30 08:15:00', 0.5)")
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.ETempo)
        ' Open stays disabled until the list has loaded its models, hence the wait of up to 30
        ' seconds.
        site.Main.WaitFor(Function() PlugInSite.Find(Of Button)(list, "cmdOpen").Enabled, 30000)
        site.ClickLater(list, "cmdOpen")
        Dim model As Form = site.WaitForForm("mdiManagementModel")
        site.Main.WaitFor(Function() PlugInSite.Find(Of Button)(model, "cmdUpdate").Enabled, 30000)
        ' The products' page, its first product.
        site.Main.Invoke(Sub()
                             ' The second tab lists the model's products; bookmark 0 selects the
                             ' first one, the TMPO row inserted above.
                             PlugInSite.Find(Of TabControl)(model, "SSTab1").SelectedIndex = 1
                             PlugInSite.Find(Of C1.Win.C1TrueDBGrid.C1TrueDBGrid)(model, "TDBGrid1").Bookmark = 0
                         End Sub)
        site.ClickLater(model, "cmdUpdate")
        Dim rule As Form = site.WaitForForm("mdiTicketTempo")
        site.Main.Invoke(Sub()
                             ' Index 1 of each list: the saved values are the numbers the chosen
                             ' items begin with, and the expected row reads Calculate 1 and
                             ' StartSkiStartHour 0.
                             PlugInSite.Find(Of ComboBox)(rule, "cmbCalculate").SelectedIndex = 1
                             PlugInSite.Find(Of ComboBox)(rule, "cmbStartSki").SelectedIndex = 1
                         End Sub)
        ' The UI thread's culture is saved and set to fr-FR only around OK, so the save runs with
        ' a comma as its decimal separator and the rest of the suite keeps its own culture.
        Dim culture As Globalization.CultureInfo = site.Main.Invoke(Function() Threading.Thread.CurrentThread.CurrentCulture)
        site.Main.Invoke(Sub() Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo("fr-FR"))
        site.ClickOK(rule)
        site.WaitClosed(rule)
        site.Main.Invoke(Sub() Threading.Thread.CurrentThread.CurrentCulture = culture)
        ' The hours still fall on 1899-12-30 at the same times after the French save.
        Assert.Equal({"1|0|1899-12-30 08:00:00|1899-12-30 17:00:00"}, CardSite.Rows("GTEMPO", "SELECT Calculate, StartSkiStartHour, CAST(StartHour AS varchar), CAST(EndHour AS varchar) FROM TicketTempo WHERE ManagementModel_Code='TP4'"))
        ' 0.5 still reads 0.5, so the amount is saved as a number rather than as text in the
        ' French format.
        Assert.Equal({"HS|1899-12-30 08:15:00|0.5"}, CardSite.Rows("GTEMPO", "SELECT PeriodType_Code, CAST(Hour AS varchar), CAST(AmountQuarterHour AS varchar) FROM QuarterTempo WHERE ManagementModel_Code='TP4'"))
        site.ClickLater(model, "cmdCancel")
        ' Closing the model window can ask questions; AnswerUntilClosed replies to them until the
        ' window is gone.
        site.AnswerUntilClosed(model)
        site.Main.Invoke(Sub() list.Close())
        CardSite.Run("GTEMPO", "DELETE FROM QuarterTempo WHERE ManagementModel_Code='TP4'")
        CardSite.Run("GTEMPO", "DELETE FROM TicketTempo")
        CardSite.Run("GTEMPO", "DELETE FROM ManagementModel")
    End Sub
End Class
