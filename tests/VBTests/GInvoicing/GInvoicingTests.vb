' Checks the general invoicing rules on block contract customers of contract TIS, together with
' lookups that must return False when their table is missing. The constructor initialises the
' shared block object, keeps the NullInvoice setting held in memory, and creates the tax, ticket
' TIS1 and customer TIS. Each test adds sales and payments through the InvoicingData helpers,
' builds a follow-up, makes an invoice and reads the resulting rows back. Tests that change
' process-wide state (NullInvoice, the invoice model, InitOK or a table name) put it back, in
' Dispose or in a Finally block.
Imports GBasic
Imports VBTests.InvoicingData

''' <summary>
''' The rules GInvoicing's follow-up and invoices rest on, whatever the contract kind (here a
''' block contract customer invoiced without its discount): what was paid at the sale is taken off
''' the rest to invoice and off the invoice, and an invoice of no amount is made only when the
''' invoicing settings allow it.
''' </summary>
<Collection("GData")>
Public Class GInvoicingTests
    Implements IDisposable

    ''' <summary>
    ''' This is the same object as InvoicingData.Block, so every class that uses Block shares its
    ''' state.
    ''' </summary>
    Private Shared ReadOnly ICB As GICBlock.GGICBlock = Block
    ''' <summary>
    ''' RestoreConfig only restores the Config table, so this in-memory value is kept here and
    ''' written back in Dispose.
    ''' </summary>
    Private ReadOnly NullInvoice As GInvoicing.GDeclaration.ENullInvoice

    Public Sub New()
        SuiteFolders.Register()
        KeepConfig()
        Assert.True(ICB.init(Company), GBasicGlobal.GB.Error.ToString())
        NullInvoice = GI.IConfig.NullInvoice
        SetSeason()
        Clean()
        ' The contract is deleted before it is inserted, so a row left by an interrupted run does
        ' not block the insert.
        Exec(GD.GDCB, "DELETE FROM Contract WHERE Code='TIS'", "INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate) VALUES ('1','TIS','Sans remise',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP)")
        AddTax()
        AddTicket("TIS1", "Forfait")
        AddCustomer("TIS", GData.GDeclaration.EContractCUType.iContractBlock, "TIS")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RestoreConfig()
        GI.IConfig.NullInvoice = NullInvoice
        Clean()
        Exec(GD.GDCB, "DELETE FROM Contract WHERE Code='TIS'")
    End Sub

    ''' <summary>
    ''' Code defaults to TIS; the price group tests pass TIP.
    ''' </summary>
    Private Function FollowUp(Optional ByVal Code As String = "TIS") As GICBlock.GContractFollowup
        Dim CF As New GICBlock.GContractFollowup()
        Assert.True(ICB.FindContractFollowup(Company, New GBString(Code), CF), GBasicGlobal.GB.Error.ToString())
        Assert.True(CF.Generate(), GBasicGlobal.GB.Error.ToString())
        Return CF
    End Function

    Private Function NewInvoice(ByVal CF As GICBlock.GContractFollowup) As Short
        Dim nb As Short = 0
        Assert.True(CF.AddNewInvoice(New GBDate(), New GBDate(New Date(2026, 1, 31)), New GBDate(New Date(2026, 1, 31)), Nothing, New GCollectionGBString(), GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate, nb), GBasicGlobal.GB.Error.ToString())
        Return nb
    End Function

    <Fact>
    Public Sub WhatWasPaidAtTheSale_IsTakenOffTheRestAndTheInvoice()
        ' Each sale line is given as ticket, quantity and price, here 8 × 100 = 800.
        AddSales("TIS1", New Date(2026, 1, 10), "TIS", "TIS1", 8, 100.0)
        AddSalePayment("TIS1", "TIS", 300)
        Dim CF As GICBlock.GContractFollowup = FollowUp()
        ' Worked case: 800 sold, 300 paid at the sale, so 800 − 300 = 500 is left to invoice.
        Assert.Equal({800.0, 300.0, 500.0}, {CF.TurnOver.Value, CF.SalePayment.Value, CF.InvoiceRest.Value})

        Assert.Equal(1, NewInvoice(CF))
        ' The 300 paid is held on the invoice and taken off its amount: 800 − 300 = 500.
        Assert.Equal({"0|800|300|300|500"}, Table(GI, "SELECT IType, DetailAmount, SalePayDetailAmount, SaleAmount, InvoiceAmount FROM Invoice WHERE ContractCustomer_Code='TIS'"))
        ' The payment detail copies the payment type and label created by AddSalePayment.
        Assert.Equal({"TICB|Carte|300"}, Table(GI, "SELECT PaymentTypeCode, Label, Amount FROM SalePaymentDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code='TIS')"))
    End Sub

    <Fact>
    Public Sub AnInvoiceOfNoAmount_IsMadeOnlyWhenTheSettingsAllowIt()
        AddSales("TIS1", New Date(2026, 1, 10), "TIS", "TIS1", 8, 100.0)
        ' The sale is paid in full, so the rest to invoice is 800 − 800 = 0.
        AddSalePayment("TIS1", "TIS", 800)
        ' Without ENISalePay among the flags, no invoice of no amount is made, and the count is 0.
        GI.IConfig.NullInvoice = GInvoicing.GDeclaration.ENullInvoice.ENICancel Or GInvoicing.GDeclaration.ENullInvoice.ENIFree
        Assert.Equal(0, NewInvoice(FollowUp()))
        Assert.Empty(Table(GI, "SELECT Code FROM Invoice WHERE ContractCustomer_Code='TIS'"))

        ' With ENISalePay alone, the fully paid sale gives an invoice of amount 0 that still shows
        ' the 800 sold and paid.
        GI.IConfig.NullInvoice = GInvoicing.GDeclaration.ENullInvoice.ENISalePay
        Assert.Equal(1, NewInvoice(FollowUp()))
        Assert.Equal({"800|800|0"}, Table(GI, "SELECT DetailAmount, SaleAmount, InvoiceAmount FROM Invoice WHERE ContractCustomer_Code='TIS'"))
    End Sub

    <Fact>
    Public Sub APriceGroupCustomer_IsInvoicedWhenNoPriceGroupIsExcluded()
        ' This second customer, of price group type, belongs to the same contract TIS.
        AddCustomer("TIP", GData.GDeclaration.EContractCUType.EGCFCUPriceGroup, "TIS")
        AddSales("TIP1", New Date(2026, 1, 10), "TIP", "TIS1", 2, 100.0)
        Assert.Equal(1, NewInvoice(FollowUp("TIP")))
        ' No payment was made, so the whole 2 × 100 = 200 is invoiced.
        Assert.Equal({"200|200"}, Table(GI, "SELECT DetailAmount, InvoiceAmount FROM Invoice WHERE ContractCustomer_Code='TIP'"))
    End Sub

    ''' <summary>Runs Work with GInvoicing1's table Name out of the way (renamed TIOff and Name), so that its queries fail.</summary>
    Private Shared Sub WithoutTable(ByVal Name As String, ByVal Work As Action)
        StockData.Execute("GInvoicing1", "ALTER TABLE " & Name & " RENAME TO TIOff" & Name)
        ' Finally renames the table back even when Work's assertion throws, so later tests still
        ' find it.
        Try
            Work()
        Finally
            StockData.Execute("GInvoicing1", "ALTER TABLE TIOff" & Name & " RENAME TO " & Name)
        End Try
    End Sub

    <Fact>
    Public Sub FindPayment_ReturnsFalseWhenTheLookupFails()
        ' With Payment renamed, the lookup query fails, and FindPayment must report that with
        ' False rather than throw.
        WithoutTable("Payment", Sub() Assert.False(GI.FindPayment(Company, New GBString("TI1"), New GInvoicing.GPayment())))
    End Sub

    <Fact>
    Public Sub Init_CalledAgainAfterItFailed_FailsAgain()
        Try
            WithoutTable("Config", Sub()
                                       ' The second Init checks that a failed first call does not
                                       ' leave GI reporting success.
                                       GInvoicing.GGlobal.InitOK = False
                                       Assert.False(GI.Init(Company))
                                       Assert.False(GI.Init(Company))
                                   End Sub)
        Finally
            GInvoicing.GGlobal.InitOK = False
            Assert.True(GI.Init(Company), GBasicGlobal.GB.Error.ToString())
        End Try
    End Sub

    <Fact>
    Public Sub RenamingAnInvoiceToAFreeCodeBelowTheCounter_LeavesTheCounterAsItIs()
        AddCustomer("TIP", GData.GDeclaration.EContractCUType.EGCFCUPriceGroup, "TIS")
        AddSales("TIS1", New Date(2026, 1, 10), "TIS", "TIS1", 8, 100.0)
        AddSales("TIP1", New Date(2026, 1, 10), "TIP", "TIS1", 2, 100.0)
        ' TIS is invoiced first, so TIP's invoice takes the next code from the counter.
        Assert.Equal(1, NewInvoice(FollowUp()))
        Dim CF As GICBlock.GContractFollowup = FollowUp("TIP")
        Assert.Equal(1, NewInvoice(CF))
        ' This is the counter held in memory; the check below expects the table to hold the same
        ' value after the rename.
        Dim Counter As String = GI.IConfig.IInvoiceCode.Value
        Dim Invoice As GInvoicing.GInvoice = GI.GetAllInvoices(CF.ContractCustomer).Single()
        ' The prefix plus 999 is taken as a free code below the counter.
        Assert.True(Invoice.ChangeCode(New GBString(Left(Invoice.Code.Value, 2) & "999"), True), GBasicGlobal.GB.Error.ToString())
        Assert.Equal({Counter}, Table(GI, "SELECT IInvoiceCode FROM Config WHERE CompanyCode='1'"))
    End Sub

    <Fact>
    Public Sub UpdatingOneAdjustmentAccount_LeavesTheCompanysOtherAccounts()
        Dim Accounts As New List(Of GInvoicing.GAdjAccount)
        ' Both accounts share the company and commission type and differ by tax code, with ticket
        ' TIK1 or TIK2 taken from the tax code's last character.
        For Each TaxCode As String In {"TIA1", "TIA2"}
            Dim Account As New GInvoicing.GAdjAccount
            Account.CompanyCode.Value = "1"
            Account.CType_Renamed = GInvoicing.GDeclaration.ECommissionType.ECTMonthCom
            Account.TaxCode.Value = TaxCode
            Account.TicketCode.Value = "TIK" & Right(TaxCode, 1)
            Account.TicketMinUnit = 1
            Assert.True(Account.AddNew(True), GBasicGlobal.GB.Error.ToString())
            Accounts.Add(Account)
        Next
        ' Only the first account changes, so TIA2 must keep TIK2 after the update.
        Accounts(0).TicketCode.Value = "TIK3"
        Assert.True(GI.IConfig.UpdateAdjAccount(Accounts(0), True), GBasicGlobal.GB.Error.ToString())
        Assert.Equal({"TIA1|TIK3", "TIA2|TIK2"}, Table(GI, "SELECT TaxCode, TicketCode FROM AdjAccount WHERE TaxCode LIKE 'TIA%' ORDER BY TaxCode"))
    End Sub

    <Fact>
    Public Sub SavingTheLoadedSettings_KeepsTheInvoiceModel()
        ' The model is written straight into the table so that FindConfig loads it and Update
        ' writes back what was loaded.
        StockData.Execute("GInvoicing1", "UPDATE Config SET IInvoiceModel='TIM'")
        Assert.True(GI.FindConfig(Company, GI.IConfig), GBasicGlobal.GB.Error.ToString())
        Assert.True(GI.IConfig.Update(True), GBasicGlobal.GB.Error.ToString())
        Assert.Equal({"TIM"}, Table(GI, "SELECT IInvoiceModel FROM Config WHERE CompanyCode='1'"))
        ' Only the in-memory value is cleared here; Dispose restores the table through
        ' RestoreConfig.
        GI.IConfig.IInvoiceModel.Value = ""
    End Sub

    <Fact>
    Public Sub InvoicingAdjustmentOperationsInItsOwnTransaction_ReturnsFalseWhenTheLookupFails()
        Dim Invoice As New GInvoicing.GInvoice()
        ' The invoice is given only its company, since the call is expected to fail on the missing
        ' table.
        Invoice.CompanyCode.Value = "1"
        WithoutTable("AdjustmentOperation", Sub() Assert.False(GInvoicing.GGlobal.MInvoice.InvoicingAdjustmentOperation(Invoice, True)))
    End Sub

    <Fact>
    Public Sub TwoInvoicesOfTheSameAmountAndDay_BothCountInTheHighestBalance()
        ' Both invoices have status 2, amount 100 and the same validation date; 200 is expected,
        ' so neither is dropped as a duplicate.
        Exec(GI, "INSERT INTO Invoice (CompanyCode, Code, Status, InvoiceAmount, ValidationDate, ContractCustomer_CompanyCode, ContractCustomer_Code) VALUES ('1','TI1',2,100,'2026-01-31','1','TIS')",
             "INSERT INTO Invoice (CompanyCode, Code, Status, InvoiceAmount, ValidationDate, ContractCustomer_CompanyCode, ContractCustomer_Code) VALUES ('1','TI2',2,100,'2026-01-31','1','TIS')")
        Dim RemainMax As New GBDouble
        Assert.True(GI.GetRemainMax(New GCodeAndCompany("TIS", "1"), RemainMax), GBasicGlobal.GB.Error.ToString())
        Assert.Equal(200.0, RemainMax.Value)
    End Sub

    <Fact>
    Public Sub TheDetailWalks_JoinEachLineToItsOwnCompanysInvoice()
        ' The code TIW exists in companies 1 and 2, but only company 1 has detail lines, so a join
        ' on code alone would report customer TIW.
        Exec(GI, "INSERT INTO Invoice (CompanyCode, Code, IType, Status, Adjustment, ContractCustomer_CompanyCode, ContractCustomer_Code) VALUES ('1','TIW',0,2,0,'1','TIS'),('2','TIW',0,2,0,'2','TIW')",
             "INSERT INTO InvoiceDetail (CompanyCode, Invoice_Code, Num, Quantity, UnitPrice, TaxRate, Amount, IDType) VALUES ('1','TIW',1,1,10,20,10,0)",
             "INSERT INTO InformationDetail (CompanyCode, Invoice_Code, IDType, Num, Quantity, UnitPrice, TaxRate, Amount, Adjustment) VALUES ('1','TIW',0,1,1,10,20,10,0)")
        Dim Detail As New GInvoicing.GInvoiceDetail, Information As New GInvoicing.GInformationDetail, Customer As New GBString, Customers As New List(Of String)
        Dim found As Boolean = GI.FindFirstInvoiceDetailByCustomer(Company, Detail, Customer, True)
        While found
            ' Only TIW lines are kept, because the walks also return other invoices in the
            ' database.
            If Detail.Invoice_Code.Value = "TIW" Then Customers.Add(Customer.Value)
            found = GI.FindNextInvoiceDetailByCustomer(Detail, Customer)
        End While
        found = GI.FindFirstInformationDetailByCustomer(Company, Information, Customer)
        While found
            If Information.Invoice_Code.Value = "TIW" Then Customers.Add(Customer.Value)
            found = GI.FindNextInformationDetailByCustomer(Information, Customer)
        End While
        ' One detail line and one information line, each joined to company 1's invoice of customer
        ' TIS.
        Assert.Equal({"TIS", "TIS"}, Customers)
    End Sub

    <Fact>
    Public Sub ACustomerWithoutAValidatedInvoice_HasNoLastInvoice()
        ' Clean left TIS with no invoices, so there is no validated invoice to find.
        Assert.False(GI.FindLastInvoiceDateBeforeMe(Company, New GBString("TIS"), New GBString("TI1"), Nothing, GInvoicing.GDeclaration.EInvoiceType.EITStandard, New GBString, New GBDate))
    End Sub

    <Fact>
    Public Sub MoreCommissionIsEmpty_OnlyWithoutLinesToAdjust()
        ' The company code is TI, so only this test's row can make the table non-empty for it;
        ' Clean removes that row by its customer code TIS.
        Dim Other As New GBString("TI")
        Assert.True(GI.MoreCommissionIsEmpty(Other))
        Exec(GI, "INSERT INTO MoreCommission (CompanyCode, InternalRef, ContractCustomerCode, TaxRate, Amount, Adjustment) VALUES ('TI',9002,'TIS',20,10,0)")
        Assert.False(GI.MoreCommissionIsEmpty(Other))
    End Sub
End Class
