' Exercises the accounts component for company 29 against sales made through GSale. Each test
' records a sale for a cashier, stops the desk on Day and loads that cash state into the accounts.
' It then finds cash states by day, invoices and unvalidates a customer's sales, or lists cash
' states whose sales have not yet been taken down from stock. The constructor and Dispose both
' clear company 29's sale, payment, invoice and cash-state rows, so each test starts from none.
' Belonging to the GData collection keeps these tests from running in parallel with that
' collection's other tests.
Imports System.IO
Imports GBasic

''' <summary>
''' The accounts of company 29: a cash state loaded from the sale side as 086 does after its
''' adjustment and read as 089 reads the day's cash states, a customer's sales invoiced and
''' unvalidated as 078's invoices do, and 013's stock adjustment of the sales.
''' </summary>
<Collection("GData")>
Public Class GAccountTests
    Implements IDisposable

    ''' <summary>
    ''' The cleanup and check queries hard-code '29' to match this company.
    ''' </summary>
    Private Shared ReadOnly Company As New GBString("29")
    Private ReadOnly GA As GAccount.GGAccount = New GAccount.GAGlobal().GA
    Private ReadOnly GSL As GSale.GGSale = New GSale.GSLGlobal().GSL
    Private ReadOnly Day As New GBDate(New Date(2025, 1, 15))

    Public Sub New()
        SuiteFolders.Register()
        Assert.True(GA.Init(Company), GBasicGlobal.GB.Error.ToString())
        Assert.True(GSL.Init())
        Clean()
    End Sub

    Private Sub Clean()
        ' Rows that name a sale operation (invoice links, extra info) are deleted before the sale
        ' operations, then the payments and cash states.
        For Each query As String In {"DELETE FROM SaleOperationInvoice WHERE SaleOperation_CompanyCode='29'", "DELETE FROM SaleMoreInfo WHERE SaleOperation_CompanyCode='29'",
                                     "DELETE FROM SaleOperation WHERE CompanyCode='29'", "DELETE FROM PaymentOperation WHERE CompanyCode='29'", "DELETE FROM CashState WHERE CompanyCode='29'"}
            Assert.True(GA.ExecuteQuery(query), GBasicGlobal.GB.Error.ToString())
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GSL.DisconnectSCashState()
        Clean()
        ' A DB\29 folder under the data folder is removed when present.
        Dim folder As String = Path.Combine(Path.Combine(SuiteFolders.DataFolder, "DB"), "29")
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
    End Sub

    ''' <summary>A stopped cash state of cashier User with one sale to Customer, loaded into the accounts.</summary>
    Private Function LoadCashState(ByVal User As String, ByVal Customer As String, ByVal Amount As Double) As GSale.GSCashState
        ' Opens a current cash state for the cashier on desk model M1; the sale is recorded into
        ' it and the desk is stopped on Day.
        Assert.True(GSL.CreateCurrentSCashState(Company, New GBString(User), New GBString("M1"), New GBString("05")), GBasicGlobal.GB.Error.ToString())
        GSaleTests.RecordSale(GSL, Customer, Amount)
        Assert.True(GSL.StopCashDesk(Day))
        Dim states As New GSale.GCollectionGSCashState()
        ' The collection is keyed by the internal reference, and states(1) below shows it is
        ' indexed from 1.
        states.Add(GSL.SCashState, GSL.SCashState.InternalRef.Value)
        GSL.DisconnectSCashState()
        Dim cashStates, sales, infos, payments As Integer
        Assert.True(GA.LoadSCashStates(states, False, cashStates, sales, infos, payments), GBasicGlobal.GB.Error.ToString())
        ' One cash state, one sale, one extra-info line and one payment come from the single
        ' recorded sale.
        Assert.Equal({1, 1, 1, 1}, {cashStates, sales, infos, payments})
        Return states(1)
    End Function

    Private Function Scalar(ByVal query As String) As Object
        Dim rs As GMDBResultSet = Nothing, nb As Integer
        Assert.True(GA.ExecuteQueryWithResult(query, rs, nb), GBasicGlobal.GB.Error.ToString())
        ' Returns only the first column of the current row; every query here yields a single row.
        Return rs.rdoColumns(0).Value
    End Function

    <Fact>
    Public Sub ALoadedCashState_IsFoundOnItsAccountingDay_WithItsSaleAndPayment()
        Dim scs As GSale.GSCashState = LoadCashState("U1", "CC1", 60)
        LoadCashState("U2", "CC1", 25)

        Dim found As New List(Of String)
        Dim cs As New GAccount.GCashState()
        ' The search carries 15:00 yet still matches states stopped on Day, so only the date
        ' counts; FindNextCashState continues with the plain Day.
        Dim more As Boolean = GA.FindFirstCashState(Company, New GBDate(Day.Value.AddHours(15)), cs)
        Do While more
            found.Add(cs.UserCode.Value & "/" & cs.PositionNumber)
            ' Status holds flags; masking with ECSAccounted checks that this one flag is set,
            ' whatever the others are.
            Assert.Equal(GSale.GDeclaration.ECashStateStatus.ECSAccounted, CType(cs.Status, GSale.GDeclaration.ECashStateStatus) And GSale.GDeclaration.ECashStateStatus.ECSAccounted)
            cs = New GAccount.GCashState()
            more = GA.FindNextCashState(Company, Day, cs)
        Loop
        ' Both cashiers' states are found, each at position 1.
        Assert.Equal("U1/1,U2/1", String.Join(",", found))
        Assert.False(GA.FindFirstCashState(Company, New GBDate(Day.Value.AddDays(1)), cs))

        ' The 60 charged to CC1 appears as a CB payment of that cash state.
        Assert.Equal(60.0, CDbl(Scalar("SELECT SUM(Amount) FROM PaymentOperation WHERE PaymentTypeCode='CB' AND CashState_InternalRef" & scs.InternalRef.VBtoSQLEgal())))
        Assert.Equal(2, CInt(Scalar("SELECT TicketQuantity FROM SaleOperation WHERE TicketCode='FORFAIT' AND CashState_InternalRef" & scs.InternalRef.VBtoSQLEgal())))
        Assert.Equal("FR", CStr(Scalar("SELECT Info FROM SaleMoreInfo WHERE MoreInfoCode='NAT' AND SaleOperation_CashStateRef" & scs.InternalRef.VBtoSQLEgal())))

        ' Loading a cash state again replaces what it brought.
        Dim again As New GSale.GCollectionGSCashState()
        again.Add(scs, scs.InternalRef.Value)
        Assert.True(GA.LoadSCashStates(again, False, 0, 0, 0, 0))
        ' Still 2 after scs is loaded again: its earlier rows were replaced, not added to.
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM SaleOperation WHERE CompanyCode='29'")))
        Assert.Equal(2, CInt(Scalar("SELECT COUNT(*) FROM PaymentOperation WHERE CompanyCode='29'")))
    End Sub

    <Fact>
    Public Sub AnInvoice_BillsItsCustomersSalesOfThePeriodOnce_AndUnvalidatingGivesThemBack()
        LoadCashState("U1", "CC1", 60)
        LoadCashState("U2", "CC2", 25)
        Dim invoice As New GBString("FA1")
        ' Bills CC1 from Day-1 to Day+1. Only U1's sale is to CC1, so exactly one sale gets
        ' BInvoice and one FA1 link is made.
        Assert.True(GA.InvoicingSaleOperation(Company, invoice, New GBDate(Day.Value.AddDays(-1)), New GBDate(Day.Value.AddDays(1)), New GBString(""), New GBString("CC1"), "", True), GBasicGlobal.GB.Error.ToString())
        Assert.Equal("CC1", CStr(Scalar("SELECT ContractCustomerCode FROM SaleOperation WHERE CompanyCode='29' AND BInvoice=1")))
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM SaleOperationInvoice WHERE Invoice_Code='FA1'")))
        ' A second invoice of the period finds nothing left to bill; one of another period, nothing either.
        Assert.True(GA.InvoicingSaleOperation(Company, New GBString("FA2"), New GBDate(Day.Value.AddDays(-1)), New GBDate(Day.Value.AddDays(1)), New GBString(""), New GBString("CC1"), "", True))
        Assert.True(GA.InvoicingSaleOperation(Company, New GBString("FA3"), New GBDate(Day.Value.AddDays(1)), New GBDate(Day.Value.AddDays(5)), New GBString(""), New GBString("CC2"), "", True))
        ' Still one link, so FA2 and FA3 added none.
        Assert.Equal(1, CInt(Scalar("SELECT COUNT(*) FROM SaleOperationInvoice WHERE SaleOperation_CompanyCode='29'")))

        ' Unvalidating FA1 clears the BInvoice flag and removes its links.
        Assert.True(GA.UnInvoicingSaleOperation(Company, invoice, True))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM SaleOperation WHERE CompanyCode='29' AND BInvoice=1")))
        Assert.Equal(0, CInt(Scalar("SELECT COUNT(*) FROM SaleOperationInvoice WHERE SaleOperation_CompanyCode='29'")))
    End Sub

    <Fact>
    Public Sub TheStockAdjustment_FindsTheCashStatesWhoseSalesAreNotTakenDown_UntilTheyAre()
        Dim scs As GSale.GSCashState = LoadCashState("U1", "CC1", 60)
        Dim owner As New GAccount.GCashState()
        ' The owner filter is desk model M1 with cashier U1, matching the cash state loaded above.
        owner.CashDeskModelCode.Value = "M1"
        owner.UserCode.Value = "U1"
        Dim list As GAccount.GCollectionGCashState = Nothing
        ' Asks for FORFAIT with 1 from Day to Day+1; U1's state has such sales, not yet taken
        ' down.
        Assert.True(GA.GetNotStoredCSList(Company, owner, New GBString("FORFAIT"), 1, Day, New GBDate(Day.Value.AddDays(1)), list))
        Assert.Equal(1, list.Count)
        Assert.True(list.ExistItem(scs.InternalRef.Value))
        owner.UserCode.Value = "U2"
        ' U2 has no cash state in this test, so the list comes back empty.
        Assert.True(GA.GetNotStoredCSList(Company, owner, New GBString("FORFAIT"), 1, Day, New GBDate(Day.Value.AddDays(1)), list))
        Assert.Equal(0, list.Count)

        owner.UserCode.Value = "U1"
        Assert.True(GA.GetNotStoredCSList(Company, owner, New GBString("FORFAIT"), 1, Day, New GBDate(Day.Value.AddDays(1)), list))
        ' Marks the first listed state's FORFAIT sales as taken down; the same query afterwards no
        ' longer lists it.
        Assert.True(GA.UpdateIsAlreadyStored(list(1), New GBString("FORFAIT"), 1, New GBBoolean(True), True))
        Assert.True(GA.GetNotStoredCSList(Company, owner, New GBString("FORFAIT"), 1, Day, New GBDate(Day.Value.AddDays(1)), list))
        Assert.Equal(0, list.Count)
    End Sub
End Class
