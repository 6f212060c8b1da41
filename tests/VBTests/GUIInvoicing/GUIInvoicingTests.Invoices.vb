Imports GUIInvoicing
Imports VBTests.InvoicingData

''' <summary>The invoices under control and validated, and the payments: their windows' other buttons and reports.</summary>
Partial Public Class GUIInvoicingTests

    ''' <summary>
    ''' Invoices under control: the invoice opened, given an extra discount of 50 and recalculated,
    ''' is stored at 750; OK closes its window.
    ''' </summary>
    <Fact>
    Public Sub Invoices_EditAndRecalculate()
        AddStandardCustomer("TUI1")
        Dim code As String = MakeInvoice("TUI1", False)
        Dim list As frmInvoiceList = OpenList(Of frmInvoiceList)(GGlobal.mdiMainForm.mnuControl)
        ListInvoice(code, list.GMaskFrom, list.GMaskTo, list.GMaskInvoice, list.cmdList, list.TDBGrid1)
        Click(list.cmdOpen)
        Dim mdi As mdiInvoice = StockData.WaitForForm(Of mdiInvoice)(Main)
        Main.Invoke(Sub() mdi.mskExtraD.Text = "50")
        Assert.False(Main.Invoke(Function() mdi.cmdOK.Enabled))
        Click(mdi.cmdRefresh)
        Main.WaitFor(Function() mdi.cmdOK.Enabled)
        ' Saved, the window closes and shows the list again.
        Click(mdi.cmdOK)
        list = StockData.WaitForForm(Of frmInvoiceList)(Main)
        Main.Invoke(Sub() list.cmdClose.PerformClick())
        StockData.WaitClosed(Of mdiInvoice)(Main)
        StockData.WaitClosed(Of frmInvoiceList)(Main)
        Assert.Equal({"1|750|50"}, Table(GI, "SELECT Status, InvoiceAmount, ExtraDiscount FROM Invoice WHERE Code='" & code & "'"))
    End Sub

    ''' <summary>
    ''' Invoices under control: deleting the first of two, renumbering asked, gives the second the
    ''' first's code; the window that follows lists the change.
    ''' </summary>
    <Fact>
    Public Sub Invoices_DeleteAndRenumber()
        AddStandardCustomer("TUI1")
        AddStandardCustomer("TUI2")
        Dim first As String = MakeInvoice("TUI1", False)
        Dim second As String = MakeInvoice("TUI2", False)
        Dim list As frmInvoiceList = OpenList(Of frmInvoiceList)(GGlobal.mdiMainForm.mnuControl)
        ListInvoice(first, list.GMaskFrom, list.GMaskTo, list.GMaskInvoice, list.cmdList, list.TDBGrid1)
        Click(list.cmdDelete)
        Dim ask As frmDeleteInvoice = StockData.WaitForForm(Of frmDeleteInvoice)(Main)
        ' Under Mono a Close that comes as the dialog starts its modal loop can be lost: OK again, as a user would.
        For i As Integer = 1 To 5
            Main.Invoke(Sub()
                            ask.chkAutoPackInvoices.CheckState = CheckState.Checked
                            ask.cmdOK.PerformClick()
                        End Sub)
            Threading.Thread.Sleep(2000)
            If Main.Invoke(Function() FormHost.Gone(ask)) Then Exit For
        Next
        Main.WaitFor(Function() Application.OpenForms.OfType(Of frmDeleteInvoice)().Any(Function(f) f.Visible AndAlso f.list.Visible), 60000)
        Dim told As frmDeleteInvoice = Main.Invoke(Function() Application.OpenForms.OfType(Of frmDeleteInvoice)().First(Function(f) f.list.Visible))
        Dim changes As String() = Main.Invoke(Function() told.list.Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray())
        Main.Invoke(Sub() told.cmdOK.PerformClick())
        Assert.Equal({second & "   ->   " & first}, changes)
        Main.WaitFor(Function() Table(GI, "SELECT ContractCustomer_Code, Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TUI%'").SequenceEqual({"TUI2|" & first}))
    End Sub

    ''' <summary>
    ''' Invoices under control: renumbering after a delete goes by the numbers, also across a digit
    ''' more: with FA98 deleted, FA99 becomes FA98 and FA100 becomes FA99.
    ''' </summary>
    <Fact>
    Public Sub Invoices_RenumberGoesByTheNumbersAcrossADigitMore()
        Dim counter As String = GI.IConfig.IInvoiceCode.Value
        Try
            GI.IConfig.IInvoiceCode.Value = "FA98"
            For Each customer As String In {"TUI1", "TUI2", "TUI3"}
                AddStandardCustomer(customer)
                MakeInvoice(customer, False)
            Next
            Dim list As frmInvoiceList = OpenList(Of frmInvoiceList)(GGlobal.mdiMainForm.mnuControl)
            ListInvoice("FA98", list.GMaskFrom, list.GMaskTo, list.GMaskInvoice, list.cmdList, list.TDBGrid1)
            Click(list.cmdDelete)
            Dim ask As frmDeleteInvoice = StockData.WaitForForm(Of frmDeleteInvoice)(Main)
            For i As Integer = 1 To 5
                Main.Invoke(Sub()
                                ask.chkAutoPackInvoices.CheckState = CheckState.Checked
                                ask.cmdOK.PerformClick()
                            End Sub)
                Threading.Thread.Sleep(2000)
                If Main.Invoke(Function() FormHost.Gone(ask)) Then Exit For
            Next
            Main.WaitFor(Function() Application.OpenForms.OfType(Of frmDeleteInvoice)().Any(Function(f) f.Visible AndAlso f.list.Visible), 60000)
            Main.Invoke(Sub() Application.OpenForms.OfType(Of frmDeleteInvoice)().First(Function(f) f.list.Visible).cmdOK.PerformClick())
            Main.WaitFor(Function() Table(GI, "SELECT ContractCustomer_Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TUI%'").Count = 2)
            Assert.Equal({"TUI2|FA98", "TUI3|FA99"}, Table(GI, "SELECT ContractCustomer_Code, Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TUI%' ORDER BY ContractCustomer_Code"))
        Finally
            GI.IConfig.IInvoiceCode.Value = counter
        End Try
    End Sub

    ''' <summary>
    ''' Invoices under control: the list opened again keeps the period type it was listed with
    ''' (the invoicing date) with its dates, and lists the invoices of those dates.
    ''' </summary>
    <Fact>
    Public Sub Invoices_ListOpenedAgainKeepsItsPeriodType()
        AddStandardCustomer("TUI1")
        Dim code As String = MakeInvoice("TUI1", False)
        Dim list As frmInvoiceList = OpenList(Of frmInvoiceList)(GGlobal.mdiMainForm.mnuControl)
        Try
            Main.Invoke(Sub()
                            list.GMaskInvoice.Text = code
                            list.cmbInvoicePeriod.SelectedIndex = 1
                            list.GMaskFrom.Text = "31/01/2026"
                            list.GMaskTo.Text = "31/01/2026"
                            list.cmdList.PerformClick()
                            list.cmdClose.PerformClick()
                        End Sub)
            StockData.WaitClosed(Of frmInvoiceList)(Main)
            list = OpenList(Of frmInvoiceList)(GGlobal.mdiMainForm.mnuControl)
            Assert.Equal({"1", "31/01/2026", "31/01/2026"}, Main.Invoke(Function() New String() {CStr(list.cmbInvoicePeriod.SelectedIndex), list.GMaskFrom.Text, list.GMaskTo.Text}))
            ' The invoice of that invoicing date is listed.
            SelectRow(list.TDBGrid1, 0, code)
        Finally
            Main.Invoke(Sub()
                            list.cmbInvoicePeriod.SelectedIndex = 0
                            list.cmdReset.PerformClick()
                            list.cmdClose.PerformClick()
                        End Sub)
            StockData.WaitClosed(Of frmInvoiceList)(Main)
        End Try
    End Sub

    ''' <summary>Invoices under control: printing the one selected prints it (the report of its detail presentation, its lines).</summary>
    <Fact>
    Public Sub Invoices_PrintTheSelectedInvoice()
        AddStandardCustomer("TUI1")
        Dim code As String = MakeInvoice("TUI1", False)
        Dim folder As String = StockData.NewReportFolder()
        Dim list As frmInvoiceList = OpenList(Of frmInvoiceList)(GGlobal.mdiMainForm.mnuControl)
        ListInvoice(code, list.GMaskFrom, list.GMaskTo, list.GMaskInvoice, list.cmdList, list.TDBGrid1)
        Click(list.cmdPrint)
        Dim p As frmPrintList = StockData.WaitForForm(Of frmPrintList)(Main)
        ' Moving in the list with the keys highlights a report and the window waits; Return takes it.
        TypeInto(Main, "{HOME}", p)
        Threading.Thread.Sleep(500)
        Assert.Equal("0", Main.Invoke(Function() p.GEPrintList.BoundText))
        Assert.False(FormHost.Gone(p))
        TypeInto(Main, "{ENTER}", p)
        Dim report As String = StockData.WaitForReport(folder)
        Assert.Contains("Report=InvInvoice1.rpt", report)
        Assert.Contains("Selection={Invoice1.Invoice_Code}='" & code & "'", report)
        Assert.Contains(StockData.Rows(report, "Invoice1"), Function(r) r.StartsWith("1;" & code & ";"))
    End Sub

    ''' <summary>
    ''' Invoices under control: the control report (portrait) prints the invoices under control
    ''' (status 1) of the list's filter, as the list showed them when it opened.
    ''' </summary>
    <Fact>
    Public Sub Invoices_ControlReport()
        AddStandardCustomer("TUI1")
        Dim code As String = MakeInvoice("TUI1", False)
        Dim folder As String = StockData.NewReportFolder()
        Dim list As frmInvoiceList = OpenList(Of frmInvoiceList)(GGlobal.mdiMainForm.mnuControl)
        ListInvoice(code, list.GMaskFrom, list.GMaskTo, list.GMaskInvoice, list.cmdList, list.TDBGrid1)
        Main.Invoke(Sub() list.cmdClose.PerformClick())
        StockData.WaitClosed(Of frmInvoiceList)(Main)
        list = OpenList(Of frmInvoiceList)(GGlobal.mdiMainForm.mnuControl)
        Click(list.cmdcontrol)
        Dim p As frmPrintValid = StockData.WaitForForm(Of frmPrintValid)(Main)
        ' Activated selects the first report (a Down key): Print is enabled once it has.
        Main.WaitFor(Function() p.cmdPrint.Enabled)
        Main.Invoke(Sub()
                        p.ListBox1.SelectedIndex = 0
                        p.cmdPrint.PerformClick()
                    End Sub)
        Dim report As String = StockData.WaitForReport(folder)
        Assert.Contains("Report=InvValid.rpt", report)
        Assert.Contains("Selection={Invoice.CompanyCode}='1' AND {Invoice.Status}=1", report)
        Assert.Contains(code, report.Substring(report.IndexOf("Selection=")).Split(ChrW(10))(0))
    End Sub

    ''' <summary>
    ''' Validated invoices: printing the duplicate prints the invoice with the duplicate's mention;
    ''' the breakdown report prints the validated invoices of the filter with their payments.
    ''' </summary>
    <Fact>
    Public Sub Invoices_ValidDuplicateAndBreakdown()
        AddStandardCustomer("TUI1")
        Dim code As String = MakeInvoice("TUI1", True)
        Dim folder As String = StockData.NewReportFolder()
        GI.IConfig.Duplicate.Value = "DUPLICATA"
        Try
            Dim list As frmInvoiceValidList = OpenList(Of frmInvoiceValidList)(GGlobal.mdiMainForm.mnuValid)
            ListInvoice(code, list.GMaskFrom, list.GMaskTo, list.GMaskInvoice, list.cmdList, list.TDBGrid1)
            PrintReports(list.cmdPrint, "1", "2")
        Finally
            GI.IConfig.Duplicate.Value = ""
        End Try
        Dim reports As String() = WaitForReports(folder, 2)
        Dim invoice As String = reports.Single(Function(r) r.Contains("Report=InvInvoice1.rpt"))
        Assert.Contains("Formula.FDuplicate='DUPLICATA'", invoice)
        Dim breakdown As String = reports.Single(Function(r) r.Contains("Report=InvValidVentil.rpt"))
        Assert.Contains("Selection={Invoice.CompanyCode}='1' AND {Invoice.Status}=2", breakdown)
        Assert.Contains("Formula.FPHVentil=", breakdown)
    End Sub

    ''' <summary>The standard contracts' print window opened without a date shows, its date row hidden.</summary>
    <Fact>
    Public Sub Invoices_StandardContractPrintWindowWithoutADateShows()
        StockData.WithForm(Function()
                               Dim p As New frmPrintList()
                               p.ShowDate1 = True
                               p.PrintList = GDeclaration.EUIInvoicingDomain.EUIIDStdContractList
                               Return p
                           End Function,
                           Sub(host, p) Assert.False(host.Invoke(Function() p.pnlDate.Visible)))
    End Sub

    ''' <summary>Shows each report item of a list's print window (frmPrintList), one after the other.</summary>
    Private Shared Sub PrintReports(ByVal Print As Button, ByVal ParamArray Items() As String)
        For Each item As String In Items
            Click(Print)
            Dim p As frmPrintList = StockData.WaitForForm(Of frmPrintList)(Main)
            ' Chosen in the list, the report is shown.
            Main.Invoke(Sub() p.GEPrintList.BoundText = item)
            StockData.WaitClosed(Of frmPrintList)(Main)
        Next
    End Sub

    ''' <summary>The Count files the Crystal stand-in wrote in the folder (30 s at most).</summary>
    Private Shared Function WaitForReports(ByVal Folder As String, ByVal Count As Integer) As String()
        Dim limit As Date = Now.AddSeconds(30)
        Do Until IO.Directory.Exists(Folder) AndAlso IO.Directory.GetFiles(Folder).Length >= Count
            If Now > limit Then Throw New TimeoutException("reports not written: " & String.Join(", ", If(IO.Directory.Exists(Folder), IO.Directory.GetFiles(Folder), {})))
            Threading.Thread.Sleep(100)
        Loop
        Threading.Thread.Sleep(300)
        Return IO.Directory.GetFiles(Folder).Select(Function(f) IO.File.ReadAllText(f).Replace(vbCr, "")).ToArray()
    End Function

    ''' <summary>A payment of TUI1 (type: 1 payment, 3 guarantee), of the amount and rest given, by card.</summary>
    Private Shared Sub AddPayment(ByVal Code As String, ByVal PType As Integer, ByVal Amount As Integer, ByVal Rest As Integer)
        Exec(GD, "INSERT INTO PaymentType (CompanyCode, Code, Label) SELECT '1','TICB','Carte' WHERE NOT EXISTS (SELECT 1 FROM PaymentType WHERE Code='TICB')")
        Exec(GI, "INSERT INTO Payment (CompanyCode, Code, PType, Status, PaymentDate, PayCurrencyCode, PayAmount, CurrencyCode, Difference, Amount, AmountRest, ContractCustomer_CompanyCode, ContractCustomer_Code, PaymentType_Code, InsertDate) " &
                 "VALUES ('1', '" & Code & "', " & PType & ", 0, '2026-01-31', 'EUR', " & Amount & ", 'EUR', 0, " & Amount & ", " & Rest & ", '1', 'TUI1', 'TICB', '2026-01-31')")
    End Sub

    ''' <summary>The payment list listing the payment given, selected.</summary>
    Private Shared Function ListPayment(ByVal Code As String) As frmPaymentList
        Dim list As frmPaymentList = OpenList(Of frmPaymentList)(GGlobal.mdiMainForm.mnuPayment)
        Main.Invoke(Sub()
                        list.mskPaymentCode.Text = Code
                        list.cmdList.PerformClick()
                    End Sub)
        SelectRow(list.TDBGrid1, 1, Code)
        ' Clicked, as a user selects it: the selection changes (the buttons follow it).
        Main.Invoke(Sub()
                        Dim view As DataGridView = list.TDBGrid1.Controls.OfType(Of DataGridView)().First()
                        view.ClearSelection()
                        view.Rows(list.TDBGrid1.Bookmark).Selected = True
                    End Sub)
        Return list
    End Function

    ''' <summary>Payments: deleting one allocated to an invoice gives the invoice its rest back.</summary>
    <Fact>
    Public Sub Invoices_PaymentDeleteGivesTheInvoiceItsRestBack()
        AddStandardCustomer("TUI1")
        Dim code As String = MakeInvoice("TUI1", True)
        AddPayment("PA9901", 1, 800, 0)
        Exec(GI, "INSERT INTO PaymentInvoice (CompanyCode, Invoice_Code, Payment_Code, Amount) VALUES ('1', '" & code & "', 'PA9901', 800)",
             "UPDATE Invoice SET PaymentAmountRest=0 WHERE Code='" & code & "'")
        Dim list As frmPaymentList = ListPayment("PA9901")
        Click(list.cmdDelete)
        StockData.AnswerBox(Main)
        Main.WaitFor(Function() Table(GI, "SELECT Code FROM Payment WHERE ContractCustomer_Code='TUI1'").Count = 0)
        Assert.Equal({"800"}, Table(GI, "SELECT PaymentAmountRest FROM Invoice WHERE Code='" & code & "'"))
        Assert.Empty(Table(GI, "SELECT Amount FROM PaymentInvoice WHERE Payment_Code='PA9901'"))
    End Sub

    ''' <summary>
    ''' Payments: encashing a guarantee of 100 saves a payment of 100 and takes 100 off the
    ''' guarantees (a guarantee of -100).
    ''' </summary>
    <Fact>
    Public Sub Invoices_PaymentEncashAGuarantee()
        AddStandardCustomer("TUI1")
        AddPayment("AV9901", 3, 100, 100)
        Dim list As frmPaymentList = ListPayment("AV9901")
        Main.WaitFor(Function() list.cmdEncash.Enabled)
        Click(list.cmdEncash)
        Dim mdi As mdiPayment = StockData.WaitForForm(Of mdiPayment)(Main)
        Main.WaitFor(Function() mdi.mskAmount.Text <> "")
        Main.Invoke(Sub()
                        mdi.GComboPT.BoundText = "TICB"
                        mdi.mskdate.Text = "31/01/2026"
                    End Sub)
        Click(mdi.cmdOK)
        list = StockData.WaitForForm(Of frmPaymentList)(Main)
        Main.Invoke(Sub() list.cmdClose.PerformClick())
        StockData.WaitClosed(Of mdiPayment)(Main)
        StockData.WaitClosed(Of frmPaymentList)(Main)
        Assert.Equal({"1|100|100", "3|-100|-100", "3|100|100"}, Table(GI, "SELECT PType, Amount, AmountRest FROM Payment WHERE ContractCustomer_Code='TUI1' ORDER BY PType, Amount"))
    End Sub

    ''' <summary>Payments: the list of payments and their breakdown print the payments of the list's filter.</summary>
    <Fact>
    Public Sub Invoices_PaymentReports()
        AddStandardCustomer("TUI1")
        AddPayment("PA9901", 1, 800, 800)
        Dim folder As String = StockData.NewReportFolder()
        Dim list As frmPaymentList = ListPayment("PA9901")
        PrintReports(list.cmdPrint, "0", "1")
        Dim reports As String() = WaitForReports(folder, 2)
        For Each name As String In {"InvPaymentList", "InvPaymentVentil"}
            Dim report As String = reports.Single(Function(r) r.Contains("Report=" & name & ".rpt"))
            Assert.Contains("Selection={Payment.CompanyCode}='1' AND ", report)
            Assert.Contains("PA9901", report.Substring(report.IndexOf("Selection=")).Split(ChrW(10))(0))
            Assert.Contains(StockData.Rows(report, "Payment"), Function(r) r.StartsWith("1;PA9901;1;"))
        Next
    End Sub
End Class
