Imports GBasic
Imports GUIInvoicing
Imports VBTests.InvoicingData

''' <summary>
''' The follow-up of the bed-day, block, commission, reservation and ride contracts: each list of
''' the menu opens its customer's follow-up window (what is left to invoice), whose invoice button
''' makes the invoice of January under control. Customers TUC1 to TUC5, contracts of the same codes.
''' </summary>
Partial Public Class GUIInvoicingTests

    ''' <summary>Removes the contracts and the data around them that these tests enter (RemoveData calls it).</summary>
    Private Shared Sub RemoveContracts()
        Exec(GD.BraleDor, "DELETE FROM Contract WHERE Code='TUC1'")
        Exec(GD.GDCB, "DELETE FROM ContractDiscount WHERE Contract_Code='TUC2'", "DELETE FROM Contract WHERE Code='TUC2'")
        Exec(GD.SYSALIXComm, "DELETE FROM ContractComm WHERE Contract_Code='TUC3'", "DELETE FROM ContractPriceGroup WHERE Contract_Code='TUC3'", "DELETE FROM Contract WHERE Code='TUC3'")
        Exec(GD.RallaVel, "DELETE FROM Contract WHERE Code='TUC4'")
        Exec(New GGResource.GGRGlobal().GGR, "DELETE FROM Reservation WHERE Customer_Code='TUC4'")
        Exec(GD.SYSALIXRide, "DELETE FROM ContractPriceGroupLink WHERE Contract_Code='TUC5'", "DELETE FROM ContractPriceGroup WHERE Contract_Code='TUC5'", "DELETE FROM Contract WHERE Code='TUC5'")
        Exec(GI, "DELETE FROM InvoiceRide WHERE SerialNumber='TUSN1'")
        Exec(GA, "DELETE FROM InvoicingFilter WHERE ContractCustomerCode='TUC5'")
        Exec(GD, "DELETE FROM AccessRide WHERE PermissionId='TUP-1'", "DELETE FROM Price WHERE PriceGroup_Code LIKE 'TUK%'", "DELETE FROM PriceGroup WHERE Code LIKE 'TUK%'",
             "DELETE FROM Period WHERE Calendar_Code LIKE 'TUK%'", "DELETE FROM PeriodType WHERE Calendar_Code LIKE 'TUK%'", "DELETE FROM Calendar WHERE Code LIKE 'TUK%'",
             "DELETE FROM GroupTicket WHERE Group_Code='TUKG'", "DELETE FROM TGroup WHERE Code='TUKG'")
    End Sub

    ''' <summary>Opens the list from the menu, then the customer's follow-up from it (its Open button), once loaded.</summary>
    Private Shared Function OpenFollowUp(Of T As Form)(ByVal Menu As MenuItem, ByVal Customer As String) As T
        Main.Form.BeginInvoke(New Action(AddressOf Menu.PerformClick))
        Dim list As Form = Nothing
        Main.WaitFor(Function()
                         list = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Name.EndsWith("ContractList") AndAlso FormHost.Shown(f))
                         Return list IsNot Nothing
                     End Function, 20000)
        SelectRow(Main.Invoke(Function() CType(list.Controls.Find("List", True).Single(), C1.Win.C1TrueDBGrid.C1TrueDBGrid)), 0, Customer)
        Click(Main.Invoke(Function() CType(list.Controls.Find("cmdOpen", True).Single(), Button)))
        Return StockData.WaitForForm(Of T)(Main)
    End Function

    ''' <summary>The follow-up's amount left to invoice, as the window shows it.</summary>
    Private Shared Function LeftToInvoice(ByVal Mdi As Form) As String
        Return Main.Invoke(Function() Mdi.Controls.Find("lblFac", True).Single().Text)
    End Function

    ''' <summary>The window's invoice button, then the invoice of the period ending on 31 January (discount ticked for a block contract); the customer's invoices.</summary>
    Private Shared Function InvoiceFrom(ByVal Mdi As Form, ByVal Customer As String) As List(Of String)
        Dim fac As Button = Main.Invoke(Function() CType(Mdi.Controls.Find("cmdFac", True).Single(), Button))
        Assert.True(Main.Invoke(Function() fac.Enabled), "no invoice button")
        Click(fac)
        Dim f As frmNewInvoice = StockData.WaitForForm(Of frmNewInvoice)(Main)
        Main.Invoke(Sub()
                        f.mskDateEnd.Text = "31/01/2026"
                        f.mskInv.Text = "31/01/2026"
                        If f.chkDiscount.Visible Then f.chkDiscount.CheckState = CheckState.Checked
                    End Sub)
        Dim said As List(Of String) = ClickUntilClosed(Of frmNewInvoice)(f.cmdOK)
        Dim found As List(Of String) = Main.Invoke(Function() Invoices(Customer))
        Assert.True(found.Count = 1, String.Join(" / ", said))
        Return found
    End Function

    Private Shared Function Amount(ByVal Value As Double) As String
        Return GD.MainCurrency.FormatCurr(Value)
    End Function

    ''' <summary>
    ''' Bed-day contracts: a hotel that bought 2 forfaits of 50 and declared 3 nights of 20 on 10
    ''' January has 160 left to invoice, all of it invoiced.
    ''' </summary>
    <Fact>
    Public Sub Contracts_BedDayFollowUpThenInvoice()
        Exec(GD.BraleDor, "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, PriceGroup_CompanyCode, PriceGroup_Code, NumberOfDay, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, SixDays) " &
             "VALUES ('1','TUC1','Hôtel',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,'1','PG1',6,'1','TIUN',1,1)")
        AddTicket("TIUN", "Nuitée")
        AddCustomer("TUC1", GData.GDeclaration.EContractCUType.ECCBedDay, "TUC1")
        AddSales("TUC1", New Date(2026, 1, 10), "TUC1", "TIU1", 2, 50.0, "TIUN", 3, 20.0)
        Exec(GA, "UPDATE SaleOperation SET OperationType=" & CInt(GSale.GDeclaration.EOperation.EOPBedDay) & " WHERE CashState_InternalRef='TUC1' AND TicketCode='TIUN'")
        Dim mdi As mdiBedDayContract = OpenFollowUp(Of mdiBedDayContract)(GGlobal.mdiMainForm.mnuBedDay, "TUC1")
        Assert.Equal(Amount(160), LeftToInvoice(mdi))
        Assert.Equal({"0|1|160"}, InvoiceFrom(mdi, "TUC1"))
    End Sub

    ''' <summary>
    ''' Block contracts: 800 sold earns 5 % of discount (up to 1000), so 760 is left to invoice; the
    ''' invoice with the discount ticked bills 760.
    ''' </summary>
    <Fact>
    Public Sub Contracts_BlockFollowUpThenInvoice()
        AddBlockCustomer()
        Dim mdi As mdiBlockContract = OpenFollowUp(Of mdiBlockContract)(GGlobal.mdiMainForm.mnuBlockContract, "TUC2")
        Assert.Equal(Amount(760), LeftToInvoice(mdi))
        Assert.Equal({"1|1|760"}, InvoiceFrom(mdi, "TUC2"))
    End Sub

    ''' <summary>The block contract customer TUC2 (5 % of discount up to 1000 of turnover, 10 % beyond) and its 8 sales of 100 on 10 January.</summary>
    Private Shared Sub AddBlockCustomer()
        Exec(GD.GDCB, "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate) VALUES ('1','TUC2','Bloc',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP)",
             "INSERT INTO ContractDiscount (CompanyCode, InternalRef, Contract_Code, Label, TCurrency_CompanyCode, TCurrencyCode, MaximumPrice, Rate) VALUES ('1',9911,'TUC2','Jusqu''à 1000','1','EUR',1000,5), ('1',9912,'TUC2','Au-delà','1','EUR',1000000,10)")
        AddCustomer("TUC2", GData.GDeclaration.EContractCUType.iContractBlock, "TUC2")
        AddSales("TUC2", New Date(2026, 1, 10), "TUC2", "TIU1", 8, 100.0)
    End Sub

    ''' <summary>
    ''' Block contracts' follow-up report of the customers selected in the list: the work table
    ''' ContractFollowUp holds the turnover, the turnover for the discount, the discount and the rest to invoice.
    ''' </summary>
    <Fact>
    Public Sub Contracts_BlockFollowUpReport()
        AddBlockCustomer()
        Dim folder As String = StockData.NewReportFolder()
        Dim list As frmBlockContractList = OpenList(Of frmBlockContractList)(GGlobal.mdiMainForm.mnuBlockContract)
        SelectRow(list.List, 0, "TUC2")
        Click(list.cmdPrint)
        Dim p As frmPrintList = StockData.WaitForForm(Of frmPrintList)(Main)
        Main.Invoke(Sub()
                        p.GEPrintList.BoundText = "0"
                        p.cmdPrint.PerformClick()
                    End Sub)
        Assert.Equal({"TUC2;Client TUC2;800;800;40;760;0"}, StockData.Rows(StockData.WaitForReport(folder), "ContractFollowUp"))
    End Sub

    ''' <summary>
    ''' Commission contracts: 800 sold at 10 % of commission for the season leaves 720 to invoice,
    ''' the invoice of the sales.
    ''' </summary>
    <Fact>
    Public Sub Contracts_CommissionFollowUpThenInvoice()
        Exec(GD, "INSERT INTO Calendar (CompanyCode, Code, Type, Label) VALUES ('1','TUKC',7,'Commissions')",
             "INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1','TUKC',7,'TUKP','Saison')",
             "INSERT INTO Period (CompanyCode, Calendar_Code, Calendar_Type, StartDate, EndDate, PeriodType_Code) VALUES ('1','TUKC',7,'2025-12-01','2026-04-30 23:59:59','TUKP')")
        Exec(GD.SYSALIXComm, "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, StartCommDate, Calendar_CompanyCode, Calendar_Code) VALUES ('1','TUC3','Commission',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,'2025-12-01','1','TUKC')",
             "INSERT INTO ContractPriceGroup (CompanyCode, InternalRef, Contract_Code, PriceGroup_CompanyCode, PriceGroup_Code, PGType) VALUES ('1',9911,'TUC3','1','PG1',1)",
             "INSERT INTO ContractComm (CompanyCode, InternalRef, Contract_Code, PeriodType_Code, DiscountRate) VALUES ('1',9911,'TUC3','TUKP',10)")
        AddCustomer("TUC3", GData.GDeclaration.EContractCUType.iContractComm, "TUC3")
        AddSales("TUC3", New Date(2026, 1, 10), "TUC3", "TIU1", 8, 100.0)
        Dim mdi As mdiCommContract = OpenFollowUp(Of mdiCommContract)(GGlobal.mdiMainForm.mnuCommContract, "TUC3")
        Assert.Equal(Amount(720), LeftToInvoice(mdi))
        Assert.Equal({"0|1|720"}, InvoiceFrom(mdi, "TUC3"))
    End Sub

    ''' <summary>
    ''' Reservation contracts: reservations of 10 heads for 2 hours and 4 heads for 1 h 30 at 50 an
    ''' hour a head leave 1300 to invoice, billed in a down-payment invoice.
    ''' </summary>
    <Fact>
    Public Sub Contracts_ReservationFollowUpThenInvoice()
        Exec(GD.RallaVel, "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, CType, Price, Tax_CompanyCode, TaxCode, Duration, DurationUnit) VALUES ('1','TUC4','Groupes',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,1,50,'1','TI20',1,4)")
        AddCustomer("TUC4", GData.GDeclaration.EContractCUType.ECUTRContract, "TUC4")
        Exec(New GGResource.GGRGlobal().GGR, "INSERT INTO Reservation (CompanyCode, InternalRef, Customer_Code, StartDate, EndDate, GroupNumber) VALUES ('1',99011,'TUC4','2026-01-10 10:00','2026-01-10 12:00',10), ('1',99012,'TUC4','2026-01-15 14:00','2026-01-15 15:30',4)")
        Dim mdi As mdiReservationContract = OpenFollowUp(Of mdiReservationContract)(GGlobal.mdiMainForm.mnuReservation, "TUC4")
        Assert.Equal(Amount(1300), LeftToInvoice(mdi))
        Assert.Equal({"7|1|1300"}, InvoiceFrom(mdi, "TUC4"))
    End Sub

    ''' <summary>
    ''' Reservation contracts: moving down the list with the keys leaves only the row moved to
    ''' selected, so Open stays enabled.
    ''' </summary>
    <Fact>
    Public Sub Contracts_ReservationListSelectsOnlyTheRowMovedTo()
        Exec(GD.RallaVel, "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, CType, Price, Tax_CompanyCode, TaxCode, Duration, DurationUnit) VALUES ('1','TUC4','Groupes',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,1,50,'1','TI20',1,4)")
        AddCustomer("TUC4", GData.GDeclaration.EContractCUType.ECUTRContract, "TUC4")
        AddCustomer("TUC6", GData.GDeclaration.EContractCUType.ECUTRContract, "TUC4")
        Dim list As frmReservationContractList = OpenList(Of frmReservationContractList)(GGlobal.mdiMainForm.mnuReservation)
        SelectRow(list.List, 0, "TUC4")
        Main.Invoke(Sub() list.List.Focus())
        TypeInto(Main, "{DOWN}", list)
        Assert.Equal({"1", "True"}, Main.Invoke(Function() {CStr(list.List.SelectedRows.Count), CStr(list.cmdOpen.Enabled)}))
    End Sub

    ''' <summary>
    ''' Reservation contracts: the invoice column lists the invoices to validate of the company's
    ''' customer once searched, not those of another company's customer of the same code.
    ''' </summary>
    <Fact>
    Public Sub Contracts_ReservationListShowsTheCompanysInvoicesOnly()
        Exec(GD.RallaVel, "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, CType, Price, Tax_CompanyCode, TaxCode, Duration, DurationUnit) VALUES ('1','TUC4','Groupes',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,1,50,'1','TI20',1,4)")
        AddCustomer("TUC4", GData.GDeclaration.EContractCUType.ECUTRContract, "TUC4")
        Exec(GI, "INSERT INTO Invoice (CompanyCode, Code, IType, Status, ContractCustomer_CompanyCode, ContractCustomer_Code) VALUES ('1','TUF1',0,0,'1','TUC4'), ('2','TUF2',0,0,'2','TUC4')")
        Dim list As frmReservationContractList = OpenList(Of frmReservationContractList)(GGlobal.mdiMainForm.mnuReservation)
        Main.Invoke(Sub() list.CommandReset.PerformClick())
        SelectRow(list.List, 0, "TUC4")
        Assert.Equal("TUF1", Main.Invoke(Function() list.List.Columns(3).CellText(list.List.Bookmark).Trim()))
    End Sub

    ''' <summary>
    ''' Ride contracts: the card the customer pays for rode on 10 and 11 January; each day is
    ''' valued at 30, so 60 is left to invoice and billed.
    ''' </summary>
    <Fact>
    Public Sub Contracts_RideFollowUpThenInvoice()
        AddRideCustomer()
        Dim mdi As mdiRideContract = OpenFollowUp(Of mdiRideContract)(GGlobal.mdiMainForm.mnuRideContract, "TUC5")
        Assert.Equal(Amount(60), LeftToInvoice(mdi))
        Assert.Equal({"5|1|60"}, InvoiceFrom(mdi, "TUC5"))
    End Sub

    ''' <summary>The ride contract customer TUC5, whose card rode on 10 January (twice) and 11 January, each day valued at 30.</summary>
    Private Shared Sub AddRideCustomer()
        Exec(GD, "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, Tax_CompanyCode, TaxCode) VALUES ('1','TIUR',1,1,'Forfait jour','1','TI20')",
             "INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('1','EGTCTICKET','TUKG','Forfaits passage')",
             "INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('1','1','EGTCTICKET','TUKG','1','TIUR',1)",
             "INSERT INTO Calendar (CompanyCode, Code, Type, Label) VALUES ('1','TUKR',1,'Saison')",
             "INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1','TUKR',1,'TUKP','Haute')",
             "INSERT INTO Period (CompanyCode, Calendar_Code, Calendar_Type, StartDate, EndDate, PeriodType_Code) VALUES ('1','TUKR',1,'2025-12-01','2026-04-30 23:59:59','TUKP')",
             "INSERT INTO PriceGroup (CompanyCode, Code, Label, Group_CompanyCode, Group_Type, Group_Code, Calendar_CompanyCode, Calendar_Code, Calendar_Type) VALUES " &
             "('1','TUKS','Vente passage','1','EGTCTICKET','TUKG','1','TUKR',1), ('1','TUKV','Valorisation passage','1','EGTCTICKET','TUKG','1','TUKR',1)",
             "INSERT INTO Price (PriceGroup_CompanyCode, PriceGroup_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Calendar_CompanyCode, Calendar_Code, Calendar_Type, PeriodType_Code, Currency_CompanyCode, Currency_Code, Price, MoreUnitPrice) VALUES " &
             "('1','TUKV','1','TIUR',1,'1','TUKR',1,'TUKP','1','EUR',30,0)",
             "INSERT INTO AccessRide (PermissionId, SerialNumber, RideDate) VALUES ('TUP-1','TUSN1','2026-01-10 09:00'), ('TUP-1','TUSN1','2026-01-10 14:00'), ('TUP-1','TUSN1','2026-01-11 10:00')")
        Exec(GD.SYSALIXRide, "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, InvoiceMode) VALUES ('1','TUC5','Passages',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,1)",
             "INSERT INTO ContractPriceGroup (CompanyCode, Contract_Code, PriceGroup_CompanyCode, PriceGroup_Code) VALUES ('1','TUC5','1','TUKS')",
             "INSERT INTO ContractPriceGroupLink (CompanyCode, Contract_Code, IPriceGroup_CompanyCode, IPriceGroup_Code, RPriceGroup_CompanyCode, RPriceGroup_Code) VALUES ('1','TUC5','1','TUKS','1','TUKV')")
        AddCustomer("TUC5", GData.GDeclaration.EContractCUType.RIDE, "TUC5")
        Exec(GA, "INSERT INTO InvoicingFilter (ContractCustomerCode, SalePriceGroup_CompanyCode, SalePriceGroup_Code, TicketCompanyCode, TicketCode, Usage, Voucher, SerialNumber, PermissionId) VALUES ('TUC5','1','TUKS','1','TIUR',1,'VR1','TUSN1','TUP-1')")
    End Sub

    ''' <summary>
    ''' Ride contracts with a second currency (one unit of the main currency worth two of it): the
    ''' ride turnover of 60 reads 120 in the second currency.
    ''' </summary>
    <Fact>
    Public Sub Contracts_RideTurnOverInTheSecondCurrency()
        AddRideCustomer()
        Dim readConfiguration As Reflection.MethodInfo = GetType(GData.GGData).GetMethod("ReadConfiguration", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Exec(GD, "INSERT INTO TCurrency (CompanyCode, Code, Label, CodeAlpha, CodeIso, Format, SymbolFirst, WithBlank, CurrencyPrecision, BusinessRound, BusinessRoundRule, CurrencyType, ExchangeRate, PrincipalCurrency, SecondCurrency) " &
             "VALUES ('1','TUS','Seconde','TUS','TUS','#,##0.00',0,1,0.01,0.01,0,0,0.5,0,1)")
        Try
            ' Read again as the program's start reads it (the season set again, as the tests set it).
            Main.Invoke(Sub() readConfiguration.Invoke(GD, Nothing))
            SetSeason()
            Dim mdi As mdiRideContract = OpenFollowUp(Of mdiRideContract)(GGlobal.mdiMainForm.mnuRideContract, "TUC5")
            Assert.Equal(GD.SecondCurrency.FormatCurr(120), Main.Invoke(Function() mdi.lblRideTOSecond.Text))
        Finally
            Exec(GD, "DELETE FROM TCurrency WHERE Code='TUS'")
            Main.Invoke(Sub() readConfiguration.Invoke(GD, Nothing))
            SetSeason()
        End Try
    End Sub
End Class
