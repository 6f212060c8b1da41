Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports GBasic
Imports Report17

''' <summary>
''' Report17, the company 17 reports, as its menu window runs them: the login, the all-inclusive
''' report made from the sales and shown through GUI's GReportDoc (the Crystal stand-in's output),
''' the origins workbook (the Excel stand-in's file), and a missing report shown in GUI's error box.
''' </summary>
<Collection("GData")>
Public Class Report17Tests
    Private Shared ReadOnly French As CultureInfo = CultureInfo.GetCultureInfo("fr-FR")
    Private Shared ReadOnly Started As Boolean = Start()

    ''' <summary>What GGlobal.main does before the login: GB, GPLApplication, GA (and GD), the ini and the DSN Report17.</summary>
    Private Shared Function Start() As Boolean
        SuiteFolders.Register()
        GGlobal.UI = New GGUIReport17()
        If Not GGlobal.UI.Init() Then Throw New InvalidOperationException("Report17 did not start: " & New GBGlobal().GB.Error.ToString())
        Return True
    End Function

    Private Shared ReadOnly Property GD() As GData.GGData
        Get
            Return New GData.GDGlobal().GD
        End Get
    End Property

    ''' <summary>Sales of company 17 in January 2025 with their nationality (NAT) and origin (ORIG), and what they refer to.</summary>
    Private Shared Sub AddSales()
        RemoveSales()
        For Each sql As String In New String() {
            "INSERT INTO ContractCustomer (CompanyCode, Code, Name) VALUES ('17', 'HOT1', 'Hotel du Lac'), ('17', 'TO1', 'Voyages Alpins')",
            "INSERT INTO CashState (CompanyCode, InternalRef, AccountingDate) VALUES ('17', '9001', '2025-01-15 10:00:00'), ('17', '9002', '2025-03-02 10:00:00')",
            "INSERT INTO SaleOperation (CompanyCode, CashState_InternalRef, InternalRef, TicketCompanyCode, TicketCode, TicketUsage, TicketMinUnit, PriceGroupCode, ContractCustomerCode) VALUES " &
                "('17', '9001', 1, '17', 'J6', 6, 1, 'TCHB', 'HOT1'), ('17', '9001', 2, '17', 'J6', 6, 1, 'TCTO', 'TO1'), ('17', '9001', 3, '17', 'J6', 6, 1, 'PUBLIC', NULL), ('17', '9002', 1, '17', 'J6', 6, 1, 'TCHB', 'HOT1')",
            "INSERT INTO SaleMoreInfo (SaleOperation_CompanyCode, SaleOperation_CashStateRef, SaleOperation_InternalRef, NumOrder, MoreInfoCode, Info, Quantity) VALUES " &
                "('17', '9001', 1, 1, 'NAT', 'GB', 2), ('17', '9001', 1, 1, 'ORIG', 'agence', 2), ('17', '9001', 2, 1, 'NAT', 'FR', 3), ('17', '9001', 2, 1, 'ORIG', 'NR', 3), " &
                "('17', '9001', 3, 1, 'NAT', '74', 4), ('17', '9002', 1, 1, 'NAT', 'GB', 5), ('17', '9002', 1, 1, 'ORIG', 'agence', 5)",
            "INSERT INTO InfoListItem (CompanyCode, InfoList_Code, Code, Label) VALUES ('17', 'NAT', '74', 'Haute-Savoie'), ('17', 'NAT', 'GB', 'Grande-Bretagne')",
            "INSERT INTO Unit (CompanyCode, Code, Label, RefUnit, NumberOfRefUnit) VALUES ('17', 'JOUR', 'Jour', 5, 1)",
            "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, Unit_CompanyCode, Unit_Code) VALUES ('17', 'J6', 1, 10, 'Forfait', '17', 'JOUR')",
            "INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('17', '17', 'SECTEUR', 'VALT', '17', 'J6', 1)"}
            Assert.True(GD.ExecuteQuery(sql), GD.Error.ToString())
        Next
    End Sub

    Private Shared Sub RemoveSales()
        For Each table As String In New String() {"ContractCustomer", "CashState", "SaleOperation", "InfoListItem", "Unit", "Ticket", "GroupTicket"}
            GD.ExecuteQuery("DELETE FROM " & table & " WHERE CompanyCode='17'")
        Next
        GD.ExecuteQuery("DELETE FROM SaleMoreInfo WHERE SaleOperation_CompanyCode='17'")
    End Sub

    ''' <summary>
    ''' The menu window as main shows it after the login, in the suite's French culture (the forms
    ''' read and write their dates as dd/MM/yyyy). The report forms write their dates back to
    ''' Report17.ini, kept as it was.
    ''' </summary>
    Private Shared Sub WithMenu(ByVal test As Action(Of FormHost))
        Dim ini As String = GGlobal.UI.Config.Filename.Replace("\", "/")
        Dim saved As String = File.ReadAllText(ini)
        Dim culture As CultureInfo = CultureInfo.DefaultThreadCurrentCulture
        CultureInfo.DefaultThreadCurrentCulture = French
        Try
            Using host As New FormHost(Function()
                                           GGlobal.UI.Cashier.Code.Value = "ADMIN"
                                           GGlobal.mdiMainForm = New frmReport17()
                                           Return GGlobal.mdiMainForm
                                       End Function)
                Try
                    test(host)
                Finally
                    CloseDialogs(host)
                End Try
            End Using
        Finally
            CultureInfo.DefaultThreadCurrentCulture = culture
            File.WriteAllText(ini, saved)
        End Try
    End Sub

    ''' <summary>Closes what the menu opened and is still open (a report window, a dialog, a message box on it), the last opened first.</summary>
    Private Shared Sub CloseDialogs(ByVal host As FormHost)
        For i As Integer = 1 To 20
            Dim open As Form = host.Invoke(Function() Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(x) x IsNot host.Form AndAlso FormHost.Shown(x) AndAlso Not x.InvokeRequired))
            If open Is Nothing Then Return
            host.Form.BeginInvoke(Sub() open.Close())
            Threading.Thread.Sleep(200)
        Next
    End Sub

    ''' <summary>Opens a dialog from the menu (it runs modal on the menu's thread) and returns it once shown.</summary>
    Private Shared Function OpenFromMenu(Of T As Form)(ByVal host As FormHost, ByVal menu As Action(Of frmReport17)) As T
        host.Form.BeginInvoke(Sub() menu(CType(host.Form, frmReport17)))
        host.WaitFor(Function() OpenForm(Of T)() IsNot Nothing)
        Return OpenForm(Of T)()
    End Function

    Private Shared Function OpenForm(Of T As Form)() As T
        For Each f As Form In Application.OpenForms
            If TypeOf f Is T AndAlso FormHost.Shown(f) Then Return CType(f, T)
        Next
        Return Nothing
    End Function

    ''' <summary>The message box shown, if any.</summary>
    Private Shared Function MessageBox() As Form
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(x))
    End Function

    Private Shared Function MessageBoxText(ByVal box As Form) As String
        Return CStr(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
    End Function

    Private Shared Function WaitForFile(ByVal path As String) As String
        Dim limit As Date = Now.AddSeconds(30)
        Do Until File.Exists(path)
            If Now > limit Then Throw New TimeoutException(path & If(MessageBox() Is Nothing, "", " " & MessageBoxText(MessageBox())))
            Threading.Thread.Sleep(100)
        Loop
        Threading.Thread.Sleep(200)
        Return File.ReadAllText(path)
    End Function

    ''' <summary>Started as its users start it, Report17 gets through its setup and asks for the login.</summary>
    <Fact>
    Public Sub StartedAsAProgram_AsksForTheLogin()
        ProgramRun.AssertShowsWindow("Report17.exe", "GALMELIN")
    End Sub

    <Fact>
    Public Sub Login_WithTheCompanysAdministrator_OpensTheSession()
        Assert.True(Started)
        Dim login As frmConnect = Nothing
        Using host As New FormHost(Function()
                                       login = New frmConnect()
                                       Return login
                                   End Function)
            host.Invoke(Sub()
                            login.GcmbCompany.Text = "17"
                            login.mskUserCode.Text = "ADMIN"
                            login.mskPassword.Text = "ADMIN"
                            login.cmdOK.PerformClick()
                        End Sub)
            Dim limit As Date = Now.AddSeconds(10)
            Do Until host.Closed OrElse Now > limit
                Threading.Thread.Sleep(50)
            Loop
        End Using
        Assert.Equal(DialogResult.OK, login.DialogResult)
        Assert.Equal("ADMIN", GGlobal.UI.Cashier.Code.Value)
        Assert.Equal("GALMELIN", GGlobal.UI.Company.Name.Value)
    End Sub

    ''' <summary>
    ''' The all-inclusive report: the period's sales of the price groups of [TCP PriceGroups] go,
    ''' one row per customer, week, nationality and origin, into the table ToutCompris of
    ''' Report17.mdb, which the report TCBookHB reads; its formulas and parameter come with it.
    ''' </summary>
    <Fact>
    Public Sub ToutCompris_MakesThePeriodsRows_AndTheReportShowsThem()
        Assert.True(Started)
        Dim output As String = Path.Combine(Path.GetTempPath(), "Report17_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("CRYSTAL_OUTPUT_DIR", output)
        AddSales()
        Try
            WithMenu(Sub(host)
                         Dim f As frmToutCompris = OpenFromMenu(Of frmToutCompris)(host, Sub(m) m.mnuToutCompris_Click(m, EventArgs.Empty))
                         host.Invoke(Sub()
                                         f.mskDateDeb.Text = "01/01/2025"
                                         f.mskDateEnd.Text = "31/01/2025"
                                         f.lstGrp.SelectedIndex = 0
                                     End Sub)
                         host.Form.BeginInvoke(Sub() f.cmdReport.PerformClick())
                         Dim report As String = WaitForFile(Path.Combine(output, "TCBookHB.view.1.txt"))
                         Assert.Contains("Title=Etats des Tout compris - Hebergeurs" & vbLf, report.Replace(vbCr, ""))
                         Assert.Contains("Logon=Server=Report17;Database=;User=g7", report)
                         Assert.Contains("Parameter.detail=0", report)
                         Assert.Contains("Formula.FRHBeginDate='Date début :01/01/2025'", report)
                         Assert.Contains("Formula.FRHEndDate='Date fin :31/01/2025'", report)
                         Dim rows As List(Of String) = report.Replace(vbCr, "").Split(ChrW(10)).Where(Function(l) l.StartsWith("Row=")).ToList()
                         Assert.Contains("Columns=Col1;Col2;Col3;Col4;Col5;Col6;Quantity", report)
                         Assert.Equal(2, rows.Count)
                         Assert.Contains("Row=HOT1;Hotel du Lac;2025/01/11;11/01/2025;AGENCE;GB;2", rows)
                         Assert.Contains("Row=TO1;Voyages Alpins;2025/01/11;11/01/2025;NR;;3", rows)
                         host.Invoke(Sub()
                                         For Each viewer As GUI.GReportViewer In Application.OpenForms.OfType(Of GUI.GReportViewer)().ToList()
                                             viewer.Close()
                                         Next
                                         f.Close()
                                     End Sub)
                     End Sub)
        Finally
            RemoveSales()
            Environment.SetEnvironmentVariable("CRYSTAL_OUTPUT_DIR", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The origins by department: the period's sales with a department as nationality, their
    ''' quantity and days (usage x quantity x reference units) in their sector's columns of the
    ''' workbook made from 17_Origine.xls; other nationalities are left out.
    ''' </summary>
    <Fact>
    Public Sub Origines_ByDepartment_FillsTheWorkbookFromItsTemplate()
        Assert.True(Started)
        Dim result As String = GGlobal.RPath.Replace("\", "/") & "/Origine.xls"
        AddSales()
        Try
            WithMenu(Sub(host)
                         Dim f As frmOrigine = OpenFromMenu(Of frmOrigine)(host, Sub(m) m.mnuOrigine_Click(m, EventArgs.Empty))
                         host.Invoke(Sub()
                                         f.mskDateDeb.Text = "01/01/2025"
                                         f.mskDateEnd.Text = "31/01/2025"
                                         f.lstGrp.SelectedIndex = 0
                                         f.cmdReport.PerformClick()
                                         f.Close()
                                     End Sub)
                     End Sub)
            Dim lines() As String = File.ReadAllLines(result)
            Assert.Contains("Row.1=Etat des origines par département", lines)
            Assert.Contains("Row.2=Du;01/01/2025;au;31/01/2025", lines)
            Assert.Contains("Row.4=HAUTE-SAVOIE;4;;24", lines)
            Assert.Equal(0, lines.Count(Function(l) l.StartsWith("Row.5=")))
        Finally
            RemoveSales()
            File.Delete(result)
        End Try
    End Sub

    ''' <summary>
    ''' A report file missing from the report folder: GReportDoc shows the engine's refusal in GUI's
    ''' error box, its title and the labels of its details read from GUI's message table.
    ''' </summary>
    <Fact>
    Public Sub ToutCompris_WithItsReportMissing_ShowsTheErrorBox()
        Assert.True(Started)
        Dim reports As String = GGlobal.RPath
        GGlobal.RPath = Path.Combine(Path.GetTempPath(), "Report17_empty_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(GGlobal.RPath)
        Try
            WithMenu(Sub(host)
                         Dim f As frmToutCompris = OpenFromMenu(Of frmToutCompris)(host, Sub(m) m.mnuToutCompris_Click(m, EventArgs.Empty))
                         host.Invoke(Sub()
                                         f.mskDateDeb.Text = "01/01/2025"
                                         f.mskDateEnd.Text = "31/01/2025"
                                     End Sub)
                         host.Form.BeginInvoke(Sub() f.cmdReport.PerformClick())
                         host.WaitFor(Function() MessageBox() IsNot Nothing)
                         Dim box As Form = MessageBox()
                         Dim text As String = host.Invoke(Function() MessageBoxText(box))
                         Assert.Equal("Erreur", host.Invoke(Function() box.Text))
                         Assert.Contains("Information : " & GGlobal.RPath & "\TCBookHB.rpt", text)
                         Assert.Contains("Classe : GReportDoc", text)
                         Assert.Contains("Méthode : PrintReport", text)
                         host.WaitFor(Function() FormHost.Closable(box))
                         host.Invoke(Sub() box.Close())
                         host.WaitFor(Function() MessageBox() Is Nothing)
                         host.Invoke(Sub() f.Close())
                         host.WaitFor(Function() FormHost.Gone(f))
                     End Sub)
        Finally
            Directory.Delete(GGlobal.RPath)
            GGlobal.RPath = reports
        End Try
    End Sub
End Class
