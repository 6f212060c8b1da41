Imports GUIStock

''' <summary>
''' GUIStock, the stock program, as its main window's menus run it: articles and their tickets,
''' stocks and their flows, adjustment and consolidation, contingents, the flow and contingent
''' books (the Crystal stand-in's output) and the configuration. Company 1, logged in as ADMIN.
''' </summary>
<Collection("GData")>
Public Class GUIStockTests
    Implements IDisposable, IClassFixture(Of GUIStockTests.Cleanup)

    ''' <summary>Removes at the end of the class what its tests, the login's configuration and the books added.</summary>
    Public NotInheritable Class Cleanup
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
            RemoveData()
            StockData.Execute("GStock", "DELETE FROM Config WHERE CompanyCode='1'")
            StockData.Execute("GReportStock", "DELETE FROM FlowBook", "DELETE FROM ContingentBook")
        End Sub
    End Class
    Private Shared ReadOnly Started As Boolean = Start()
    ''' <summary>The program's settings, where its dialogs keep the dates last entered: put back after each test.</summary>
    Private ReadOnly Settings As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(SuiteFolders.DataFolder, "INI", "GUIStock.ini"))

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.WriteAllBytes(IO.Path.Combine(SuiteFolders.DataFolder, "INI", "GUIStock.ini"), Settings)
        StockData.Execute("GData", "DELETE FROM TGroup WHERE CompanyCode='1' AND Code='TG1'")
    End Sub

    ''' <summary>What main does: GGUIStock.Init, the login of frmConnect (ADMIN, on the central cash desk) and the company's stock configuration.</summary>
    Private Shared Function Start() As Boolean
        SuiteFolders.Register()
        GGlobal.UI = New GGUIStock()
        If Not GGlobal.UI.Init() Then Throw New InvalidOperationException("GUIStock did not start: " & GGlobal.GB.Error.ToString())
        GGlobal.UI.Company.Code.Value = "1"
        GGlobal.UI.Cashier.Code.Value = "ADMIN"
        If Not GGlobal.GD.FindCompany(GGlobal.UI.Company.Code, GGlobal.UI.Company) OrElse
           Not GGlobal.GD.Connect(GGlobal.UI.Company.Code, GGlobal.UI.Cashier.Code, New GBasic.GBString("ADMIN"), True, GGlobal.UI.Cashier, GGlobal.UI.CashDesk) Then
            Throw New InvalidOperationException("ADMIN did not log in: " & GGlobal.GB.Error.ToString())
        End If
        ' This computer is the company's central cash desk (adjustment and consolidation need it).
        GGlobal.UI.CashDesk.CompanyCode.Value = "1" : GGlobal.UI.CashDesk.Code.Value = "TD" : GGlobal.UI.CashDesk.IsCentral = True
        If Not GGlobal.StockConfig.Find(GGlobal.UI.Company.Code) Then
            GGlobal.StockConfig.CompanyCode.Value = "1"
            GGlobal.StockConfig.AddNew(True)
        End If
        Return True
    End Function

    ''' <summary>Removes what the tests enter in the stock database (codes starting with T).</summary>
    Private Shared Sub RemoveData()
        StockData.Execute("GStock",
            "DELETE FROM Flow WHERE Stock_Code LIKE 'T%'", "DELETE FROM Stock WHERE Code LIKE 'T%'",
            "DELETE FROM ArticleTicket WHERE Article_Code LIKE 'T%'", "DELETE FROM Article WHERE Code LIKE 'T%'",
            "DELETE FROM Capacity WHERE ContingentCode LIKE 'T%'", "DELETE FROM Contingent WHERE Code LIKE 'T%'",
            "DELETE FROM ReportCriteria WHERE Report_Code LIKE 'T%'", "DELETE FROM Report WHERE Code LIKE 'T%'")
    End Sub

    ''' <summary>Runs the form as the menu opens it, in the suite's French culture.</summary>
    Private Shared Sub WithForm(Of T As Form)(ByVal create As Func(Of T), ByVal test As Action(Of FormHost, T))
        StockData.WithForm(create, test)
    End Sub

    ''' <summary>Menu Articles: a new article with one ticket is written with its ticket.</summary>
    <Fact>
    Public Sub Articles_ANewArticleIsSavedWithItsTicket()
        Assert.True(Started)
        RemoveData()
        WithForm(Function() New frmArticleList(),
                 Sub(host, list)
                     Dim f As frmArticle = StockData.ClickFor(Of frmArticle)(host, list.cmdNew)
                     host.Invoke(Sub()
                                     f.mskCode.Text = "TA1"
                                     f.txtLabel.Text = "Skis de test"
                                 End Sub)
                     Dim t As frmArticleTicket = StockData.ClickFor(Of frmArticleTicket)(host, f.cmdAdd)
                     host.Invoke(Sub()
                                     t.GcmbTicket.BoundText = "SKI1"
                                     t.cmdOK.PerformClick()
                                 End Sub)
                     StockData.WaitClosed(Of frmArticleTicket)(host)
                     Assert.True(host.Invoke(Function() f.cmdOK.Enabled))
                     host.Invoke(Sub() f.cmdOK.PerformClick())
                     StockData.WaitClosed(Of frmArticle)(host)
                 End Sub)
        Assert.Equal("Skis de test", StockData.Scalar("GStock", "SELECT Label FROM Article WHERE CompanyCode='1' AND Code='TA1'"))
        Assert.Equal("SKI|1|0", StockData.Scalar("GStock", "SELECT TicketCode || '|' || TicketMinUnit || '|' || SaleFlowType FROM ArticleTicket WHERE Article_Code='TA1'"))
    End Sub

    ''' <summary>
    ''' An article changed and then closed: the question whether to lose the changes, shut without
    ''' an answer (its close box or Escape give Cancel), keeps the article open with its changes.
    ''' </summary>
    <Fact>
    Public Sub Articles_TheDiscardQuestionShutWithoutAnAnswerKeepsTheArticleOpen()
        Assert.True(Started)
        WithForm(Function() New frmArticle(New GStock.GArticle()),
                 Sub(host, f)
                     host.Invoke(Sub() f.txtLabel.Text = "Skis de test")
                     host.Form.BeginInvoke(New Action(AddressOf f.cmdCancel.PerformClick))
                     host.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(b) b.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(b)))
                     host.Invoke(Sub() Application.OpenForms.Cast(Of Form)().First(Function(b) b.GetType().Name = "MessageBoxForm").Close())
                     Dim limit As Date = Now.AddSeconds(3)
                     Do Until host.Closed OrElse Now > limit
                         Threading.Thread.Sleep(100)
                     Loop
                     Assert.False(host.Closed, "the article closed and its changes were lost")
                     Assert.Equal("Skis de test", host.Invoke(Function() f.txtLabel.Text))
                     StockData.ClickAndAnswerYes(host, f.cmdCancel)
                     StockData.WaitHostClosed(host)
                 End Sub)
    End Sub

    ''' <summary>Enters an article with one ticket (SKI by default), as the article job does.</summary>
    Private Shared Sub AddArticle(ByVal code As String, Optional ByVal ticketCode As String = "SKI")
        Dim article As New GStock.GArticle
        Dim ticket As New GStock.GArticleTicket
        article.CompanyCode.Value = "1" : article.Code.Value = code : article.Label.Value = "Article " & code
        ticket.TicketCompanyCode.Value = "1" : ticket.TicketCode.Value = ticketCode : ticket.TicketMinUnit = 1
        Assert.True(article.AddNew(True) AndAlso article.AddNewTicket(ticket, True))
    End Sub

    ''' <summary>
    ''' Menu Stocks: a new stock of an article with a flow of 5 entered on its flows tab; the stock
    ''' list then reports 5 for it, and a second flow of -2 on the stock reopened brings it to 3.
    ''' </summary>
    <Fact>
    Public Sub Stocks_AFlowBookedChangesTheStockReported()
        Assert.True(Started)
        RemoveData()
        AddArticle("TA2")
        WithForm(Function() New frmStockList(),
                 Sub(host, list)
                     For Each quantity As String In New String() {"5", "-2"}
                         Dim f As frmStock = StockData.ClickFor(Of frmStock)(host, If(quantity = "5", list.cmdNew, list.cmdOpen))
                         If quantity = "5" Then
                             host.Invoke(Sub()
                                             f.mskCode.Text = "TS1"
                                             f.txtLabel.Text = "Stock de test"
                                             f.GcmbArticle.BoundText = "TA2"
                                             f.GcmbOwnerCompany.BoundText = "1"
                                         End Sub)
                         End If
                         host.Invoke(Sub() f.TabControl1.SelectedTab = f.TabPage2)
                         Dim flow As frmFlow = StockData.ClickFor(Of frmFlow)(host, f.cmdNewFlow)
                         host.Invoke(Sub()
                                         flow.GnumQuantity.Text = quantity
                                         flow.cmdOK.PerformClick()
                                     End Sub)
                         StockData.WaitClosed(Of frmFlow)(host)
                         host.Invoke(Sub() f.cmdOK.PerformClick())
                         StockData.WaitClosed(Of frmStock)(host)
                         host.Invoke(Sub() list.TDBGrid1.Bookmark = 0)
                     Next
                     Assert.Equal("TS1", host.Invoke(Function() list.TDBGrid1.Columns(0).CellText(0).Trim()))
                     Assert.Equal("3", host.Invoke(Function() list.TDBGrid1.Columns(7).CellText(0).Trim()))
                     ' Reopened, the stock lists both its flows (the list grows a row at a time).
                     Dim reopened As frmStock = StockData.ClickFor(Of frmStock)(host, list.cmdOpen)
                     host.Invoke(Sub() reopened.TabControl1.SelectedTab = reopened.TabPage2)
                     Assert.Equal({"-2", "5"}, host.Invoke(Function() Enumerable.Range(0, 2).Select(Function(r) reopened.TL.Columns(8).CellText(r).Trim()).OrderBy(Function(q) q).ToArray()))
                     host.Invoke(Sub() reopened.cmdCancel.PerformClick())
                     StockData.WaitClosed(Of frmStock)(host)
                 End Sub)
        Dim quantityInStock As Integer
        Dim stock As New GStock.GStock
        Assert.True(stock.Find(New GBasic.GBString("1"), New GBasic.GBString("TS1")))
        Assert.True(GStock.GGStock.GetFlowQuantity(stock, GStock.GDeclaration.EFlowType.ENone, New GBasic.GBDate(#1/1/2000#), New GBasic.GBDate(#1/1/2100#), quantityInStock))
        Assert.Equal(3, quantityInStock)
    End Sub

    ''' <summary>
    ''' Menu Contingent: a new contingent of 50 for a contingent group; the sale side books 12 on a
    ''' day (GContingent.AddFlow), which the contingent shows on its flows tab with 38 left, and its
    ''' delete button removes that day's bookings.
    ''' </summary>
    <Fact>
    Public Sub Contingents_ShowTheirConsumptionByDay()
        Assert.True(Started)
        RemoveData()
        StockData.Execute("GData", "DELETE FROM TGroup WHERE CompanyCode='1' AND Code='TG1'",
                          "INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('1', 'CNTGT', 'TG1', 'Groupe test')")
        Dim contingent As New GStock.GContingent
        WithForm(Function() New frmContingentList(),
                 Sub(host, list)
                     Dim f As frmContingent = StockData.ClickFor(Of frmContingent)(host, list.cmdNew)
                     host.Invoke(Sub()
                                     f.mskCode.Text = "TC1"
                                     f.txtLabel.Text = "Contingent test"
                                     f.GcmbGroup.BoundText = "TG1"
                                     f.mskQty.Text = "50"
                                     f.cmdOK.PerformClick()
                                 End Sub)
                     StockData.WaitClosed(Of frmContingent)(host)
                     Assert.True(contingent.Find(New GBasic.GBString("1"), New GBasic.GBString("TC1")))
                     Assert.Equal("CNTGT", contingent.GroupType.Value)
                     Dim user As New GBasic.GCodeAndCompany("ADMIN", "1"), desk As New GBasic.GCodeAndCompany("C1", "1"), model As New GBasic.GCodeAndCompany("M1", "1")
                     Assert.True(contingent.AddFlow(#3/10/2031#, 12, user, desk, model, True))
                     Assert.Equal(38, contingent.GetFree(#3/10/2031#))
                     host.Invoke(Sub() list.TDBGrid1.Bookmark = 0)
                     f = StockData.ClickFor(Of frmContingent)(host, list.cmdOpen)
                     host.Invoke(Sub() f.TabControl1.SelectedTab = f.TabPage2)
                     Assert.Equal(New String() {CStr(#3/10/2031#), "12", "38"}, host.Invoke(Function() Enumerable.Range(0, 3).Select(Function(c) f.TdbGrid1.Columns(c).CellText(0)).ToArray()))
                     StockData.ClickAndAnswerYes(host, f.CmdDelete)
                     host.WaitFor(Function() StockData.Scalar("GStock", "SELECT COUNT(*) FROM Capacity WHERE ContingentCode='TC1'") = "0")
                     host.Invoke(Sub() f.cmdCancel.PerformClick())
                     StockData.WaitClosed(Of frmContingent)(host)
                 End Sub)
        Assert.Equal("0", StockData.Scalar("GStock", "SELECT COUNT(*) FROM Capacity WHERE ContingentCode='TC1'"))
    End Sub

    ''' <summary>A stock of an article owned by company 1, with its flows (type, quantity, day).</summary>
    Private Shared Function AddStock(ByVal code As String, ByVal articleCode As String, ByVal ParamArray flows() As Tuple(Of GStock.GDeclaration.EFlowType, Integer, Date)) As GStock.GStock
        Dim stock As New GStock.GStock
        stock.CompanyCode.Value = "1" : stock.Code.Value = code : stock.Label.Value = "Stock " & code
        stock.Article_CompanyCode.Value = "1" : stock.Article_Code.Value = articleCode : stock.OwnerCompanyCode.Value = "1"
        Assert.True(stock.AddNew(True), GGlobal.GB.Error.ToString())
        For Each f In flows
            Dim flow As New GStock.GFlow
            flow.Type = f.Item1 : flow.Quantity = f.Item2 : flow.FlowDate.Value = f.Item3 : flow.InsertCompanyCode.Value = "1"
            Assert.True(stock.AddNewFlow(flow, True), GGlobal.GB.Error.ToString())
        Next
        Return stock
    End Function

    ''' <summary>Runs the stock list's operation button on the stock (the list's selected row) for March 2031.</summary>
    Private Shared Function RunOperation(ByVal stockCode As String, ByVal pick As Func(Of frmStockList, Button)) As String
        Dim message As String = Nothing
        WithForm(Function() New frmStockList(),
                 Sub(host, list)
                     host.Invoke(Sub()
                                     For row As Integer = 0 To list.TDBGrid1.VisibleRows - 1
                                         If list.TDBGrid1.Columns(0).CellText(row).Trim() = stockCode Then list.TDBGrid1.Bookmark = row
                                     Next
                                 End Sub)
                     Dim op As frmStockOperation = StockData.ClickFor(Of frmStockOperation)(host, pick(list))
                     host.Invoke(Sub()
                                     op.mskStartDate.Text = "01/03/2031"
                                     op.mskEndDate.Text = "31/03/2031"
                                     op.cmdOK.PerformClick()
                                 End Sub)
                     message = StockData.AnswerBox(host)
                 End Sub)
        Return message
    End Function

    ''' <summary>
    ''' The stock list's Consolidate: the sale flows of the period (5 and -2) become one sale flow of
    ''' 3 dated at its end; the management flow stays, so the stock is unchanged.
    ''' </summary>
    <Fact>
    Public Sub Consolidation_ReplacesTheSaleFlowsOfThePeriodByTheirSum()
        Assert.True(Started)
        RemoveData()
        AddArticle("TA3")
        Dim sale As GStock.GDeclaration.EFlowType = GStock.GDeclaration.EFlowType.ESale
        AddStock("TS3", "TA3", Tuple.Create(sale, 5, #3/5/2031#), Tuple.Create(sale, -2, #3/6/2031#),
                 Tuple.Create(GStock.GDeclaration.EFlowType.EManagement, 10, #3/7/2031#))
        Assert.Equal("Consolidation terminée", RunOperation("TS3", Function(l) l.cmdConsolid))
        Assert.Equal("1|3|2031-03-31 23:59:59;2|10|2031-03-07 00:00:00",
                     StockData.Scalar("GStock", "SELECT string_agg(Type || '|' || Quantity || '|' || FlowDate, ';' ORDER BY Type) FROM Flow WHERE Stock_Code='TS3'"))
    End Sub

    ''' <summary>
    ''' The stock list's Adjust: the sales of the article's ticket (3 SKI) in a stopped cash state of
    ''' March 2031, not yet stored, become a sale flow of -3 on the cashier's preferred stock, and
    ''' the sales are marked stored on both the sale and the account side.
    ''' </summary>
    <Fact>
    Public Sub Adjustment_BooksTheSalesOfACashStateOnThePreferredStock()
        Assert.True(Started)
        RemoveData()
        AddArticle("TA4")
        AddStock("TS4", "TA4")
        Dim GSL As GSale.GGSale = New GSale.GSLGlobal().GSL
        Assert.True(GSL.Init(), GGlobal.GB.Error.ToString())
        Dim company As New GBasic.GBString("1"), user As New GBasic.GBString("ADMIN"), model As New GBasic.GBString("TM"), desk As New GBasic.GBString("TD")
        Dim folder As String = IO.Path.Combine(SuiteFolders.DataFolder, "DB", "1", "20310310")
        If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        Assert.True(GSL.CreateCurrentSCashState(company, user, model, desk), GGlobal.GB.Error.ToString())
        Dim sale As New GSale.GSOperation()
        sale.InternalRef = 1 : sale.OperationType = GSale.GDeclaration.EOperation.EOPTicket
        sale.TicketCompanyCode.Value = "1" : sale.TicketCode.Value = "SKI" : sale.TicketMinUnit = 1 : sale.Usage = 1 : sale.Quantity = 3
        Assert.True(GSL.AddNewUpdateSOperation(sale, 1, True), GGlobal.GB.Error.ToString())
        Dim reference As String = GSL.SCashState.InternalRef.Value
        Assert.True(GSL.StopCashDesk(New GBasic.GBDate(#3/10/2031#)), GGlobal.GB.Error.ToString())
        GSL.DisconnectSCashState()
        StockData.Execute("GData", "DELETE FROM SaleOperation WHERE CashState_InternalRef='" & reference & "'", "DELETE FROM CashState WHERE InternalRef='" & reference & "'",
            "INSERT INTO CashState (CompanyCode, InternalRef, UserCode, CashDeskModelCode, CashDeskCode, PositionNumber, AccountingDate) VALUES ('1', '" & reference & "', 'ADMIN', 'TM', 'TD', 1, '2031-03-10')",
            "INSERT INTO SaleOperation (CompanyCode, CashState_InternalRef, InternalRef, OperationType, TicketCompanyCode, TicketCode, TicketMinUnit, TicketQuantity) VALUES ('1', '" & reference & "', 1, 1, '1', 'SKI', 1, 3)")
        Try
            Assert.Equal("Ajustement terminé", RunOperation("TS4", Function(l) l.cmdAdjust))
            Assert.Equal("1|-3|2031-03-10 00:00:00", StockData.Scalar("GStock", "SELECT Type || '|' || Quantity || '|' || FlowDate FROM Flow WHERE Stock_Code='TS4'"))
            Assert.Equal("1", StockData.Scalar("GData", "SELECT IsAlreadyStored FROM SaleOperation WHERE CashState_InternalRef='" & reference & "'"))
        Finally
            StockData.Execute("GData", "DELETE FROM SaleOperation WHERE CashState_InternalRef='" & reference & "'", "DELETE FROM CashState WHERE InternalRef='" & reference & "'")
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        End Try
    End Sub

    ''' <summary>The criterion dialog's list of values to pick (a private grid view of the dialog).</summary>
    Private Shared Function ValuesToPick(ByVal f As frmCriteria) As DevExpress.XtraGrid.Views.Grid.GridView
        Return CType(GetType(frmCriteria).GetProperty("GridViewToSelect", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f, Nothing), DevExpress.XtraGrid.Views.Grid.GridView)
    End Function

    ''' <summary>
    ''' Menu Flow book, New: a criterion Stock = TS5 picked from the stocks in the criterion dialog,
    ''' grouped by article; Display writes the period's flows of that stock only into FlowBook and
    ''' the criterion into the report's filter, and prints through the Crystal stand-in; Save keeps
    ''' it as model TR1 with its criterion.
    ''' </summary>
    <Fact>
    Public Sub FlowBook_ReportsTheFlowsOfTheStocksPicked()
        Assert.True(Started)
        RemoveData()
        AddArticle("TA5")
        Dim sale As GStock.GDeclaration.EFlowType = GStock.GDeclaration.EFlowType.ESale
        AddStock("TS5", "TA5", Tuple.Create(sale, 7, #3/5/2031#), Tuple.Create(sale, 4, #4/5/2031#))
        AddArticle("TA6", "BOOT")
        AddStock("TS6", "TA6", Tuple.Create(sale, 9, #3/5/2031#))
        Dim report As New GStock.GReport
        report.Type = GStock.GDeclaration.EReportType.EFlowBook
        report.WithDetail.Value = True
        report.Level1 = GStock.GDeclaration.EReportLevel.EArticle
        report.Level2 = GStock.GDeclaration.EReportLevel.EArticle
        report.startDate.Value = #3/1/2031# : report.endDate.Value = #3/31/2031#
        Dim folder As String = StockData.NewReportFolder()
        WithForm(Function() New frmFlowBook(report),
                 Sub(host, f)
                     host.Invoke(Sub() f.SSTab1.SelectedIndex = 1)
                     Dim c As frmCriteria = StockData.ClickFor(Of frmCriteria)(host, f.cmdNew)
                     host.Invoke(Sub()
                                     c.cmbCriteria.SelectedItem = c.cmbCriteria.Items.Cast(Of TorvoZo.Windows.Forms.OneToOneRelationStruct)().First(Function(i) CStr(i.Value) = "1")
                                     Dim view As DevExpress.XtraGrid.Views.Grid.GridView = ValuesToPick(c)
                                     Dim row As Integer = Enumerable.Range(0, view.RowCount).First(Function(r) CStr(view.GetRowCellValue(r, "Code")) = "TS5")
                                     view.ClearSelection()
                                     view.SelectRow(row)
                                     c.cmdAdd.PerformClick()
                                     c.cmdOK.PerformClick()
                                 End Sub)
                     StockData.WaitClosed(Of frmCriteria)(host)
                     host.Invoke(Sub() f.cmdDisplay.PerformClick())
                     Dim output As String = StockData.WaitForReport(folder)
                     Assert.Contains("STKFlowBook.rpt", output)
                     Dim rows As List(Of String) = StockData.Rows(output, "FlowBook")
                     Assert.Equal(1, rows.Count)
                     Assert.Contains(";TS5;", rows(0))
                     Assert.Contains(";7;", rows(0))
                     Assert.Contains("TS5", StockData.Rows(output, "TMP_ReportFilter")(0))
                     Dim m As frmReportModel = StockData.ClickFor(Of frmReportModel)(host, f.cmdSave)
                     host.Invoke(Sub()
                                     m.mskCode.Text = "TR1"
                                     m.txtLabel.Text = "Mouvements TS5"
                                     m.cmdOK.PerformClick()
                                 End Sub)
                     StockData.WaitHostClosed(host)
                 End Sub)
        Dim saved As New GStock.GReport
        Assert.True(saved.Find(New GBasic.GBString("1"), GStock.GDeclaration.EReportType.EFlowBook, New GBasic.GBString("TR1")))
        Assert.Equal("Mouvements TS5", saved.Label.Value)
        Assert.Equal("TS5", saved.criteriaList(1).Val.Value)
        Assert.Equal(GStock.GDeclaration.EReportCriteriaType.EStock, saved.criteriaList(1).Type)
    End Sub

    ''' <summary>
    ''' Runs the main window as main does (Application.Run(frmMain.DefInstance)) and gives test the
    ''' window its menu item opens; the main window is then closed, answering its question with Yes.
    ''' </summary>
    Private Shared Sub WithMenu(Of T As Form)(ByVal menu As Func(Of frmMain, MenuItem), ByVal test As Action(Of FormHost, T))
        StockData.WithMenu(Function()
                               frmMain.DefInstance = Nothing
                               Return frmMain.DefInstance
                           End Function, menu, test)
    End Sub

    ''' <summary>
    ''' A contingent book filter of contingent not TC1 and then contingent TC2: the equal criterion
    ''' opens its own group after the other one, as when it is alone.
    ''' </summary>
    <Fact>
    Public Sub ContingentBook_FilterWithAnEqualCriterionAfterAnother()
        Dim notTC1 As New GStock.GReportCriteria With {.Type = GStock.GDeclaration.EReportCriteriaType.EContingent, .Comparison = GStock.GDeclaration.EReportComparison.EDiff}
        Dim isTC2 As New GStock.GReportCriteria With {.Type = GStock.GDeclaration.EReportCriteriaType.EContingent, .Comparison = GStock.GDeclaration.EReportComparison.EEgal}
        notTC1.Val.Value = "TC1" : isTC2.Val.Value = "TC2"
        Dim filter As Func(Of GStock.GReportCriteria(), String) =
            Function(criteria)
                Dim report As New GStock.GReport
                For Each c As GStock.GReportCriteria In criteria
                    report.criteriaList.Add(c)
                Next
                Return GGlobal.MakeQueryLimitWithNull(report, GStock.GDeclaration.EReportCriteriaType.EContingent, "D.Code")
            End Function
        Assert.Equal(filter({notTC1}) & filter({isTC2}), filter({notTC1, isTC2}))
    End Sub

    ''' <summary>
    ''' Menu Contingent book, New: the bookings of the period by contingent go into ContingentBook
    ''' with the contingent's maximum and are printed through the Crystal stand-in; the report saved
    ''' as model TK1 is then listed among the contingent book models and opens again.
    ''' </summary>
    <Fact>
    Public Sub ContingentBook_ReportsTheBookingsByContingent()
        Assert.True(Started)
        RemoveData()
        Dim contingent As New GStock.GContingent
        contingent.CompanyCode.Value = "1" : contingent.Code.Value = "TC2" : contingent.Label.Value = "Contingent livre"
        contingent.GroupCompanyCode.Value = "1" : contingent.GroupCode.Value = "TG2" : contingent.GroupType.Value = "CNTGT" : contingent.Quantity = 40
        Assert.True(contingent.AddNew(True), GGlobal.GB.Error.ToString())
        Dim user As New GBasic.GCodeAndCompany("ADMIN", "1"), desk As New GBasic.GCodeAndCompany("C1", "1"), model As New GBasic.GCodeAndCompany("M1", "1")
        Assert.True(contingent.AddFlow(Today, 6, user, desk, model, True))
        Dim folder As String = StockData.NewReportFolder()
        WithMenu(Of frmContingentReport)(Function(m) m.mnuContBookNew,
                 Sub(host, f)
                     host.Invoke(Sub()
                                     f.mskStartDate.Text = Today.AddDays(-1).ToString("dd/MM/yyyy")
                                     f.mskEndDate.Text = Today.AddDays(1).ToString("dd/MM/yyyy")
                                     f.cmdDisplay.PerformClick()
                                 End Sub)
                     Dim output As String = StockData.WaitForReport(folder)
                     Assert.Contains("STKContingentDetail.rpt", output)
                     Dim rows As List(Of String) = StockData.Rows(output, "ContingentBook")
                     Assert.Equal(1, rows.Count)
                     Assert.StartsWith("TC2;;Contingent livre;;1;1;TC2;", rows(0))
                     Assert.Contains(";6;ADMIN;", rows(0))
                     Assert.Contains(";40;", rows(0))
                     Dim m As frmReportModel = StockData.ClickFor(Of frmReportModel)(host, f.cmdSave)
                     host.Invoke(Sub()
                                     m.mskCode.Text = "TK1"
                                     m.txtLabel.Text = "Contingents"
                                 End Sub)
                     host.WaitFor(Function() m.cmdOK.Enabled)
                     host.Invoke(Sub() m.cmdOK.PerformClick())
                 End Sub)
        WithForm(Function() New frmReportModelList(GStock.GDeclaration.EReportType.EContingentBook),
                 Sub(host, list)
                     Assert.Equal("TK1", host.Invoke(Function() list.TL.Columns(0).CellText(0).Trim()))
                     host.Invoke(Sub() list.TL.Bookmark = 0)
                     Dim f As frmContingentReport = StockData.ClickFor(Of frmContingentReport)(host, list.cmdOpen)
                     Assert.Equal(CStr(CInt(GStock.GDeclaration.EReportLevel.EContingent)), host.Invoke(Function() f.lstLevel1.BoundText))
                     host.Invoke(Sub() f.cmdCancel.PerformClick())
                     StockData.WaitClosed(Of frmContingentReport)(host)
                 End Sub)
    End Sub

    ''' <summary>
    ''' Menu Config: the info list of the flow reasons chosen is saved in the company's stock
    ''' configuration, which the flow and operation windows list the reasons from.
    ''' </summary>
    <Fact>
    Public Sub Config_SavesTheFlowReasonList()
        Assert.True(Started)
        WithMenu(Of frmConfig)(Function(m) m.mnuConfig,
                 Sub(host, f)
                     host.Invoke(Sub()
                                     f.GcmbFlowReasonList.BoundText = "FLOWREASON"
                                     f.cmdOK.PerformClick()
                                 End Sub)
                 End Sub)
        Assert.Equal("1|FLOWREASON", StockData.Scalar("GStock", "SELECT FlowReasonListCompanyCode || '|' || FlowReasonListCode FROM Config WHERE CompanyCode='1'"))
        Assert.Equal("FLOWREASON", GGlobal.StockConfig.FlowReasonListCode.Value)
    End Sub

    ''' <summary>
    ''' The login window: a wrong password is refused (the error shown, the window kept); a cashier
    ''' who is not an administrator, of a company with a dongle, is refused by the dongle; ADMIN
    ''' logs in.
    ''' </summary>
    <Fact>
    Public Sub Login_RefusesAWrongPassword_AndWithoutTheDongleANonAdmin()
        Assert.True(Started)
        StockData.Execute("GData", "DELETE FROM Cashier WHERE CompanyCode='1' AND Code='TUSER'",
                          "INSERT INTO Cashier (CompanyCode, Code, Name, Password, Profile_Code, Admin) VALUES ('1', 'TUSER', 'Vendeur', 'PW', 'ADMIN', 0)")
        Try
            For Each login As String() In {New String() {"ADMIN", "FAUX", ""}, New String() {"TUSER", "PW", "Cancel"}, New String() {"ADMIN", "ADMIN", "OK"}}
                Dim f As frmConnect = Nothing
                WithForm(Function() New frmConnect(),
                         Sub(host, dialog)
                             f = dialog
                             host.Invoke(Sub()
                                             dialog.GcmbCompany.BoundText = "1"
                                             dialog.mskUserCode.Text = login(0)
                                             dialog.mskPassword.Text = login(1)
                                         End Sub)
                             host.Form.BeginInvoke(New Action(AddressOf dialog.cmdOK.PerformClick))
                             If login(2) <> "OK" Then StockData.AnswerBox(host)
                             If login(2) = "" Then
                                 Assert.True(host.Invoke(Function() dialog.Visible))
                                 host.Invoke(Sub() dialog.cmdCancel.PerformClick())
                             End If
                             StockData.WaitHostClosed(host)
                         End Sub)
                If login(2) <> "" Then Assert.Equal(login(2), f.DialogResult.ToString())
            Next
        Finally
            StockData.Execute("GData", "DELETE FROM Cashier WHERE CompanyCode='1' AND Code='TUSER'")
        End Try
        Assert.Equal("ADMIN", GGlobal.UI.Cashier.Code.Value)
    End Sub

    ''' <summary>The program started as its users start it shows its login window.</summary>
    <Fact>
    Public Sub StartedAsAProgram_ShowsTheLoginWindow()
        ProgramRun.AssertShowsWindow("GUIStock.exe", "TorvoZo.Logic 'Stock'$")
    End Sub
End Class
