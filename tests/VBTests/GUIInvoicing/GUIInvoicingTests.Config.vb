' Tests of the configuration windows fill each window through the UI thread (Main.Invoke), press
' OK, then check the database tables, the ini files and what the window shows when it opens again.
' KeepIni copies the bytes of the named ini files before the test and writes them back in its
' Finally, so what the windows save never outlives the test. Database rows and in-memory settings
' are put back by each test's own Finally. SetCell and RowOf find a grid row by its first column;
' every call here runs them inside Main.Invoke because they touch the grid directly.
Imports System.IO
Imports GUIInvoicing
Imports VBTests.InvoicingData

''' <summary>The configuration windows of the invoicing program, opened from its Configuration menu.</summary>
Partial Public Class GUIInvoicingTests

    ''' <summary>Runs the test, then puts back the settings files (INI\Name.ini) it saves to.</summary>
    Private Shared Sub KeepIni(ByVal Names As String(), ByVal Test As Action)
        Dim files As String() = Names.Select(Function(n) Path.Combine(GBasic.GBasicGlobal.GB.GPath, "INI", n & ".ini")).ToArray()
        ' All files are read before Test runs, so a missing ini makes File.ReadAllBytes throw
        ' before any setting is changed.
        Dim kept As Byte()() = files.Select(Function(f) File.ReadAllBytes(f)).ToArray()
        Try
            Test()
        Finally
            ' Runs even when Test throws, writing each file back from the same index it was read
            ' from; the test's exception then still propagates.
            For i As Integer = 0 To files.Length - 1
                File.WriteAllBytes(files(i), kept(i))
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Returns the whole file as text so tests can match a substring or a regular expression
    ''' against it.
    ''' </summary>
    Private Shared Function Ini(ByVal Name As String) As String
        Return File.ReadAllText(Path.Combine(GBasic.GBasicGlobal.GB.GPath, "INI", Name & ".ini"))
    End Function

    ''' <summary>In the grid's row whose first column reads Code (or starts with it), types the values from column Col on.</summary>
    Private Shared Sub SetCell(ByVal Grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal Code As String, ByVal Col As Integer, ByVal ParamArray Values() As String)
        ' RowOf gives a row index among the visible rows only, so the target row must be on screen
        ' for Bookmark to reach it.
        Grid.Bookmark = RowOf(Grid, Code)
        For i As Integer = 0 To Values.Length - 1
            ' Values fill consecutive columns from Col: SetCell(f.ListIC, "TUCG", 1, "TG", "0042")
            ' puts TG in column 1 and 0042 in column 2.
            Grid.Columns(Col + i).Text = Values(i)
        Next
        ' Commits the typed cells to the grid's row, so the window's OK handler reads the new
        ' values.
        Grid.Update()
    End Sub

    Private Shared Function RowOf(ByVal Grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal Code As String) As Integer
        For row As Integer = 0 To Grid.VisibleRows - 1
            ' A row matches when its trimmed text equals Code or starts with Code plus a space, so
            ' "TUCP Fin de mois" matches TUCP while "TUCPX" does not.
            If Grid.Columns(0).CellText(row).Trim() = Code OrElse Grid.Columns(0).CellText(row).StartsWith(Code & " ") Then Return row
        Next
        ' An xUnit exception turns a missing row into a plain test failure that names the code.
        Throw New Xunit.Sdk.XunitException(Code & " is not listed")
    End Function

    ''' <summary>
    ''' General configuration: OK writes the invoice settings (GI.IConfig), a payment delay, a start
    ''' type and an invoice code per group (the grids' rows), the letter of each dunning level and
    ''' the adjustments' user (ini); the window shows them all again when it opens next.
    ''' </summary>
    <Fact>
    Public Sub Config_GeneralSettingsAreSavedAndShownAgain()
        ' Adds one pay-date item, one start item and one invoice group, so each of the three grids
        ' has a TUC row to edit.
        Exec(GD, "DELETE FROM InfoListItem WHERE Code LIKE 'TUC%'", "DELETE FROM TGroup WHERE Code='TUCG'",
             "INSERT INTO InfoListItem (CompanyCode, InfoList_Code, Code, Label) VALUES ('1','PAYDATECALC','TUCP','Fin de mois'), ('1','START_PAYDATECALC','TUCS','Livraison')",
             "INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('1','EGTCINVOICE','TUCG','Groupe TU')")
        ' Copies Config aside for the Finally; DROP IF EXISTS clears a copy left behind by an
        ' earlier run that stopped midway.
        Exec(GI, "DROP TABLE IF EXISTS TUConfig", "CREATE TABLE TUConfig AS SELECT * FROM Config")
        ' Each LetterConfig row comes back as its columns joined by "|", the form the Finally
        ' splits again to rebuild the rows.
        Dim letters As List(Of String) = Table(GI, "SELECT LetterLevel, Nationality, TemplatePath FROM LetterConfig")
        ' OK changes the program's current user, so the value is kept and set back at the end.
        Dim user As String = GGlobal.UI.User.Value
        Dim root As String = Path.Combine(GBasic.GBasicGlobal.GB.G7Path, "Model", "Letter")
        KeepIni({"GUIInvoicing"},
                Sub()
                    Try
                        Dim f As frmGlobalConfig = OpenList(Of frmGlobalConfig)(GGlobal.mdiMainForm.mnuConfigGen)
                        Main.Invoke(Sub()
                                        f.mskLegalCom.Text = "Mention TU"
                                        f.chkMoreInfo.CheckState = CheckState.Checked
                                        f.mskUser.Text = "TUSER"
                                        f.txtRoot.Text = root
                                        f.txtTemplate1.Text = "Relance1.dot"
                                        f.txtTemplate2.Text = "Relance3.dot"
                                        f.txtTemplate3.Text = "Relance3.dot"
                                        ' Column 2 of the payment grid is the number of days,
                                        ' saved as NbOfDays 45.
                                        SetCell(f.ListPay, "TUCP", 2, "45")
                                        SetCell(f.ListStart, "TUCS", 2, "1")
                                        ' The invoice code is typed as a prefix and a number in
                                        ' two columns and is saved joined, as TG0042.
                                        SetCell(f.ListIC, "TUCG", 1, "TG", "0042")
                                    End Sub)
                        ' The list that ClickUntilClosed returns for OK must be empty.
                        Assert.Empty(ClickUntilClosed(Of frmGlobalConfig)(f.cmdOK))
                        ' The ticked "more info" box is stored as 1 in IMoreInfo.
                        Assert.Equal({"Mention TU|1"}, Table(GI, "SELECT IComment, IMoreInfo FROM Config WHERE CompanyCode='1'"))
                        Assert.Equal({"45"}, Table(GI, "SELECT NbOfDays FROM PaymentDateCalculation WHERE InfoListItem_Code='TUCP'"))
                        Assert.Equal({"1"}, Table(GI, "SELECT StartType FROM StartPaymentDateCalculation WHERE InfoListItem_Code='TUCS'"))
                        Assert.Equal({"TG0042"}, Table(GI, "SELECT InvoiceCode FROM GroupConfig WHERE Group_Code='TUCG'"))
                        Assert.Equal(Path.Combine(root, "Relance3.dot"), Table(GI, "SELECT TemplatePath FROM LetterConfig WHERE LetterLevel=2").Single())
                        Assert.Contains("User=TUSER", Ini("GUIInvoicing"))

                        ' A new window reads everything from storage again, so the values below
                        ' check the full round trip rather than the first window's controls.
                        f = OpenList(Of frmGlobalConfig)(GGlobal.mdiMainForm.mnuConfigGen)
                        Assert.Equal({"Mention TU", "Checked", "TUSER", "Relance3.dot", "45", "1", "TG|0042"},
                                     Main.Invoke(Function() New String() {f.mskLegalCom.Text, f.chkMoreInfo.CheckState.ToString(), f.mskUser.Text, f.txtTemplate2.Text,
                                                                          f.ListPay.Columns(2).CellText(RowOf(f.ListPay, "TUCP")), CStr(f.ListStart.Columns(2).CellValue(RowOf(f.ListStart, "TUCS"))),
                                                                          f.ListIC.Columns(1).CellText(RowOf(f.ListIC, "TUCG")) & "|" & f.ListIC.Columns(2).CellText(RowOf(f.ListIC, "TUCG"))}))
                        ' Cancel closes the second window without saving anything more.
                        ClickUntilClosed(Of frmGlobalConfig)(f.cmdCancel)
                    Finally
                        ' The settings as they were, in the database and in the program.
                        Exec(GI, "DELETE FROM Config", "INSERT INTO Config SELECT * FROM TUConfig", "DROP TABLE TUConfig", "DELETE FROM PaymentDateCalculation WHERE InfoListItem_Code='TUCP'",
                             "DELETE FROM StartPaymentDateCalculation WHERE InfoListItem_Code='TUCS'", "DELETE FROM GroupConfig WHERE Group_Code='TUCG'", "DELETE FROM LetterConfig")
                        ' Rebuilds each INSERT by turning "|" into "','": the row
                        ' "2|FR|Relance3.dot" becomes VALUES ('2','FR','Relance3.dot').
                        Exec(GI, letters.Select(Function(l) "INSERT INTO LetterConfig (LetterLevel, Nationality, TemplatePath) VALUES ('" & l.Replace("|", "','") & "')").ToArray())
                        Exec(GD, "DELETE FROM InfoListItem WHERE Code LIKE 'TUC%'", "DELETE FROM TGroup WHERE Code='TUCG'")
                        ' Reloads GI.IConfig from the restored Config table, so the running
                        ' program's invoice settings match the database again.
                        Assert.True(GI.FindConfig(GGlobal.UI.Company.Code, GI.IConfig))
                        GGlobal.UI.User.Value = user
                    End Try
                End Sub)
    End Sub

    ''' <summary>Standard contracts' configuration: invoicing by price group, saved in the ini and shown again.</summary>
    <Fact>
    Public Sub Config_StandardContractPriceGroupIsSavedAndShownAgain()
        KeepIni({"GUIInvoicing"},
                Sub()
                    Try
                        Dim f As frmConfig = OpenList(Of frmConfig)(GGlobal.mdiMainForm.mnuConfigStdContract)
                        Main.Invoke(Sub() f.chkPriceGroup.CheckState = CheckState.Checked)
                        ClickUntilClosed(Of frmConfig)(f.cmdOK)
                        ' The regex needs PriceGroup=1 right after the [InvoiceConfig] header,
                        ' with only whitespace between them.
                        Assert.Matches("\[InvoiceConfig\]\s+PriceGroup=1", Ini("GUIInvoicing"))
                        f = OpenList(Of frmConfig)(GGlobal.mdiMainForm.mnuConfigStdContract)
                        Assert.Equal(CheckState.Checked, Main.Invoke(Function() f.chkPriceGroup.CheckState))
                        ClickUntilClosed(Of frmConfig)(f.cmdCancel)
                    Finally
                        ' KeepIni restores the file, but the program's in-memory price-group flag
                        ' has to be cleared here.
                        GGlobal.UI.PriceGroup.Value = False
                    End Try
                End Sub)
    End Sub

    ''' <summary>
    ''' The configurations of the block, commission, ride and sector contracts, each opened from the
    ''' menu: invoicing by price group (their ini), the adjustment ticket of a tax (block: discount;
    ''' commission: monthly commission), the sectors' workbook folder.
    ''' </summary>
    <Fact>
    Public Sub Config_ContractModulesSaveTheirSettings()
        ' The sectors' output folder is held in memory and set back at the end.
        Dim output As String = GICSector.GGlobal.OutputPath
        KeepIni({"GICBlock", "GICComm", "GICRide", "GICSector"},
                Sub()
                    Try
                        ' The fixture's logins each made new block, commission and ride objects, which
                        ' empty the modules' shared settings file that only the first one's Init opened.
                        GICBlock.GGlobal.Config.Init(Path.Combine(GBasic.GBasicGlobal.GB.GPath, "INI", "GICBlock.ini"))
                        GICComm.GGlobal.Config.Init(Path.Combine(GBasic.GBasicGlobal.GB.GPath, "INI", "GICComm.ini"))
                        GICRide.GGlobal.Config.Init(Path.Combine(GBasic.GBasicGlobal.GB.GPath, "INI", "GICRide.ini"))
                        Dim b As GICBlock.frmConfig = OpenList(Of GICBlock.frmConfig)(GGlobal.mdiMainForm.mnuConfigBlockContract)
                        Main.Invoke(Sub()
                                        b.chkPriceGroup.CheckState = CheckState.Checked
                                        SetCell(b.ListBlock, "TI20", 1, "TIUB01")
                                    End Sub)
                        ClickUntilClosed(Of GICBlock.frmConfig)(b.cmdOK)
                        Dim c As GICComm.frmConfig = OpenList(Of GICComm.frmConfig)(GGlobal.mdiMainForm.mnuConfigCommContract)
                        Main.Invoke(Sub()
                                        c.chkPriceGroup.CheckState = CheckState.Checked
                                        SetCell(c.ListCom, "TI20", 1, "TIUC02")
                                    End Sub)
                        ClickUntilClosed(Of GICComm.frmConfig)(c.cmdOK)
                        ' Ordered by CType, the block row (1) comes before the commission row (2),
                        ' whose TIUC02 gives TIUC with min unit 2.
                        Assert.Equal({"1|TIUB|1", "2|TIUC|2"}, Table(GI, "SELECT CType, TicketCode, TicketMinUnit FROM AdjAccount WHERE TaxCode='TI20' ORDER BY CType"))
                        Dim r As GICRide.frmConfig = OpenList(Of GICRide.frmConfig)(GGlobal.mdiMainForm.mnuConfigRideContract)
                        Main.Invoke(Sub() r.chkPriceGroup.CheckState = CheckState.Checked)
                        ClickUntilClosed(Of GICRide.frmConfig)(r.cmdOK)
                        Dim s As GICSector.frmConfig = OpenList(Of GICSector.frmConfig)(GGlobal.mdiMainForm.mnuConfigGICSector)
                        Main.Invoke(Sub() s.txtOutput.Text = "Specific\TUSector")
                        ClickUntilClosed(Of GICSector.frmConfig)(s.cmdOK)
                        ' One Boolean per module: a regex match for each of the three contract ini
                        ' files, then a Contains check on the sector folder, compared with four
                        ' Trues at once.
                        Assert.Equal({True, True, True, True},
                                     {"GICBlock", "GICComm", "GICRide"}.Select(Function(n) Text.RegularExpressions.Regex.IsMatch(Ini(n), "\[InvoiceConfig\]\s+PriceGroup=1")).Concat({Ini("GICSector").Contains("Output=Specific\TUSector")}))
                    Finally
                        ' The adjustment tickets live in the database, which KeepIni does not
                        ' restore, so both rows for TI20 are deleted here.
                        Exec(GI, "DELETE FROM AdjAccount WHERE TaxCode='TI20'")
                        GICBlock.GGlobal.GICBI.PriceGroup.Value = False
                        GICComm.GGlobal.GICCI.PriceGroup.Value = False
                        GICRide.GGlobal.GICRI.PriceGroup.Value = False
                        GICSector.GGlobal.OutputPath = output
                    End Try
                End Sub)
    End Sub
End Class
