Imports System.IO
Imports GBasic

''' <summary>
''' The kiosk (090) on company 90's catalogue: price group KPG sells the day pass DAY (40, then 35
''' for each more day) with the hands-free card CARD linked to it (2, plus a deposit of 3); its
''' cashier K1 sells on the cash desks KT01 (its configuration's) and KT02. The program is started
''' as the kiosk starts it (mono SkiBadgeNet.exe with its command line) and its keys go through
''' the X server (xdotool).
''' </summary>
<Collection("GData")>
Public Class KioskTests
    Implements IDisposable

    Private ReadOnly Folder As String = Path.Combine(SuiteFolders.DataFolder, "DB", "90")
    ''' <summary>The kiosk's configuration file, named by CONFIG: on the command line.</summary>
    Private ReadOnly Config As String = Path.Combine(Path.GetTempPath(), "kiosk-90.ini")

    ''' <summary>Removes company 90's catalogue, at the start and at the end.</summary>
    Private Shared ReadOnly Clean As String() = {
            "DELETE FROM Company WHERE Code='90'", "DELETE FROM Cashier WHERE CompanyCode='90'", "DELETE FROM CashDesk WHERE CompanyCode='90'",
            "DELETE FROM Calendar WHERE CompanyCode='90'", "DELETE FROM PeriodType WHERE CompanyCode='90'", "DELETE FROM TGroup WHERE CompanyCode='90'",
            "DELETE FROM PriceGroup WHERE CompanyCode='90'", "DELETE FROM Ticket WHERE CompanyCode='90'", "DELETE FROM GroupTicket WHERE Group_CompanyCode='90'",
            "DELETE FROM Price WHERE PriceGroup_CompanyCode='90'", "DELETE FROM LinkTicket WHERE PriceGroup_CompanyCode='90'"}

    Public Sub New()
        ContractLauncher.GeneralData(Clean)
        ContractLauncher.GeneralData(
            "INSERT INTO Company (Code, Name) VALUES ('90', 'Kiosque')",
            "INSERT INTO Cashier (CompanyCode, Code, Name, Password) VALUES ('90', 'K1', 'Borne', 'K1')",
            "INSERT INTO CashDesk (CompanyCode, Code, Label, CashDeskModel_Code) VALUES ('90', 'KT01', 'Borne 1', 'KM'), ('90', 'KT02', 'Borne 2', 'KM')",
            "INSERT INTO Calendar (CompanyCode, Code, Type, Label, PeriodType_Code) VALUES ('90', 'KC', 1, 'Saison', 'HS')",
            "INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('90', 'KC', 1, 'HS', 'Haute saison')",
            "INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('90', 'EGTCTICKET', 'KG', 'Borne')",
            "INSERT INTO PriceGroup (CompanyCode, Code, Label, Type, Group_CompanyCode, Group_Type, Group_Code, Calendar_CompanyCode, Calendar_Code, Calendar_Type) VALUES ('90', 'KPG', 'Borne', 0, '90', 'EGTCTICKET', 'KG', '90', 'KC', 1)",
            "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label) VALUES ('90', 'DAY', 1, 7, 'Forfait jour'), ('90', 'CARD', 1, 1, 'Carte mains libres')",
            "INSERT INTO GroupTicket (Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('90', 'EGTCTICKET', 'KG', '90', 'DAY', 1)",
            "INSERT INTO Price (PriceGroup_CompanyCode, PriceGroup_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Calendar_CompanyCode, Calendar_Code, Calendar_Type, PeriodType_Code, Currency_CompanyCode, Currency_Code, Price, MoreUnitPrice) VALUES ('90', 'KPG', '90', 'DAY', 1, '90', 'KC', 1, 'HS', '1', 'EUR', 40, 35)",
            "INSERT INTO LinkTicket (PriceGroup_CompanyCode, PriceGroup_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, LinkTicket_CompanyCode, LinkTicket_Code, LinkTicket_MinUnit, LinkType, LinkPrice, Amount, OnlyDepotAllowed, IsHidden) VALUES ('90', 'KPG', '90', 'DAY', 1, '90', 'CARD', 1, 0, 2, 5, 1, 0)")
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        WriteConfig("K1")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
        File.Delete(Config)
        StockData.Execute("GDta", "DELETE FROM ""order"" WHERE OrderID IN ('K90A','K90B')")
        ContractLauncher.GeneralData(Clean)
    End Sub

    Private Sub WriteConfig(ByVal Password As String)
        File.WriteAllText(Config, "[Automat]" & vbLf & "Company=90" & vbLf & "User=K1" & vbLf & "Password=" & Password & vbLf &
                          "CashDesk=KT01" & vbLf & "PriceGroup=KPG" & vbLf & "PaymentType=CB" & vbLf)
    End Sub

    Private Shared Function StartKiosk(ByVal Arguments As String) As Process
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SkiBadgeNet.exe") & """ " & Arguments) With {.UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        info.EnvironmentVariables("LANG") = "fr_FR.UTF-8"
        Return Process.Start(info)
    End Function

    ''' <summary>Waits for a window of the kiosk not in Existing (then added to it).</summary>
    Private Shared Function NewKioskWindow(ByVal Existing As List(Of String)) As String
        Dim window As String = ProgramRun.NewWindow("^SkiBadgeNet$", Existing.ToArray())
        Assert.NotEqual("", window)
        Existing.Add(window)
        Threading.Thread.Sleep(500)
        Return window
    End Function

    Private Shared Sub Type(ByVal Window As String, ByVal Keys As String)
        Process.Start("timeout", "30 xdotool windowactivate --sync " & Window & " key " & Keys).WaitForExit()
    End Sub

    ''' <summary>The operations of the cash state file: type, ticket, quantity, amount, payment type.</summary>
    Private Function Operations(ByVal File As String) As String()
        Dim GSL As GSale.GGSale = New GSale.GSLGlobal().GSL
        Assert.True(GSL.Init(), GBasicGlobal.GB.Error.ToString())
        Assert.True(GSL.GetSCashStateFromFile(Path.Combine(Folder, File)), GBasicGlobal.GB.Error.ToString())
        Dim found As New List(Of String)
        Dim op As New GSale.GSOperation()
        Do While GSL.FindNextOperation(op)
            found.Add(CInt(op.OperationType) & " " & op.TicketCode.Value & " " & op.Quantity & " " & op.Amount.Value & " " & op.PaymentTypeCode.Value & " " & op.TransactionCode)
        Loop
        GSL.DisconnectSCashState()
        Return found.ToArray()
    End Function

    ''' <summary>
    ''' A cycle: two days of the pass are chosen and bought; the sale (the pass with its card and
    ''' its deposit) is recorded in the cash state of the cash desk forced on the command line, paid
    ''' in full; the next cycle shows the choice again and Quit ends the kiosk.
    ''' </summary>
    <Fact>
    Public Sub ACycleSellsThePassWithItsCard_OnTheForcedCashDesk()
        Dim existing As New List(Of String)(ProgramRun.Windows("^SkiBadgeNet$"))
        Using kiosk As Process = StartKiosk("CONFIG:""" & Config & """ CASHDESK:KT02 NOPRINT")
            Try
                Dim choice As String = NewKioskWindow(existing)
                Type(choice, "Tab Up")
                Type(choice, "Return")
                Type(NewKioskWindow(existing), "Escape")
                Assert.True(kiosk.WaitForExit(20000), "the kiosk did not end on Quit")
            Finally
                If Not kiosk.HasExited Then kiosk.Kill()
            End Try
        End Using
        Assert.Equal(New String() {"1  0 80  1", "2 DAY 2 75  1", "2 CARD 1 5  1", "3  0 80 CB 1"}, Operations("90-K1-KM-KT02.mdb"))
    End Sub

    ''' <summary>A cashier the kiosk can't log in stops the start with a message: no cash state is opened.</summary>
    <Fact>
    Public Sub AFailedLoginShowsTheErrorAndOpensNoCashState()
        WriteConfig("WRONG")
        Dim existing As New List(Of String)(ProgramRun.Windows("^SkiBadgeNet$"))
        Using kiosk As Process = StartKiosk("CONFIG:""" & Config & """")
            Try
                Type(NewKioskWindow(existing), "Return")
                Assert.True(kiosk.WaitForExit(20000), "the kiosk did not end after the message")
            Finally
                If Not kiosk.HasExited Then kiosk.Kill()
            End Try
        End Using
        Assert.False(Directory.Exists(Folder))
    End Sub

    ''' <summary>
    ''' The reservation window on the kiosk started for company 90: a web order of the back office
    ''' not yet gone into a cash state can be produced, by its confirmation number (DTA) or its order
    ''' number (web shop); one already produced, or an unknown number, can't.
    ''' </summary>
    <Fact>
    Public Sub OnlyAReservationNotYetProducedCanBeProduced()
        Assert.True(GDta.GGDta.Init(), GBasicGlobal.GB.Error.ToString())
        Assert.True(GDta.GGDta.ExecuteQuery("DELETE FROM [Order] WHERE OrderID IN ('K90A','K90B')"))
        Assert.True(GDta.GGDta.ExecuteQuery("INSERT INTO [Order] (OrderID, ConfirmationNumber, AccountingDate) VALUES ('K90A','C90A',NULL), ('K90B','C90B','20250110')"))
        Dim cfg As New GAutomat.GConfigAutomat With {.CompanyCode = "90", .UserCode = "K1", .Password = "K1", .CashDeskCode = "KT01", .PriceGroupCode = "KPG"}
        SkiBadgeNet.GGlobal.Aut = New GAutomat.GAut()
        Assert.True(SkiBadgeNet.GGlobal.Aut.Init(False, False, cfg), SkiBadgeNet.GGlobal.Aut.GetLastError())
        Using host As New FormHost(Function() New SkiBadgeNet.frmReservation())
            Dim frm As SkiBadgeNet.frmReservation = CType(host.Form, SkiBadgeNet.frmReservation)
            Dim Lookup As Func(Of Boolean, String, Boolean) = Function(WebShop, Number) host.Invoke(Function()
                                                                                                     frm.optWebShopReservationNumber.Checked = WebShop
                                                                                                     frm.txtConfirmationNumber.Text = Number
                                                                                                     frm.cmdGetReservation.PerformClick()
                                                                                                     Return frm.cmdProduce.Enabled
                                                                                                 End Function)
            Assert.True(Lookup(False, "C90A"))
            Assert.False(Lookup(False, "C90B"))
            Assert.Contains("eRESERVATION_ALREADY_PRODUCED", host.Invoke(Function() frm.txtDisplay.Text))
            Assert.False(Lookup(False, "K90A"))
            Assert.True(Lookup(True, "K90A"))
        End Using
    End Sub
End Class
