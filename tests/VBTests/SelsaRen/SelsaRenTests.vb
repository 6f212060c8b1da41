' Tests the age-bracket loyalty card plug-in in two ways. Through its windows, a management model
' with one age bracket is created and the ManagementModel and AgeSectionModel rows are checked.
' Through GetSaleParameter, the tests check which bracket price group a holder gets by age. Each
' test empties both tables first, and Dispose empties them again, brackets before models. The
' window test uses the PlugInSite shared by the class fixture, waiting for each window by name and
' working its controls on the main form's thread.
Imports GBasic

''' <summary>The age-bracket loyalty card plug-in (052 SelsaRen) from GUICard.</summary>
Public Class SelsaRenTests
    Implements IClassFixture(Of PlugInRights), IDisposable

    Private ReadOnly site As PlugInSite

    ''' <summary>
    ''' The PlugInRights fixture is created once for the class and shared by its tests, so they all
    ''' use the same site.
    ''' </summary>
    Public Sub New(ByVal rights As PlugInRights)
        site = rights.Site
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CardSite.Run("SELSAREN", "DELETE FROM AgeSectionModel")
        CardSite.Run("SELSAREN", "DELETE FROM ManagementModel")
    End Sub

    <Fact>
    Public Sub ModelList_CreatesAModelWithAnAgeBracket()
        CardSite.Run("SELSAREN", "DELETE FROM AgeSectionModel")
        CardSite.Run("SELSAREN", "DELETE FROM ManagementModel")
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.ELoyalty)
        site.ClickLater(list, "cmdNew")
        Dim m As Form = site.WaitForForm("mdiManagementModel")
        site.Main.Invoke(Sub()
                             PlugInSite.Find(Of Control)(m, "mskCode").Text = "SR1"
                             PlugInSite.Find(Of Control)(m, "mskLabel").Text = "Fidélité âge"
                             PlugInSite.Find(Of GXCombo.GCombo)(m, "GcboPriceGroup").BoundText = "PGM3"
                         End Sub)
        site.ClickLater(m, "cmdAdd")
        Dim a As Form = site.WaitForForm("frmNewAgeSection")
        site.Main.Invoke(Sub()
                             PlugInSite.Find(Of Control)(a, "GNumMin").Text = "0"
                             ' Each bound is given as a number and a sign combo; both signs set to
                             ' 1 are stored as MinSign and MaxSign 1, with ages 0 and 12.
                             PlugInSite.Find(Of GXECombo.GECombo)(a, "GEcboMin").BoundText = "1"
                             PlugInSite.Find(Of Control)(a, "GNumMax").Text = "12"
                             PlugInSite.Find(Of GXECombo.GECombo)(a, "GEcboMax").BoundText = "1"
                             PlugInSite.Find(Of GXCombo.GCombo)(a, "GcboPriceGroup").BoundText = "PGM3E"
                             PlugInSite.Find(Of Button)(a, "cmdOK").PerformClick()
                         End Sub)
        site.WaitClosed(a)
        ' OK on the model is pressed only once its ManagementModel holds the one bracket, waiting
        ' with a limit of 10000, so the save includes it.
        site.Main.WaitFor(Function() CType(m, SelsaRen.mdiManagementModel).ManagementModel.AgeSections.Count = 1, 10000)
        site.Main.Invoke(Sub() PlugInSite.Find(Of Button)(m, "cmdOK").PerformClick())
        site.WaitClosed(m)
        site.Main.Invoke(Sub() list.Close())
        ' An ELoyalty model is saved with CardType 20 and company 1.
        Assert.Equal({"1|20|SR1|Fidélité âge|PGM3"}, CardSite.Rows("SELSAREN", "SELECT CompanyCode, CardType, Code, Label, PrivilegedPriceGroup FROM ManagementModel"))
        Assert.Equal({"SR1|0|1|12|1|PGM3E"}, CardSite.Rows("SELSAREN", "SELECT Code, MinAge, MinSign, MaxAge, MaxSign, PriceGroup_Code FROM AgeSectionModel"))
    End Sub

    ''' <summary>The cash desk's sale parameters (GCard's GetSaleParameter): a holder's age at the start of validity picks the bracket's price group.</summary>
    <Fact>
    Public Sub SaleParameter_GivesTheBracketsPriceGroup_ByTheHoldersAge()
        CardSite.Run("SELSAREN", "DELETE FROM AgeSectionModel")
        CardSite.Run("SELSAREN", "DELETE FROM ManagementModel")
        ' The model and bracket are inserted directly with CardType 20, as the window test saves
        ' them, so FindManagementModel can find SR2 as a loyalty card model.
        CardSite.Run("SELSAREN", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, PrivilegedPriceGroup, InsertDate, UpdateDate) VALUES ('1', 20, 'SR2', 'Age', 'PGM3', now(), now())")
        CardSite.Run("SELSAREN", "INSERT INTO AgeSectionModel (CompanyCode, CardType, Code, InternalRef, MinAge, MinSign, MaxAge, MaxSign, PriceGroup_CompanyCode, PriceGroup_Code) VALUES ('1', 20, 'SR2', '1', 0, 1, 12, 1, '1', 'PGM3E')")
        Dim GC As GCard.GGCard = New GCard.GCGlobal().GC
        Dim model As GBCard.GCardManagementModel = Nothing
        Assert.True(GC.FindManagementModel("1", GData.GDeclaration.ECardType.EGDCSTGMLoyaltyCard, "SR2", model))
        Dim card As GBCard.GCardCard = GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCSTGMLoyaltyCard).CreateCard()

        ' A holder exactly 12 at the start of validity falls in the 0 to 12 bracket whose signs
        ' are 1. The 12 bound is therefore included and PGM3E is given, and the start validity
        ' date is also expected locked.
        Dim child As New GBCard.GSaleParameterCard With {.BirthDate = New GBDate(Today.AddYears(-12)), .StartValidityDate = New GBDate(Today)}
        GC.GetSaleParameter(model, card, child)
        Assert.Equal({"PGM3E"}, child.PriceGroupCodes.ToArray())
        Assert.True(child.LockStartValidityDate)

        ' At 13 the holder is past the bracket, so no price group code is added.
        Dim adult As New GBCard.GSaleParameterCard With {.BirthDate = New GBDate(Today.AddYears(-13)), .StartValidityDate = New GBDate(Today)}
        GC.GetSaleParameter(model, card, adult)
        Assert.Empty(adult.PriceGroupCodes.ToArray())
    End Sub

    ''' <summary>A holder born earlier in the year the validity starts is aged 0 there, so the bracket of babies applies.</summary>
    <Fact>
    Public Sub SaleParameter_TakesAHolderBornInTheStartYearAsAged0()
        CardSite.Run("SELSAREN", "DELETE FROM AgeSectionModel")
        CardSite.Run("SELSAREN", "DELETE FROM ManagementModel")
        CardSite.Run("SELSAREN", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, PrivilegedPriceGroup, InsertDate, UpdateDate) VALUES ('1', 20, 'SR3', 'Bébé', 'PGM3', now(), now())")
        CardSite.Run("SELSAREN", "INSERT INTO AgeSectionModel (CompanyCode, CardType, Code, InternalRef, MinAge, MinSign, MaxAge, MaxSign, PriceGroup_CompanyCode, PriceGroup_Code) VALUES ('1', 20, 'SR3', '1', 0, 1, 0, 1, '1', 'PGM3E')")
        Dim GC As GCard.GGCard = New GCard.GCGlobal().GC
        Dim model As GBCard.GCardManagementModel = Nothing
        Assert.True(GC.FindManagementModel("1", GData.GDeclaration.ECardType.EGDCSTGMLoyaltyCard, "SR3", model))
        Dim card As GBCard.GCardCard = GC.GetCardComponent(GData.GDeclaration.ECardType.EGDCSTGMLoyaltyCard).CreateCard()

        ' The holder is born earlier in the same year as the start of validity, less than a year
        ' before it. Aged 0, they fall inside the 0 to 0 bracket, which gives PGM3E.
        Dim baby As New GBCard.GSaleParameterCard With {.BirthDate = New GBDate(#3/1/2024#), .StartValidityDate = New GBDate(#9/1/2024#)}
        GC.GetSaleParameter(model, card, baby)
        Assert.Equal({"PGM3E"}, baby.PriceGroupCodes.ToArray())
    End Sub
End Class
