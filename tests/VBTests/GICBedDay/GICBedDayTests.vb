' Drives the bed-day contract follow-up and invoicing through GGICBedDay against rows that each
' test rebuilds. The constructor resets the config, season and tables. It then records for
' customer TIBD one sale of the forfait ticket (2 × 50) and two bed-day operations (3 × 20 on 10
' January, 2 × 20 tomorrow). Dispose restores the config and removes these rows. FollowUp finds
' and generates the follow-up, and Lines flattens its night details so each test compares plain
' strings. Every total the tests expect comes from these operations: turnover 100 + 60 + 40 = 200,
' of which the nights make 100.
Imports GBasic
Imports VBTests.InvoicingData

''' <summary>
''' A bed-day contract customer's follow-up and invoicing, as GUIInvoicing drives GICBedDay (login:
''' Init; mdiBedDayContract and the reports: FindContractFollowup, Generate; invoicing:
''' AddNewInvoice, ValidateInvoice). The hotel TIBD bought a 100 forfait and declared nights
''' (bed-day operations) on 10 January and for tomorrow, 20 a night.
''' </summary>
<Collection("GData")>
Public Class GICBedDayTests
    Implements IDisposable

    ''' <summary>One for the process, as the invoicing program holds it.</summary>
    Private Shared ReadOnly ICBD As New GICBedDay.GGICBedDay()
    ''' <summary>
    ''' Computed per test instance from the clock, so the third night is always one day ahead and
    ''' stays out of what can be invoiced now.
    ''' </summary>
    Private ReadOnly Tomorrow As Date = Today.AddDays(1)

    Public Sub New()
        SuiteFolders.Register()
        KeepConfig()
        ' The shared instance is initialised again by each test's constructor; a failure reports
        ' the library's last error.
        Assert.True(ICBD.Init(Company), GBasicGlobal.GB.Error.ToString())
        SetSeason()
        Clean()
        CleanGroups()
        ' The contract row is kept in GD.BraleDor, not in GD, and is deleted and inserted again
        ' rather than assumed absent.
        Exec(GD.BraleDor, "DELETE FROM Contract WHERE Code='TIBD'",
             "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, PriceGroup_CompanyCode, PriceGroup_Code, NumberOfDay, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit, SixDays) " &
             "VALUES ('1','TIBD','Hôtel des Cimes',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,'1','PG1',6,'1','TIBD1',1,1)")
        AddTax()
        AddTicket("TIBD1", "Nuitée")
        AddTicket("TIBD2", "Forfait")
        AddCustomer("TIBD", GData.GDeclaration.EContractCUType.ECCBedDay, "TIBD")
        ' The cash state TIBD1 is inserted before the operations that name it.
        Exec(GA, "INSERT INTO CashState (CompanyCode, InternalRef, UserCode, AccountingDate, Status) VALUES ('1','TIBD1','ADMIN','2026-01-10',0)")
        AddOperation(1, GSale.GDeclaration.EOperation.EOPTicket, New Date(2026, 1, 10, 9, 0, 0), "TIBD2", 2, 50)
        AddOperation(2, GSale.GDeclaration.EOperation.EOPBedDay, New Date(2026, 1, 10, 18, 30, 0), "TIBD1", 3, 20)
        ' Tomorrow.AddHours(18) gives 18:00 tomorrow, the time the second follow-up line shows.
        AddOperation(3, GSale.GDeclaration.EOperation.EOPBedDay, Tomorrow.AddHours(18), "TIBD1", 2, 20)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreConfig()
        Clean()
        CleanGroups()
        Exec(GD.BraleDor, "DELETE FROM Contract WHERE Code='TIBD'")
    End Sub

    Private Shared Sub CleanGroups()
        Exec(GD, "DELETE FROM ContractCustomerGroup WHERE ContractCustomer_Code='TIBD'", "DELETE FROM GroupTicket WHERE Group_Code='TIG'", "DELETE FROM TGroup WHERE Code='TIG'")
    End Sub

    ''' <summary>An operation of the cash state TIBD1 for TIBD, as the sale side records it.</summary>
    Private Shared Sub AddOperation(ByVal Ref As Integer, ByVal Type As GSale.GDeclaration.EOperation, ByVal OpDate As Date, ByVal Ticket As String, ByVal Quantity As Integer, ByVal Price As Double)
        ' The invariant culture writes prices with a dot and dates as yyyy-MM-dd HH:mm:ss on any
        ' machine. Amount is Quantity × Price (3 × 20 = 60 for the first night), Difference is 0,
        ' the tax rate is 20 and the voucher is "V" plus the reference.
        Exec(GA, String.Format(Globalization.CultureInfo.InvariantCulture,
             "INSERT INTO SaleOperation (CompanyCode, CashState_InternalRef, InternalRef, OperationType, OperationDate, TicketCompanyCode, TicketCode, TicketMinUnit, TicketUsage, TicketPrice, TicketQuantity, Amount, Difference, RateTax, PriceGroupCompanyCode, PriceGroupCode, ContractCustomerCode, Voucher) " &
             "VALUES ('1','TIBD1',{0},{1},'{2:yyyy-MM-dd HH:mm:ss}','1','{3}',1,1,{4},{5},{6},0,20,'1','PG1','TIBD','V{0}')", Ref, CInt(Type), OpDate, Ticket, Price, Quantity, Quantity * Price))
    End Sub

    ''' <summary>The follow-up as GUIInvoicing's FindFollowup gets it: typed as GInvoicing's abstract follow-up.</summary>
    Private Function FollowUp() As GICBedDay.GContractFollowup
        Dim CF As GInvoicing.GAbstractContractFollowup = New GICBedDay.GContractFollowup()
        ' Generate must follow FindContractFollowup, because the turnover totals and detail lists
        ' are read from what it builds.
        Assert.True(ICBD.FindContractFollowup(Company, New GBString("TIBD"), CF), GBasicGlobal.GB.Error.ToString())
        Assert.True(CF.Generate(), GBasicGlobal.GB.Error.ToString())
        Assert.Equal("TIBD Hôtel des Cimes", CF.Contract.Code.Value & " " & CF.Contract.Label.Value)
        Return CType(CF, GICBedDay.GContractFollowup)
    End Function

    Private Shared Function Lines(ByVal CF As GICBedDay.GContractFollowup) As String()
        ' One string per night: the date to the minute, the group code (empty when the customer
        ' isn't invoiced by group), the quantity, the amount and the amount invoiced.
        Return CF.DTurnOverDetails.Select(Function(d) String.Format(Globalization.CultureInfo.InvariantCulture, "{0:yyyy-MM-dd HH:mm}|{1}|{2}|{3}|{4}", d.OpDate.Value, d.Group_Code.Value, d.Quantity, d.Amount.Value, d.AmountInvoice.Value)).ToArray()
    End Function

    <Fact>
    Public Sub FollowUp_ListsTheNights_AndLeavesTheNightsToComeOutOfTheRestToInvoiceNow()
        Dim CF As GICBedDay.GContractFollowup = FollowUp()
        Assert.Equal({"2026-01-10 18:30||3|60|0", Tomorrow.ToString("yyyy-MM-dd") & " 18:00||2|40|0"}, Lines(CF))
        ' TurnOver 200 counts the ticket sale and both nights, while DTurnOver 100 counts only the
        ' nights. InvoiceRest 200 is everything not yet invoiced, and InvoiceRestNow 160 leaves
        ' out tomorrow's 40.
        Assert.Equal({200.0, 100.0, 200.0, 160.0}, {CF.TurnOver.Value, CF.DTurnOver.Value, CF.InvoiceRest.Value, CF.InvoiceRestNow.Value})
    End Sub

    <Fact>
    Public Sub Invoice_BillsTheSalesAndTheNights_AndOnceValidatedTheNightsCountAsInvoiced()
        Dim CF As GICBedDay.GContractFollowup = FollowUp()
        Dim nb As Short = 0
        ' Makes an invoice up to 31 January, dated 1 February in fixed date mode; nb returns how
        ' many invoices were made.
        Assert.True(CF.AddNewInvoice(New GBDate(), New GBDate(New Date(2026, 1, 31)), New GBDate(New Date(2026, 2, 1)), Nothing, New GCollectionGBString(), GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate, nb), GBasicGlobal.GB.Error.ToString())
        Assert.Equal(1, nb)
        ' The single invoice is for 200, the whole turnover, tomorrow's night included.
        Assert.Equal({"0|1|200"}, Table(GI, "SELECT IType, Status, InvoiceAmount FROM Invoice WHERE ContractCustomer_Code='TIBD'"))

        ' The invoice to validate is read back from the invoicing database; the follow-up is then
        ' generated afresh to see the effect.
        Assert.True(CF.ValidateInvoice(GI.GetAllInvoices(CF.ContractCustomer).Single(), True), GBasicGlobal.GB.Error.ToString())
        CF = FollowUp()
        Assert.Equal({"2026-01-10 18:30||3|60|60", Tomorrow.ToString("yyyy-MM-dd") & " 18:00||2|40|40"}, Lines(CF))
        ' Once validated, each night's amount is invoiced in full, so both rests fall to 0 while
        ' DTurnOver stays 100.
        Assert.Equal({100.0, 0.0, 0.0}, {CF.DTurnOver.Value, CF.InvoiceRest.Value, CF.InvoiceRestNow.Value})
    End Sub

    <Fact>
    Public Sub CustomerInvoicedByGroup_GetsTheGroupOfEachNight_AndNotTheNightsOutsideItsGroups()
        Exec(GD, "INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('1','EGTCINVOICE','TIG','Hébergement')",
             "INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('1','1','EGTCINVOICE','TIG','1','TIBD1',1)",
             "INSERT INTO ContractCustomerGroup (CompanyCode, ContractCustomer_Code, Group_Code) VALUES ('1','TIBD','TIG')",
             "UPDATE ContractCustomer SET InvoicingWithGroup=1 WHERE Code='TIBD'")
        ' A fourth bed-day operation on 11 January uses ticket TIBD2, which group TIG doesn't
        ' hold, so it appears in no line and adds nothing to DTurnOver.
        AddOperation(4, GSale.GDeclaration.EOperation.EOPBedDay, New Date(2026, 1, 11, 18, 0, 0), "TIBD2", 1, 20)
        Dim CF As GICBedDay.GContractFollowup = FollowUp()
        Assert.Equal({"2026-01-10 18:30|TIG|3|60|0", Tomorrow.ToString("yyyy-MM-dd") & " 18:00|TIG|2|40|0"}, Lines(CF))
        Assert.Equal(100.0, CF.DTurnOver.Value)
    End Sub

    <Fact>
    Public Sub FollowUp_IsNotFound_WhenTheBedDayContractIsMissing()
        ' Only the contract is removed and the customer stays; FindContractFollowup is then
        ' expected to return False.
        Exec(GD.BraleDor, "DELETE FROM Contract WHERE Code='TIBD'")
        Dim CF As GInvoicing.GAbstractContractFollowup = New GICBedDay.GContractFollowup()
        Assert.False(ICBD.FindContractFollowup(Company, New GBString("TIBD"), CF))
    End Sub
End Class
