''' <summary>The free-time card plug-in (048 GFreeTime) from GUICard.</summary>
Public Class GFreeTimeTests
    Implements IClassFixture(Of PlugInSite)

    ''' <summary>
    ''' xUnit builds one PlugInSite for the class and passes it to the constructor.
    ''' </summary>
    Private ReadOnly site As PlugInSite

    Public Sub New(ByVal site As PlugInSite)
        Me.site = site
    End Sub

    <Fact>
    Public Sub ModelList_CreatesEditsAndDeletesAFreeTimeModel()
        ' Clears the model tables, then seeds price group PGFT and ticket FT1 in GData. Deleting
        ' first keeps a previous run's rows from colliding with the inserts.
        CardSite.Run("GFREETIME", "DELETE FROM ManagementModel")
        CardSite.Run("GFREETIME", "DELETE FROM ContractPriceGroup")
        CardSite.Run("GData", "DELETE FROM PriceGroup WHERE Code='PGFT'")
        CardSite.Run("GData", "DELETE FROM Ticket WHERE Code='FT1'")
        CardSite.Run("GData", "INSERT INTO PriceGroup (CompanyCode, Code, Label, Type) VALUES ('1', 'PGFT', 'Temps libre', 0)")
        CardSite.Run("GData", "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, Type) VALUES ('1', 'FT1', 1, 1, 'Journée', 1)")
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.EFreeTime)
        ' The model is created as FT1 Libre un and edited to Libre 1. The fill callback links PGFT
        ' and sets the ticket combos; the check expects the edited label.
        site.CreateEditDelete(list, "FT1", "Libre un", Sub(m)
                                                           Dim groups As ListBox = PlugInSite.Find(Of ListBox)(m, "lstPG")
                                                           ' FindIndex gives -1 when no item starts with PGFT,
                                                           ' which leaves the list unselected.
                                                           groups.SelectedIndex = groups.Items.Cast(Of Object)().ToList().FindIndex(Function(i) groups.GetItemText(i).StartsWith("PGFT"))
                                                           PlugInSite.Find(Of Button)(m, "cmdAddPG").PerformClick()
                                                           Dim tabs As TabControl = PlugInSite.Find(Of TabControl)(m, "SSTab1")
                                                           tabs.SelectedIndex = 1
                                                           tabs.SelectedIndex = 2
                                                           ' All eight ticket-code combos get FT11. The check
                                                           ' reads back only FirstTicketCode and DayTicketCode.
                                                           For Each c As String In {"First", "Day", "HalfDay", "Night", "AddOn", "Repayment", "Insurance", "Guarantee"}
                                                               PlugInSite.Find(Of GXCombo.GCombo)(m, "Gcmb" & c & "TicketCode").BoundText = "FT11"
                                                           Next
                                                           PlugInSite.Find(Of GXCombo.GCombo)(m, "GcmbLastYearPriceGroupCode").BoundText = "PGFT"
                                                       End Sub, "Libre 1",
                              Sub()
                                  ' Each row is its columns joined by bars: company 1, card type
                                  ' 1, FT1, Libre 1, PGFT, then the two FT11 ticket codes.
                                  Assert.Equal({"1|1|FT1|Libre 1|PGFT|FT11|FT11"}, CardSite.Rows("GFREETIME", "SELECT CompanyCode, CardType, Code, Label, PrivilegedPriceGroup, FirstTicketCode, DayTicketCode FROM ManagementModel"))
                                  ' The single link comes from the cmdAddPG click.
                                  Assert.Equal({"FT1|PGFT"}, CardSite.Rows("GFREETIME", "SELECT Code, PriceGroup_Code FROM ContractPriceGroup"))
                              End Sub)
        ' The delete may not reach the database at once, so this polls for up to 20 s until both
        ' tables are empty.
        site.Main.WaitFor(Function() CardSite.Rows("GFREETIME", "SELECT Code FROM ManagementModel UNION ALL SELECT Code FROM ContractPriceGroup").Count = 0, 20000)
        site.Main.Invoke(Sub() list.Close())
        ' Removes the seeded GData rows.
        CardSite.Run("GData", "DELETE FROM PriceGroup WHERE Code='PGFT'")
        CardSite.Run("GData", "DELETE FROM Ticket WHERE Code='FT1'")
    End Sub

    <Fact>
    Public Sub Card_IsShownAtTheDesk_AndGivesTheCashiersChoice()
        ' Gets the free-time component's card and casts it to its concrete type to reach
        ' ShowFreeTime.
        Dim card As GFreeTime.GType = CType(GCard.GGlobal.GCI.GetCardComponent(GData.GDeclaration.ECardType.EGDCFreeTimeCard).CreateCard(), GFreeTime.GType)
        card.SetHeaderInfos(GData.GDeclaration.ECardType.EGDCFreeTimeCard, "1", "42")
        ' Day add-on allowed and night add-on not, so the buttons are expected enabled and
        ' disabled, as in the assert below.
        Dim param As New GFreeTime.GParamShow With {.SerialNumber = card.CardNumber, .DateValidity = "30/04/2028", .AllowDayAddOn = True, .AllowNightAddOn = False}
        ' Starting at Cancel lets the last assert prove ShowFreeTime changed the action.
        Dim action As GFreeTime.GDeclaration.EShowAction = GFreeTime.GDeclaration.EShowAction.EcmdCancel_Click
        Dim done As Boolean
        ' BeginInvoke runs ShowFreeTime on the main thread without blocking the test; done turns
        ' True once it returns.
        site.Main.Form.BeginInvoke(New Action(Sub()
                                                  card.ShowFreeTime(param, action)
                                                  done = True
                                              End Sub))
        Dim window As Form = site.WaitForForm("frmCard")
        ' The labels and buttons are read on the main thread through Invoke.
        Assert.Equal({"42", "30/04/2028", "True", "False"}, site.Main.Invoke(Function() {PlugInSite.Find(Of Label)(window, "lblCardNumberValue").Text, PlugInSite.Find(Of Label)(window, "lblDateValidityValue").Text,
                                                                               CStr(PlugInSite.Find(Of Button)(window, "cmdAddOnDay").Enabled), CStr(PlugInSite.Find(Of Button)(window, "cmdAddOnNight").Enabled)}))
        site.ClickLater(window, "cmdAddOnDay")
        ' Waits for ShowFreeTime to return before reading action.
        site.Main.WaitFor(Function() done, 20000)
        Assert.Equal(GFreeTime.GDeclaration.EShowAction.EcmdAddOnDay_Click, action)
    End Sub

    ''' <summary>A model linked to the same price group code of two companies is found with both links.</summary>
    <Fact>
    Public Sub FindManagementModel_LoadsTheSameGroupCodeOfTwoCompanies()
        CardSite.Run("GFREETIME", "DELETE FROM ManagementModel WHERE Code='FT3'")
        CardSite.Run("GFREETIME", "DELETE FROM ContractPriceGroup WHERE Code='FT3'")
        CardSite.Run("GFREETIME", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, Insurance, InsertDate, UpdateDate) VALUES ('1', 1, 'FT3', 'Libre trois', 0, '2025-01-10', '2025-01-10')")
        ' Two links for FT3, differing only in their fourth value, 1 and 2, both to PGFT.
        CardSite.Run("GFREETIME", "INSERT INTO ContractPriceGroup VALUES ('1', 1, 'FT3', '1', 'PGFT'), ('1', 1, 'FT3', '2', 'PGFT')")
        ' Finally removes the FT3 rows even when an assert fails.
        Try
            Dim model As GBCard.GCardManagementModel = Nothing
            ' The model comes back through the ByRef argument; it must load both links.
            Assert.True(GCard.GGlobal.GCI.FindManagementModel("1", GData.GDeclaration.ECardType.EGDCFreeTimeCard, "FT3", model))
            Assert.Equal(2, CType(model, GFreeTime.GManagementModel).ContractPriceGroups.Count)
        Finally
            CardSite.Run("GFREETIME", "DELETE FROM ManagementModel WHERE Code='FT3'")
            CardSite.Run("GFREETIME", "DELETE FROM ContractPriceGroup WHERE Code='FT3'")
        End Try
    End Sub

    ''' <summary>Print in the model list: the report FreeTimeModel.rpt shows the company's free-time models.</summary>
    <Fact>
    Public Sub ModelList_Print_ShowsTheModelsReport()
        ' PrintModels returns the report output as text.
        Dim report As String = site.PrintModels("GFREETIME", GUICard.GDeclaration.ETypeCard.EFreeTime, 1, "FT2", "Libre deux", "FreeTimeModel")
        Assert.Contains("Parameter.PCardType=1", report)
        ' Rows of the ManagementModel section are separated by semicolons: company, card type,
        ' code, then label.
        Assert.Contains(StateData.Rows(report, "ManagementModel"), Function(r) r.StartsWith("1;1;FT2;Libre deux;"))
    End Sub
End Class
