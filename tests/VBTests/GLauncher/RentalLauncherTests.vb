Imports System.IO
Imports GBasic
Imports DrariRia

''' <summary>
''' The sale screen's rental window through the launcher (GLauncher.exe DrariRia) in a rental
''' shop: a customer rents skis at the price group LOC, the launcher, as the sale screen, writes the
''' rental on the customer's badge; once the counter gave him article 100001, the rental is returned
''' without the badge, and the launcher then archives it paid.
''' </summary>
Public Class RentalLauncherTests
    Implements IDisposable

    Private ReadOnly Site As New RentalSite("S1")

    Public Sub New()
        Site.AddArticle("100001", "SKI", "160")
        Site.AddClient("1200CD678", "MARTIN")
        RentalSite.Run("GGClient", "UPDATE Client SET UpdateDate = ? WHERE CompanyCode = ? AND Code = ?", Now, RentalSite.Company, "1200CD678")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Site.Dispose()
    End Sub

    <Fact>
    Public Sub NewRental_ThenReturnWithoutBadge_ArchivesItPaid()
        Dim price As String
        Using New FrenchCulture()
            price = RentSkis()
        End Using
        Dim rented As List(Of Object()) = RentalSite.Rows("GRental", "SELECT ClientCode, BadgeNumber, TicketCode, PackagePriceGroup, EstimatePrice FROM Rental")
        Assert.Equal({"1200CD678|1200CD678|SKI|LOC|" & price}, rented.Select(Function(r) String.Join("|", r.Select(Function(v) CStr(v).Trim()))).ToArray())

        ' The counter gives the customer article 100001 for his rental (the rental terminal's part).
        Dim shop As GDrariRia = New GRentGlobal().GRent
        Assert.True(shop.SetArticleCode(New GBString(RentalSite.Company), New GBString("1200CD678"), New GBString("1200CD678"), New GBInteger(-1), New GBString("SKI"), New GBInteger(1), New GBString("100001"), True), shop.Error.ToString())
        ' Handed out yesterday at 9:00, returned today.
        RentalSite.Run("GRental", "UPDATE Rental SET StartDate = ?", Today.AddDays(-1).AddHours(9))
        Using New FrenchCulture()
            ReturnAll(WithoutBadge("100001"))
        End Using

        Assert.Empty(RentalSite.Rows("GRental", "SELECT ArticleCode FROM Rental"))
        Dim histo As List(Of Object()) = RentalSite.Rows("GRental", "SELECT ArticleCode, BadgeNumber, State, RealPayed FROM RentalHisto")
        Assert.Equal({"100001|1200CD678|1|1"}, histo.Select(Function(r) String.Join("|", r.Select(Function(v) CStr(v).Trim()))).ToArray())
        ' Priced to the return, by the site's rules (db/DrariRia Config, no discount rates) at SKI's 20 a day: the first
        ' day whole (9:00 is more than Coeff8HValue hours before EndHour 18:00, Coeff8H 1), no whole day between, the day of
        ' the return free until AdditionalHalfDayHour 13:00, whole after it (Coeff8H, Coeff12H, Coeff16H 1).
        Dim real As Object() = RentalSite.Rows("GRental", "SELECT RealEndDate, RealPrice FROM RentalHisto").Single()
        Dim returned As Date = CDate(real(0))
        Assert.Equal(Today, returned.Date)
        Assert.Equal(If(returned.ToString("HH:mm") <= "13:00", 20.0, 40.0), CDbl(real(1)))

        ' No badge coder here: Retour, which reads the badge, tells the error, and the launcher ends with its window.
        Using New FrenchCulture()
            GGCLient.GGCLientGlobal.GGC.Client = Nothing
            Dim launcher As New EntryLauncher("DrariRia")
            Dim main As frmMainRental = launcher.WaitForm(Of frmMainRental)()
            ' Clicked through the X server, as a user clicks: Mono drops an exception of a click made in code.
            Dim at As Drawing.Point = CType(main.Invoke(Function() main.cmdReturn.PointToScreen(New Drawing.Point(main.cmdReturn.Width \ 2, main.cmdReturn.Height \ 2))), Drawing.Point)
            Process.Start("xdotool", "mousemove " & at.X & " " & at.Y & " click 1").WaitForExit()
            MessageBoxes.Answer("Yes")
            Assert.NotEqual("", MessageBoxes.Answer("OK"))
            main.Invoke(Sub() main.Close())
            launcher.WaitForEnd()
        End Using
    End Sub

    ''' <summary>
    ''' Skis handed out yesterday as 100001 and exchanged today at the rental terminal for 100002:
    ''' the old article's row stays as stock with its real price. The paid return of 100002 settles
    ''' it (TerminateExchange), so a later Retour of the customer finds no exchange to count.
    ''' </summary>
    <Fact>
    Public Sub ExchangedArticle_PaidReturn_SettlesTheExchange()
        Site.AddArticle("100002", "SKI", "170")
        Dim shop As GDrariRia = New GRentGlobal().GRent
        Dim company As New GBString(RentalSite.Company)
        Dim customer As New GBString("1200CD678")
        ' No badge coder: the customer's code is the badge, its rentals have no division.
        Dim division As New GBInteger(-1)
        Dim exchanged As String = "SELECT RealPrice, RealPayed FROM Rental WHERE ArticleCode = '100001'"
        Using New FrenchCulture()
            RentSkis()
            Assert.True(shop.SetArticleCode(company, customer, customer, division, New GBString("SKI"), New GBInteger(1), New GBString("100001"), True), shop.Error.ToString())
            RentalSite.Run("GRental", "UPDATE Rental SET StartDate = ?", Today.AddDays(-1).AddHours(9))
            Assert.True(shop.ExchangeArticle(company, customer, customer, division, New GBString("100001"), New GBString("100002")), shop.Error.ToString())
            Dim price As Double = CDbl(RentalSite.Rows("GRental", exchanged).Single()(0))
            Assert.NotEqual(0.0, price)

            ReturnAll(WithoutBadge("100002"))
            Assert.Equal({price, 1.0}, RentalSite.Rows("GRental", exchanged).Single().Select(Function(v) CDbl(v)).ToArray())
            ' The replacing article ran from its start to the return.
            Dim replacing As Object() = RentalSite.Rows("GRental", "SELECT StartDate, RealEndDate FROM RentalHisto WHERE ArticleCode = '100002'").Single()
            Assert.Equal(Today, CDate(replacing(1)).Date)
            Assert.True(CDate(replacing(0)) <= CDate(replacing(1)))

            ' 100001 rented again: its Retour has no exchange to detail.
            Assert.True(shop.AddArticle(company, customer, customer, division, New GBString("100001"), True), shop.Error.ToString())
            Dim launcher As EntryLauncher = WithoutBadge("100001")
            Dim back As frmReturn = launcher.WaitForm(Of frmReturn)()
            Assert.False(CBool(back.Invoke(Function() back.cmdDetail.Visible)))
            ContractLauncher.Click(back, back.cmdCancel)
            launcher.WaitForEnd()
        End Using
    End Sub

    ''' <summary>
    ''' At a site with a badge coder (a GSD 370 TX, printer 1 of the machine, the keycard print
    ''' support BADGE of the customers' card system): the new rental is coded on the customer's
    ''' badge, the additional rental reads it back and adds boots; each return reads the badge and
    ''' codes it again with what is still out, and the last one archives both rentals paid.
    ''' </summary>
    <Fact>
    Public Sub NewRental_CodedOnTheBadge_IsReadBackByAdditionalRentalAndReturns()
        Dim system As List(Of Object()) = RentalSite.Rows("GGCardSystem", "SELECT ViewSupportCode FROM CardSystem WHERE CompanyCode = ? AND Code = 2", RentalSite.Company)
        If system.Count = 0 Then RentalSite.Run("GGCardSystem", "INSERT INTO CardSystem (CompanyCode, Code, Label, DefaultCardType, WriteClientId) VALUES (?, 2, 'Cartes à clé', 4, 0)", RentalSite.Company)
        RentalSite.Run("GGCardSystem", "UPDATE CardSystem SET ViewSupportCode = 'BADGE' WHERE CompanyCode = ? AND Code = 2", RentalSite.Company)
        RentalSite.Run("GGClient", "UPDATE ClientConfig SET CardSystemCode = 2 WHERE CompanyCode = ?", RentalSite.Company)
        RentalSite.Run("GData", "INSERT INTO Support (CompanyCode, Code, Label) VALUES (?, 'BADGE', 'Badge')", RentalSite.Company)
        RentalSite.Run("GData", "INSERT INTO PrintSupport (CompanyCode, Support_Code, SupportType, PrinterCode, PrinterSource) VALUES (?, 'BADGE', 2, '1', '10')", RentalSite.Company)
        File.WriteAllLines(Path.Combine(Site.Folder, "LocalIni", "GDevice.ini"), {"[Device]", "NumberOfPrinter=1", "[Printer1]", "Type=8", "Name=Badges", "Param=COM21,", "TimeOut=20"})
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "MODELLOCALINI", "GSD360.ini"), Path.Combine(Site.Folder, "LocalIni", "GSD360.ini"))
        Dim coder As New KeycardCoder()
        Environment.SetEnvironmentVariable("COM21", coder.Port.PortName)
        Try
            Assert.True(GBasicGlobal.GB.Init(True), GBasicGlobal.GB.Error.ToString())
            GDevice.GDeviceGlobal.GDev.LoadConfig()
            ' The rental library reads the company's customer settings once a process.
            GGCLient.GGCLientGlobal.GGC.CConfig.Find(New GBString(RentalSite.Company))
            Using New FrenchCulture()
                RentSkis()
                Dim rented As List(Of Object()) = RentalSite.Rows("GRental", "SELECT BadgeNumber, TicketCode FROM Rental")
                Assert.Equal({KeycardCoder.Chip & "-" & KeycardCoder.Uid & "|SKI"}, rented.Select(Function(r) String.Join("|", r.Select(Function(v) CStr(v).Trim()))).ToArray())

                ' The badge on the reader: the additional rental lists what it holds, and boots are added to it and paid.
                Dim launcher As EntryLauncher = OnBadge(Function(main) main.cmdAdditionnal)
                Dim rent As frmRental = launcher.WaitForm(Of frmRental)()
                Assert.Equal("SKI1", rent.Invoke(Function() rent.TDBGrid.Columns(0).CellText(0)))
                rent.Invoke(Sub() rent.GcmbPriceGroup.BoundText = "LOC")
                ContractLauncher.Click(rent, rent.cmdAdd)
                Dim article As frmRentArticle = launcher.WaitForm(Of frmRentArticle)()
                article.Invoke(Sub() article.GcmbArticle.BoundText = "BOOT1")
                ContractLauncher.Click(article, article.cmdOK)
                WaitFor(Function() CStr(rent.Invoke(Function() rent.TDBGrid.Columns(0).CellText(1))) = "BOOT1")
                ContractLauncher.Click(rent, rent.cmdOK)
                MessageBoxes.Answer("Yes")
                launcher.WaitForEnd()
                ' The badge's rental layer: the customer, then each division (number, state, stick, code).
                Dim customer As String = "09" & String.Concat(Text.Encoding.ASCII.GetBytes("1200CD678").Select(Function(b) b.ToString("X2")))
                Dim badge As Func(Of String) = Function() coder.Layers.Last(Function(l) l(1) = "28")(4)
                Assert.Equal(customer & "00010003534B49" & "01010004424F4F54", badge())

                ' The skis returned alone: the badge is coded again with the boots alone.
                launcher = OnBadge(Function(main) main.cmdReturn)
                Dim back As frmReturn = launcher.WaitForm(Of frmReturn)()
                back.Invoke(Sub() back.TDBGrid.SelectedRows.Add(0))
                ContractLauncher.Click(back, back.cmdReturn)
                ContractLauncher.Click(back, back.cmdOK)
                launcher.WaitForEnd()
                Assert.Equal(customer & "01010004424F4F54", badge())

                ' Then the boots, paid with the skis: the badge holds no rental, and Retour lists none.
                launcher = OnBadge(Function(main) main.cmdReturn)
                ReturnAll(launcher)
                Assert.Equal(customer, badge())
                launcher = OnBadge(Function(main) main.cmdReturn)
                back = launcher.WaitForm(Of frmReturn)()
                Assert.Equal("", back.Invoke(Function() back.TDBGrid.Columns(0).CellText(0)))
                ContractLauncher.Click(back, back.cmdOK)
                launcher.WaitForEnd()
            End Using
            Assert.Empty(RentalSite.Rows("GRental", "SELECT TicketCode FROM Rental"))
            Dim histo As List(Of Object()) = RentalSite.Rows("GRental", "SELECT BadgeNumber, TicketCode, RealPayed FROM RentalHisto ORDER BY TicketCode")
            Dim badgeNumber As String = KeycardCoder.Chip & "-" & KeycardCoder.Uid
            Assert.Equal({badgeNumber & "|BOOT|1", badgeNumber & "|SKI|1"}, histo.Select(Function(r) String.Join("|", r.Select(Function(v) CStr(v).Trim()))).ToArray())
        Finally
            GDevice.GTskPrinting.StopTskPrinting(True)
            coder.Dispose()
            RentalSite.Run("GData", "DELETE FROM PrintSupport WHERE CompanyCode = ? AND Support_Code = 'BADGE'", RentalSite.Company)
            RentalSite.Run("GData", "DELETE FROM Support WHERE CompanyCode = ? AND Code = 'BADGE'", RentalSite.Company)
            RentalSite.Run("GGClient", "UPDATE ClientConfig SET CardSystemCode = NULL WHERE CompanyCode = ?", RentalSite.Company)
            If system.Count = 0 Then
                RentalSite.Run("GGCardSystem", "DELETE FROM CardSystem WHERE CompanyCode = ? AND Code = 2", RentalSite.Company)
            Else
                RentalSite.Run("GGCardSystem", "UPDATE CardSystem SET ViewSupportCode = ? WHERE CompanyCode = ? AND Code = 2", system(0)(0), RentalSite.Company)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' As the sale screen, a new launcher (no customer chosen yet): the customer 1200CD678 rents skis
    ''' at the price group LOC, then OK; gives the whole euros of the price the window showed (a day
    ''' at 20, but a rental started late in the day runs into the next one).
    ''' </summary>
    Private Shared Function RentSkis() As String
        GGCLient.GGCLientGlobal.GGC.Client = Nothing
        Dim launcher As New EntryLauncher("DrariRia")
        Dim main As frmMainRental = launcher.WaitForm(Of frmMainRental)()
        ContractLauncher.Click(main, main.cmdRental)
        ' The customers' list (GWGC.ShowClient).
        Dim choice As Form = Nothing
        WaitFor(Function()
                    choice = Application.OpenForms.Cast(Of Form)().ToList().FirstOrDefault(Function(f) f.Controls.ContainsKey("lstItems") AndAlso FormHost.Shown(f))
                    Return choice IsNot Nothing
                End Function)
        Dim customers As ListBox = CType(choice.Controls("lstItems"), ListBox)
        choice.Invoke(Sub() customers.SelectedIndex = customers.FindString("1200CD678"))
        ContractLauncher.Click(choice, CType(choice.Controls("cmdOK"), Button))
        Dim rent As frmRental = launcher.WaitForm(Of frmRental)()
        rent.Invoke(Sub() rent.GcmbPriceGroup.BoundText = "LOC")
        ContractLauncher.Click(rent, rent.cmdAdd)
        Dim article As frmRentArticle = launcher.WaitForm(Of frmRentArticle)()
        article.Invoke(Sub() article.GcmbArticle.BoundText = "SKI1")
        ContractLauncher.Click(article, article.cmdOK)
        ' The rental is listed, its price in the total.
        Dim total As String = ""
        WaitFor(Function()
                    total = CStr(rent.Invoke(Function() rent.lblTotalPriceValue.Text))
                    Return Not total.StartsWith("0,00")
                End Function)
        ContractLauncher.Click(rent, rent.cmdOK)
        launcher.WaitForEnd()
        Return total.Split(","c)(0)
    End Function

    ''' <summary>A new launcher's rental window: Button clicked, and the badge put on the reader as it asks.</summary>
    Private Shared Function OnBadge(ByVal Button As Func(Of frmMainRental, Button)) As EntryLauncher
        GGCLient.GGCLientGlobal.GGC.Client = Nothing
        Dim launcher As New EntryLauncher("DrariRia")
        Dim main As frmMainRental = launcher.WaitForm(Of frmMainRental)()
        ContractLauncher.Click(main, Button(main))
        MessageBoxes.Answer("Yes")
        Return launcher
    End Function

    ''' <summary>A new launcher's Retour sans badge, for the badge that has Article rented.</summary>
    Private Shared Function WithoutBadge(ByVal Article As String) As EntryLauncher
        GGCLient.GGCLientGlobal.GGC.Client = Nothing
        Dim launcher As New EntryLauncher("DrariRia")
        Dim main As frmMainRental = launcher.WaitForm(Of frmMainRental)()
        ContractLauncher.Click(main, main.cmdReturnWithoutBadge)
        Dim search As frmReturnWithoutBadge = launcher.WaitForm(Of frmReturnWithoutBadge)()
        search.Invoke(Sub() search.GmskCode.Text = Article)
        ContractLauncher.Click(search, search.cmdOK)
        Return launcher
    End Function

    ''' <summary>In the return window the launcher shows: everything returned, then OK, and the launcher ends.</summary>
    Private Shared Sub ReturnAll(ByVal Launcher As EntryLauncher)
        Dim back As frmReturn = Launcher.WaitForm(Of frmReturn)()
        ContractLauncher.Click(back, back.cmdReturnAll)
        ContractLauncher.Click(back, back.cmdOK)
        Launcher.WaitForEnd()
    End Sub

    Private Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(30)
        Do Until Condition()
            If Now > limit Then Throw New TimeoutException()
            Threading.Thread.Sleep(100)
        Loop
    End Sub
End Class
