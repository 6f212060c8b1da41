Imports System.IO
Imports System.Threading
Imports GBasic

Partial Public Class KioskTests
    ''' <summary>
    ''' The kiosk's cashier K1 is no administrator: with company 90 run under the dongle, the
    ''' dongle (absent here) refuses the login, as in the suite's other logins, and the kiosk stops
    ''' after its messages with no cash state opened.
    ''' </summary>
    <Fact>
    Public Sub ACompanyWithTheDongle_RefusesTheKiosksCashier()
        ContractLauncher.GeneralData("UPDATE Company SET WithDongle=1 WHERE Code='90'")
        Dim existing As New List(Of String)(ProgramRun.Windows("^(SkiBadgeNet|GBasic)$"))
        Using kiosk As Process = StartKiosk("CONFIG:""" & Config & """")
            Try
                For Each box As String In {"dongle", "Aut.Init"}
                    Dim window As String = ProgramRun.NewWindow("^(SkiBadgeNet|GBasic)$", existing.ToArray())
                    Assert.NotEqual("", window)
                    existing.Add(window)
                    Thread.Sleep(500)
                    Type(window, "Return")
                    ' The press closes the box before xdotool releases the key: unreleased, it would repeat into the next test's windows.
                    Process.Start("xdotool", "keyup Return").WaitForExit()
                Next
                Assert.True(kiosk.WaitForExit(20000), "the kiosk did not end after the messages")
            Finally
                If Not kiosk.HasExited Then kiosk.Kill()
                ContractLauncher.GeneralData("UPDATE Company SET WithDongle=NULL WHERE Code='90'")
            End Try
        End Using
        Assert.False(Directory.Exists(Folder))
    End Sub

    ''' <summary>
    ''' Réservation › a web order found › Produce: the order's tickets (its lines in the client
    ''' database) are sold in the kiosk's cash state and the order is marked produced (AccountingDate).
    ''' </summary>
    <Fact>
    Public Sub Produce_SellsTheOrdersTickets_AndMarksTheOrderProduced()
        Assert.True(GDta.GGDta.Init(), GBasicGlobal.GB.Error.ToString())
        Assert.True(GDta.GGDta.ExecuteQuery("DELETE FROM [Order] WHERE OrderID='K90C'"))
        Assert.True(GDta.GGDta.ExecuteQuery("INSERT INTO [Order] (OrderID, ConfirmationNumber) VALUES ('K90C','C90C')"))
        StockData.Execute("GGClient", "DELETE FROM SOCurrentOrder WHERE CompanyCode='90'", "DELETE FROM CurrentOrder WHERE CompanyCode='90'",
                          "INSERT INTO CurrentOrder (CompanyCode, Code, ExternalRef) VALUES ('90', 'O90', 'C90C')",
                          "INSERT INTO SOCurrentOrder (CompanyCode, Order_Code, InternalRef, TicketCompanyCode, TicketCode, TicketMinUnit, TicketUsage, TicketPrice, Quantity, Amount) VALUES ('90', 'O90', 1, '90', 'DAY', 1, 1, 40, 2, 80)")
        Try
            Dim cfg As New GAutomat.GConfigAutomat With {.CompanyCode = "90", .UserCode = "K1", .Password = "K1", .CashDeskCode = "KT01", .PriceGroupCode = "KPG", .PaymentTypeCode = "CB"}
            SkiBadgeNet.GGlobal.Cfg = cfg
            SkiBadgeNet.GGlobal.Aut = New GAutomat.GAut()
            Dim aut As GAutomat.GAut = SkiBadgeNet.GGlobal.Aut
            Assert.True(aut.Init(False, False, cfg) AndAlso aut.OpenCashDesk() AndAlso aut.InitSale(), aut.GetLastError())
            ' The sale loop as Main runs it, its windows worked as the customer does.
            Dim cycle As New Thread(AddressOf SkiBadgeNet.GCycle.DoCycle)
            cycle.SetApartmentState(ApartmentState.STA)
            cycle.Start()
            Dim choice As SkiBadgeNet.frmKiosk = ContractLauncher.WaitForm(Of SkiBadgeNet.frmKiosk)()
            ContractLauncher.Click(choice, choice.cmdReservation)
            Dim reservation As SkiBadgeNet.frmReservation = ContractLauncher.WaitForm(Of SkiBadgeNet.frmReservation)()
            reservation.Invoke(Sub()
                                   reservation.txtConfirmationNumber.Text = "C90C"
                                   reservation.cmdGetReservation.PerformClick()
                               End Sub)
            ContractLauncher.Click(reservation, reservation.cmdProduce)
            choice = ContractLauncher.WaitForm(Of SkiBadgeNet.frmKiosk)()
            ContractLauncher.Click(choice, choice.cmdQuit)
            Assert.True(cycle.Join(30000), "the sale loop did not end")
            aut.EndSale()
            Assert.Contains("2 DAY 2 80  1", Operations("90-K1-KM-KT01.mdb"))
            Assert.Equal("1", StockData.Scalar("GDta", "SELECT COUNT(*) FROM ""order"" WHERE OrderID='K90C' AND AccountingDate IS NOT NULL"))
        Finally
            StockData.Execute("GGClient", "DELETE FROM SOCurrentOrder WHERE CompanyCode='90'", "DELETE FROM CurrentOrder WHERE CompanyCode='90'")
            Assert.True(GDta.GGDta.ExecuteQuery("DELETE FROM [Order] WHERE OrderID='K90C'"))
        End Try
    End Sub
End Class
