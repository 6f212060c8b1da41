' Drives the time-credit card plug-in through GUICard, sharing one started PlugInSite across the
' class through the PlugInRights fixture, which also supplies the calendar CALM3 and the ticket
' TMPO that the models point at. Tests seed the GTEMPO and GData databases with CardSite.Run and
' then either work through windows on the main form's UI thread (Invoke, BeginInvoke, WaitFor) or
' call the card component from GCard.GCGlobal directly, reading rows back with CardSite.Rows. Each
' test empties the tables it relies on before it runs, and the tests that add shared rows remove
' them in Finally, because every test in the class uses the same databases.
Imports GBasic

''' <summary>The time-credit (Temposki) card plug-in (028 GTempo) from GUICard, and its card window as the cash desk opens it.</summary>
Public Class GTempoTests
    Implements IClassFixture(Of PlugInRights)

    Private ReadOnly site As PlugInSite

    ''' <summary>
    ''' xUnit passes the same PlugInRights instance to every test of the class, so the site is
    ''' started only once.
    ''' </summary>
    Public Sub New(ByVal rights As PlugInRights)
        site = rights.Site
    End Sub

    <Fact>
    Public Sub ModelList_CreatesChangesAndDeletesATemposkiModel()
        ' An empty table makes the single saved row the only one the assertion can see.
        CardSite.Run("GTEMPO", "DELETE FROM ManagementModel")
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.ETempo)
        ' The first lambda fills the calendar, ticket and invalid-card choices of the new model;
        ' the last lambda expects the saved row with the changed label, company 1 and card type 5.
        site.CreateEditDelete(list, "TP1", "Temposki", Sub(m)
                                                           PlugInSite.Find(Of GXCombo.GCombo)(m, "GComboCal").BoundText = "CALM3"
                                                           ' The ticket combo's bound text TMPO1 comes back as
                                                           ' Ticket_Code TMPO plus Ticket_Usage 1.
                                                           PlugInSite.Find(Of GXCombo.GCombo)(m, "GComboTicket").BoundText = "TMPO1"
                                                           PlugInSite.Find(Of CheckBox)(m, "chkInvalidCard").CheckState = CheckState.Unchecked
                                                       End Sub, "Temposki saison",
                              Sub() Assert.Equal({"1|5|TP1|Temposki saison|CALM3|TMPO|1"}, CardSite.Rows("GTEMPO", "SELECT CompanyCode, CardType, Code, Label, Calendar_Code, Ticket_Code, Ticket_Usage FROM ManagementModel")))
        ' The delete is awaited through the table itself, for up to 20 seconds, before the list is
        ' closed on the UI thread.
        site.Main.WaitFor(Function() CardSite.Rows("GTEMPO", "SELECT Code FROM ManagementModel").Count = 0, 20000)
        site.Main.Invoke(Sub() list.Close())
    End Sub

    ''' <summary>
    ''' Paying with the card (Debit): the window offers the card's credit up to the debit allowed,
    ''' OK takes it off the card, and the card written back (Code) reads back (Decode) with the rest.
    ''' </summary>
    <Fact>
    Public Sub Debit_TakesTheAllowedAmountOffTheCard()
        CardSite.Run("GTEMPO", "DELETE FROM ManagementModel")
        ' Model TP2 uses card type 5 with the fixture's calendar and ticket, so
        ' FindManagementModel can find it under company 1.
        CardSite.Run("GTEMPO", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, Valid, ControlNbCard, UpdateCDTime, DefaultCDTime, MaxCDTime, TicketMaxReturn, ReturnInvalidCard, InvalidCardOther, ReturnToDate, YearReference, NewDateEnd, Calendar_CompanyCode, Calendar_Type, Calendar_Code, Ticket_CompanyCode, Ticket_Code, Ticket_Usage, ControlUniqueTicket) " &
                    "VALUES ('1', 5, 'TP2', 'Temposki', 1, 0, 0, 0, 0, 0, 0, 0, '2030-01-01', 2030, '2030-12-31', '1', 3, 'CALM3', '1', 'TMPO', 1, 0)")
        Dim GC As GCard.GGCard = New GCard.GCGlobal().GC
        Dim found As GBCard.GCardManagementModel = Nothing
        ' The model comes back through the ByRef found argument; the Boolean only reports whether
        ' it was found.
        Assert.True(GC.FindManagementModel("1", GData.GDeclaration.ECardType.EGDCSkiTimeCard, "TP2", found))
        Dim model As GTempo.GManagementModel = CType(found, GTempo.GManagementModel)
        Dim card As GTempo.GType = CType(GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCSkiTimeCard).CreateCard(), GTempo.GType)
        ' The card image carries the MMyy of six months ahead, so the test does not age, and a
        ' credit the next assertions read as 20.0.
        Assert.True(card.Decode(Space(13) & Today.AddMonths(6).ToString("MMyy") & "0000" & "0000" & "1" & "0" & "002000"))
        card.CurrencyCode.Value = New GData.GDGlobal().GD.MainCurrency.Code.Value
        Assert.Equal(20.0, card.Avoir)

        ' With 20 on the card, 30 to pay and at most 5 allowed, the assertions expect 5 debited,
        ' 30 - 5 = 25 still to pay and 20 - 5 = 15 left on the card.
        Dim [continue] As Boolean, debit As Double, payment As Double = 30, maxDebit As Double = 5, done As Boolean
        Dim failure As String = ""
        ' Debit runs on the UI thread without holding up the test, which has to find and click its
        ' window meanwhile; an exception is stored in failure because it cannot reach the test
        ' thread from there.
        site.Main.Form.BeginInvoke(New Action(Sub()
                                                  Try
                                                      model.Debit(card, site.Main.Form, [continue], debit, payment, maxDebit)
                                                  Catch ex As Exception
                                                      failure = ex.ToString()
                                                  End Try
                                                  done = True
                                              End Sub))
        site.Main.WaitFor(Function() Application.OpenForms.OfType(Of GTempo.frmCard)().Any(Function(x) FormHost.Shown(x)), 30000)
        ' Last picks the most recently shown card window, in case an earlier one is still listed.
        Dim f As Form = site.Main.Invoke(Function() Application.OpenForms.OfType(Of GTempo.frmCard)().Last(Function(x) FormHost.Shown(x)))
        ' Enabled is read before the click, since the window closes afterwards.
        Dim okEnabled As Boolean = site.Main.Invoke(Function() PlugInSite.Find(Of Button)(f, "cmdOK").Enabled)
        site.Main.Invoke(Sub() PlugInSite.Find(Of Button)(f, "cmdOK").PerformClick())
        site.WaitClosed(f)
        ' Waiting for done makes the ByRef results and the card's new credit final before they are
        ' checked.
        site.Main.WaitFor(Function() done, 10000)
        Assert.True(okEnabled)
        Assert.Equal("", failure)
        Assert.Equal(5.0, debit)
        Assert.Equal(25.0, payment)
        Assert.Equal(15.0, card.Avoir)

        Dim written As String = ""
        ' Coding and then decoding a new card checks that the rest of the credit and the debit
        ' date survive a write.
        Assert.True(card.Code(written))
        Dim again As GTempo.GType = CType(GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCSkiTimeCard).CreateCard(), GTempo.GType)
        ' The decoder expects the same 13-character prefix the first Decode was given, followed by
        ' the coded data.
        Assert.True(again.Decode(Space(13) & written))
        Assert.Equal(15.0, again.Avoir)
        Assert.Equal(Today, again.LastDebit)
    End Sub

    ''' <summary>
    ''' The companies whose tickets the company's cards credit (main window, Temposki authorisation):
    ''' the one ticked is saved, and the component then allows its credit.
    ''' </summary>
    <Fact>
    Public Sub Authorization_SavesTheCompaniesWhoseTicketsAreCredited()
        CardSite.Run("GTEMPO", "DELETE FROM CreditCompany")
        CardSite.Run("GData", "DELETE FROM Company WHERE Code='M3C'")
        ' The second company is added so that the authorization list has an entry to tick.
        CardSite.Run("GData", "INSERT INTO Company (Code, Name) VALUES ('M3C', 'Station voisine')")
        Try
            Dim main As GUICard.frmCard = CType(site.Main.Form, GUICard.frmCard)
            ' The menu opens its window from BeginInvoke, so this thread stays free to wait for
            ' that window and fill it in.
            site.Main.Form.BeginInvoke(New Action(Sub() main.mnuAuthTemposki.PerformClick()))
            Dim f As Form = site.WaitForForm("frmAuthorization")
            site.Main.Invoke(Sub()
                                 Dim companies As CheckedListBox = PlugInSite.Find(Of CheckedListBox)(f, "lstCompanies")
                                 ' The list holds GItem entries; the index of the one coded M3C is
                                 ' the one ticked.
                                 companies.SetItemChecked(companies.Items.Cast(Of GItem)().ToList().FindIndex(Function(i) i.Code = "M3C"), True)
                                 PlugInSite.Find(Of Button)(f, "cmdOK").PerformClick()
                             End Sub)
            site.WaitClosed(f)
            ' The saved row pairs the site's company 1 with the ticked company.
            Assert.Equal({"1|M3C"}, CardSite.Rows("GTEMPO", "SELECT CompanyCode, AuthCompanyCode FROM CreditCompany"))
            Dim tempo As GTempo.GGTEMPO = CType(New GCard.GCGlobal().GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCSkiTimeCard), GTempo.GGTEMPO)
            Assert.True(tempo.IsCompanyAllowedForCredit(New GBString("1"), New GBString("M3C")))
            ' A company that was never ticked is refused.
            Assert.False(tempo.IsCompanyAllowedForCredit(New GBString("1"), New GBString("M3D")))
        Finally
            CardSite.Run("GTEMPO", "DELETE FROM CreditCompany")
            CardSite.Run("GData", "DELETE FROM Company WHERE Code='M3C'")
        End Try
    End Sub

    ''' <summary>Saving one company's credited companies keeps those another company saved.</summary>
    <Fact>
    Public Sub Authorization_Save_KeepsTheOtherCompaniesRows()
        CardSite.Run("GTEMPO", "DELETE FROM CreditCompany")
        ' A row owned by company 2 must outlive company 1's save.
        CardSite.Run("GTEMPO", "INSERT INTO CreditCompany (CompanyCode, AuthCompanyCode) VALUES ('2', 'M3C')")
        Try
            Dim tempo As GTempo.GGTEMPO = CType(New GCard.GCGlobal().GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCSkiTimeCard), GTempo.GGTEMPO)
            ' A VB Collection keyed by company code, the form in which SaveConfigTempo takes the
            ' credited companies.
            Dim companies As New Collection()
            companies.Add(New GBString("M3D"), "M3D")
            Assert.True(tempo.SaveConfigTempo(New GBString("1"), companies))
            ' Company 1 now has M3D while company 2's M3C row is still there.
            Assert.Equal({"1|M3D", "2|M3C"}, CardSite.Rows("GTEMPO", "SELECT CompanyCode, AuthCompanyCode FROM CreditCompany ORDER BY CompanyCode"))
        Finally
            CardSite.Run("GTEMPO", "DELETE FROM CreditCompany")
        End Try
    End Sub

    ''' <summary>Print in the model list: the report TempoModel.rpt shows the company's Temposki models.</summary>
    <Fact>
    Public Sub ModelList_Print_ShowsTheModelsReport()
        ' Creates model TP3 of card type 5 and prints the list through the TempoModel report,
        ' returning the report's content as text.
        Dim report As String = site.PrintModels("GTEMPO", GUICard.GDeclaration.ETypeCard.ETempo, 5, "TP3", "Temposki trois", "TempoModel")
        Assert.Contains("Parameter.PCardType=5", report)
        ' Report rows are semicolon-separated, starting with company, card type, code and label.
        Assert.Contains(StateData.Rows(report, "ManagementModel"), Function(r) r.StartsWith("1;5;TP3;Temposki trois;"))
    End Sub
End Class
