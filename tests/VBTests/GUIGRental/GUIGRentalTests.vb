Imports GBasic
Imports GUIGRental

''' <summary>
''' GUIGRental, the rental-book program, as main starts it (GGUIGRental.Init, then frmConnect) and
''' its main window's menus run it: the rental book printed through the Crystal stand-in (its output
''' file) from the rentals of the shop's rental database. Company 1, logged in as ADMIN.
''' </summary>
<Collection("Rental")>
Public Class GUIGRentalTests
    Private ReadOnly shop As RentalShop

    Public Sub New(ByVal shop As RentalShop)
        Me.shop = shop
        RentalSite.Run("GRental", "DELETE FROM Rental")
        RentalSite.Run("GRental", "DELETE FROM RentalHisto")
    End Sub

    ''' <summary>What main does: GGUIGRental.Init, then the login window, here for ADMIN of company 1.</summary>
    Private Shared Sub Start()
        GGlobal.UI = New GGUIGRental()
        Assert.True(GGlobal.UI.Init(), GBasicGlobal.GB.Error.ToString())
        Using host As New FormHost(Function() New frmConnect())
            Dim f As frmConnect = CType(host.Form, frmConnect)
            host.Invoke(Sub()
                            f.GComboExp.BoundText = RentalSite.Company
                            f.mskUserCode.Text = "ADMIN"
                            f.mskPassword.Text = "ADMIN"
                            f.cmdOK.PerformClick()
                        End Sub)
            StockData.WaitHostClosed(host)
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
    End Sub

    ''' <summary>
    ''' Menu Follow-up, New rental book: the report of all the company's rentals, current and
    ''' returned, is written in the report database (RentalBook) and printed.
    ''' </summary>
    <Fact>
    Public Sub NewRentalBook_PrintsTheCurrentAndReturnedRentals()
        Using New FrenchCulture()
            NewRentalBook()
        End Using
    End Sub

    Private Sub NewRentalBook()
        shop.Site.AddArticle("300001", "SKI", "150")
        shop.Site.AddArticle("300002", "BOOT", "40")
        Dim company As New GBString(RentalSite.Company)
        For Each article As String In {"300001", "300002"}
            Assert.True(shop.Rent.AddArticle(company, New GBString("1200EF901"), New GBString("BADGE-5"), New GBInteger(1), New GBString(article), True), shop.Rent.Error.ToString())
        Next
        Dim back As New DrariRia.GRental
        Assert.True(shop.Rent.FindArticleOnBadge(company, New GBString("1200EF901"), New GBString("BADGE-5"), New GBInteger(1), New GBString("300002"), back), shop.Rent.Error.ToString())
        back.State = DrariRia.ERentState.ERSStock
        Assert.True(back.ReturnArticle(New GBBoolean(True), True), shop.Rent.Error.ToString())

        Start()
        Dim folder As String = StockData.NewReportFolder()
        Dim failures As New List(Of Exception)
        Using host As New FormHost(Function()
                                       AddHandler Application.ThreadException, Sub(sender, e) failures.Add(e.Exception)
                                       GGlobal.MDIMainWindow = New frmRental()
                                       Return GGlobal.MDIMainWindow
                                   End Function)
            Dim main As frmRental = CType(host.Form, frmRental)
            host.Form.BeginInvoke(New Action(AddressOf main.mnuReportRentalNew.PerformClick))
            Dim book As mdiRentalBook = StockData.WaitForForm(Of mdiRentalBook)(host)
            host.Form.BeginInvoke(New Action(AddressOf book.cmdReport.PerformClick))
            Dim output As String = StockData.WaitForReport(folder)
            Assert.Empty(failures)
            Assert.Contains("RentalBook.rpt", output)
            Dim rows As List(Of String) = StockData.Rows(output, "RentalBook")
            Assert.Equal(2, rows.Count)
            Assert.Contains(rows, Function(r) r.StartsWith("1;1200EF901;BADGE-5;SKI;300001;150;") AndAlso r.Contains(";0;"))
            Assert.Contains(rows, Function(r) r.StartsWith("1;1200EF901;BADGE-5;BOOT;300002;40;") AndAlso r.Contains(";1;"))
            host.Invoke(Sub() book.Close())
            host.Form.BeginInvoke(New Action(AddressOf host.Form.Close))
            StockData.AnswerBox(host)
            StockData.WaitHostClosed(host)
        End Using
    End Sub

    ''' <summary>
    ''' Menu Rental articles: the stock of the shop's site by article type and size, the articles
    ''' held and those out on a rental (DrariRia's stock window).
    ''' </summary>
    <Fact>
    Public Sub RentalArticles_ShowsTheStockAndTheRentedArticlesByTypeAndSize()
        shop.Site.AddArticle("400001", "SKI", "151")
        shop.Site.AddArticle("400002", "SKI", "151")
        shop.Site.AddArticle("400003", "BOOT", "41")
        Using New FrenchCulture()
            Assert.True(shop.Rent.AddArticle(New GBString(RentalSite.Company), New GBString("1200EF901"), New GBString("BADGE-6"), New GBInteger(1), New GBString("400002"), True), shop.Rent.Error.ToString())
        End Using
        Start()
        Using host As New FormHost(Function()
                                       GGlobal.MDIMainWindow = New frmRental()
                                       Return GGlobal.MDIMainWindow
                                   End Function)
            Dim main As frmRental = CType(host.Form, frmRental)
            host.Form.BeginInvoke(New Action(AddressOf main.mnuRentalArticle.PerformClick))
            Dim stock As DrariRia.frmRentalStock = StockData.WaitForForm(Of DrariRia.frmRentalStock)(host)
            Dim lines As String() = host.Invoke(Function() stock.List.Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(c) c.Text))).ToArray())
            ' Type, size, articles, rented, free (the site's other articles have other sizes).
            Assert.Contains("BOOT|41|1|0|1", lines)
            Assert.Contains("SKI|151|2|1|1", lines)
            host.Invoke(Sub() stock.Close())
            StockData.WaitClosed(Of DrariRia.frmRentalStock)(host)
            host.Form.BeginInvoke(New Action(AddressOf host.Form.Close))
            StockData.AnswerBox(host)
            StockData.WaitHostClosed(host)
        End Using
    End Sub

    ''' <summary>Runs test on the main window's current rentals' list (menu Rentals, Current rentals) once it shows its rows; test closes the list.</summary>
    Private Shared Sub WithCurrentRentals(ByVal test As Action(Of FormHost, frmRentalList))
        StockData.WithMenu(Of frmRental, frmRentalList)(Function()
                                                            GGlobal.MDIMainWindow = New frmRental()
                                                            Return GGlobal.MDIMainWindow
                                                        End Function, Function(main) main.mnuCurrentRental,
                                                        Sub(host, list)
                                                            host.WaitFor(Function() list.TDBGrid1.VisibleRows > 0)
                                                            test(host, list)
                                                        End Sub)
    End Sub

    ''' <summary>Rents an article to client 1200EF901, then starts the program.</summary>
    Private Sub RentArticle(ByVal article As String)
        shop.Site.AddArticle(article, "SKI", "160")
        Using New FrenchCulture()
            Assert.True(shop.Rent.AddArticle(New GBString(RentalSite.Company), New GBString("1200EF901"), New GBString("BADGE-7"), New GBInteger(1), New GBString(article), True), shop.Rent.Error.ToString())
        End Using
        Start()
    End Sub

    ''' <summary>Current rentals, Open: the rental's window saves the estimate price, paid flag and state (lost) changed in it, and nothing else.</summary>
    <Fact>
    Public Sub CurrentRentals_OpenEditSave_UpdatesTheRental()
        RentArticle("500001")
        WithCurrentRentals(Sub(host, list)
                               Assert.True(host.Invoke(Function() list.cmdOpen.Enabled))
                               host.Form.BeginInvoke(New Action(AddressOf list.cmdOpen.PerformClick))
                               Dim rental As mdiRental = StockData.WaitForForm(Of mdiRental)(host)
                               host.Invoke(Sub()
                                               rental.mskEstimatePrice.Text = "25"
                                               rental.chkEstimatePayed.CheckState = CheckState.Checked
                                               rental.GEComboState.BoundText = "2"
                                           End Sub)
                               host.Form.BeginInvoke(New Action(AddressOf rental.cmdOK.PerformClick))
                               ' ReturnList=1: the list comes back once the rental's window is closed.
                               StockData.WaitClosed(Of mdiRental)(host)
                               Dim back As frmRentalList = StockData.WaitForForm(Of frmRentalList)(host)
                               host.Form.BeginInvoke(New Action(AddressOf back.cmdClose.PerformClick))
                           End Sub)
        ' The end dates left empty stay empty (NULL).
        Dim row As Object() = RentalSite.Rows("GRental", "SELECT EstimatePrice, EstimatePayed, State, EstimateEndDate, RealEndDate FROM Rental WHERE ArticleCode = ?", "500001").Single()
        Assert.Equal({25.0, 1, 2}, {CDbl(row(0)), CDbl(row(1)), CDbl(row(2))})
        Assert.True(IsDBNull(row(3)) AndAlso IsDBNull(row(4)), "end dates " & row(3).ToString() & " " & row(4).ToString())
    End Sub

    ''' <summary>Current rentals, Delete (confirmed): the selected rental leaves the database and the list.</summary>
    <Fact>
    Public Sub CurrentRentals_Delete_RemovesTheRental()
        RentArticle("500002")
        WithCurrentRentals(Sub(host, list)
                               Assert.True(host.Invoke(Function() list.cmdDelete.Visible AndAlso list.cmdDelete.Enabled))
                               StockData.ClickAndAnswerYes(host, list.cmdDelete)
                               host.WaitFor(Function() list.TDBGrid1.VisibleRows = 0)
                               Assert.Empty(RentalSite.Rows("GRental", "SELECT InternalRef FROM Rental WHERE ArticleCode = ?", "500002"))
                               host.Form.BeginInvoke(New Action(AddressOf list.cmdClose.PerformClick))
                           End Sub)
    End Sub

    ''' <summary>The program started as its users start it shows its login window.</summary>
    <Fact>
    Public Sub StartedAsAProgram_ShowsTheLoginWindow()
        ProgramRun.AssertShowsWindow("GUIGRental.exe", "TorvoZo.Logic 'Location'$")
    End Sub
End Class
