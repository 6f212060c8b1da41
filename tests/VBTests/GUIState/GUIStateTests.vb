Imports System.Globalization
Imports GUIState

''' <summary>
''' GUIState, the states program, as its main window's menus run it: the sales journal, the
''' insured-days journal and the insurance split per organisation, each made from the sales of the
''' accounts and shown through GUI's GReportDoc (the Crystal stand-in's output), and the two tariff
''' windows that keep the GSTATE tables those journals read.
''' </summary>
<Collection("GData")>
Public Class GUIStateTests
    Private Shared ReadOnly French As CultureInfo = CultureInfo.GetCultureInfo("fr-FR")
    Private Shared ReadOnly Started As Boolean = Start()

    ''' <summary>What Main does before it shows the main window: GGUIState.Init, then the accounts of GData's company.</summary>
    Private Shared Function Start() As Boolean
        SuiteFolders.Register()
        If Not New GGUIState().Init() Then Throw New InvalidOperationException("GUIState did not start: " & New GBasic.GBGlobal().GB.Error.ToString())
        If Not New GAccount.GAGlobal().GA.Init(GD.CompanyCode) Then Throw New InvalidOperationException("GAccount did not start")
        Return True
    End Function

    Private Shared ReadOnly Property GD() As GData.GGData
        Get
            Return New GData.GDGlobal().GD
        End Get
    End Property

    ''' <summary>Removes the rows the tests enter (company 1, the accounting days of 2031, the tickets JA and AS).</summary>
    Private Shared Sub RemoveData()
        StateData.Execute("GData",
            "DELETE FROM PaymentOperation WHERE CashState_InternalRef LIKE 'GS%'",
            "DELETE FROM SaleOperation WHERE CashState_InternalRef LIKE 'GS%'",
            "DELETE FROM CashState WHERE InternalRef LIKE 'GS%'",
            "DELETE FROM PaymentType WHERE CompanyCode='1' AND Code IN ('GSESP','GSCB','GSTERM')",
            "DELETE FROM ContractCustomer WHERE CompanyCode='1' AND Code='GSHOT'",
            "DELETE FROM GroupTicket WHERE Ticket_Code IN ('JA','AS')",
            "DELETE FROM Ticket WHERE Code IN ('JA','AS')",
            "DELETE FROM Unit WHERE CompanyCode='1' AND Code='1'")
        StateData.Execute("GState", "DELETE FROM ValJourAss WHERE PriceGroup_Code='GSPG'", "DELETE FROM RepAssurance WHERE duree IN (2, 3)")
    End Sub

    ''' <summary>Runs the form as the menu opens it (its default instance), in the suite's French culture (dates dd/MM/yyyy).</summary>
    Private Shared Sub WithForm(Of T As Form)(ByVal create As Func(Of T), ByVal test As Action(Of FormHost, T))
        Dim culture As CultureInfo = CultureInfo.DefaultThreadCurrentCulture
        CultureInfo.DefaultThreadCurrentCulture = French
        Try
            Using host As New FormHost(Function() create())
                Try
                    test(host, CType(host.Form, T))
                Finally
                    StateData.CloseReportWindows(host)
                End Try
            End Using
        Finally
            CultureInfo.DefaultThreadCurrentCulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub StartedAsAProgram_OpensTheMainWindow()
        ProgramRun.AssertShowsWindow("GUIState.exe", "^Etats$")
    End Sub

    ''' <summary>
    ''' The sales journal: the period's payments go into JournalTmp by payment type (COMPT) and
    ''' contract customer for the term payment (CREDI), one amount column per point of sale of
    ''' [PV_Group], with the totals of the sales, of the insurance group and of the rest.
    ''' </summary>
    <Fact>
    Public Sub SalesJournal_SplitsThePaymentsByPointOfSale()
        Assert.True(Started)
        Dim term As String = GD.GDConfig.TermPayment_Code.Value
        RemoveData()
        StateData.Execute("GData",
            "INSERT INTO PaymentType (CompanyCode, Code, Label) VALUES ('1', 'GSESP', 'Espèces'), ('1', 'GSCB', 'Carte'), ('1', 'GSTERM', 'A terme')",
            "INSERT INTO ContractCustomer (CompanyCode, Code, Name) VALUES ('1', 'GSHOT', 'Hotel du Lac')",
            "INSERT INTO CashState (CompanyCode, InternalRef, CashDeskModelCode, AccountingDate) VALUES ('1', 'GS1', 'CAISSE', '2031-02-10'), ('1', 'GS2', 'BORNE', '2031-02-10'), ('1', 'GS3', 'CAISSE', '2031-02-12')",
            "INSERT INTO PaymentOperation (CompanyCode, CashState_InternalRef, InternalRef, TransactionCode, PaymentTypeCode, Amount, ContractCustomerCode) VALUES " &
                "('1', 'GS1', 1, 1, 'GSESP', 100, NULL), ('1', 'GS1', 2, 2, 'GSCB', 50, NULL), ('1', 'GS2', 1, 3, 'GSESP', 30, NULL), ('1', 'GS1', 3, 4, 'GSTERM', 80, 'GSHOT'), ('1', 'GS3', 1, 5, 'GSESP', 999, NULL)",
            "INSERT INTO SaleOperation (CompanyCode, CashState_InternalRef, InternalRef, TransactionCode, TicketCode, Amount, ContractCustomerCode) VALUES " &
                "('1', 'GS1', 1, 1, 'JA', 100, NULL), ('1', 'GS1', 2, 2, 'AS', 50, NULL), ('1', 'GS1', 3, 4, 'JA', 80, 'GSHOT'), ('1', 'GS2', 1, 3, 'JA', 30, NULL), ('1', 'GS3', 1, 5, 'JA', 999, NULL)",
            "INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('1', '1', 'COMPT', 'ASSUR', '1', 'AS', 1)")
        ' The configuration GD read at its start: the term payment type.
        GD.GDConfig.TermPayment_Code.Value = "GSTERM"
        Dim output As String = StateData.NewReportFolder()
        Try
            WithForm(Function() FrmJournal.DefInstance,
                     Sub(host, f)
                         host.Invoke(Sub()
                                         f.MaskDebut.Text = "10/02/2031"
                                         f.MaskFin.Text = "11/02/2031"
                                     End Sub)
                         host.Form.BeginInvoke(Sub() f.CMDVAlider.PerformClick())
                         Dim report As String = StateData.WaitForReport(output, "JournalCA1.view.1.txt")
                         Assert.Contains("Selection={JournalTmp.Section} = 'COMPT'", report)
                         Assert.Contains("Formula.Liste1='Caisses'", report)
                         Assert.Contains("Formula.Liste2='Bornes'", report)
                         Assert.Contains("Columns=Section;Code;Label;Amount1;Amount2;TotalAmount", report)
                         ' The first page shows the cash payments (its selection), the other two the rest of the sections.
                         Assert.Equal(New String() {"COMPT;GSCB;Carte;50;0;50", "COMPT;GSESP;Espèces;100;30;130"}, StateData.Rows(report, "JournalTmp").ToArray())
                         Dim ca2 As String = StateData.WaitForReport(output, "JournalCA2.view.1.txt")
                         Assert.Contains("Selection={JournalTmp.Section} = 'COMPT' OR {JournalTmp.Section} = 'CREDI'", ca2)
                         Assert.Equal(New String() {"COMPT;GSCB;Carte;50;0;50", "COMPT;GSESP;Espèces;100;30;130", "CREDI;GSHOT;Hotel du Lac;80;0;80"}, StateData.Rows(ca2, "JournalTmp").ToArray())
                         Dim ca3 As String = StateData.WaitForReport(output, "JournalCA3.view.1.txt")
                         Assert.Contains("Sort=+{JournalTmp.Section}", ca3)
                         Assert.Equal(New String() {
                             "ASSUR;ASTOT;Total CA Assurance;50;0;50", "CANET;CAASS;Total CA Sans Assurance;180;30;210",
                             "ASSUR;ASCRE;Total Ass crédit;0;0;0", "ASSUR;ASCPT;Total Ass comptant;50;0;50", "DIVER;DITOT;Total CA Divers;0;0;0",
                             "DIVER;DICRE;Total Divers crédit;0;0;0", "DIVER;DICPT;Total Divers comptant;0;0;0", "FANET;CADIV;Total sans ass et sans div;180;30;210"},
                             StateData.Rows(ca3, "JournalTmp").ToArray())
                     End Sub)
        Finally
            GD.GDConfig.TermPayment_Code.Value = term
            RemoveData()
        End Try
    End Sub

    ''' <summary>A period without term payments gets no contract-customer (CREDI) row.</summary>
    <Fact>
    Public Sub SalesJournal_WithoutTermPayments_HasNoCreditRow()
        Assert.True(Started)
        Dim term As String = GD.GDConfig.TermPayment_Code.Value
        RemoveData()
        StateData.Execute("GData",
            "INSERT INTO PaymentType (CompanyCode, Code, Label) VALUES ('1', 'GSESP', 'Espèces')",
            "INSERT INTO CashState (CompanyCode, InternalRef, CashDeskModelCode, AccountingDate) VALUES ('1', 'GS3', 'CAISSE', '2031-02-12')",
            "INSERT INTO PaymentOperation (CompanyCode, CashState_InternalRef, InternalRef, TransactionCode, PaymentTypeCode, Amount, ContractCustomerCode) VALUES ('1', 'GS3', 1, 5, 'GSESP', 999, NULL)")
        GD.GDConfig.TermPayment_Code.Value = "GSTERM"
        Dim output As String = StateData.NewReportFolder()
        Try
            WithForm(Function() FrmJournal.DefInstance,
                     Sub(host, f)
                         host.Invoke(Sub()
                                         f.MaskDebut.Text = "12/02/2031"
                                         f.MaskFin.Text = "13/02/2031"
                                     End Sub)
                         host.Form.BeginInvoke(Sub() f.CMDVAlider.PerformClick())
                         Dim ca2 As String = StateData.WaitForReport(output, "JournalCA2.view.1.txt")
                         Assert.Equal(New String() {"COMPT;GSESP;Espèces;999;0;999"}, StateData.Rows(ca2, "JournalTmp").ToArray())
                     End Sub)
        Finally
            GD.GDConfig.TermPayment_Code.Value = term
            RemoveData()
        End Try
    End Sub

    ''' <summary>
    ''' The insured-days journal: each day's sales of the main tickets (group JASS) count their
    ''' linked insurance tickets (group [Parameters] group) at the insured value of their price
    ''' group, and the rest at the uninsured value, in days of the ticket's unit; one InsuredDays
    ''' row a day, which the report reads.
    ''' </summary>
    <Fact>
    Public Sub InsuredDaysJournal_ValuesEachDaysInsuredAndUninsuredDays()
        Assert.True(Started)
        RemoveData()
        StateData.Execute("GData",
            "INSERT INTO Unit (CompanyCode, Code, Label, RefUnit, NumberOfRefUnit) VALUES ('1', '1', 'Jour', 5, 1)",
            "INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES " &
                "('1', '1', 'TYPE', 'JASS', '1', 'JA', 1), ('1', '1', 'COMPT', 'ASSUR', '1', 'AS', 1)",
            "INSERT INTO CashState (CompanyCode, InternalRef, CashDeskModelCode, AccountingDate) VALUES ('1', 'GS4', 'CAISSE', '2031-02-10'), ('1', 'GS5', 'CAISSE', '2031-02-12')",
            "INSERT INTO SaleOperation (CompanyCode, CashState_InternalRef, InternalRef, TransactionCode, TicketCode, TicketMinUnit, TicketUsage, PriceGroupCode, TicketQuantity, MainInternalRef) VALUES " &
                "('1', 'GS4', 1, 11, 'JA', 1, 2, 'GSPG', 3, 0), ('1', 'GS4', 2, 11, 'AS', 1, 1, 'GSPG', 2, 1), ('1', 'GS5', 1, 12, 'JA', 1, 2, 'GSPG', 9, 0)")
        StateData.Execute("GState", "INSERT INTO ValJourAss (PriceGroup_Code, ValAss, ValSansAss) VALUES ('GSPG', 5, 2)")
        Dim output As String = StateData.NewReportFolder()
        Try
            WithForm(Function() FrmJournalJournees.DefInstance,
                     Sub(host, f)
                         host.Invoke(Sub()
                                         f.Debut.Text = "10/02/2031"
                                         f.Fin.Text = "11/02/2031"
                                     End Sub)
                         host.Form.BeginInvoke(Sub() f.CMDVAlider.PerformClick())
                         Dim report As String = StateData.WaitForReport(output, "JournalJournees.view.1.txt")
                         Assert.Contains("Formula.DateDebut='10/02/2031'", report)
                         Assert.Contains("Columns=DateAnalyse;Montant;QteAss;QteNonAss;QteTotale", report)
                         ' 3 days sold, 2 of them insured: 2 x 2 days at 5, 1 x 2 days at 2.
                         Assert.Equal(New String() {"2031-02-10 00:00:00;24;4;2;6"}, StateData.Rows(report, "InsuredDays").ToArray())
                     End Sub)
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>
    ''' The insurance split per organisation: the period's sales of the insurance tickets, by
    ''' duration of use, adult or child (the ticket's customer type), with each organisation's part
    ''' at the rates of RepAssurance, in TableTempo, which the report reads.
    ''' </summary>
    <Fact>
    Public Sub SplitPerOrganisation_AppliesTheRatesOfEachDuration()
        Assert.True(Started)
        RemoveData()
        StateData.Execute("GData",
            "INSERT INTO GroupTicket (CompanyCode, Group_CompanyCode, Group_Type, Group_Code, Ticket_CompanyCode, Ticket_Code, Ticket_MinUnit) VALUES ('1', '1', 'COMPT', 'ASSUR', '1', 'AS', 1)",
            "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, CustomerType_CompanyCode, CustomerType_Code) VALUES ('59', 'AS', 1, 10, 'Assurance', '59', 'EN')",
            "INSERT INTO CashState (CompanyCode, InternalRef, CashDeskModelCode, AccountingDate) VALUES ('1', 'GS6', 'CAISSE', '2031-02-10')",
            "INSERT INTO SaleOperation (CompanyCode, CashState_InternalRef, InternalRef, TransactionCode, TicketCode, TicketMinUnit, TicketUsage, TicketQuantity, Amount) VALUES " &
                "('1', 'GS6', 1, 21, 'AS', 1, 2, 3, 30), ('1', 'GS6', 2, 22, 'AS', 1, 3, 1, 15)")
        StateData.Execute("GState", "INSERT INTO RepAssurance (duree, CLUBAdulte, STGMAdulte, STNFAdulte, STGMEnfant, CLUBEnfant, STNFEnfant) VALUES (2, 1, 2, 3, 2, 1.5, 0.5)")
        Dim output As String = StateData.NewReportFolder()
        Try
            WithForm(Function() FrmRepOrganismes.DefInstance,
                     Sub(host, f)
                         host.Invoke(Sub()
                                         f.MaskDDebut.Text = "10/02/2031"
                                         f.MaskDFin.Text = "10/02/2031"
                                     End Sub)
                         host.Form.BeginInvoke(Sub() f.CMDVAlider.PerformClick())
                         ' Duration 3 has no rates: the program asks to check them, then goes on.
                         host.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(x) StateData.MessageText(x).StartsWith("Veuillez vérifier les durées")), 30000)
                         host.Invoke(Sub() Application.OpenForms.Cast(Of Form)().First(Function(x) StateData.MessageText(x) <> "").Close())
                         Dim report As String = StateData.WaitForReport(output, "RepOrganismes.view.1.txt")
                         Assert.Contains("Formula.copyright='Etats de répartition des assurances'", report)
                         Assert.Contains("Columns=duree;PrixCLUBAdulte;PrixCLUBEnfant;PrixSTGMAdulte;PrixSTGMEnfant;PrixSTNFAdulte;PrixSTNFEnfant;MontantA;MontantE;QuantiteA;QuantiteE", report)
                         Assert.Equal(New String() {"2;0;4.5;0;6;0;1.5;0;30;0;3"}, StateData.Rows(report, "TableTempo").ToArray())
                     End Sub)
        Finally
            StateData.Execute("GData", "DELETE FROM Ticket WHERE CompanyCode='59' AND Code='AS'")
            RemoveData()
        End Try
    End Sub

    ''' <summary>The tariffs of the split (menu MNU_TarOrg): a duration's rates saved, found again, changed (a rate with the French decimal comma), then deleted.</summary>
    <Fact>
    Public Sub SplitTariffs_AreSavedFoundChangedAndDeleted()
        Assert.True(Started)
        RemoveData()
        Try
            WithForm(Function() FrmTarifsOrg.DefInstance,
                     Sub(host, f)
                         host.Invoke(Sub()
                                         f.TxtDuree.Text = "3"
                                         For i As Integer = 0 To 5
                                             f.TxtRates(i).Text = CStr(i + 1)
                                         Next
                                         f.CMDEnregistrer.PerformClick()
                                         f.TxtRates(0).Text = "0,5"
                                         f.CMDEnregistrer.PerformClick()
                                         For i As Integer = 0 To 5
                                             f.TxtRates(i).Text = ""
                                         Next
                                         f.CMDRechercher.PerformClick()
                                     End Sub)
                         Assert.Equal(New String() {"0,5", "2", "3", "4", "5", "6"}, host.Invoke(Function() f.TxtRates.Select(Function(t) t.Text).ToArray()))
                         Assert.Equal("3;0.5;2;3;4;5;6", GStateRows("SELECT duree, CLUBAdulte, STGMAdulte, STNFAdulte, CLUBEnfant, STGMEnfant, STNFEnfant FROM RepAssurance WHERE duree=3"))
                         host.Invoke(Sub() f.CMDSupprimer.PerformClick())
                         Assert.Equal("", GStateRows("SELECT duree FROM RepAssurance WHERE duree=3"))
                     End Sub)
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The day tariffs (menu MNU_Tar_Jour): a price group's values with and without insurance saved, listed, changed, then deleted.</summary>
    <Fact>
    Public Sub DayTariffs_AreSavedListedChangedAndDeleted()
        Assert.True(Started)
        RemoveData()
        Try
            WithForm(Function() FrmTarJours.DefInstance,
                     Sub(host, f)
                         host.Invoke(Sub()
                                         f.TxtCode.Text = "GSPG"
                                         f.TxtValAss.Text = "5"
                                         f.TxtValSansAss.Text = "2"
                                         f.CMDEnregistrer.PerformClick()
                                         f.TxtValAss.Text = "6"
                                         f.CMDEnregistrer.PerformClick()
                                     End Sub)
                         Assert.Contains("GSPG" & vbTab & "6" & vbTab & "2", host.Invoke(Function() f.LstTarifs.Items.Cast(Of String)().ToList()))
                         Assert.Equal("GSPG;6;2", GStateRows("SELECT PriceGroup_Code, ValAss, ValSansAss FROM ValJourAss WHERE PriceGroup_Code='GSPG'"))
                         host.Invoke(Sub() f.CMDSupprimer.PerformClick())
                         Assert.Equal("", GStateRows("SELECT PriceGroup_Code FROM ValJourAss WHERE PriceGroup_Code='GSPG'"))
                     End Sub)
        Finally
            RemoveData()
        End Try
    End Sub

    ''' <summary>The rows of a query on the GState database, values joined by ; and rows by |.</summary>
    Private Shared Function GStateRows(ByVal sql As String) As String
        Dim rows As New List(Of String)
        Using cn As New Data.Odbc.OdbcConnection("DSN=GState"), cmd As New Data.Odbc.OdbcCommand(sql, cn)
            cn.Open()
            Using reader As Data.Odbc.OdbcDataReader = cmd.ExecuteReader()
                While reader.Read()
                    rows.Add(String.Join(";", Enumerable.Range(0, reader.FieldCount).Select(Function(i) Convert.ToString(reader(i), CultureInfo.InvariantCulture))))
                End While
            End Using
        End Using
        Return String.Join("|", rows)
    End Function
End Class
