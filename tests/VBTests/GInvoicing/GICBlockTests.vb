' Runs a block contract's invoicing from follow-up to validated invoice against the test databases
' and checks the rows it writes, then drives the block settings dialog. The constructor recreates
' contract TIB with its two discount bands, a ticket and a customer, and Dispose removes them
' again. FollowUp is the shared first step of finding and generating the period's follow-up.
' OpenSettings, TypeTicket and OKShowsAnError are also used by the commission tests: they open a
' settings form on its own STA thread, type into its grid on that form's thread and answer the
' error box it may show.
Imports GBasic
Imports VBTests.InvoicingData

''' <summary>
''' A block contract customer's invoicing, as GUIInvoicing drives GICBlock: the follow-up of the
''' period (turnover, discount earned by blocks of turnover) and the discount invoice of its sales.
''' The contract gives 5 % up to 1000 of turnover and 10 % beyond.
''' </summary>
<Collection("GData")>
Public Class GICBlockTests
    Implements IDisposable

    ''' <summary>
    ''' A single shared instance for the whole class, initialised again by each test's constructor.
    ''' </summary>
    Private Shared ReadOnly ICB As GICBlock.GGICBlock = Block

    Public Sub New()
        SuiteFolders.Register()
        KeepConfig()
        Assert.True(ICB.init(Company), GBasicGlobal.GB.Error.ToString())
        SetSeason()
        Clean()
        ' Discount rows are deleted before the contract they name, then the contract is inserted
        ' again. Band 9901 runs up to 1000 at rate 5 and band 9902 up to 1000000 at rate 10.
        Exec(GD.GDCB, "DELETE FROM ContractDiscount WHERE Contract_Code='TIB'", "DELETE FROM Contract WHERE Code='TIB'",
             "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate) VALUES ('1','TIB','Bloc facturation',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP)",
             "INSERT INTO ContractDiscount (CompanyCode, InternalRef, Contract_Code, Label, TCurrency_CompanyCode, TCurrencyCode, MaximumPrice, Rate) VALUES ('1',9901,'TIB','Jusqu''à 1000','1','EUR',1000,5), ('1',9902,'TIB','Au-delà','1','EUR',1000000,10)")
        AddTax()
        AddTicket("TIB1", "Forfait journée")
        AddCustomer("TIB", GData.GDeclaration.EContractCUType.iContractBlock, "TIB")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreConfig()
        Clean()
        ' Only the contract rows are removed here; the rest of the data is left to Clean.
        Exec(GD.GDCB, "DELETE FROM ContractDiscount WHERE Contract_Code='TIB'", "DELETE FROM Contract WHERE Code='TIB'")
    End Sub

    Private Function FollowUp() As GICBlock.GContractFollowup
        Dim CF As New GICBlock.GContractFollowup()
        ' Both steps must succeed before any totals are read; on failure the message is the
        ' library's last error.
        Assert.True(ICB.FindContractFollowup(Company, New GBString("TIB"), CF), GBasicGlobal.GB.Error.ToString())
        Assert.True(CF.Generate(), GBasicGlobal.GB.Error.ToString())
        Return CF
    End Function

    <Fact>
    Public Sub DiscountInvoice_BillsTheSalesLessTheDiscount_AndOnceValidatedCountsAsInvoiced()
        AddSales("TIB1", New Date(2026, 1, 10), "TIB", "TIB1", 8, 100.0)
        Dim CF As GICBlock.GContractFollowup = FollowUp()
        ' 8 × 100 = 800 lies inside the first band, so the discount is 800 × 5 % = 40. Nothing is
        ' invoiced yet, and the rest is 800 − 40 = 760.
        Assert.Equal({800.0, 40.0, 0.0, 760.0}, {CF.TurnOver.Value, CF.Discount.Value, CF.DiscountInvoice.Value, CF.InvoiceRest.Value})

        CF.WithDiscount = True
        Dim nb As Short = 0
        ' WithDiscount makes the invoice carry the discount line. nb returns the count of invoices
        ' created, here exactly one.
        Assert.True(CF.AddNewInvoice(New GBDate(), New GBDate(New Date(2026, 1, 31)), New GBDate(New Date(2026, 2, 1)), Nothing, New GCollectionGBString(), GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate, nb), GBasicGlobal.GB.Error.ToString())
        Assert.Equal(1, nb)
        ' The sales line (IDType 0) comes first, then the discount as a single negative line of
        ' −40 (IDType 2).
        Assert.Equal({"Forfait journée|8|100|800|0", "Remise 5%|1|1|-40|2"}, Table(GI, "SELECT Label, Quantity, UnitPrice, Amount, IDType FROM InvoiceDetail D WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code='TIB') ORDER BY Num"))
        ' DetailAmount and InvoiceAmount are both 800 − 40 = 760, with the 40 kept apart as
        ' ContractDiscount.
        Assert.Equal({"1|1|760|40|760"}, Table(GI, "SELECT IType, Status, DetailAmount, ContractDiscount, InvoiceAmount FROM Invoice WHERE ContractCustomer_Code='TIB'"))

        Dim Invoice = GI.GetAllInvoices(CF.ContractCustomer).Single()
        Assert.True(CF.ValidateInvoice(Invoice, True), GBasicGlobal.GB.Error.ToString())
        Assert.Equal({"2"}, Table(GI, "SELECT Status FROM Invoice WHERE ContractCustomer_Code='TIB'"))
        ' Validation marks the sale both invoiced and discounted.
        Assert.Equal({"1|1"}, Table(GA, "SELECT BInvoice, BDiscount FROM SaleOperation WHERE CashState_InternalRef='TIB1'"))
        CF = FollowUp()
        ' A fresh follow-up now counts the 40 as invoiced discount and leaves no rest.
        Assert.Equal({40.0, 0.0}, {CF.DiscountInvoice.Value, CF.InvoiceRest.Value})
    End Sub

    <Fact>
    Public Sub Discount_TakesEachBlocksRate_OnTheTurnOverInsideIt()
        AddSales("TIB1", New Date(2026, 1, 10), "TIB", "TIB1", 10, 100.0, "TIB1", 5, 100.0)
        Dim CF As GICBlock.GContractFollowup = FollowUp()
        Assert.Equal(1500.0, CF.TurnOverForDiscount.Value)
        ' 1500 is split by the bands: 1000 at 5 % gives 50 and the 500 above gives 50 at 10 %, so
        ' the discount is 100. The comparison is to 6 decimal places.
        Assert.Equal(1000 * 0.05 + 500 * 0.1, CF.Discount.Value, 6)
    End Sub

    Private Shared Function WaitForm(Of T As Form)() As T
        Dim limit As Date = Now.AddSeconds(20)
        Do
            ' Polls the open forms every 50 ms for one of type T that FormHost reports as shown,
            ' and gives up with a TimeoutException after 20 s.
            Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) FormHost.Shown(x))
            If f IsNot Nothing Then Return f
            If Now > limit Then Throw New TimeoutException("no " & GetType(T).Name)
            Threading.Thread.Sleep(50)
        Loop
    End Function

    ''' <summary>Logs ADMIN in and opens the settings dialog that Show shows, on a thread of its own.</summary>
    Friend Shared Function OpenSettings(Of T As Form)(ByVal Show As Action(Of GData.GCashier), ByRef Dialog As Threading.Thread) As T
        Dim Cashier As GData.GCashier = Nothing, Desk As GData.GCashDesk = Nothing
        Assert.True(GD.Connect(Company, New GBString("ADMIN"), New GBString("ADMIN"), True, Cashier, Desk), GD.Error.ToString())
        ' The dialog runs on its own STA thread, as WinForms needs, so the test thread stays free
        ' to find the form and drive it. The caller gets the thread back through Dialog so it can
        ' Join it once the form closes.
        Dialog = New Threading.Thread(Sub() Show(Cashier))
        Dialog.SetApartmentState(Threading.ApartmentState.STA)
        Dialog.Start()
        Return WaitForm(Of T)()
    End Function

    <Fact>
    Public Sub Settings_BookTheDiscountOfATax_OnTheTicketChosenInTheList()
        ' The ticket gets tax TI20, so it can be offered for the TI20 row.
        Exec(GD, "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, Tax_CompanyCode, TaxCode) VALUES ('1','TIBR',1,1,'Remise bloc','1','TI20')")
        Dim dialog As Threading.Thread = Nothing
        Dim config As GICBlock.frmConfig = OpenSettings(Of GICBlock.frmConfig)(Sub(Cashier) ICB.ShowConfig(Cashier), dialog)
        ' The cashier clicks the ticket cell's button on the row of tax TI20.
        config.BeginInvoke(Sub()
                               ' BeginInvoke rather than Invoke: if the click opens the ticket
                               ' list modally, Invoke would not return until that list closed.
                               Dim grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid = config.ListBlock
                               For row As Integer = 0 To 99
                                   ' Only the first 100 rows are searched; if TI20 is not among
                                   ' them, the bookmark stays where it was.
                                   If grid.Columns(0).CellText(row) = "TI20" Then grid.Bookmark = row : Exit For
                               Next
                               ' Column 1's cell button is clicked by calling the grid's
                               ' non-public OnButtonClicked through reflection.
                               grid.GetType().GetMethod("OnButtonClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {1})
                           End Sub)
        Dim list As GICBlock.frmTicketList = WaitForm(Of GICBlock.frmTicketList)()
        Dim limit As Date = Now.AddSeconds(10)
        ' The list fills after it is shown, so the test waits up to 10 s for its first item before
        ' selecting one.
        Do Until CInt(list.Invoke(Function() list.ListTicket.Items.Count)) > 0 OrElse Now > limit
            Threading.Thread.Sleep(50)
        Loop
        list.Invoke(Sub()
                        ' The item coded TIBR1 ends up stored as ticket TIBR with minimum unit 1,
                        ' as the final assert shows.
                        list.ListTicket.SelectedItem = list.ListTicket.Items.Cast(Of GItem)().Single(Function(i) i.Code = "TIBR1")
                        list.cmdOK.PerformClick()
                    End Sub)
        config.Invoke(Sub() config.cmdOK.PerformClick())
        ' The dialog thread must end within 10 s, which shows that OK closed the settings.
        Assert.True(dialog.Join(10000))
        Assert.Equal({"1|TI20|TIBR|1"}, Table(GI, "SELECT CType, TaxCode, TicketCode, TicketMinUnit FROM AdjAccount WHERE CompanyCode='1' AND CType=1"))
    End Sub

    ''' <summary>The cashier types Text in the ticket cell of the row of tax Tax.</summary>
    Friend Shared Sub TypeTicket(ByVal Grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal Tax As String, ByVal Text As String)
        ' The same 100-row search as the click test, with the same fallback to the current row.
        For row As Integer = 0 To 99
            If Grid.Columns(0).CellText(row) = Tax Then Grid.Bookmark = row : Exit For
        Next
        Grid.Columns(1).Text = Text
        ' Update commits the typed text into the grid's row; until then it is only cell text.
        Grid.Update()
    End Sub

    ''' <summary>Clicks OK on the settings, then answers the error box it shows; False when it shows none, closing instead.</summary>
    Friend Shared Function OKShowsAnError(ByVal Config As Form, ByVal OK As Button, ByVal Dialog As Threading.Thread) As Boolean
        ' BeginInvoke, because a message box shown by the click would block an Invoke until it was
        ' answered.
        Config.BeginInvoke(Sub() OK.PerformClick())
        Dim box As Form = Nothing, limit As Date = Now.AddSeconds(20)
        ' Stops at the first shown MessageBoxForm, when the dialog thread ends because the form
        ' closed, or after 20 s.
        Do While box Is Nothing AndAlso Dialog.IsAlive AndAlso Now < limit
            Threading.Thread.Sleep(50)
            box = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(f))
        Loop
        If box Is Nothing Then Return False
        ' Answers the box with its first button, then waits up to 20 s more for it to go away.
        box.Invoke(Sub() box.Controls.OfType(Of Button)().First().PerformClick())
        Do Until FormHost.Gone(box) OrElse Now > limit.AddSeconds(20)
            Threading.Thread.Sleep(50)
        Loop
        Return True
    End Function

    ''' <summary>A ticket typed too long to store fails its row: the error shows and the dialog stays open, even though a later row's ticket was stored.</summary>
    <Fact>
    Public Sub Settings_ATicketTooLongToStore_IsShownAsAnError_AndTheCorrectedOneIsSaved()
        Exec(GD, "INSERT INTO Tax (CompanyCode, Code, Label) VALUES ('1','TI10','TVA 10')")
        Dim dialog As Threading.Thread = Nothing
        Dim config As GICBlock.frmConfig = OpenSettings(Of GICBlock.frmConfig)(Sub(Cashier) ICB.ShowConfig(Cashier), dialog)
        config.Invoke(Sub()
                          ' TIREMISEBLOC01 is the too-long ticket. TI10's ticket TIBR01 is valid
                          ' and gets stored even though OK then fails.
                          TypeTicket(config.ListBlock, "TI20", "TIREMISEBLOC01")
                          TypeTicket(config.ListBlock, "TI10", "TIBR01")
                      End Sub)
        Assert.True(OKShowsAnError(config, config.cmdOK, dialog))
        config.Invoke(Sub()
                          ' After the correction, OK must close the dialog and both rows hold
                          ' ticket TIBR with minimum unit 1.
                          TypeTicket(config.ListBlock, "TI20", "TIBR01")
                          config.cmdOK.PerformClick()
                      End Sub)
        Assert.True(dialog.Join(10000))
        Assert.Equal({"TI10|TIBR|1", "TI20|TIBR|1"}, Table(GI, "SELECT TaxCode, TicketCode, TicketMinUnit FROM AdjAccount WHERE CompanyCode='1' AND CType=1 ORDER BY TaxCode"))
    End Sub
End Class
