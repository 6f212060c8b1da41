' Builds a ride contract customer and checks what the shared ride invoicing object bills for it.
' The constructor creates a day ticket, a season calendar, a sale price group and a valuation
' price group, and four rides on two cards. Only the valuation group has a price, and the contract
' links the sale group to it. Each test builds a fresh follow-up with FollowUp, makes an invoice
' with NewInvoice and compares the invoice tables with the expected rows. Dispose puts the
' settings back first, then deletes child rows before their parents in each database.
Imports GBasic
Imports VBTests.InvoicingData

''' <summary>
''' A ride contract customer's invoicing, as GUIInvoicing drives GICRide: the passages of the
''' cards it pays for (its invoicing filters) priced in the contract's valuation price group, one
''' line a day a card rode (day mode), and rides already invoiced left out of the next invoice.
''' </summary>
<Collection("GData")>
Public Class GICRideTests
    Implements IDisposable

    ''' <summary>One for the process, as the invoicing program holds it: each new one becomes the shared one, uninitialised.</summary>
    Private Shared ReadOnly ICR As New GICRide.GGICRide()

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup runs before every test and Dispose
    ''' runs after it.
    ''' </summary>
    Public Sub New()
        SuiteFolders.Register()
        ' The settings are copied before Init runs, so that RestoreConfig can also undo what Init
        ' writes.
        KeepConfig()
        Assert.True(ICR.Init(Company), GBasicGlobal.GB.Error.ToString())
        SetSeason()
        ' Clean runs before the inserts so rows left by a run that stopped before Dispose cannot
        ' add to the invoices or amounts the tests count.
        Clean()
        AddTax()
        ' Worked case: card TISN1 rides twice on 10 January and once on 11 January, which is two
        ' days at the TIRV price of 30. The period ends at 23:59:59, so rides late on 30 April
        ' still fall inside it, and TISN2's ride is there only to be left out.
        Exec(GD, "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, Tax_CompanyCode, TaxCode) VALUES ('1','TIR1',1,1,'Forfait jour','1','TI20')",
             "INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('1','EGTCTICKET','TIRG','Forfaits passage')",
             "INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('1','1','EGTCTICKET','TIRG','1','TIR1',1)",
             "INSERT INTO Calendar (CompanyCode, Code, Type, Label) VALUES ('1','TIRC',1,'Saison')",
             "INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1','TIRC',1,'TIRP','Haute')",
             "INSERT INTO Period (CompanyCode, Calendar_Code, Calendar_Type, StartDate, EndDate, PeriodType_Code) VALUES ('1','TIRC',1,'2025-12-01','2026-04-30 23:59:59','TIRP')",
             "INSERT INTO PriceGroup (CompanyCode, Code, Label, Group_CompanyCode, Group_Type, Group_Code, Calendar_CompanyCode, Calendar_Code, Calendar_Type) VALUES " &
             "('1','TIRS','Vente passage','1','EGTCTICKET','TIRG','1','TIRC',1), ('1','TIRV','Valorisation passage','1','EGTCTICKET','TIRG','1','TIRC',1)",
             "INSERT INTO Price (PriceGroup_CompanyCode, PriceGroup_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, Calendar_CompanyCode, Calendar_Code, Calendar_Type, PeriodType_Code, Currency_CompanyCode, Currency_Code, Price, MoreUnitPrice) VALUES " &
             "('1','TIRV','1','TIR1',1,'1','TIRC',1,'TIRP','1','EUR',30,0)",
             "INSERT INTO AccessRide (PermissionId, SerialNumber, RideDate) VALUES ('TIP-1','TISN1','2026-01-10 09:00'), ('TIP-1','TISN1','2026-01-10 14:00'), ('TIP-1','TISN1','2026-01-11 10:00'), ('TIP-2','TISN2','2026-01-10 11:00')")
        ' These tables are emptied before the insert because neither Clean nor the shared helpers
        ' touch this base. The link row maps sale group TIRS to TIRV, which is why lines carry
        ' PriceGroup_Code TIRV and price 30 although the filter names TIRS.
        Exec(GD.SYSALIXRide, "DELETE FROM ContractPriceGroupLink WHERE Contract_Code='TIR'", "DELETE FROM ContractPriceGroup WHERE Contract_Code='TIR'", "DELETE FROM Contract WHERE Code='TIR'",
             "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, InvoiceMode) VALUES ('1','TIR','Passages',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,1)",
             "INSERT INTO ContractPriceGroup (CompanyCode, Contract_Code, PriceGroup_CompanyCode, PriceGroup_Code) VALUES ('1','TIR','1','TIRS')",
             "INSERT INTO ContractPriceGroupLink (CompanyCode, Contract_Code, IPriceGroup_CompanyCode, IPriceGroup_Code, RPriceGroup_CompanyCode, RPriceGroup_Code) VALUES ('1','TIR','1','TIRS','1','TIRV')")
        ' The customer code and the contract code are both TIR, and its contract type is RIDE.
        AddCustomer("TIR", GData.GDeclaration.EContractCUType.RIDE, "TIR")
        ' The customer pays the passages of card TISN1 only.
        Exec(GA, "INSERT INTO InvoicingFilter (ContractCustomerCode, SalePriceGroup_CompanyCode, SalePriceGroup_Code, TicketCompanyCode, TicketCode, Usage, Voucher, SerialNumber, PermissionId) VALUES ('TIR','1','TIRS','1','TIR1',1,'VR1','TISN1','TIP-1')")
    End Sub

    ''' <summary>
    ''' RestoreConfig comes first so the settings go back even if a later delete fails its
    ''' assertion.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreConfig()
        Clean()
        ' Prices go before price groups, periods before period types and calendars, and group
        ' links before groups.
        Exec(GD, "DELETE FROM AccessRide WHERE PermissionId LIKE 'TIP%'", "DELETE FROM Price WHERE PriceGroup_Code LIKE 'TIR%'", "DELETE FROM PriceGroup WHERE Code LIKE 'TIR%'",
             "DELETE FROM Period WHERE Calendar_Code='TIRC'", "DELETE FROM PeriodType WHERE Calendar_Code='TIRC'", "DELETE FROM Calendar WHERE Code='TIRC'",
             "DELETE FROM GroupTicket WHERE Group_Code='TIRG'", "DELETE FROM TGroup WHERE Code='TIRG'")
        Exec(GA, "DELETE FROM InvoicingFilter WHERE ContractCustomerCode='TIR'")
        Exec(GD.SYSALIXRide, "DELETE FROM ContractPriceGroupLink WHERE Contract_Code='TIR'", "DELETE FROM ContractPriceGroup WHERE Contract_Code='TIR'", "DELETE FROM Contract WHERE Code='TIR'")
    End Sub

    ''' <summary>
    ''' Each call reads the follow-up again and regenerates it, so its amounts reflect invoices
    ''' validated since the previous call.
    ''' </summary>
    Private Function FollowUp() As GICRide.GContractFollowup
        Dim CF As New GICRide.GContractFollowup()
        Assert.True(ICR.FindContractFollowup(Company, New GBString("TIR"), CF), GBasicGlobal.GB.Error.ToString())
        Assert.True(CF.Generate(), GBasicGlobal.GB.Error.ToString())
        Return CF
    End Function

    ''' <summary>
    ''' nb receives the number of invoices the call created; EndDay is passed as both the second and
    ''' third date.
    ''' </summary>
    Private Function NewInvoice(ByVal CF As GICRide.GContractFollowup, ByVal EndDay As Date) As Short
        Dim nb As Short = 0
        Assert.True(CF.AddNewInvoice(New GBDate(), New GBDate(EndDay), New GBDate(EndDay), Nothing, New GCollectionGBString(), GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate, nb), GBasicGlobal.GB.Error.ToString())
        Return nb
    End Function

    <Fact>
    Public Sub RideInvoice_BillsEachDayTheCardRode_AtTheValuationPrice()
        Dim CF As GICRide.GContractFollowup = FollowUp()
        ' Worked case: 2 days × 30 = 60 of ride turnover, nothing invoiced yet, so the rest to
        ' invoice is 60.
        Assert.Equal({60.0, 0.0, 60.0}, {CF.RTurnOver.Value, CF.RTurnOverInvoice.Value, CF.InvoiceRest.Value})

        Assert.Equal(1, NewInvoice(CF, New Date(2026, 1, 31)))
        ' There is one line per day, not per ride: the two rides of 10 January give a single line
        ' of quantity 1.
        Assert.Equal({"TIR11|Passage - Forfait jour|1|30|30|TIRV", "TIR11|Passage - Forfait jour|1|30|30|TIRV"},
                     Table(GI, "SELECT Reference, Label, Quantity, UnitPrice, Amount, PriceGroup_Code FROM InvoiceDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code='TIR') ORDER BY Num"))
        ' The amounts include tax: 60 at 20 % is 50 plus 10 of tax.
        Assert.Equal({"5|1|60|10"}, Table(GI, "SELECT IType, Status, InvoiceAmount, TaxAmount FROM Invoice WHERE ContractCustomer_Code='TIR'"))
        ' Each detail line is linked to the card and permission it bills, and no line is linked to
        ' TISN2.
        Assert.Equal({"1|TISN1|TIP-1", "2|TISN1|TIP-1"}, Table(GI, "SELECT InvoiceDetail_Num, SerialNumber, PermissionId FROM InvoiceRide WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code='TIR') ORDER BY InvoiceDetail_Num"))
    End Sub

    <Fact>
    Public Sub ValidatedRides_AreInvoicedOnce()
        Dim CF As GICRide.GContractFollowup = FollowUp()
        Assert.Equal(1, NewInvoice(CF, New Date(2026, 1, 31)))
        ' Single also asserts that exactly one invoice exists for the customer.
        Dim Invoice = GI.GetAllInvoices(CF.ContractCustomer).Single()
        Assert.True(CF.ValidateInvoice(Invoice, True), GBasicGlobal.GB.Error.ToString())
        CF = FollowUp()
        ' After validation the 60 counts as invoiced, so the rest drops to 0.
        Assert.Equal({60.0, 60.0, 0.0}, {CF.RTurnOver.Value, CF.RTurnOverInvoice.Value, CF.InvoiceRest.Value})
        ' A ride of February on the same card; the next invoice bills it alone.
        Exec(GD, "INSERT INTO AccessRide (PermissionId, SerialNumber, RideDate) VALUES ('TIP-1','TISN1','2026-02-03 10:00')")
        ' Only the new ride is billed, 1 day × 30; the validated January rides are not billed
        ' again.
        Assert.Equal(1, NewInvoice(FollowUp(), New Date(2026, 2, 28)))
        ' The check relies on the February invoice's code sorting after the January one.
        Assert.Equal({"60", "30"}, Table(GI, "SELECT InvoiceAmount FROM Invoice WHERE ContractCustomer_Code='TIR' ORDER BY Code"))
    End Sub

    <Fact>
    Public Sub RenamedRideInvoice_KeepsItsRideLinks()
        Dim CF As GICRide.GContractFollowup = FollowUp()
        Assert.Equal(1, NewInvoice(CF, New Date(2026, 1, 31)))
        Dim Invoice = GI.GetAllInvoices(CF.ContractCustomer).Single()
        ' The new code keeps the first two characters of the old code and ends in 99999.
        Dim NewCode As New GBString(Left(Invoice.Code.Value, 2) & "99999")
        Assert.True(Invoice.ChangeCode(NewCode, True), GBasicGlobal.GB.Error.ToString())
        ' The ride links are looked up under the new code, so they must have moved with the
        ' invoice.
        Assert.Equal({"1|TISN1", "2|TISN1"}, Table(GI, "SELECT InvoiceDetail_Num, SerialNumber FROM InvoiceRide WHERE Invoice_Code='" & NewCode.Value & "' ORDER BY InvoiceDetail_Num"))
    End Sub
End Class
