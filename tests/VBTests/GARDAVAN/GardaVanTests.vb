' Drives the counter-mark card plug-in through the site of the shared PlugInRights fixture. The
' model list's create, edit, delete, open-and-OK and print are checked against the GARDAVAN
' database's ManagementModel table. The card itself is decoded, used, written and read back
' through GCard. Each test that reads ManagementModel empties it first, so the rows it asserts are
' only its own.
Imports GBasic

''' <summary>The counter-mark card plug-in (061 GARDAVAN) from GUICard, and its card as GCard reads it.</summary>
Public Class GardaVanTests
    Implements IClassFixture(Of PlugInRights)

    ''' <summary>
    ''' Taken from the class fixture, so every test here shares one site and its Main.
    ''' </summary>
    Private ReadOnly site As PlugInSite

    Public Sub New(ByVal rights As PlugInRights)
        site = rights.Site
    End Sub

    <Fact>
    Public Sub ModelList_CreatesChangesAndDeletesACounterMarkModel()
        CardSite.Run("GARDAVAN", "DELETE FROM ManagementModel")
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.ECMQ)
        ' Creates CM1 with the filler below, relabels it, checks the saved row with the last
        ' argument and deletes it. The ticket combo's "TMPO1" is stored as Ticket_Code TMPO with
        ' Ticket_MinUnit 1, and the masked 3 as MaxPerDay.
        site.CreateEditDelete(list, "CM1", "Contremarque", Sub(m)
                                                               PlugInSite.Find(Of GXCombo.GCombo)(m, "GComboPG").BoundText = "PGM3"
                                                               PlugInSite.Find(Of GXCombo.GCombo)(m, "GComboTicket").BoundText = "TMPO1"
                                                               PlugInSite.Find(Of CheckBox)(m, "chkMaxPerDay").CheckState = CheckState.Unchecked
                                                               PlugInSite.Find(Of Control)(m, "mskMaxPerDay").Text = "3"
                                                           End Sub, "Contremarque jour",
                              Sub() Assert.Equal({"1|0|CM1|Contremarque jour|PGM3|TMPO|1|3|0"}, CardSite.Rows("GARDAVAN", "SELECT CompanyCode, CardType, Code, Label, PriceGroup_Code, Ticket_Code, Ticket_MinUnit, MaxPerDay, MaxQuantity FROM ManagementModel")))
        ' Polls for up to 20 seconds until the delete has emptied the table, before the list is
        ' closed.
        site.Main.WaitFor(Function() CardSite.Rows("GARDAVAN", "SELECT Code FROM ManagementModel").Count = 0, 20000)
        ' The list belongs to the main UI, so it is closed through Main.Invoke.
        site.Main.Invoke(Sub() list.Close())
    End Sub

    ''' <summary>A model whose limits are all unlimited, opened and OK'd untouched, is not written again: a suspended one stays suspended.</summary>
    <Fact>
    Public Sub ModelList_OpenAndOKUntouched_LeavesTheModelAsItWas()
        CardSite.Run("GARDAVAN", "DELETE FROM ManagementModel")
        ' Valid 0 marks CM4 as suspended, and MinPerOperation, MaxQuantity and MaxPerDay are all
        ' 0.
        CardSite.Run("GARDAVAN", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, SwallingCard, Validity, Valid, MinPerOperation, MaxQuantity, MaxPerDay, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, PriceGroup_CompanyCode, PriceGroup_Code) VALUES ('1', 0, 'CM4', 'Suspendu', 0, 0, 0, 0, 0, 0, '1', 'TMPO', 1, '1', 'PGM3')")
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.ECMQ)
        ' ClickLater lets the test move on to wait for the model form that cmdOpen opens.
        site.ClickLater(list, "cmdOpen")
        Dim m As Form = site.WaitForForm("mdiManagementModel")
        site.ClickOK(m)
        site.WaitClosed(m)
        ' Valid is still 0, so OK with no change did not rewrite the row.
        Assert.Equal({"0"}, CardSite.Rows("GARDAVAN", "SELECT Valid FROM ManagementModel"))
        site.Main.Invoke(Sub() list.Close())
        CardSite.Run("GARDAVAN", "DELETE FROM ManagementModel")
    End Sub

    ''' <summary>
    ''' A card read (Decode), used at the cash desk (IsEnabled, Update) and written back (Code): its
    ''' counts grow, and the model's daily limit refuses it once reached.
    ''' </summary>
    <Fact>
    Public Sub Card_CountsItsUses_AndTheModelRefusesItAtTheDailyLimit()
        CardSite.Run("GARDAVAN", "DELETE FROM ManagementModel")
        ' CM2 is valid, with MaxQuantity 10 and MaxPerDay 2; the daily limit of 2 is what the card
        ' reaches below.
        CardSite.Run("GARDAVAN", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, SwallingCard, Validity, Valid, MinPerOperation, MaxQuantity, MaxPerDay, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, PriceGroup_CompanyCode, PriceGroup_Code) VALUES ('1', 0, 'CM2', 'Deux par jour', 0, 0, 1, 0, 10, 2, '1', 'TMPO', 1, '1', 'PGM3')")
        Dim GC As GCard.GGCard = New GCard.GCGlobal().GC
        Dim model As GBCard.GCardManagementModel = Nothing
        Assert.True(GC.FindManagementModel("1", GData.GDeclaration.ECardType.EGDCCmq, "CM2", model))
        Dim card As GBCard.GMoneticCard = CType(GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCCmq).CreateCard(), GBCard.GMoneticCard)
        card.CurrentManagementModel = model
        ' Decode is given 13 leading spaces before the card's fields, which begin with an expiry
        ' six months ahead in MMyy form.
        Dim data As String = Space(13) & Today.AddMonths(6).ToString("MMyy") & "004" & "01" & GGBasic.ConvertDateToAJJJ(Today) & "01" & "00" & "000"
        Assert.True(card.Decode(data))

        Assert.True(model.IsEnabled(card, Today))
        Dim sale As New GBCard.GSaleParameterCard
        Assert.True(GC.GetSaleParameter(model, card, sale))
        Assert.Equal({"PGM3"}, sale.PriceGroupCodes.ToArray())
        ' The 2 here is the model's MaxPerDay, not its MaxQuantity of 10.
        Assert.Equal(2S, sale.MaxQuantity)
        Assert.True(card.Update(0, 1, 0, Today))
        Dim written As String = ""
        ' Code returns the fields without the 13-space prefix, so Space(13) is added again before
        ' the read-back.
        Assert.True(card.Code(written))

        Dim again As GBCard.GMoneticCard = CType(GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCCmq).CreateCard(), GBCard.GMoneticCard)
        Assert.True(again.Decode(Space(13) & written))
        ' After the one use, the card reads back a total of 5 and a day count of 2. That day count
        ' equals MaxPerDay, so today is refused while tomorrow is accepted.
        Assert.Equal(5S, CType(again, GARDAVAN.GType).TotQuantity)
        Assert.Equal(2S, CType(again, GARDAVAN.GType).DayQuantity)
        Assert.False(model.IsEnabled(again, Today))
        Assert.True(model.IsEnabled(again, Today.AddDays(1)))
    End Sub

    ''' <summary>Print in the model list: the report CMQModel.rpt shows the company's counter-mark models.</summary>
    <Fact>
    Public Sub ModelList_Print_ShowsTheModelsReport()
        ' PrintModels creates CM3 with card type 0 and returns the CMQModel report's text.
        ' StateData.Rows picks out its ManagementModel lines, whose fields are separated by ';'.
        Dim report As String = site.PrintModels("GARDAVAN", GUICard.GDeclaration.ETypeCard.ECMQ, 0, "CM3", "Contremarque trois", "CMQModel")
        Assert.Contains("Parameter.PCardType=0", report)
        Assert.Contains(StateData.Rows(report, "ManagementModel"), Function(r) r.StartsWith("1;0;CM3;Contremarque trois;"))
    End Sub

    ''' <summary>A blank card given a new expiry (Reload) is written whole: the expiry, then its counts and dates at zero.</summary>
    <Fact>
    Public Sub BlankCard_Reloaded_IsWrittenWithZeroCounts()
        Dim GC As GCard.GGCard = New GCard.GCGlobal().GC
        Dim card As GBCard.GMoneticCard = CType(GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCCmq).CreateCard(), GBCard.GMoneticCard)
        Assert.True(card.Decode(Space(13)))
        card.Reload(Today.AddMonths(6))
        Dim written As String = ""
        Assert.True(card.Code(written))
        ' The written data starts at the expiry, without the 13 spaces Decode was given.
        Assert.Equal(Today.AddMonths(6).ToString("MMyy") & New String("0"c, 16), written)
    End Sub
End Class
