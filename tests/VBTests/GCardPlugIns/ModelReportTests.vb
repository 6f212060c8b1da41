''' <summary>Print in the model lists of the age-bracket (052 SelsaRen) and miles (018 GLoyaltyMiles) plug-ins: the reports their settings name.</summary>
Public Class ModelReportTests
    Implements IClassFixture(Of PlugInRights)

    ''' <summary>
    ''' The site comes from the PlugInRights fixture's Site, so these tests share its GUICard
    ''' session.
    ''' </summary>
    Private ReadOnly site As PlugInSite

    Public Sub New(ByVal rights As PlugInRights)
        site = rights.Site
    End Sub

    <Fact>
    Public Sub AgeBracketModels_Print_ShowsSelsaRenModelReport()
        ' Age-bracket models have card type 20 and are listed under ELoyalty; their report file is
        ' SelsaRenModel.
        Dim report As String = site.PrintModels("SELSAREN", GUICard.GDeclaration.ETypeCard.ELoyalty, 20, "SR3", "Age trois", "SelsaRenModel")
        Assert.Contains(StateData.Rows(report, "ManagementModel"), Function(r) r.StartsWith("1;20;SR3;Age trois;"))
    End Sub

    <Fact>
    Public Sub MilesModels_Print_ShowsMilesModelReport()
        ' Miles models have card type 7; the row must start with company 1, type, code and label.
        Dim report As String = site.PrintModels("GLoyaltyMiles", GUICard.GDeclaration.ETypeCard.ELoyaltyMiles, 7, "MI3", "Miles trois", "MilesModel")
        Assert.Contains(StateData.Rows(report, "ManagementModel"), Function(r) r.StartsWith("1;7;MI3;Miles trois;"))
    End Sub
End Class
