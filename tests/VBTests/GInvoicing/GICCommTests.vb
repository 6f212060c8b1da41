' Runs a commission contract's invoicing from follow-up to validated invoice and checks the
' invoice rows and the marks left on the sales, then drives the commission settings dialog. The
' constructor builds a calendar period covering the sale date, a contract with a 10 % rate for
' that period type, a customer and one sale; Dispose removes the calendar and contract rows. The
' settings test reuses the dialog helpers of GICBlockTests.
Imports GBasic
Imports VBTests.InvoicingData

''' <summary>
''' A commission contract customer's invoicing, as GUIInvoicing drives GICComm: the commission
''' earned on the list price of its sales at the rate of the contract's calendar period (10 %),
''' taken off the invoice of the sales, and the sales marked commissioned once it is validated.
''' </summary>
<Collection("GData")>
Public Class GICCommTests
    Implements IDisposable

    ''' <summary>One for the process, as the invoicing program holds it: each new one becomes the shared one, uninitialised.</summary>
    Private Shared ReadOnly ICC As New GICComm.GGICComm()

    Public Sub New()
        SuiteFolders.Register()
        KeepConfig()
        Assert.True(ICC.Init(Company), GBasicGlobal.GB.Error.ToString())
        SetSeason()
        Clean()
        AddTax()
        AddTicket("TIC1", "Forfait")
        ' Calendar TICC has one period type, TICP, and a period from 2025-12-01 to 2026-04-30
        ' 23:59:59 that contains the sale of 2026-01-10.
        Exec(GD, "INSERT INTO Calendar (CompanyCode, Code, Type, Label) VALUES ('1','TICC',7,'Commissions')",
             "INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1','TICC',7,'TICP','Saison')",
             "INSERT INTO Period (CompanyCode, Calendar_Code, Calendar_Type, StartDate, EndDate, PeriodType_Code) VALUES ('1','TICC',7,'2025-12-01','2026-04-30 23:59:59','TICP')")
        ' Child rows are deleted before the contract, then the contract is inserted again. It
        ' starts commissions on 2025-12-01 on calendar TICC, is tied to price group PG1, and gives
        ' rate 10 for period type TICP.
        Exec(GD.SYSALIXComm, "DELETE FROM ContractComm WHERE Contract_Code='TIC'", "DELETE FROM ContractPriceGroup WHERE Contract_Code='TIC'", "DELETE FROM Contract WHERE Code='TIC'",
             "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, StartCommDate, Calendar_CompanyCode, Calendar_Code) VALUES ('1','TIC','Commission',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,'2025-12-01','1','TICC')",
             "INSERT INTO ContractPriceGroup (CompanyCode, InternalRef, Contract_Code, PriceGroup_CompanyCode, PriceGroup_Code, PGType) VALUES ('1',9901,'TIC','1','PG1',1)",
             "INSERT INTO ContractComm (CompanyCode, InternalRef, Contract_Code, PeriodType_Code, DiscountRate) VALUES ('1',9901,'TIC','TICP',10)")
        AddCustomer("TIC", GData.GDeclaration.EContractCUType.iContractComm, "TIC")
        ' One sale: 8 tickets at 100 on 2026-01-10, inside the period.
        AddSales("TIC1", New Date(2026, 1, 10), "TIC", "TIC1", 8, 100.0)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreConfig()
        Clean()
        ' Period and period type rows go before the calendar they name.
        Exec(GD, "DELETE FROM Period WHERE Calendar_Code='TICC'", "DELETE FROM PeriodType WHERE Calendar_Code='TICC'", "DELETE FROM Calendar WHERE Code='TICC'")
        Exec(GD.SYSALIXComm, "DELETE FROM ContractComm WHERE Contract_Code='TIC'", "DELETE FROM ContractPriceGroup WHERE Contract_Code='TIC'", "DELETE FROM Contract WHERE Code='TIC'")
    End Sub

    Private Function FollowUp() As GICComm.GContractFollowup
        Dim CF As New GICComm.GContractFollowup()
        Assert.True(ICC.FindContractFollowup(Company, New GBString("TIC"), CF), GBasicGlobal.GB.Error.ToString())
        ' Both steps must succeed before any totals are read.
        Assert.True(CF.Generate(), GBasicGlobal.GB.Error.ToString())
        Return CF
    End Function

    <Fact>
    Public Sub CommissionInvoice_TakesTheRateOfThePeriodOffTheSales_AndValidationMarksThem()
        Dim CF As GICComm.GContractFollowup = FollowUp()
        ' Commission is 800 × 10 % = 80. Unlike the block discount, it does not lower InvoiceRest,
        ' which stays at the full 800.
        Assert.Equal({800.0, 80.0, 800.0}, {CF.TurnOver.Value, CF.MonthCommission.Value, CF.InvoiceRest.Value})

        CF.WithComm = True
        Dim nb As Short = 0
        ' WithComm makes the invoice carry the commission line; nb must come back as 1.
        Assert.True(CF.AddNewInvoice(New GBDate(), New GBDate(New Date(2026, 1, 31)), New GBDate(New Date(2026, 1, 31)), Nothing, New GCollectionGBString(), GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate, nb), GBasicGlobal.GB.Error.ToString())
        Assert.Equal(1, nb)
        ' The commission is taken off the sales: 800 − 80 = 720 for both DetailAmount and
        ' InvoiceAmount, with 80 as ContractDiscount.
        Assert.Equal({"1|1|720|80|720"}, Table(GI, "SELECT IType, Status, DetailAmount, ContractDiscount, InvoiceAmount FROM Invoice WHERE ContractCustomer_Code='TIC'"))
        Assert.Equal({"Forfait|8|100|800|0", "Surcommission 10%|1|1|-80|2"}, Table(GI, "SELECT Label, Quantity, UnitPrice, Amount, IDType FROM InvoiceDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code='TIC') ORDER BY Num"))

        Dim Invoice = GI.GetAllInvoices(CF.ContractCustomer).Single()
        Assert.True(CF.ValidateInvoice(Invoice, True), GBasicGlobal.GB.Error.ToString())
        ' Validation marks the sale both invoiced and discounted.
        Assert.Equal({"1|1"}, Table(GA, "SELECT BInvoice, BDiscount FROM SaleOperation WHERE CashState_InternalRef='TIC1'"))
        CF = FollowUp()
        ' A fresh follow-up counts both the turnover and the commission as invoiced.
        Assert.Equal({800.0, 80.0}, {CF.TurnOverInvoice.Value, CF.MonthCommissionInvoice.Value})
        ' A validated invoice is not recalculated: its lines stay.
        Assert.False(CF.CalculateInvoice(Invoice, True, False))
        Assert.Equal(2, Table(GI, "SELECT Num FROM InvoiceDetail WHERE Invoice_Code='" & Invoice.Code.Value & "'").Count)
    End Sub

    ''' <summary>A commission ticket typed too long to store fails: the error shows and the dialog stays open, even though the surcommission ticket after it was stored.</summary>
    <Fact>
    Public Sub Settings_ACommissionTicketTooLongToStore_IsShownAsAnError_AndTheCorrectedOneIsSaved()
        Dim dialog As Threading.Thread = Nothing
        ' ListCom holds the commission tickets and ListSurCom the surcommission ones; both are
        ' keyed by tax in column 0.
        Dim config As GICComm.frmConfig = GICBlockTests.OpenSettings(Of GICComm.frmConfig)(Sub(Cashier) ICC.ShowConfig(Cashier), dialog)
        config.Invoke(Sub()
                          ' TICOMMISSION01 is the too-long ticket, while TIC02 in the
                          ' surcommission list is valid.
                          GICBlockTests.TypeTicket(config.ListCom, "TI20", "TICOMMISSION01")
                          GICBlockTests.TypeTicket(config.ListSurCom, "TI20", "TIC02")
                      End Sub)
        Assert.True(GICBlockTests.OKShowsAnError(config, config.cmdOK, dialog))
        config.Invoke(Sub()
                          GICBlockTests.TypeTicket(config.ListCom, "TI20", "TIC01")
                          config.cmdOK.PerformClick()
                      End Sub)
        Assert.True(dialog.Join(10000))
        ' The commission row is stored as CType 2 and the surcommission row as CType 3. The
        ' suffixes 01 and 02 became minimum units 1 and 2 of ticket TIC.
        Assert.Equal({"2|TIC|1", "3|TIC|2"}, Table(GI, "SELECT CType, TicketCode, TicketMinUnit FROM AdjAccount WHERE CompanyCode='1' AND TaxCode='TI20' ORDER BY CType"))
    End Sub
End Class
