Imports GBasic

''' <summary>
''' What the invoicing tests enter for company 1, as the data, sale and contract applications
''' would: tickets, a contract customer of a contract kind, and the customer's sales of a day in
''' the accounts. Clean removes all of it (codes starting with "TI") and the invoices made.
''' </summary>
Friend NotInheritable Class InvoicingData
    Public Shared ReadOnly Company As New GBString("1")
    ''' <summary>
    ''' The block contracts' invoicing object, one for the process as the invoicing program holds
    ''' it: each new one becomes the module's shared object and empties its messages.
    ''' </summary>
    Public Shared ReadOnly Block As New GICBlock.GGICBlock()

    Public Shared Sub Exec(ByVal Base As Object, ByVal ParamArray Queries() As String)
        For Each q As String In Queries
            Assert.True(CBool(Base.ExecuteQuery(q)), GBasicGlobal.GB.Error.ToString() & " " & q)
        Next
    End Sub

    Public Shared Function Table(ByVal Base As Object, ByVal Query As String) As List(Of String)
        Dim rs As GMDBResultSet = Nothing, nb As Integer, found As New List(Of String)
        Assert.True(CBool(Base.ExecuteQueryWithResult(Query, rs, nb)), GBasicGlobal.GB.Error.ToString() & " " & Query)
        Do While Not rs.EOF
            Dim cells As New List(Of String)
            For i As Integer = 0 To Query.Substring(0, Query.IndexOf(" FROM ")).Split(","c).Length - 1
                cells.Add(If(IsDBNull(rs.rdoColumns(i).Value), "", Convert.ToString(rs.rdoColumns(i).Value, Globalization.CultureInfo.InvariantCulture).Trim()))
            Next
            found.Add(String.Join("|", cells))
            rs.MoveNext()
        Loop
        Return found
    End Function

    Public Shared ReadOnly Property GD() As GData.GGData
        Get
            Return GData.GDataGlobal.GD
        End Get
    End Property
    Public Shared ReadOnly Property GA() As GAccount.GGAccount
        Get
            Return GAccount.GAccountGlobal.GA
        End Get
    End Property
    Public Shared ReadOnly Property GI() As GInvoicing.GGInvoicing
        Get
            Return GInvoicing.GInvoicingGlobal.GI
        End Get
    End Property

    ''' <summary>The season the follow-ups start from, as GData's configuration gives it.</summary>
    Public Shared Sub SetSeason()
        GD.GDConfig.StartDate.Value = New Date(2025, 12, 1)
        GD.GDConfig.EndDate.Value = New Date(2026, 4, 30)
    End Sub

    Public Shared Sub Clean()
        Exec(GI, "DELETE FROM InvoiceDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TI%')",
             "DELETE FROM SalePaymentDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TI%')",
             "DELETE FROM InformationDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TI%')",
             "DELETE FROM InvoiceRide WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TI%')",
             "DELETE FROM Invoice WHERE ContractCustomer_Code LIKE 'TI%'", "DELETE FROM ContractCustomerFollowUp WHERE ContractCustomer_Code LIKE 'TI%'",
             "DELETE FROM CCFollowUpGroup WHERE CCFollowUp_CCCode LIKE 'TI%'", "DELETE FROM InvoiceRide WHERE SerialNumber LIKE 'TI%'", "DELETE FROM AdjAccount WHERE TicketCode LIKE 'TI%'",
             "DELETE FROM MoreCommission WHERE ContractCustomerCode LIKE 'TI%'")
        Exec(GA, "DELETE FROM SaleOperationInvoice WHERE SaleOperation_CashStateRef LIKE 'TI%'", "DELETE FROM SaleOperationDiscountInvoice WHERE SaleOperation_CashStateRef LIKE 'TI%'",
             "DELETE FROM SaleOperation WHERE CashState_InternalRef LIKE 'TI%'", "DELETE FROM OrderOperation WHERE CashState_InternalRef LIKE 'TI%'",
             "DELETE FROM PaymentOperation WHERE CashState_InternalRef LIKE 'TI%'", "DELETE FROM CashState WHERE InternalRef LIKE 'TI%'")
        Exec(GD, "DELETE FROM ContractCustomer WHERE Code LIKE 'TI%'", "DELETE FROM Ticket WHERE Code LIKE 'TI%'",
             "DELETE FROM TaxPeriod WHERE Tax_Code LIKE 'TI%'", "DELETE FROM Tax WHERE Code LIKE 'TI%'", "DELETE FROM PaymentType WHERE Code LIKE 'TI%'")
    End Sub

    ''' <summary>Keeps the invoicing settings for RestoreConfig: the program rewrites them (its logo when it starts, the next codes with each invoice).</summary>
    Public Shared Sub KeepConfig()
        StockData.Execute("GInvoicing1", "DROP TABLE IF EXISTS TIConfig", "CREATE TABLE TIConfig AS SELECT * FROM Config")
    End Sub

    Public Shared Sub RestoreConfig()
        StockData.Execute("GInvoicing1", "DELETE FROM Config", "INSERT INTO Config SELECT * FROM TIConfig", "DROP TABLE TIConfig")
    End Sub

    ''' <summary>The tax of the tickets sold: 20 %.</summary>
    Public Shared Sub AddTax()
        Exec(GD, "INSERT INTO Tax (CompanyCode, Code, Label) VALUES ('1','TI20','TVA 20')", "INSERT INTO TaxPeriod (CompanyCode, Tax_Code, StartDate, Rate) VALUES ('1','TI20','2000-01-01',20)")
    End Sub

    ''' <summary>A payment at the sale of Amount by card (payment type TICB) to Customer, in the cash state.</summary>
    Public Shared Sub AddSalePayment(ByVal CashState As String, ByVal Customer As String, ByVal Amount As Double)
        Exec(GD, "INSERT INTO PaymentType (CompanyCode, Code, Label) SELECT '1','TICB','Carte' WHERE NOT EXISTS (SELECT 1 FROM PaymentType WHERE Code='TICB')")
        Exec(GA, String.Format(Globalization.CultureInfo.InvariantCulture, "INSERT INTO PaymentOperation (CompanyCode, CashState_InternalRef, InternalRef, PaymentTypeCode, Amount, Difference, ContractCustomerCompanyCode, ContractCustomerCode, Voucher) " &
             "VALUES ('1','{0}',1,'TICB',{1},0,'1','{2}','V1')", CashState, Amount, Customer))
    End Sub

    Public Shared Sub AddTicket(ByVal Code As String, ByVal Label As String)
        Exec(GD, "INSERT INTO Ticket (CompanyCode, Code, MinUnit, Label) VALUES ('1','" & Code & "',1,'" & Label & "')")
    End Sub

    Public Shared Sub AddCustomer(ByVal Code As String, ByVal Type As GData.GDeclaration.EContractCUType, ByVal Contract As String)
        Exec(GD, "INSERT INTO ContractCustomer (CompanyCode, Code, Name, ContractType, Contract_CompanyCode, Contract_Code, InvoicingWithGroup, OrderEntry) VALUES ('1','" & Code & "','Client " & Code & "'," & CInt(Type) & ",'1','" & Contract & "',0,0)")
    End Sub

    ''' <summary>A cash state of Day holding one sale line per (ticket, quantity, price) to Customer, paid on account.</summary>
    Public Shared Sub AddSales(ByVal CashState As String, ByVal Day As Date, ByVal Customer As String, ByVal ParamArray Lines() As Object)
        Dim d As String = Day.ToString("yyyy-MM-dd HH:mm:ss")
        Exec(GA, "INSERT INTO CashState (CompanyCode, InternalRef, UserCode, AccountingDate, Status) VALUES ('1','" & CashState & "','ADMIN','" & d & "',0)")
        For i As Integer = 0 To Lines.Length - 1 Step 3
            Dim q As Integer = CInt(Lines(i + 1)), price As Double = CDbl(Lines(i + 2))
            Exec(GA, String.Format(Globalization.CultureInfo.InvariantCulture,
                 "INSERT INTO SaleOperation (CompanyCode, CashState_InternalRef, InternalRef, OperationDate, TicketCompanyCode, TicketCode, TicketMinUnit, TicketUsage, TicketPrice, TicketQuantity, Amount, Difference, RateTax, PriceGroupCompanyCode, PriceGroupCode, ContractCustomerCode, Voucher, StartValidityDate) " &
                 "VALUES ('1','{0}',{1},'{2}','1','{3}',1,1,{4},{5},{6},0,20,'1','PG1','{7}','V{1}','{2}')", CashState, i \ 3 + 1, d, Lines(i), price, q, q * price, Customer))
        Next
    End Sub
End Class
