' Tests the miles loyalty card from two sides: its model window in the card administration
' plug-in, and the credit that the card component computes for a sale. The fixture gives each test
' the plug-in site, which opens the model list and fills, edits and deletes models through its
' controls. The credit tests skip the window and write ManagementModel, ContractPriceGroup and
' Miles rows straight into the database. They then load the model through the card component and
' pass it a credit parameter of sold products, whose Credit fields the call fills in. Each test
' clears the three tables first, rows that name a model before the models.
Imports GBasic

''' <summary>The miles loyalty card plug-in (018 GLoyaltyMiles) from GUICard, and the miles GCard credits for a sale.</summary>
Public Class GLoyaltyMilesTests
    Implements IClassFixture(Of PlugInRights)

    ''' <summary>
    ''' Shared through the class fixture, so one plug-in site serves every test in the class.
    ''' </summary>
    Private ReadOnly site As PlugInSite

    Public Sub New(ByVal rights As PlugInRights)
        site = rights.Site
    End Sub

    <Fact>
    Public Sub ModelList_CreatesChangesAndDeletesAMilesModel()
        CardSite.Run("GLoyaltyMiles", "DELETE FROM Miles")
        CardSite.Run("GLoyaltyMiles", "DELETE FROM ContractPriceGroup")
        CardSite.Run("GLoyaltyMiles", "DELETE FROM ManagementModel")
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.ELoyaltyMiles)
        ' The model is created as MI1 with the label "Miles", relabelled "Miles saison", and the
        ' check below runs after that change, which is why it expects the new label.
        site.CreateEditDelete(list, "MI1", "Miles", Sub(m)
                                                        PlugInSite.Find(Of Control)(m, "numInitialCredit").Text = "50"
                                                        PlugInSite.Find(Of GXComboBox.GComboBox)(m, "gComboDebitProduct").SelectedIndex = 0
                                                        Dim pg As ListBox = PlugInSite.Find(Of ListBox)(m, "lstPG")
                                                        ' The price group list is searched for PGM3 by code
                                                        ' rather than by position, so the test does not
                                                        ' depend on how the list is ordered.
                                                        pg.SelectedIndex = pg.Items.Cast(Of GItem)().ToList().FindIndex(Function(i) i.Code = "PGM3")
                                                        PlugInSite.Find(Of Button)(m, "cmdAddPG").PerformClick()
                                                        ' Checking the first item of lstInPG is what fills
                                                        ' Debit_TicketCode and Debit_TicketMinUnit in the
                                                        ' saved row (TMPO, 1).
                                                        PlugInSite.Find(Of CheckedListBox)(m, "lstInPG").SetItemChecked(0, True)
                                                    End Sub, "Miles saison",
                              Sub()
                                  ' CardType 7 is the value the credit tests also insert for a
                                  ' miles model. Credit_InitialAmount 50 comes from
                                  ' numInitialCredit, and Credit_BasicPGCode is PGM3, the group
                                  ' added with cmdAddPG.
                                  Assert.Equal({"1|7|MI1|Miles saison|50|PGM3|TMPO|1"}, CardSite.Rows("GLoyaltyMiles", "SELECT CompanyCode, CardType, Code, Label, Credit_InitialAmount, Credit_BasicPGCode, Debit_TicketCode, Debit_TicketMinUnit FROM ManagementModel"))
                                  ' Adding PGM3 to the model also writes a ContractPriceGroup row
                                  ' for MI1.
                                  Assert.Equal({"MI1|PGM3"}, CardSite.Rows("GLoyaltyMiles", "SELECT Contract_Code, Code FROM ContractPriceGroup"))
                              End Sub)
        ' Deletion ends the create, edit and delete cycle; the test polls for up to 20 seconds
        ' until no ManagementModel row remains.
        site.Main.WaitFor(Function() CardSite.Rows("GLoyaltyMiles", "SELECT Code FROM ManagementModel").Count = 0, 20000)
        site.Main.Invoke(Sub() list.Close())
    End Sub

    ''' <summary>
    ''' The miles of a sale (GCard's GetCreditParameterFromTransaction): each sold product of a price
    ''' group of the model earns its ticket's miles of the season times the quantity; a return takes them back.
    ''' </summary>
    <Fact>
    Public Sub Credit_GivesTheTicketsMilesTimesTheQuantity_AndTakesThemBackOnAReturn()
        CardSite.Run("GLoyaltyMiles", "DELETE FROM Miles")
        CardSite.Run("GLoyaltyMiles", "DELETE FROM ContractPriceGroup")
        CardSite.Run("GLoyaltyMiles", "DELETE FROM ManagementModel")
        ' Model MI2 uses PGM3 as its basic price group and 100 as its debit percent; the credit
        ' below depends only on its Miles rows.
        CardSite.Run("GLoyaltyMiles", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, Credit_InitialAmount, Credit_BasicPGCompanyCode, Credit_BasicPGCode, Debit_MinUse, Debit_MaxUse, Debit_TicketMinUnit, Debit_Percent) VALUES ('1', 7, 'MI2', 'Miles', 0, '1', 'PGM3', 0, 0, 0, 100)")
        ' This makes PGM3 one of MI2's price groups, so a sold product in PGM3 counts for this
        ' model.
        CardSite.Run("GLoyaltyMiles", "INSERT INTO ContractPriceGroup VALUES ('1', 7, 'MI2', '1', 'PGM3', 0)")
        ' One Miles row for ticket TMPO in PGM3 whose last two values are 10 and 2, the base miles
        ' and the miles added for each usage unit above the minimum.
        CardSite.Run("GLoyaltyMiles", "INSERT INTO Miles VALUES ('1', 7, 'MI2', '1', 'PGM3', '1', 'TMPO', 1, '1', 3, 'CALM3', 'HS', 10, 2)")
        Dim GC As GCard.GGCard = New GCard.GCGlobal().GC
        Dim model As GBCard.GCardManagementModel = Nothing
        ' FindManagementModel returns whether MI2 was found and fills the model variable passed by
        ' reference.
        Assert.True(GC.FindManagementModel("1", GData.GDeclaration.ECardType.EGDCLoyaltyMilesCard, "MI2", model))
        Dim card As GBCard.GCardCard = GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCLoyaltyMilesCard).CreateCard()

        Dim credit As New GBCard.GCreditParameter
        ' The same line is added once as a sale and once as a cancellation, so one call yields
        ' both signs.
        For Each type As GBCard.GDeclaration.ESoldProductType In {GBCard.GDeclaration.ESoldProductType.ESPTSale, GBCard.GDeclaration.ESoldProductType.ESPTCancel}
            ' Usage 3 with a minimum unit of 1 is 2 units above the minimum: (10 + 2 × 2) × 2 = 28
            ' for a sale, and -28 for the cancellation.
            Dim p As New GBCard.GSoldProduct With {.Type = type, .Quantity = 2, .TicketMinUnit = 1, .TicketUsage = 3}
            p.TicketCompanyCode.Value = "1"
            p.TicketCode.Value = "TMPO"
            p.PriceGroupCompanyCode.Value = "1"
            p.PriceGroupCode.Value = "PGM3"
            credit.SoldProducts.Add(p)
        Next
        ' GetCreditParameterFromTransaction writes each sold product's Credit in place in
        ' credit.SoldProducts, which the next assertion reads in insertion order.
        Assert.True(GC.GetCreditParameterFromTransaction(model, card, credit))
        ' 10 miles for the ticket at its minimum unit, 2 more for each of the 2 units above it, twice.
        Assert.Equal({28S, -28S}, credit.SoldProducts.Cast(Of GBCard.GSoldProduct)().Select(Function(p) p.Credit).ToArray())
    End Sub

    ''' <summary>A ticket without miles in the model earns none, also when the model's basic price group is not one of its groups.</summary>
    <Fact>
    Public Sub Credit_ATicketWithoutMiles_EarnsNone()
        CardSite.Run("GLoyaltyMiles", "DELETE FROM Miles")
        CardSite.Run("GLoyaltyMiles", "DELETE FROM ContractPriceGroup")
        CardSite.Run("GLoyaltyMiles", "DELETE FROM ManagementModel")
        ' The basic price group PGM3E is not in ContractPriceGroup for MI3, and no Miles rows
        ' exist at all after the deletes above.
        CardSite.Run("GLoyaltyMiles", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, Credit_InitialAmount, Credit_BasicPGCompanyCode, Credit_BasicPGCode, Debit_MinUse, Debit_MaxUse, Debit_TicketMinUnit, Debit_Percent) VALUES ('1', 7, 'MI3', 'Miles', 0, '1', 'PGM3E', 0, 0, 0, 100)")
        CardSite.Run("GLoyaltyMiles", "INSERT INTO ContractPriceGroup VALUES ('1', 7, 'MI3', '1', 'PGM3', 0)")
        Dim GC As GCard.GGCard = New GCard.GCGlobal().GC
        Dim model As GBCard.GCardManagementModel = Nothing
        Assert.True(GC.FindManagementModel("1", GData.GDeclaration.ECardType.EGDCLoyaltyMilesCard, "MI3", model))
        Dim card As GBCard.GCardCard = GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCLoyaltyMilesCard).CreateCard()

        Dim credit As New GBCard.GCreditParameter
        Dim p As New GBCard.GSoldProduct With {.Type = GBCard.GDeclaration.ESoldProductType.ESPTSale, .Quantity = 2, .TicketMinUnit = 1, .TicketUsage = 3}
        p.TicketCompanyCode.Value = "1"
        p.TicketCode.Value = "TMPO"
        p.PriceGroupCompanyCode.Value = "1"
        p.PriceGroupCode.Value = "PGM3"
        credit.SoldProducts.Add(p)
        ' The call still succeeds; a product without a miles row gets no credit rather than an
        ' error.
        Assert.True(GC.GetCreditParameterFromTransaction(model, card, credit))
        Assert.Equal(0S, p.Credit)
    End Sub
End Class
