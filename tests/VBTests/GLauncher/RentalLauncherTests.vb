Imports GBasic
Imports DrariRia

''' <summary>
''' The sale screen's rental window through the launcher (GLauncher.exe DrariRia) in a rental
''' shop: a badge's rental is returned without the badge, and the launcher, as the sale screen,
''' then archives it paid.
''' </summary>
Public Class RentalLauncherTests
    Implements IDisposable

    Private ReadOnly Site As New RentalSite("S1")

    Public Sub New()
        Site.AddArticle("100001", "SKI", "160")
        Site.AddClient("1200CD678", "MARTIN")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Site.Dispose()
    End Sub

    <Fact>
    Public Sub ReturnWithoutBadge_ArchivesTheBadgesRentalPaid()
        Using New FrenchCulture()
            Dim launcher As New EntryLauncher("DrariRia")
            Dim main As frmMainRental = launcher.WaitForm(Of frmMainRental)()
            ' The rental the sale screen made earlier on badge BADGE-9.
            Dim rent As GDrariRia = New GRentGlobal().GRent
            Assert.True(rent.AddArticle(New GBString(RentalSite.Company), New GBString("1200CD678"), New GBString("BADGE-9"), New GBInteger(1), New GBString("100001"), True), rent.Error.ToString())

            ContractLauncher.Click(main, main.cmdReturnWithoutBadge)
            Dim search As frmReturnWithoutBadge = launcher.WaitForm(Of frmReturnWithoutBadge)()
            search.Invoke(Sub() search.GmskCode.Text = "100001")
            ContractLauncher.Click(search, search.cmdOK)
            Dim back As frmReturn = launcher.WaitForm(Of frmReturn)()
            ContractLauncher.Click(back, back.cmdReturnAll)
            ContractLauncher.Click(back, back.cmdOK)
            launcher.WaitForEnd()
        End Using

        Assert.Empty(RentalSite.Rows("GRental", "SELECT ArticleCode FROM Rental"))
        Dim histo As List(Of Object()) = RentalSite.Rows("GRental", "SELECT ArticleCode, BadgeNumber, State, RealPayed FROM RentalHisto")
        Assert.Equal({"100001|BADGE-9|1|1"}, histo.Select(Function(r) String.Join("|", r.Select(Function(v) CStr(v).Trim()))).ToArray())
    End Sub
End Class
