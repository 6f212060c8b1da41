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
        Using New FrenchCulture()
            RentSkis()
        End Using
        Dim rented As List(Of Object()) = RentalSite.Rows("GRental", "SELECT ClientCode, BadgeNumber, TicketCode, PackagePriceGroup, EstimatePrice FROM Rental")
        Assert.Equal({"1200CD678|1200CD678|SKI|LOC|20"}, rented.Select(Function(r) String.Join("|", r.Select(Function(v) CStr(v).Trim()))).ToArray())

        ' The counter gives the customer article 100001 for his rental (the rental terminal's part).
        Dim shop As GDrariRia = New GRentGlobal().GRent
        Assert.True(shop.SetArticleCode(New GBString(RentalSite.Company), New GBString("1200CD678"), New GBString("1200CD678"), New GBInteger(-1), New GBString("SKI"), New GBInteger(1), New GBString("100001"), True), shop.Error.ToString())
        Using New FrenchCulture()
            Dim launcher As New EntryLauncher("DrariRia")
            Dim main As frmMainRental = launcher.WaitForm(Of frmMainRental)()
            ContractLauncher.Click(main, main.cmdReturnWithoutBadge)
            Dim search As frmReturnWithoutBadge = launcher.WaitForm(Of frmReturnWithoutBadge)()
            search.Invoke(Sub() search.GmskCode.Text = "100001")
            ContractLauncher.Click(search, search.cmdOK)
            ReturnAll(launcher)
        End Using

        Assert.Empty(RentalSite.Rows("GRental", "SELECT ArticleCode FROM Rental"))
        Dim histo As List(Of Object()) = RentalSite.Rows("GRental", "SELECT ArticleCode, BadgeNumber, State, RealPayed FROM RentalHisto")
        Assert.Equal({"100001|1200CD678|1|1"}, histo.Select(Function(r) String.Join("|", r.Select(Function(v) CStr(v).Trim()))).ToArray())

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
    ''' At a site with a badge coder (a GSD 370 TX, printer 1 of the machine, the keycard print
    ''' support BADGE of the customers' card system): the new rental is coded on the customer's
    ''' badge, the additional rental reads it back, and the return reads the badge and archives it.
    ''' </summary>
    <Fact>
    Public Sub NewRental_CodedOnTheBadge_IsReadBackByAdditionalRentalAndReturn()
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

                ' The badge on the reader: the additional rental lists what it holds.
                Dim launcher As EntryLauncher = OnBadge(Function(main) main.cmdAdditionnal)
                Dim rent As frmRental = launcher.WaitForm(Of frmRental)()
                Assert.Equal("SKI1", rent.Invoke(Function() rent.TDBGrid.Columns(0).CellText(0)))
                ContractLauncher.Click(rent, rent.cmdCancel)
                launcher.WaitForEnd()

                launcher = OnBadge(Function(main) main.cmdReturn)
                ReturnAll(launcher)
            End Using
            Assert.Empty(RentalSite.Rows("GRental", "SELECT TicketCode FROM Rental"))
            Assert.Equal({KeycardCoder.Chip & "-" & KeycardCoder.Uid & "|SKI"}, RentalSite.Rows("GRental", "SELECT BadgeNumber, TicketCode FROM RentalHisto").Select(Function(r) String.Join("|", r.Select(Function(v) CStr(v).Trim()))).ToArray())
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

    ''' <summary>As the sale screen, a new launcher (no customer chosen yet): the customer 1200CD678 rents skis at the price group LOC, then OK.</summary>
    Private Shared Sub RentSkis()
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
        WaitFor(Function() CStr(rent.Invoke(Function() rent.lblTotalPriceValue.Text)).StartsWith("20,00"))
        ContractLauncher.Click(rent, rent.cmdOK)
        launcher.WaitForEnd()
    End Sub

    ''' <summary>A new launcher's rental window: Button clicked, and the badge put on the reader as it asks.</summary>
    Private Shared Function OnBadge(ByVal Button As Func(Of frmMainRental, Button)) As EntryLauncher
        GGCLient.GGCLientGlobal.GGC.Client = Nothing
        Dim launcher As New EntryLauncher("DrariRia")
        Dim main As frmMainRental = launcher.WaitForm(Of frmMainRental)()
        ContractLauncher.Click(main, Button(main))
        MessageBoxes.Answer("Yes")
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
