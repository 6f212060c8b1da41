Imports System.Threading
Imports GBasic
Imports DrariRia

''' <summary>
''' The rental library as the sale screen uses it: ShowMainRental over the sale window opens the
''' rental window; a return goes through its windows, and the sale screen then settles each rental
''' the return window marked as back in stock (GRental.ReturnArticle, paid as the return asked).
''' </summary>
<Collection("Rental")>
Public Class GDrariRiaTests
    Private ReadOnly shop As RentalShop

    Public Sub New(ByVal shop As RentalShop)
        Me.shop = shop
        RentalSite.Run("GRental", "DELETE FROM Rental")
        RentalSite.Run("GRental", "DELETE FROM RentalHisto")
        shop.Site.AddArticle("100001", "SKI", "160")
        shop.Site.AddArticle("100002", "BOOT", "42")
        shop.Site.AddClient("1200CD678", "MARTIN")
    End Sub

    ''' <summary>The open window of type T (a dialog the library shows).</summary>
    Private Shared ReadOnly failures As New List(Of Exception)

    Private Shared Function WaitForm(Of T As Form)() As T
        Dim limit As Date = Now.AddSeconds(30)
        Do
            Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
            If f IsNot Nothing AndAlso FormHost.Shown(f) Then Return f
            If Now > limit Then Throw New TimeoutException("no " & GetType(T).Name & " " & String.Join(" | ", failures))
            Thread.Sleep(50)
        Loop
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal b As Button)
        f.BeginInvoke(New Action(AddressOf b.PerformClick))
    End Sub

    <Fact>
    Public Sub ReturnWithoutBadge_ReturnsTheBadgesRentals_AndTheSaleScreenArchivesThemPaid()
        Using New FrenchCulture()
            ReturnWithoutBadge()
        End Using
    End Sub

    ''' <summary>The rentals of an article (the rental-articles list): the rented skis, with their key.</summary>
    <Fact>
    Public Sub FindRentalWithArticleCode_GivesTheArticlesRental()
        Dim company As New GBString(RentalSite.Company)
        Using New FrenchCulture()
            Assert.True(shop.Rent.AddArticle(company, New GBString("1200CD678"), New GBString("BADGE-9"), New GBInteger(1), New GBString("100001"), True), shop.Rent.Error.ToString())
        End Using
        Dim rentals As New Collection
        Assert.True(shop.Rent.FindRentalWithArticleCode(company, New GBString("100001"), rentals), shop.Rent.Error.ToString())
        Dim rental As GRental = CType(rentals(1), GRental)
        Assert.Equal("BADGE-9", rental.BadgeNumber.Value.Trim())
        Assert.Equal(rental.InternalRef.Value, CDbl(RentalSite.Rows("GRental", "SELECT InternalRef FROM Rental").Single()(0)))
    End Sub

    Private Sub ReturnWithoutBadge()
        Dim company As New GBString(RentalSite.Company)
        For Each article As String In {"100001", "100002"}
            Assert.True(shop.Rent.AddArticle(company, New GBString("1200CD678"), New GBString("BADGE-9"), New GBInteger(1), New GBString(article), True), shop.Rent.Error.ToString())
        Next

        ' The sale screen hands the rental windows its badge's rentals, returns and exchanges.
        shop.Rent.BadgeRentals = New GCollectionGRental
        shop.Rent.ReturnRentals = New GCollectionGRental
        shop.Rent.ExchangeRentals = New GCollectionGRental
        Using sale As New FormHost(Function()
                                       AddHandler Application.ThreadException, Sub(sender, e) failures.Add(e.Exception)
                                       Return New Form With {.Text = "Vente"}
                                   End Function)
            sale.Form.BeginInvoke(New Action(Sub() shop.Rent.ShowMainRental(sale.Form, Nothing, Nothing, Nothing)))
            Dim main As frmMainRental = WaitForm(Of frmMainRental)()
            Assert.Equal("Retour sans badge", main.Invoke(Function() main.cmdReturnWithoutBadge.Text))
            Click(main, main.cmdReturnWithoutBadge)

            ' The code of one of the badge's articles finds the badge.
            Dim search As frmReturnWithoutBadge = WaitForm(Of frmReturnWithoutBadge)()
            search.Invoke(Sub() search.GmskCode.Text = "100002")
            Click(search, search.cmdOK)

            Dim back As frmReturn = WaitForm(Of frmReturn)()
            Assert.Equal("MARTIN", back.Invoke(Function() back.lblCNameValue.Text))
            Click(back, back.cmdReturnAll)
            Click(back, back.cmdOK)
            sale.WaitFor(Function() Application.OpenForms.OfType(Of frmMainRental)().Count() = 0, 30000)
        End Using

        Assert.True(shop.Rent.returnWithPayment.Value)
        Assert.Equal(2, shop.Rent.BadgeRentals.Count)
        For Each rental As GRental In shop.Rent.BadgeRentals
            Assert.Equal(ERentState.ERSStock, rental.State)
            Assert.True(rental.ReturnArticle(shop.Rent.returnWithPayment, True), shop.Rent.Error.ToString())
        Next
        Assert.Empty(RentalSite.Rows("GRental", "SELECT ArticleCode FROM Rental"))
        Dim histo As List(Of Object()) = RentalSite.Rows("GRental", "SELECT ArticleCode, BadgeNumber, State, RealPayed FROM RentalHisto ORDER BY ArticleCode")
        Assert.Equal({"100001|BADGE-9|1|1", "100002|BADGE-9|1|1"}, histo.Select(Function(r) String.Join("|", r.Select(Function(v) CStr(v).Trim()))).ToArray())
    End Sub
End Class
