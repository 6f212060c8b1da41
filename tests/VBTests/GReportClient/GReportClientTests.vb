Imports System.Data.Odbc
Imports GBasic
Imports GReportClient
Imports RC = GReportClient.GDeclaration

''' <summary>
''' GReportClient, the customer reports, as the customer screens run them: GGReportClient.Init, then
''' each report's Make (its work table filled in the local database GReportClient.mdb from the client
''' database), Header and Edit (printed through GUI's GReportDoc: the Crystal stand-in's output).
''' The customer GSC1 of company 1 and what he bought, ordered and paid in March 2031.
''' </summary>
<Collection("GData")>
Public Class GReportClientTests
    ''' <summary>
    ''' Start runs once, when the class's shared fields are first initialized. Each test asserts
    ''' Started so that a failed Init is reported by that test.
    ''' </summary>
    Private Shared ReadOnly Started As Boolean = Start()
    ''' <summary>
    ''' The period is all of March 2031. The GS2 sale dated 2031-04-01 lies outside it, which is why
    ''' no report shows its 5 tickets.
    ''' </summary>
    Private Shared ReadOnly DateDeb As New GBDate(New Date(2031, 3, 1))
    Private Shared ReadOnly DateEnd As New GBDate(New Date(2031, 3, 31))
    Private Const Printer As GUI.GReportViewer.DestinationEnum = GUI.GReportViewer.DestinationEnum.Printer

    Private Shared Function Start() As Boolean
        SuiteFolders.Register()
        If Not GRC.Init() Then Throw New InvalidOperationException("GReportClient did not start: " & New GBGlobal().GB.Error.ToString())
        Return True
    End Function

    Private Shared ReadOnly Property GRC() As GGReportClient
        Get
            ' A new GRCGlobal is created on every access; Init in Start and the later calls all go
            ' through this property.
            Return New GRCGlobal().GRC
        End Get
    End Property

    Private Shared ReadOnly Property Company() As GData.GCompany
        Get
            Dim c As New GData.GCompany
            ' Company 1 is loaded again on every access. The assertion fails the test if the data
            ' database has no company 1.
            Assert.True(New GData.GDGlobal().GD.FindCompany(New GBString("1"), c))
            Return c
        End Get
    End Property

    Private Shared ReadOnly Property StatusBar() As GUI.GStatusBar
        Get
            ' A status bar wrapped around a fresh WinForms StatusBar, since Make needs one to
            ' report progress.
            Return New GUI.GStatusBar(New StatusBar())
        End Get
    End Property

    ''' <summary>Runs a report's Edit on a window's thread (where a failure would show its error box) and returns the printed output.</summary>
    Private Shared Function Print(ByVal fileName As String, ByVal edit As Action) As String
        ' The report folder is created before the edit runs, so WaitForReport watches the folder
        ' that receives this print and no earlier file.
        Dim output As String = StateData.NewReportFolder()
        Using host As New FormHost(Function() New Form())
            ' BeginInvoke queues the edit on the host form's thread and does not wait. The result
            ' is collected from the written file, not from the call.
            host.Form.BeginInvoke(edit)
            Return StateData.WaitForReport(output, fileName)
        End Using
    End Function

    Private Shared Sub Client(ByVal ParamArray statements() As String)
        ' Every statement runs against the client database (GGClient). Ticket, price group and
        ' payment type rows go to GData through StateData.Execute directly.
        StateData.Execute("GGClient", statements)
    End Sub

    ''' <summary>Removes the rows the tests enter, then enters them again.</summary>
    Private Shared Sub EnterData()
        ' Clearing first removes rows left by a run that stopped before its Finally block, so the
        ' inserts below cannot hit duplicate keys.
        RemoveData()
        ' GSC1 (Martin Paul) is the customer every report looks at. GSC2 has no address and is in
        ' the data only for the customer filter and the family rows.
        Client("INSERT INTO Client (CompanyCode, Code, Name, SurName, ClientType, Address1, PostCode, Town, Country_ListCode, NPAI) VALUES " &
                   "('1', 'GSC1', 'Martin', 'Paul', 'PART', '3 rue des Pistes', '74000', 'Annecy', 'FR', 0), ('1', 'GSC2', 'Durand', 'Anne', 'PART', NULL, NULL, NULL, NULL, 0)",
               "INSERT INTO Family (CompanyCode, Code, Label, FamilyType_ListCode, Mailing) VALUES ('1', 'GSF1', 'Famille Martin', 'FAM', 1)",
               "INSERT INTO Member (CompanyCode, Family_Code, Client_Code, FamilyChef, FamilyLink_ListCode) VALUES ('1', 'GSF1', 'GSC1', 1, 'PERE'), ('1', 'GSF1', 'GSC2', 0, 'MERE')",
               "INSERT INTO BadgeHisto (CompanyCode, NumBadge, Client_Code, CreationDate, Valid) VALUES ('1', 'GSB1', 'GSC1', '2031-03-02', 1), ('1', 'GSB2', 'GSC1', '2031-03-10', 1)",
               "INSERT INTO ClientSaleOperation (CompanyCode, CashState_InternalRef, InternalRef, TransactionCode, AccountingDate, TicketCompanyCode, TicketCode, TicketMinUnit, TicketUsage, TicketLabel, TicketPrice, TicketQuantity, Amount, PriceGroupCode, ClientCode) VALUES " &
                   "('1', 'GS1', 1, 5, '2031-03-05', '1', 'GSJ', 1, 2, 'Forfait 2 jours', 40, 2, 80, 'GSPUB', 'GSC1'), " &
                   "('1', 'GS1', 2, 5, '2031-03-05', '1', 'GSW', 1, 1, 'Piéton', 25, 1, 25, 'GSPUB', 'GSC1'), " &
                   "('1', 'GS2', 1, 6, '2031-04-01', '1', 'GSJ', 1, 2, 'Forfait 2 jours', 40, 5, 200, 'GSPUB', 'GSC1')",
               "INSERT INTO ClientSaleMoreInfo (ClientSaleOperation_CompanyCode, ClientSaleOperation_CashStateRef, ClientSaleOperation_InternalRef, NumOrder, MoreInfoCode, Info) VALUES ('1', 'GS1', 1, 1, 'LMCRD', 'GSM1')",
               "INSERT INTO MileHisto (CompanyCode, ClientCode, InsertDate, Label, Quantity, TransactionCode, SaleRef, CashDeskRef) VALUES " &
                   "('1', 'GSC1', '2031-03-05', 'Vente', 12, 5, 1, 'GS1'), ('1', 'GSC1', '2031-03-06', 'Bonus', 50, 0, NULL, NULL)",
               "INSERT INTO ClientPaymentOperation (CompanyCode, CashState_InternalRef, InternalRef, AccountingDate, OperationDate, PaymentTypeCode, Amount, Difference, CurrencyCode, CurrencyAmount, ClientCompanyCode, ClientCode) VALUES " &
                   "('1', 'GS1', 1, '2031-03-05', '2031-03-05', 'GSESP', 100, 0, 'EUR', 100, '1', 'GSC1'), ('1', 'GS1', 2, '2031-03-05', '2031-03-05', 'GSESP', 5, 0, 'EUR', 5, '1', 'GSC1'), " &
                   "('1', 'GS1', 3, '2031-03-06', '2031-03-06', 'GSCB', 30, 0, 'EUR', 30, '1', 'GSC1')",
               "INSERT INTO CurrentOrder (CompanyCode, Code, Client_Code, OrderDate, TotalAmount, Comment, ExternalRef, InternalStatus, SendToHome, InsertDate) VALUES ('1', 'GSO1', 'GSC1', '2031-03-05', 80, 'Groupe', 'W1', 0, 1, '2031-03-04')",
               "INSERT INTO SOCurrentOrder (CompanyCode, Order_Code, InternalRef, Client_Code, TicketCompanyCode, TicketCode, TicketMinUnit, TicketUsage, TicketLabel, TicketPrice, PriceGroupCode, Quantity, Amount, TaxRate) VALUES " &
                   "('1', 'GSO1', 1, 'GSC1', '1', 'GSJ', 1, 2, 'Forfait 2 jours', 40, 'GSPUB', 2, 80, 5.5)",
               "INSERT INTO EditOrder (CompanyCode, Code, Client_Code, OrderDate, TotalAmount, Comment, ExternalRef, InternalStatus, SendToHome) VALUES ('1', 'GSO2', 'GSC1', '2031-03-06', 25, NULL, 'W2', 0, 0)",
               "INSERT INTO SOEditOrder (CompanyCode, Order_Code, InternalRef, Client_Code, TicketCompanyCode, TicketCode, TicketMinUnit, TicketUsage, TicketLabel, TicketPrice, PriceGroupCode, Quantity, Amount, TaxRate) VALUES " &
                   "('1', 'GSO2', 1, 'GSC1', '1', 'GSW', 1, 1, 'Piéton', 25, 'GSPUB', 1, 25, 5.5)",
               "INSERT INTO EncashPaymentOrder (CompanyCode, Code, Client_Code, PaymentDate, PaymentTypeCode, Amount, CurrencyCode, CurrencyAmount, Difference, ExternalRef, InternalStatus, EncashDate, InsertDate) VALUES " &
                   "('1', 'GSP1', 'GSC1', '2031-03-07', 'GSESP', 60, 'EUR', 60, 0, 'W1', 2, '2031-03-08', '2031-03-07')",
               "INSERT INTO CurrentPaymentOrder (CompanyCode, Code, Client_Code, PaymentDate, PaymentTypeCode, Amount, CurrencyCode, CurrencyAmount, Difference, ExternalRef, InternalStatus) VALUES " &
                   "('1', 'GSP2', 'GSC1', '2031-03-08', 'GSCB', 20, 'EUR', 20, 0, 'W2', 0)")
        ' The tickets, the price group and the payment types come from the data database. Reports
        ' read their labels and display order from there, which is how "Carte" gets the order 02.
        StateData.Execute("GData",
            "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label) VALUES ('1', 'GSJ', 1, 6, 'Forfait'), ('1', 'GSW', 1, 6, 'Piéton')",
            "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1', 'GSPUB', 'Public')",
            "INSERT INTO PaymentType (CompanyCode, Code, Label, DisplayOrder) VALUES ('1', 'GSESP', 'Espèces', 1), ('1', 'GSCB', 'Carte', 2)")
    End Sub

    Private Shared Sub RemoveData()
        ' Each delete matches the GS prefix on the column that holds the test's own codes, such as
        ' the cash state reference or the order code. Other rows in these tables stay untouched.
        Client("DELETE FROM ClientSaleOperation WHERE CashState_InternalRef LIKE 'GS%'", "DELETE FROM ClientSaleMoreInfo WHERE ClientSaleOperation_CashStateRef LIKE 'GS%'",
               "DELETE FROM ClientPaymentOperation WHERE CashState_InternalRef LIKE 'GS%'", "DELETE FROM MileHisto WHERE ClientCode LIKE 'GS%'",
               "DELETE FROM Client WHERE CompanyCode='1' AND Code LIKE 'GS%'", "DELETE FROM Family WHERE Code LIKE 'GS%'", "DELETE FROM Member WHERE Family_Code LIKE 'GS%'",
               "DELETE FROM BadgeHisto WHERE NumBadge LIKE 'GS%'", "DELETE FROM CurrentOrder WHERE Code LIKE 'GS%'", "DELETE FROM SOCurrentOrder WHERE Order_Code LIKE 'GS%'",
               "DELETE FROM EditOrder WHERE Code LIKE 'GS%'", "DELETE FROM SOEditOrder WHERE Order_Code LIKE 'GS%'",
               "DELETE FROM EncashPaymentOrder WHERE Code LIKE 'GS%'", "DELETE FROM CurrentPaymentOrder WHERE Code LIKE 'GS%'")
        StateData.Execute("GData", "DELETE FROM Ticket WHERE CompanyCode='1' AND Code LIKE 'GS%'", "DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code LIKE 'GS%'",
                          "DELETE FROM PaymentType WHERE CompanyCode='1' AND Code LIKE 'GS%'")
    End Sub

    ''' <summary>The rows of a table of the local work database, values joined by ;.</summary>
    Private Shared Function LocalRows(ByVal sql As String) As String()
        Dim rows As New List(Of String)
        ' A new ODBC connection is opened for each query on the GReportClient data source, and
        ' both the connection and the command are disposed when the rows have been read.
        Using cn As New OdbcConnection("DSN=GReportClient"), cmd As New OdbcCommand(sql, cn)
            cn.Open()
            Using reader As OdbcDataReader = cmd.ExecuteReader()
                While reader.Read()
                    ' Values are converted with the invariant culture, so decimals use a dot
                    ' whatever the machine's locale. A NULL column becomes an empty string between
                    ' the semicolons.
                    rows.Add(String.Join(";", Enumerable.Range(0, reader.FieldCount).Select(Function(i) Convert.ToString(reader(i), Globalization.CultureInfo.InvariantCulture))))
                End While
            End Using
        End Using
        Return rows.ToArray()
    End Function

    ''' <summary>The columns of a table of the local work database (SQLite's own list of them).</summary>
    Private Shared Function LocalColumns(ByVal table As String) As String()
        Return LocalRows("PRAGMA table_info(" & table & ")").Select(Function(r) r.Split(";"c)(1)).ToArray()
    End Function

    Private Shared Function Failure() As String
        ' Both the basic component's error and the report component's error are joined, since a
        ' failed Make may have set either one.
        Return New GBGlobal().GB.Error.ToString() & " / " & GRC.Error.ToString()
    End Function

    ''' <summary>The sales history by price group: the period's sale lines of the company's customers, each with its ticket and usage, in SaleHisto.</summary>
    <Fact>
    Public Sub SaleHisto_ListsThePeriodsSalesByPriceGroup()
        Assert.True(Started)
        EnterData()
        Try
            Dim report As New GReportSaleHisto()
            Dim grp As RC.EJounalGrpCriteria = RC.EJounalGrpCriteria.EJGCPriceGroup
            ' Every filter is Nothing except the company and the period, so all of company 1's
            ' customers count. The same price group criterion fills all three grouping levels.
            Assert.True(report.Make(Company.Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                    DateDeb, DateEnd, Nothing, grp, grp, grp, 1, True, True, StatusBar), Failure())
            Dim output As String = Print("SaleHisto.print.1.txt",
                                         Sub()
                                             report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                                             report.Edit(Printer, grp, grp, grp, 1, True, True, New GBString(""), Nothing)
                                         End Sub)
            ' The report's logon points at the local GReportClient database, the work table that
            ' Make has just filled.
            Assert.Contains("Logon=Server=GReportClient;Database=;User=g7", output)
            Assert.Contains("Formula.FNbGrp='1'", output)
            ' The ticket column joins the ticket code with its usage on two digits (GSJ with usage
            ' 2 gives GSJ02). Only the March sale lines appear: 1 × 25 for the walker ticket and 2
            ' × 40 = 80 for the two-day pass.
            Assert.Equal(New String() {"1;GSW01;GSPUB;Piéton;1;25;0;25;0;1;GSPUB;Public;;;;;;;", "1;GSJ02;GSPUB;Forfait 2 jours;2;40;0;80;0;1;GSPUB;Public;;;;;;;"},
                         StateData.Rows(output, "SaleHisto").ToArray())
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>A customer filter whose exclusion comes before its inclusion: the sales of the included customer.</summary>
    <Fact>
    Public Sub SaleHisto_ExclusionBeforeInclusion_KeepsTheIncludedCustomer()
        Assert.True(Started)
        EnterData()
        Try
            Dim codes As New GUIIxnorel.GCollectionGCriteria
            ' The collection is indexed from 1. The first criterion excludes GSC2, because Egality
            ' is False, and the second includes GSC1.
            codes.Add(New GUIIxnorel.GCriteria) : codes.Item(1).Value.Value = "GSC2" : codes.Item(1).Egality.Value = False
            codes.Add(New GUIIxnorel.GCriteria) : codes.Item(2).Value.Value = "GSC1"
            Dim grp As RC.EJounalGrpCriteria = RC.EJounalGrpCriteria.EJGCPriceGroup
            Assert.True(New GReportSaleHisto().Make(Company.Code, codes, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                    DateDeb, DateEnd, Nothing, grp, grp, grp, 1, True, True, StatusBar), Failure())
            ' Both rows are GSC1's two March sale lines. GSC2 has no sales, so the count shows the
            ' inclusion was kept after the exclusion.
            Assert.Equal(2, LocalRows("SELECT * FROM SaleHisto").Length)
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The payment history by payment type: the period's payments of the customers, counted and summed by type.</summary>
    <Fact>
    Public Sub PaymentHisto_SumsThePeriodsPaymentsByType()
        Assert.True(Started)
        EnterData()
        Try
            Dim report As New GReportPaymentHisto()
            Dim grp As RC.EPaymentHistoGrpCriteria = RC.EPaymentHistoGrpCriteria.EPHGCPaymentType
            ' The flag after the grouping level is False here, where the sale reports pass True.
            Assert.True(report.Make(Company.Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing, grp, grp, grp, 1, False, True, StatusBar), Failure())
            Dim output As String = Print("PaymentHisto.print.1.txt",
                                         Sub()
                                             report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                                             ' This report's Edit takes the destination as a
                                             ' Short, hence the CShort of the enum constant.
                                             report.Edit(CShort(Printer), grp, grp, grp, 1, False, True, New GBString(""), Nothing)
                                         End Sub)
            ' Two cash payments (100 and 5) and one by card; the type's display order leads its group.
            Assert.Equal(New String() {"GSCB;Carte;2;1;30;0;0;;0;;;02;Carte;;;;;;;", "GSESP;Espèces;1;2;105;0;0;;0;;;01;Espèces;;;;;;;"},
                         StateData.Rows(output, "PaymentHisto").ToArray())
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The order history by ticket: the lines of the orders taken and issued in the period.</summary>
    <Fact>
    Public Sub OrderHisto_ListsThePeriodsOrderLinesByTicket()
        Assert.True(Started)
        EnterData()
        Try
            Dim report As New GReportOrderHisto()
            Dim grp As RC.EJounalGrpCriteria = RC.EJounalGrpCriteria.EJGCTicket
            ' The ticket criterion groups the order lines by ticket code and usage.
            Assert.True(report.Make(Company.Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                    DateDeb, DateEnd, Nothing, grp, grp, grp, 1, True, True, StatusBar), Failure())
            Dim output As String = Print("OrderHisto.print.1.txt",
                                         Sub()
                                             report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                                             report.Edit(CShort(Printer), grp, grp, grp, 1, True, True, New GBString(""), Nothing)
                                         End Sub)
            ' The label column holds the data database's ticket label ("Forfait"), not the order
            ' line's "Forfait 2 jours", and each of the two orders contributes one line.
            Assert.Equal(New String() {"1;GSO2;0;GSW01;GSPUB;Piéton;1;25;0;25;0;True;GSW01;;;;;;;;", "1;GSO1;0;GSJ02;GSPUB;Forfait;2;40;0;80;0;True;GSJ02;;;;;;;;"},
                         StateData.Rows(output, "OrderHisto").ToArray())
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The payment-order history by payment type: the order payments taken and cashed in the period.</summary>
    <Fact>
    Public Sub PaymentOrderHisto_SumsThePeriodsOrderPaymentsByType()
        Assert.True(Started)
        EnterData()
        Try
            Dim report As New GReportPaymentOrderHisto()
            Dim grp As RC.EPaymentHistoGrpCriteria = RC.EPaymentHistoGrpCriteria.EPHGCPaymentType
            Assert.True(report.Make(Company.Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing, grp, grp, grp, 1, False, True, StatusBar), Failure())
            Dim output As String = Print("PaymentOrderHisto.print.1.txt",
                                         Sub()
                                             report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                                             report.Edit(Printer, grp, grp, grp, 1, False, True, New GBString(""), Nothing)
                                         End Sub)
            Assert.Equal(New String() {"1;GSP2;0;;GSCB;Carte;2;1;20;0;0;;;0;;;02;Carte;;;;;;;", "1;GSP1;2;;GSESP;Espèces;1;1;60;0;0;;;0;;;01;Espèces;;;;;;;"},
                         StateData.Rows(output, "PaymentOrderHisto").ToArray())
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The order list (the orders the screen's query finds), then one order's detail with its lines.</summary>
    <Fact>
    Public Sub OrderList_ListsTheOrders_ThenOneOrdersLines()
        Assert.True(Started)
        EnterData()
        Try
            Dim report As New GReportOrderList()
            ' The column aliases (OCode, CCode, SCDM and the others) are the names Make reads from
            ' the screen's query, so they must be kept as written.
            Dim query As String = "SELECT Code AS OCode, OrderDate, Client_Code AS CCode, ExpectedSaleDate, SaleCashDeskModel AS SCDM, EditionDate, InternalRef, ExternalRef, SendToHome, TotalAmount FROM CurrentOrder WHERE Code LIKE 'GS%'"
            Assert.True(report.Make(query, True), Failure())
            ' The first argument "0" prints the list layout; "1" below prints the detail of order
            ' GSO1.
            Dim output As String = Print("OrderList.print.1.txt", Sub() report.Edit("0", "", "", New GBString("GSO1"), Printer, New GBString("Commandes"), True))
            Assert.Contains("Title=Commandes" & vbLf, output)
            ' The customer column is built from GSC1's Name and SurName ("Martin Paul"), and the
            ' date is read back with its time part.
            Assert.Equal(New String() {"1;GSO1;2031-03-05 00:00:00;GSC1;Martin Paul;;;;;;;;True;;;;;;;;;;;W1;;80"}, StateData.Rows(output, "OrderList").ToArray())
            ' MakeDetail loads the lines of one order from the named table into SOOrderList, which
            ' the detail print then reads.
            Assert.True(report.MakeDetail("CurrentOrder", New GBString("GSO1")), Failure())
            output = Print("OrderDetail.print.1.txt", Sub() report.Edit("1", "", "", New GBString("GSO1"), Printer, New GBString(""), True))
            Assert.Equal(New String() {"1;1;GSO1;GSJ2;Forfait 2 jours;2;40;80;5.5;GSPUB;"}, StateData.Rows(output, "SOOrderList").ToArray())
            ' The order's totals: 80 with 5.5 % VAT.
            Assert.Contains("Formula.FGTHValue='75.83'", output)
            ' 80 / 1.055 = 75.829…, rounded to 75.83 before tax, and the VAT is 80 − 75.83 = 4.17.
            Assert.Contains("Formula.FGVATValue='4.17'", output)
            Assert.Contains("Formula.FGTTCValue='80.00'", output)
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The payment-order list (the payments the screen's query finds), then one payment's detail.</summary>
    <Fact>
    Public Sub PaymentOrderList_ListsThePayments_ThenOnePayment()
        Assert.True(Started)
        EnterData()
        Try
            Dim report As New GReportPaymentOrderList()
            Dim query As String = "SELECT Code AS PCode, PaymentDate, Client_Code AS CCode, PaymentTypeCode AS PTCode, CurrencyCode AS CUCode, Amount, ExternalRef FROM EncashPaymentOrder WHERE Code LIKE 'GS%'"
            ' Only the encashed payment order GSP1 matches, because the query reads
            ' EncashPaymentOrder alone.
            Assert.True(report.Make(query), Failure())
            Dim output As String = Print("PaymentOrderList.print.1.txt", Sub() report.Edit("0", "", "", New GBString("GSP1"), Printer))
            ' The payment type and currency labels are shown with their codes in brackets, and the
            ' customer's name comes from the client table.
            Assert.Equal(New String() {"1;GSP1;2031-03-07 00:00:00;GSC1;Martin Paul;Espèces (GSESP);;60;Euro (EUR);0;;;;;;W1;"}, StateData.Rows(output, "PaymentOrderList").ToArray())
            Assert.True(report.MakeDetail("EncashPaymentOrder", New GBString("GSP1")), Failure())
            output = Print("PaymentOrderDetail.print.1.txt", Sub() report.Edit("1", "", "", New GBString("GSP1"), Printer))
            Assert.Contains("Report=PaymentOrderDetail.rpt", output)
            ' The detail row is written to the same PaymentOrderList table but fills more columns:
            ' the encashed amount 60 and the insert and encash dates, 03-07 and 03-08.
            Assert.Equal(New String() {"1;GSP1;2031-03-07 00:00:00;GSC1;Martin Paul;Espèces (GSESP);;60;Euro (EUR);60;;2031-03-07 00:00:00;2031-03-08 00:00:00;;;W1;"}, StateData.Rows(output, "PaymentOrderList").ToArray())
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>A customer's follow-up: his orders (debits) and payments (credits), with the balances.</summary>
    <Fact>
    Public Sub ClientFollowup_ListsOrdersAndPaymentsWithTheBalance()
        Assert.True(Started)
        EnterData()
        Try
            Dim report As New GReportClientFollowup()
            ' Make takes only the customer code; orders and payment orders are found through that
            ' code.
            Assert.True(report.Make(New GBString("GSC1")), Failure())
            Dim output As String = Print("ClientFollowup.print.1.txt", Sub() report.Edit(New GBString("GSC1"), Printer))
            Assert.Contains("Parameter.PClientCode=GSC1", output)
            ' Paid 80 of the 105 ordered; of what was cashed and issued, 60 paid for 25.
            Assert.Contains("Formula.FSolde='-25.00'", output)
            ' FSolde is the 80 paid on both payment orders less the 105 of both orders. FSolde2 is
            ' the 60 encashed on GSP1 less the 25 of the issued order GSO2.
            Assert.Contains("Formula.FSolde2='35.00'", output)
            ' The last column is 0 for an order (debit) and 1 for a payment (credit). The column
            ' before it is the internal status, 2 for the encashed GSP1.
            Assert.Equal(New String() {"1;GSO1;GSC1;Martin Paul;2031-03-05 00:00:00;80;Groupe;W1;0;0", "1;GSO2;GSC1;Martin Paul;2031-03-06 00:00:00;25;;W2;0;0",
                                       "1;GSP2;GSC1;Martin Paul;2031-03-08 00:00:00;20;;W2;0;1", "1;GSP1;GSC1;Martin Paul;2031-03-07 00:00:00;60;;W1;2;1"},
                         StateData.Rows(output, "ClientFollowup").ToArray())
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The miles history by date: the miles the sales earned on a loyalty card, and those given by hand.</summary>
    <Fact>
    Public Sub MileHisto_ListsTheMilesOfThePeriod()
        Assert.True(Started)
        EnterData()
        Try
            Dim report As New GReportMileHisto()
            Dim grp As RC.EJounalMilesGrpCriteria = RC.EJounalMilesGrpCriteria.EJGCDate
            ' The date criterion groups the miles by the day they were recorded.
            Assert.True(report.Make(Company.Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing, grp, grp, grp, 1, True, True, StatusBar), Failure())
            Dim output As String = Print("MileHisto.print.1.txt",
                                         Sub()
                                             report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                                             report.Edit(Printer, grp, grp, grp, 1, True, True, New GBString(""), Nothing)
                                         End Sub)
            ' 12 miles earned by the sale on the card GSM1, 50 given by hand (no ticket).
            Assert.Equal(New String() {"1;;;Bonus;1;0;0;0;0;1;2031/03/06;" & New GBDate(New Date(2031, 3, 6)).DateFormatString() & ";;;;;;;;50",
                                       "1;GSJ02;GSPUB;Forfait 2 jours;2;40;0;80;0;1;2031/03/05;" & New GBDate(New Date(2031, 3, 5)).DateFormatString() & ";;;;;;;;12"},
                         StateData.Rows(output, "MileHisto").ToArray())
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The miles history by validity: the miles given by hand have no ticket and are listed under their label.</summary>
    <Fact>
    Public Sub MileHisto_ByValidity_ListsTheMilesGivenByHand()
        Assert.True(Started)
        EnterData()
        Try
            Dim grp As RC.EJounalMilesGrpCriteria = RC.EJounalMilesGrpCriteria.EJGCTime
            ' The validity criterion (EJGCTime) writes the work table differently. Here the test
            ' reads the local table itself, with no print.
            Assert.True(New GReportMileHisto().Make(Company.Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing, grp, grp, grp, 1, True, True, StatusBar), Failure())
            ' Contains on the row array needs a row exactly equal to "Bonus;": Col1 holds the
            ' label and Col2 is empty.
            Assert.Contains("Bonus;", LocalRows("SELECT Col1, Col2 FROM MileHisto"))
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The duplicate badges: printed straight from the client database's badges and customers.</summary>
    <Fact>
    Public Sub DupBadge_PrintsFromTheClientDatabase()
        Assert.True(Started)
        EnterData()
        Try
            ' This report has no Make step; Header and Edit are enough.
            Dim report As New GReportDupBadge()
            Dim output As String = Print("DupBadge.print.1.txt",
                                         Sub()
                                             report.Header(Company, DateDeb, DateEnd)
                                             report.Edit(Printer, DateDeb, DateEnd)
                                         End Sub)
            Assert.Contains("Title=Badges en double", output)
            ' The logon points at the client database, so the badges are read there directly and
            ' not from a local work table.
            Assert.Contains("Logon=Server=GGClient;Database=;User=g7", output)
            Dim badges As List(Of String) = StateData.Rows(output, "BadgeHisto")
            ' The rows are matched by prefix because the later columns, such as the dates and the
            ' valid flag, are not checked.
            Assert.Contains(badges, Function(r) r.StartsWith("1;GSB1;GSC1;"))
            Assert.Contains(badges, Function(r) r.StartsWith("1;GSB2;GSC1;"))
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The customers and the families the screen's queries find, copied into the local Client and Family tables.</summary>
    <Fact>
    Public Sub ClientAndFamily_AreCopiedIntoTheLocalTables()
        Assert.True(Started)
        EnterData()
        Try
            ' The aliases fit the local Client table's columns. ContractCustomer_CompanyCode is
            ' filled from the customer's CompanyCode, which is why a 1 appears where the customers
            ' have no contract customer.
            Assert.True(New GReport_Client().Make("SELECT CompanyCode, Code, Name, SurName AS Surname, Address1, Address2, Address3, Address4, PostCode, Town, ContractCustomer_Code, CompanyCode AS ContractCustomer_CompanyCode, ClientType, Country_ListCode, CExternalRef, NPAI FROM Client WHERE Code LIKE 'GS%' ORDER BY Code"), Failure())
            ' Ordering by the member's client code puts GSC1 (family head, PERE) before GSC2
            ' (MERE). Family and member columns are flattened into one row per member.
            Assert.True(New GReportFamily().Make("SELECT F.CompanyCode, F.Code, F.Label, F.FamilyType_ListCode, F.FExternalRef, F.Mailing, M.CompanyCode AS Member_CompanyCode, M.FamilyChef, M.FamilyLink_ListCode FROM Family F, Member M WHERE F.CompanyCode=M.CompanyCode AND F.Code=M.Family_Code AND F.Code LIKE 'GS%' ORDER BY M.Client_Code"), Failure())
            ' NPAI 0 is read back as False, and NULL address fields as empty values.
            Assert.Equal(New String() {"1;GSC1;Martin;Paul;3 rue des Pistes;;;;74000;Annecy;;1;PART;FR;;False", "1;GSC2;Durand;Anne;;;;;;;;1;PART;;;False"}, LocalRows("SELECT * FROM Client"))
            ' Mailing 1 and FamilyChef 1 are read back as True.
            Assert.Equal(New String() {"1;GSF1;Famille Martin;FAM;;True;1;True;PERE", "1;GSF1;Famille Martin;FAM;;True;1;False;MERE"}, LocalRows("SELECT * FROM Family"))
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The mailing export: the mailing table made afresh with its columns named by the messages, a customer copied into it and into MailingClient.csv.</summary>
    <Fact>
    Public Sub Mailing_CopiesACustomerIntoTheTableAndTheFile()
        Assert.True(Started)
        EnterData()
        Try
            Dim customer As New GGCLient.GClient
            Assert.True(New GGCLient.GGCGlobal().GGC.FindClient(New GBString("1"), New GBString("GSC1"), customer))
            ' The mailing table is rebuilt from scratch, then emptied. The column names checked
            ' below come from the messages, in French.
            Assert.True(GRC.CreateMailingClientTable(True), Failure())
            Assert.True(GRC.DeleteAllMailingClient(True), Failure())
            Dim mailing As New GMailingClient
            ' CopyClientToMailingClient fills the mailing record from the customer, and AddNew
            ' then writes it to the table and to MailingClient.csv in the work database folder.
            Assert.True(GRC.CopyClientToMailingClient(customer, mailing))
            Assert.True(mailing.AddNew(True), Failure())
            Assert.Equal("Nom;Prénom;Date de naissance;Adresse 1;Adresse 2;Adresse 3;Adresse 4;Code postal;Ville;Code pays;Pays;Code nationalité;Nationalité;Téléphone;Portable;Fax;Mail;Code pièce d'identité;Pièce d'identité;Numéro de pièce;Commentaire;Code civilité;Civilité",
                         String.Join(";", LocalColumns("MailingClient")))
            Assert.Equal(New String() {"Martin;Paul;;3 rue des Pistes;;;;74000;Annecy;FR;;;;;;;;;;;;;"}, LocalRows("SELECT * FROM MailingClient"))
            Dim csv() As String = IO.File.ReadAllLines(IO.Path.Combine(SuiteFolders.DataFolder, "workdb", "MailingClient.csv"))
            ' One header line and one customer line.
            Assert.Equal(2, csv.Length)
            Assert.StartsWith("Nom;Prénom;Date de naissance;Adresse 1;", csv(0))
            Assert.StartsWith("Martin;Paul;", csv(1))
            Assert.Contains(";3 rue des Pistes;;;;74000;Annecy;", csv(1))
        Finally
            ' The CSV lies outside the databases that RemoveData cleans, so it is deleted here.
            IO.File.Delete(IO.Path.Combine(SuiteFolders.DataFolder, "workdb", "MailingClient.csv"))
            RemoveData()
        End Try
    End Sub
End Class
