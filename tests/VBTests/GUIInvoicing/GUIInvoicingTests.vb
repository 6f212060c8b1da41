Imports System.Globalization
Imports GBasic
Imports GUIInvoicing
Imports VBTests.InvoicingData

''' <summary>
''' GUIInvoicing, the invoicing program, as its main window's menus run it after the login of
''' frmConnect (ADMIN on company 1): contract follow-up, invoices made, controlled, validated,
''' paid, adjusted, reported and dunned. Contract customers starting with "TU".
''' </summary>
<Collection("GData")>
Public Class GUIInvoicingTests
    Implements IDisposable, IClassFixture(Of GUIInvoicingTests.Program)

    ''' <summary>Ends the program once the tests are done: its main window closed, the question answered.</summary>
    Public NotInheritable Class Program
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
            ' The settings as they were before the program started, and no table of the customers' labels.
            RestoreConfig()
            Exec(GI, "DROP TABLE IF EXISTS B2BLabel")
            If Main.Closed Then Return
            CloseDialogs()
            Main.Form.BeginInvoke(New Action(AddressOf Main.Form.Close))
            ' Yes to the question asked before it closes, if it asks.
            Dim limit As Date = Now.AddSeconds(20)
            Do Until Main.Closed OrElse Now > limit
                Try
                    Dim box As Form = Main.Invoke(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso f.Visible))
                    If box IsNot Nothing Then Main.Invoke(Sub() box.Controls.OfType(Of Button)().First().PerformClick())
                Catch ex As InvalidOperationException
                End Try
                Threading.Thread.Sleep(100)
            Loop
            ' The test process ends with it if it is still open.
        End Sub
    End Class

    Private Shared ReadOnly French As CultureInfo = CultureInfo.GetCultureInfo("fr-FR")
    Private Shared Refused As DialogResult()
    Private Shared ReadOnly Main As FormHost = Start()

    ''' <summary>
    ''' What main does: GGUIInvoicing.Init, the login window, then the MDI menu. The logins refused
    ''' (a cashier who is not an administrator: the dongle; a wrong password) come first, then ADMIN.
    ''' </summary>
    Private Shared Function Start() As FormHost
        SuiteFolders.Register()
        KeepConfig()
        CultureInfo.DefaultThreadCurrentCulture = French
        GGlobal.UI = New GGUIInvoicing()
        If Not GGlobal.UI.Init(False) Then Throw New InvalidOperationException("GUIInvoicing did not start: " & GBasicGlobal.GB.Error.ToString())
        Exec(GD, "DELETE FROM Cashier WHERE CompanyCode='1' AND Code='TUSER'",
             "INSERT INTO Cashier (CompanyCode, Code, Name, Password, Profile_Code, Admin) VALUES ('1', 'TUSER', 'Vendeur', 'PW', 'ADMIN', 0)")
        Refused = {Login("TUSER", "PW"), Login("TUSER", "FAUX")}
        Exec(GD, "DELETE FROM Cashier WHERE CompanyCode='1' AND Code='TUSER'")
        ' TUSER's login started the ride, reservation and commission modules, which start once a process (the program logs in once): ADMIN's starts them again.
        GICRide.GGlobal.InitOK = False : GICReservation.GGlobal.InitOK = False : GICComm.GGlobal.InitOK = False
        If Login("ADMIN", "ADMIN") <> DialogResult.OK Then Throw New InvalidOperationException("ADMIN did not log in: " & GBasicGlobal.GB.Error.ToString())
        Return New FormHost(Function()
                                GGlobal.mdiMainForm = New frmInvoicing()
                                Return GGlobal.mdiMainForm
                            End Function)
    End Function

    ''' <summary>The login window filled in and confirmed; its result (a refused login shows a message, answered).</summary>
    Private Shared Function Login(ByVal User As String, ByVal Password As String) As DialogResult
        Dim f As frmConnect = Nothing
        Using host As New FormHost(Function() New frmConnect())
            f = CType(host.Form, frmConnect)
            host.Invoke(Sub()
                            f.GComboExp.BoundText = "1"
                            f.mskUserCode.Text = User
                            f.mskPassword.Text = Password
                        End Sub)
            host.Form.BeginInvoke(New Action(AddressOf f.cmdOK.PerformClick))
            If User <> "ADMIN" Then
                StockData.AnswerBox(host)
                Threading.Thread.Sleep(500)
                If Not host.Closed AndAlso f.IsHandleCreated Then host.Invoke(Sub() If f.Visible Then f.cmdCancel.PerformClick())
            End If
            StockData.WaitHostClosed(host)
        End Using
        Return f.DialogResult
    End Function

    Public Sub New()
        SuiteFolders.Register()
        SetSeason()
        RemoveData()
        AddTax()
        AddTicket("TIU1", "Forfait")
    End Sub

    ''' <summary>Closes the windows a test left open over the main window (answering what they ask).</summary>
    Private Shared Sub CloseDialogs()
        For i As Integer = 1 To 10
            Dim open As Form = Main.Invoke(Function() Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f IsNot Main.Form AndAlso f.Visible))
            If open Is Nothing Then Return
            If open.GetType().Name = "MessageBoxForm" Then
                StockData.AnswerBox(Main)
            ElseIf TypeOf open Is GUI.GReportViewer Then
                ' A report window shown over a modal list ignores Close under Mono (it is disabled).
                Main.Invoke(Sub() open.Dispose())
            Else
                open.BeginInvoke(New Action(AddressOf open.Close))
                Threading.Thread.Sleep(500)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDialogs()
        RemoveData()
    End Sub

    ''' <summary>Removes what the tests enter (customers TU..., their sales, invoices, payments, adjustments and letters).</summary>
    Private Shared Sub RemoveData()
        Exec(GI, "DELETE FROM PaymentInvoice WHERE Payment_Code IN (SELECT Code FROM Payment WHERE ContractCustomer_Code LIKE 'TU%')",
             "DELETE FROM Payment WHERE ContractCustomer_Code LIKE 'TU%'", "DELETE FROM AdjustmentOperation WHERE ContractCustomerCode LIKE 'TU%'",
             "DELETE FROM LetterDetail WHERE LetterInternalRef IN (SELECT InternalRef FROM Letter WHERE B2BCode LIKE 'TU%')", "DELETE FROM Letter WHERE B2BCode LIKE 'TU%'")
        Exec(GI, "DELETE FROM InvoiceDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TU%')",
             "DELETE FROM SalePaymentDetail WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TU%')",
             "DELETE FROM InvoiceVoucher WHERE Invoice_Code IN (SELECT Code FROM Invoice WHERE ContractCustomer_Code LIKE 'TU%')",
             "DELETE FROM InvoiceMail WHERE ContractCustomerCode LIKE 'TU%'", "DELETE FROM MoreCommission WHERE ContractCustomerCode LIKE 'TU%'", "DELETE FROM Invoice WHERE ContractCustomer_Code LIKE 'TU%'", "DELETE FROM ContractCustomerFollowUp WHERE ContractCustomer_Code LIKE 'TU%'")
        Exec(GA, "DELETE FROM CashState WHERE InternalRef IN (SELECT CashState_InternalRef FROM SaleOperation WHERE ContractCustomerCode LIKE 'TU%')", "DELETE FROM SaleOperation WHERE ContractCustomerCode LIKE 'TU%'",
             "DELETE FROM PaymentOperation WHERE ContractCustomerCode LIKE 'TU%'")
        Exec(GA, "DELETE FROM SaleOperationInvoice WHERE SaleOperation_CashStateRef LIKE 'TU%'", "DELETE FROM SaleOperation WHERE CashState_InternalRef LIKE 'TU%'", "DELETE FROM PaymentOperation WHERE CashState_InternalRef LIKE 'TU%'",
             "DELETE FROM CashState WHERE InternalRef LIKE 'TU%'")
        Exec(GD, "DELETE FROM ContractCustomer WHERE Code LIKE 'TU%'")
        StockData.Execute("GUIInvoicing", "DELETE FROM ContractFollowUp", "DELETE FROM CustomerAccount", "DELETE FROM CustomerAccountDetail")
        RemoveContracts()
        Clean()
    End Sub

    ''' <summary>A standard contract customer with 8 sales of 100 on 10 January 2026, none paid at the sale, in the lists' labels (made at the program's start).</summary>
    Private Shared Sub AddStandardCustomer(ByVal Code As String)
        AddCustomer(Code, GData.GDeclaration.EContractCUType.GCTStandard, "")
        AddSales(Code, New Date(2026, 1, 10), Code, "TIU1", 8, 100.0)
        GGlobal.UI.InitB2BLabel()
    End Sub

    ''' <summary>Opens a list from the menu (modal, as ShowFormList shows it) and gives it once shown.</summary>
    Private Shared Function OpenList(Of T As Form)(ByVal Menu As MenuItem) As T
        Main.Form.BeginInvoke(New Action(AddressOf Menu.PerformClick))
        Return StockData.WaitForForm(Of T)(Main)
    End Function

    ''' <summary>Selects the grid row whose column Col reads Text.</summary>
    Private Shared Sub SelectRow(ByVal Grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal Col As Integer, ByVal Text As String)
        Main.Invoke(Sub()
                        For row As Integer = 0 To Grid.VisibleRows - 1
                            If Grid.Columns(Col).CellText(row).Trim() = Text Then Grid.Bookmark = row : Return
                        Next
                        Throw New Xunit.Sdk.XunitException(Text & " is not listed")
                    End Sub)
    End Sub

    ''' <summary>Lists the standard contract customer given and opens its follow-up.</summary>
    Private Shared Function OpenStandardFollowUp(ByVal Customer As String) As mdiStdContract
        Dim list As frmStdContractList = OpenList(Of frmStdContractList)(GGlobal.mdiMainForm.mnuStdContrat)
        Main.Invoke(Sub() list.GComboCClient.BoundText = Customer)
        Main.Invoke(Sub() list.cmdList.PerformClick())
        SelectRow(list.List, 0, Customer)
        Click(list.cmdOpen)
        Return StockData.WaitForForm(Of mdiStdContract)(Main)
    End Function

    ''' <summary>Lists the invoice given (dates emptied) and selects it.</summary>
    Private Shared Sub ListInvoice(ByVal Code As String, ByVal DateFrom As Control, ByVal DateTo As Control, ByVal Invoice As Control, ByVal List As Button, ByVal Grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        Main.Invoke(Sub()
                        DateFrom.Text = ""
                        DateTo.Text = ""
                        Invoice.Text = Code
                        List.PerformClick()
                    End Sub)
        SelectRow(Grid, 0, Code)
    End Sub

    Private Shared Sub Click(ByVal Button As Button)
        Main.Form.BeginInvoke(New Action(AddressOf Button.PerformClick))
    End Sub

    ''' <summary>Clicks the button and answers the message boxes it shows (Yes, OK) until no window of type T is left; gives their texts.</summary>
    Private Shared Function ClickUntilClosed(Of T As Form)(ByVal Button As Button) As List(Of String)
        Dim texts As New List(Of String)
        Dim limit As Date = Now.AddSeconds(60)
        Click(Button)
        Do While Main.Invoke(Function() Application.OpenForms.OfType(Of T)().Any())
            If Now > limit Then Throw New TimeoutException(GetType(T).Name & " did not close: " & String.Join(" / ", texts))
            If Main.Invoke(Function() Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().Name = "MessageBoxForm")) Then texts.Add(StockData.AnswerBox(Main))
            Threading.Thread.Sleep(100)
        Loop
        Threading.Thread.Sleep(500)
        Return texts
    End Function

    Private Shared Function Invoices(ByVal Customer As String) As List(Of String)
        Return Table(GI, "SELECT IType, Status, InvoiceAmount FROM Invoice WHERE ContractCustomer_Code='" & Customer & "' ORDER BY Code")
    End Function

    ''' <summary>The customer's invoice of January under control, made as frmNewInvoice makes it; validated when asked; its code.</summary>
    Private Shared Function MakeInvoice(ByVal Customer As String, ByVal Validated As Boolean) As String
        Dim CF As GInvoicing.GAbstractContractFollowup = Nothing, nb As Short, Inv As New GInvoicing.GInvoice
        Assert.True(GGlobal.FindFollowup(GData.GDeclaration.EContractCUType.GCTStandard, New GBString(Customer), CF))
        Assert.True(CF.AddNewInvoice(New GBDate(), New GBDate(New Date(2026, 1, 31)), New GBDate(New Date(2026, 1, 31)), Nothing, New GCollectionGBString(), GInvoicing.GDeclaration.EIDateMode.EIDMFixedDate, nb))
        Dim code As New GBString(Table(GI, "SELECT Code FROM Invoice WHERE ContractCustomer_Code='" & Customer & "'").Single())
        If Validated Then
            Assert.True(GI.FindInvoice(GGlobal.UI.Company.Code, code, Inv))
            Assert.True(CF.ValidateInvoice(Inv, True), GI.Error_Renamed.ToString())
        End If
        Return code.Value
    End Function

    ''' <summary>Clicks the button, answers Yes to its question and waits for the customer's invoices to read Expected.</summary>
    Private Shared Sub AnswerAndWait(ByVal Button As Button, ByVal Customer As String, ByVal Expected As String)
        Click(Button)
        StockData.AnswerBox(Main)
        ' Read on the program's thread: the program's connection is not used by two threads at once.
        Dim limit As Date = Now.AddSeconds(30)
        Do Until String.Join(",", Main.Invoke(Function() Invoices(Customer))) = Expected
            If Now > limit Then Assert.Equal(Expected, String.Join(",", Main.Invoke(Function() Invoices(Customer))))
            Threading.Thread.Sleep(200)
        Loop
    End Sub

    ''' <summary>Invoices under control: the one selected is validated (status 2) once the question is answered.</summary>
    <Fact>
    Public Sub Control_ValidatesTheSelectedInvoice()
        AddStandardCustomer("TU1")
        Dim code As String = MakeInvoice("TU1", False)
        Dim list As frmInvoiceList = OpenList(Of frmInvoiceList)(GGlobal.mdiMainForm.mnuControl)
        ListInvoice(code, list.GMaskFrom, list.GMaskTo, list.GMaskInvoice, list.cmdList, list.TDBGrid1)
        AnswerAndWait(list.cmdvalid, "TU1", "0|2|800")
    End Sub

    ''' <summary>Validated invoices: unvalidating the one selected returns it to control (status 1).</summary>
    <Fact>
    Public Sub Valid_UnvalidateReturnsTheInvoiceToControl()
        AddStandardCustomer("TU1")
        Dim code As String = MakeInvoice("TU1", True)
        Dim list As frmInvoiceValidList = OpenList(Of frmInvoiceValidList)(GGlobal.mdiMainForm.mnuValid)
        ListInvoice(code, list.GMaskFrom, list.GMaskTo, list.GMaskInvoice, list.cmdList, list.TDBGrid1)
        AnswerAndWait(list.cmdUnvalidate, "TU1", "0|1|800")
    End Sub

    ''' <summary>
    ''' Payments: a new payment of a validated invoice takes the invoice's rest; allocated and saved,
    ''' it is linked to the invoice, whose rest drops to 0.
    ''' </summary>
    <Fact>
    Public Sub Payment_OfAnInvoiceIsAllocatedToIt()
        AddStandardCustomer("TU1")
        Dim code As String = MakeInvoice("TU1", True)
        Exec(GD, "INSERT INTO PaymentType (CompanyCode, Code, Label) SELECT '1','TICB','Carte' WHERE NOT EXISTS (SELECT 1 FROM PaymentType WHERE Code='TICB')")
        Dim list As frmPaymentList = OpenList(Of frmPaymentList)(GGlobal.mdiMainForm.mnuPayment)
        Click(list.cmdNew)
        Dim f As frmNewPayment = StockData.WaitForForm(Of frmNewPayment)(Main)
        Main.Invoke(Sub()
                        f.GComboCC.BoundText = "TU1"
                        f.GEComboType.BoundText = "1"
                        f.GComboI.BoundText = code
                    End Sub)
        Click(f.cmdOK)
        Dim mdi As mdiPayment = StockData.WaitForForm(Of mdiPayment)(Main)
        Main.WaitFor(Function() mdi.mskAmount.Text <> "")
        Main.Invoke(Sub()
                        mdi.GComboPT.BoundText = "TICB"
                        mdi.mskdate.Text = "31/01/2026"
                        mdi.cmdRepart.PerformClick()
                    End Sub)
        ' Saved, the window closes and shows the payment list again.
        Click(mdi.cmdOK)
        list = StockData.WaitForForm(Of frmPaymentList)(Main)
        Main.Invoke(Sub() list.cmdClose.PerformClick())
        StockData.WaitClosed(Of mdiPayment)(Main)
        Assert.Equal({"1|800|0"}, Table(GI, "SELECT PType, Amount, AmountRest FROM Payment WHERE ContractCustomer_Code='TU1'"))
        Assert.Equal({code & "|800"}, Table(GI, "SELECT Invoice_Code, Amount FROM PaymentInvoice WHERE Payment_Code IN (SELECT Code FROM Payment WHERE ContractCustomer_Code='TU1')"))
        Assert.Equal({"0"}, Table(GI, "SELECT PaymentAmountRest FROM Invoice WHERE Code='" & code & "'"))
    End Sub

    ''' <summary>Accounting adjustments: a new one entered in its window is listed, then deleted from the list.</summary>
    <Fact>
    Public Sub Adjustment_NewOneIsSavedThenDeleted()
        AddStandardCustomer("TU1")
        Dim list As frmAdjustmentList = OpenList(Of frmAdjustmentList)(GGlobal.mdiMainForm.mnuAdjustment)
        Click(list.cmdNew)
        Dim mdi As mdiAdjustment = StockData.WaitForForm(Of mdiAdjustment)(Main)
        Main.Invoke(Sub()
                        mdi.txtCustomer.Text = "TU1"
                        mdi.txtVoucher.Text = "B12"
                        mdi.txtDate.Text = "15/01/2026"
                        mdi.txtLabel.Text = "Remise"
                        mdi.txtAmount.Text = "-25,5"
                    End Sub)
        ClickUntilClosed(Of mdiAdjustment)(mdi.cmdOK)
        Assert.Equal({"B12|2026-01-15 00:00:00|Remise|-25.5"}, Table(GI, "SELECT Voucher, CAST(AccountingDate AS varchar), Label, Amount FROM AdjustmentOperation WHERE ContractCustomerCode='TU1'"))

        list = OpenList(Of frmAdjustmentList)(GGlobal.mdiMainForm.mnuAdjustment)
        Main.Invoke(Sub() list.CmdList.PerformClick())
        SelectRow(list.TDBGrid1, 2, "B12")
        Click(list.cmdDelete)
        StockData.AnswerBox(Main)
        Main.WaitFor(Function() Table(GI, "SELECT Voucher FROM AdjustmentOperation WHERE ContractCustomerCode='TU1'").Count = 0)
    End Sub

    ''' <summary>
    ''' Reports: the standard contracts' follow-up report of the customers selected fills the work
    ''' table ContractFollowUp (turnover, paid, rest to invoice) that the report prints.
    ''' </summary>
    <Fact>
    Public Sub StandardContract_FollowUpReport()
        AddStandardCustomer("TU1")
        Dim folder As String = StockData.NewReportFolder()
        Dim list As frmStdContractList = OpenList(Of frmStdContractList)(GGlobal.mdiMainForm.mnuStdContrat)
        Main.Invoke(Sub() list.GComboCClient.BoundText = "TU1")
        Main.Invoke(Sub() list.cmdList.PerformClick())
        SelectRow(list.List, 0, "TU1")
        Click(list.cmdPrint)
        Dim p As frmPrintList = StockData.WaitForForm(Of frmPrintList)(Main)
        Main.Invoke(Sub()
                        p.GEPrintList.BoundText = "0"
                        p.cmdPrint.PerformClick()
                    End Sub)
        Dim report As String = StockData.WaitForReport(folder)
        Assert.Contains("Report=InvContractFollowUp.rpt", report)
        Assert.Equal({"TU1;Client TU1;800;0;0;800;0"}, StockData.Rows(report, "ContractFollowUp"))
    End Sub

    ''' <summary>
    ''' Batch invoicing: the program started with a company, a date and contract and customer
    ''' types invoices those customers (the standard contract customer of type TUTYPE), dated that day.
    ''' </summary>
    <Fact>
    Public Sub Batch_InvoicesTheCustomersOfTheContractsAndTypesGiven()
        AddStandardCustomer("TU1")
        Exec(GD, "UPDATE ContractCustomer SET CustomerType='TUTYPE' WHERE Code='TU1'")
        ' The season the run invoices from, as the data program configures it; the site's is put back.
        Dim season As String() = Table(GD, "SELECT CAST(StartDate AS varchar), CAST(EndDate AS varchar) FROM Config").Single().Split("|"c)
        Exec(GD, "UPDATE Config SET StartDate='2025-12-01', EndDate='2026-04-30'")
        Try
            SuiteFolders.Register()
            Using program As Process = StartProgram("GUIInvoicing.exe", "1 invdate=0 contract=STD type=TUTYPE")
                Assert.True(program.WaitForExit(120000))
            End Using
        Finally
            Exec(GD, "UPDATE Config SET StartDate='" & season(0) & "', EndDate='" & season(1) & "'")
        End Try
        Assert.Equal({"0|1|800|" & Today.ToString("yyyy-MM-dd")}, Table(GI, "SELECT IType, Status, InvoiceAmount, CAST(CAST(InvoiceDate AS date) AS varchar) FROM Invoice WHERE ContractCustomer_Code='TU1'"))
    End Sub

    ''' <summary>
    ''' Login: ADMIN gets the menu (Start); a cashier who is not an administrator, of a company with
    ''' the dongle, is refused by the dongle (no key here); a wrong password is refused.
    ''' </summary>
    <Fact>
    Public Sub Login_AdminEntersAndTheDongleRefusesTheOthers()
        Assert.Equal({DialogResult.Cancel, DialogResult.Cancel}, Refused)
        Assert.Equal("ADMIN", GGlobal.UI.Cashier.Code.Value)
        Assert.True(Main.Invoke(Function() GGlobal.mdiMainForm.mnuStdContrat.Enabled))
    End Sub

    ''' <summary>
    ''' Standard contracts: the list opens the customer's follow-up (8 x 100 sold, all to invoice);
    ''' its invoice button makes the invoice of the period, under control.
    ''' </summary>
    <Fact>
    Public Sub StandardContract_FollowUpThenInvoice()
        AddStandardCustomer("TU1")
        Dim mdi As mdiStdContract = OpenStandardFollowUp("TU1")
        Main.WaitFor(Function() mdi.lblTOMain.Text <> "")
        Assert.Equal({GD.MainCurrency.FormatCurr(800), GD.MainCurrency.FormatCurr(800)}, Main.Invoke(Function() New String() {mdi.lblTOMain.Text, mdi.lblFac.Text}))

        Click(mdi.cmdFac)
        Dim f As frmNewInvoice = StockData.WaitForForm(Of frmNewInvoice)(Main)
        Main.Invoke(Sub()
                        f.mskDateEnd.Text = "31/01/2026"
                        f.mskInv.Text = "31/01/2026"
                    End Sub)
        Dim said As List(Of String) = ClickUntilClosed(Of frmNewInvoice)(f.cmdOK)
        Assert.True(Invoices("TU1").Count = 1, String.Join(" / ", said))
        Assert.Equal({"0|1|800"}, Invoices("TU1"))
    End Sub

    ''' <summary>
    ''' Standard contracts: a follow-up window activated again (the user went to another window and
    ''' back) is registered once, so closing it shows the list again.
    ''' </summary>
    <Fact>
    Public Sub StandardContract_FollowUpActivatedAgainThenClosedShowsTheList()
        AddStandardCustomer("TU1")
        Dim mdi As mdiStdContract = OpenStandardFollowUp("TU1")
        Dim activated As Reflection.MethodInfo = GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Main.Invoke(Sub()
                        activated.Invoke(mdi, {EventArgs.Empty})
                        activated.Invoke(mdi, {EventArgs.Empty})
                    End Sub)
        Click(mdi.cmdClose)
        StockData.WaitForForm(Of frmStdContractList)(Main)
    End Sub

    ''' <summary>
    ''' Standard contracts: moving down the list with the keys leaves only the row moved to
    ''' selected, so Open stays enabled.
    ''' </summary>
    <Fact>
    Public Sub StandardContract_ListSelectsOnlyTheRowMovedTo()
        AddStandardCustomer("TU1")
        AddStandardCustomer("TU2")
        Dim list As frmStdContractList = OpenList(Of frmStdContractList)(GGlobal.mdiMainForm.mnuStdContrat)
        Main.Invoke(Sub() list.CommandReset.PerformClick())
        SelectRow(list.List, 0, "TU1")
        Main.Invoke(Sub() list.List.Focus())
        TypeInto(Main, "{DOWN}", list)
        Assert.Equal({"1", "True"}, Main.Invoke(Function() {CStr(list.List.SelectedRows.Count), CStr(list.cmdOpen.Enabled)}))
    End Sub
End Class
