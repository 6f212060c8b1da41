''' <summary>The action (discount) card plug-in (038 GAction) from GUICard.</summary>
Public Class GActionTests
    Implements IClassFixture(Of PlugInSite)

    ''' <summary>
    ''' xUnit makes one PlugInSite for the whole class, so GUICard is started and logged in once for
    ''' all these tests and closed after the last one.
    ''' </summary>
    Private ReadOnly site As PlugInSite

    Public Sub New(ByVal site As PlugInSite)
        Me.site = site
    End Sub

    <Fact>
    Public Sub ModelList_CreatesEditsAndDeletesAnActionModel()
        ' The table is emptied so that Check sees exactly one row. TGACT is recreated so the
        ' GComboGT combo has a group it can bind to.
        CardSite.Run("GACTION", "DELETE FROM ManagementModel")
        CardSite.Run("GData", "DELETE FROM TGroup WHERE Code='TGACT'")
        CardSite.Run("GData", "INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('1', 'COREGROUPTYPE_TGROUP', 'TGACT', 'Remisés')")
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.EACTIO)
        ' The model is created as "Action un" and then renamed, so the expected row's label
        ' "Action 1" proves the edit was saved. Company 1 and card type 4 come from the list, and
        ' TGACT and 15 come from Fill.
        site.CreateEditDelete(list, "AC1", "Action un", Sub(m)
                                                            PlugInSite.Find(Of GXCombo.GCombo)(m, "GComboGT").BoundText = "TGACT"
                                                            PlugInSite.Find(Of Control)(m, "numDiscountRate").Text = "15"
                                                        End Sub, "Action 1",
                              Sub() Assert.Equal({"1|4|AC1|Action 1|TGACT|15"}, CardSite.Rows("GACTION", "SELECT CompanyCode, CardType, Code, Label, TGroup_Code, DiscountRate FROM ManagementModel")))
        ' AnswerYes returns as soon as Yes is clicked, and the row may be deleted later, so this
        ' waits up to 20 s for the table to be empty.
        site.Main.WaitFor(Function() CardSite.Rows("GACTION", "SELECT Code FROM ManagementModel").Count = 0, 20000)
        site.Main.Invoke(Sub() list.Close())
        ' Removes the group so it does not stay behind for later tests.
        CardSite.Run("GData", "DELETE FROM TGroup WHERE Code='TGACT'")
    End Sub

    <Fact>
    Public Sub Card_IsCreated_ThenADiscountAddsToItsTotal()
        CardSite.Run("GACTION", "DELETE FROM ManagementModel")
        ' ReadCard needs a model coded AC2 of type 4 for company 1, or its FindManagementModel
        ' assertion fails.
        CardSite.Run("GACTION", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, SwallingCard, Valid, DiscountRate, MaxDiscountAmount, BusinessRoundRule) VALUES ('1', 4, 'AC2', 'Action deux', 0, 1, 10, 0, 0)")
        Dim info As String = PlugInSite.CodeCard(PlugInSite.NewCard(GData.GDeclaration.ECardType.EGDCActionCard, "12", #3/31/2028#))
        Dim card As GAction.GType = CType(PlugInSite.ReadCard(info, "AC2"), GAction.GType)
        Assert.Equal({"12", "20280331", "0"}, {card.CardNumber, card.EndValidity.ToString("yyyyMMdd"), CStr(card.TotDiscountAmount)})

        ' The two updates add 12.5 and 2.25, so the total read back must be 14.75.
        card.Update(0, 1, 12.5, Today)
        card.Update(0, 1, 2.25, Today)
        info = PlugInSite.CodeCard(card)
        ' ReadCard decodes the card's data from position 14 onward, after the header, so these 19
        ' characters pin the coded end date and total exactly.
        Assert.Equal("0328000000147500000", Mid(info, 14, 19))
        card = CType(PlugInSite.ReadCard(info, "AC2"), GAction.GType)
        ' InvariantCulture keeps the decimal point as ".", whatever the machine's culture.
        Assert.Equal({"20280331", "14.75"}, {card.EndValidity.ToString("yyyyMMdd"), card.TotDiscountAmount.ToString(Globalization.CultureInfo.InvariantCulture)})
        CardSite.Run("GACTION", "DELETE FROM ManagementModel")
    End Sub

    <Fact>
    Public Sub Models_AreAllReadForTheCompany_WithTheirSettings()
        CardSite.Run("GACTION", "DELETE FROM ManagementModel")
        CardSite.Run("GACTION", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, SwallingCard, Valid, DiscountRate, MaxDiscountAmount, BusinessRoundRule) VALUES ('1', 4, 'AC4', 'Action quatre', 0, 1, 12.5, 0, 0)")
        Dim models As Collection = Nothing
        ' GetAllManagementModel fills models through its argument and returns True on success.
        Assert.True(GCard.GGlobal.GCI.GetCardComponent(GData.GDeclaration.ECardType.EGDCActionCard).GetAllManagementModel("1", GData.GDeclaration.ECardType.EGDCActionCard, models))
        ' A VB Collection is 1-based, so models(1) is the first model read.
        Assert.Equal({"AC4", "12.5"}, {CType(models(1), GAction.GManagementModel).Code.Value, CType(models(1), GAction.GManagementModel).Discountrate.Value.ToString(Globalization.CultureInfo.InvariantCulture)})
        CardSite.Run("GACTION", "DELETE FROM ManagementModel")
    End Sub

    ''' <summary>Print in the model list: the report ActionModel.rpt shows the company's action models.</summary>
    <Fact>
    Public Sub ModelList_Print_ShowsTheModelsReport()
        ' PrintModels leaves AC3 as the only type-4 model and returns the text of
        ' ActionModel.view.1.txt.
        Dim report As String = site.PrintModels("GACTION", GUICard.GDeclaration.ETypeCard.EACTIO, 4, "AC3", "Action trois", "ActionModel")
        Assert.Contains("Parameter.PCardType=4", report)
        Assert.Contains(StateData.Rows(report, "ManagementModel"), Function(r) r.StartsWith("1;4;AC3;Action trois;"))
    End Sub
End Class
