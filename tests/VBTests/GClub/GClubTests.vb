''' <summary>The club card plug-in (004 GClub) from GUICard's model list.</summary>
Public Class GClubTests
    Implements IClassFixture(Of PlugInSite)

    ''' <summary>
    ''' One shared PlugInSite for the class, as xUnit's class fixture gives.
    ''' </summary>
    Private ReadOnly site As PlugInSite

    Public Sub New(ByVal site As PlugInSite)
        Me.site = site
    End Sub

    <Fact>
    Public Sub ModelList_CreatesEditsAndDeletesAClubModel()
        CardSite.Run("GCLUB", "DELETE FROM ManagementModel")
        CardSite.Run("GData", "DELETE FROM PriceGroup WHERE Code='PGCLUB'")
        ' PGCLUB is created so the GComboPG combo can bind to it.
        CardSite.Run("GData", "INSERT INTO PriceGroup (CompanyCode, Code, Label, Type) VALUES ('1', 'PGCLUB', 'Club', 2)")
        Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.ECLUB)
        ' The expected row carries the edited label "Club 1" and the price group Fill chose, so
        ' both the creation and the edit are checked.
        site.CreateEditDelete(list, "CL1", "Club un", Sub(m) PlugInSite.Find(Of GXCombo.GCombo)(m, "GComboPG").BoundText = "PGCLUB", "Club 1",
                              Sub() Assert.Equal({"1|3|CL1|Club 1|PGCLUB"}, CardSite.Rows("GCLUB", "SELECT CompanyCode, CardType, Code, Label, PriceGroup_Code FROM ManagementModel")))
        ' Deletion is only confirmed by the Yes click, so this waits up to 20 s for the row to go
        ' before closing the list.
        site.Main.WaitFor(Function() CardSite.Rows("GCLUB", "SELECT Code FROM ManagementModel").Count = 0, 20000)
        site.Main.Invoke(Sub() list.Close())
        ' Removes the price group so later tests do not find it.
        CardSite.Run("GData", "DELETE FROM PriceGroup WHERE Code='PGCLUB'")
    End Sub

    <Fact>
    Public Sub Card_IsCreated_ThenAPassageCountsOnIt()
        CardSite.Run("GCLUB", "DELETE FROM ManagementModel")
        ' MaxQuantity and MaxPerDay are 0 here, whereas the limits test sets 20 and 5.
        CardSite.Run("GCLUB", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, SwallingCard, Valid, MinPerOperation, MaxQuantity, MaxPerDay) VALUES ('1', 3, 'CL2', 'Club deux', 0, 1, 0, 0, 0)")
        Dim info As String = PlugInSite.CodeCard(PlugInSite.NewCard(GData.GDeclaration.ECardType.EGDCLubCard, "7", #12/31/2028#))
        Dim card As GClub.GType = CType(PlugInSite.ReadCard(info, "CL2"), GClub.GType)
        ' A fresh card starts with no quantity and no passages.
        Assert.Equal({"7", "20281231", "0", "0"}, {card.CardNumber, card.EndValidity.ToString("yyyyMMdd"), CStr(card.TotQuantity), CStr(card.NumberOfPassage)})

        ' Update returns True when it is accepted.
        Assert.True(card.Update(0, 2, 0, Today))
        card = CType(PlugInSite.ReadCard(PlugInSite.CodeCard(card), "CL2"), GClub.GType)
        ' One update of 2 makes TotQuantity and DayQuantity 2 but counts a single passage, and the
        ' coding round trip keeps all of them.
        Assert.Equal({"20281231", "2", "2", "1"}, {card.EndValidity.ToString("yyyyMMdd"), CStr(card.TotQuantity), CStr(card.DayQuantity), CStr(card.NumberOfPassage)})
        CardSite.Run("GCLUB", "DELETE FROM ManagementModel")
    End Sub

    ''' <summary>All the company's club models are read, each with its limits.</summary>
    <Fact>
    Public Sub Models_AreAllReadWithTheirLimits()
        CardSite.Run("GCLUB", "DELETE FROM ManagementModel")
        CardSite.Run("GCLUB", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, SwallingCard, Valid, MinPerOperation, MaxQuantity, MaxPerDay) VALUES ('1', 3, 'CL4', 'Club quatre', 0, 1, 0, 20, 5)")
        Dim models As Collection = Nothing
        Assert.True(GCard.GGlobal.GCI.GetCardComponent(GData.GDeclaration.ECardType.EGDCLubCard).GetAllManagementModel("1", GData.GDeclaration.ECardType.EGDCLubCard, models))
        ' The array comparison also proves that exactly one model is read: CL4 joined with its
        ' limits gives CL4|20|5.
        Assert.Equal({"CL4|20|5"}, models.Cast(Of GClub.GManagementModel)().Select(Function(m) m.Code.Value & "|" & m.MaxQuantity & "|" & m.MaxPerDay).ToArray())
        CardSite.Run("GCLUB", "DELETE FROM ManagementModel")
    End Sub

    ''' <summary>Print in the model list: the report ClubModel.rpt shows the company's club models.</summary>
    <Fact>
    Public Sub ModelList_Print_ShowsTheModelsReport()
        Dim report As String = site.PrintModels("GCLUB", GUICard.GDeclaration.ETypeCard.ECLUB, 3, "CL3", "Club trois", "ClubModel")
        ' The report receives the card type 3 as its PCardType parameter.
        Assert.Contains("Parameter.PCardType=3", report)
        Assert.Contains(StateData.Rows(report, "ManagementModel"), Function(r) r.StartsWith("1;3;CL3;Club trois;"))
    End Sub
End Class
