Imports GUIGArticle

''' <summary>
''' GUIGArticle, the article program, as main starts it (GGUIGArticle.Init, then frmConnect) and
''' its main window's menus run it: the article and heel lists with their windows, the article book
''' (the Crystal stand-in's output) and its models. Company 1, logged in as ADMIN.
''' </summary>
<Collection("GData")>
Public Class GUIGArticleTests
    Implements IClassFixture(Of GUIGArticleTests.Cleanup)

    ''' <summary>Removes at the end of the class what its tests and the login added.</summary>
    Public NotInheritable Class Cleanup
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
            RemoveData()
            StockData.Execute("GArticle", "DELETE FROM tmpGroupTicket")
        End Sub
    End Class
    Private Shared ReadOnly Started As Boolean = Start()

    ''' <summary>What main does: GGUIGArticle.Init, then the login window, here for ADMIN of company 1.</summary>
    Private Shared Function Start() As Boolean
        SuiteFolders.Register()
        GGlobal.UI = New GGUIGArticle()
        If Not GGlobal.UI.Init() Then Throw New InvalidOperationException("GUIGArticle did not start: " & GBasic.GBasicGlobal.GB.Error.ToString())
        StockData.Execute("GArticle", "DELETE FROM tmpGroupTicket")
        Dim result As DialogResult = DialogResult.None
        Using host As New FormHost(Function() New frmConnect())
            Dim f As frmConnect = CType(host.Form, frmConnect)
            host.Invoke(Sub()
                            f.GcmbCompany.BoundText = "1"
                            f.mskUserCode.Text = "ADMIN"
                            f.mskPassword.Text = "ADMIN"
                            f.cmdOK.PerformClick()
                        End Sub)
            StockData.WaitHostClosed(host)
            result = f.DialogResult
        End Using
        If result <> DialogResult.OK Then Throw New InvalidOperationException("ADMIN did not log in: " & GBasic.GBasicGlobal.GB.Error.ToString())
        Return True
    End Function

    Private Shared Sub RemoveData()
        StockData.Execute("GArticle", "DELETE FROM Article WHERE CompanyCode='1'", "DELETE FROM Heel WHERE CompanyCode='1'",
                          "DELETE FROM ReportModelCriteria WHERE ReportModel_CompanyCode='1'", "DELETE FROM ReportModel WHERE CompanyCode='1'")
    End Sub

    ''' <summary>
    ''' Runs the main window as main does (Application.Run of a new frmArticle, its default instance)
    ''' and gives test the window its menu item opens; the main window is then closed, answering its
    ''' question with Yes.
    ''' </summary>
    Private Shared Sub WithMenu(Of T As Form)(ByVal menu As Func(Of frmArticle, MenuItem), ByVal test As Action(Of FormHost, T))
        StockData.WithMenu(Function()
                               frmArticle.DefInstance = New frmArticle()
                               Return frmArticle.DefInstance
                           End Function, menu, test)
    End Sub

    ''' <summary>The login copied the article types of the configured groups (GGArticle.ini [Articles] Groups) to the article database.</summary>
    <Fact>
    Public Sub Login_CopiesTheArticleTypesOfTheCompany()
        Assert.True(Started)
        Assert.Equal("ADMIN", GGlobal.UI.Cashier.Code.Value)
        Assert.Equal("BOOT|Chaussures;SKI|Skis", StockData.Scalar("GArticle", "SELECT string_agg(Ticket_Code || '|' || Ticket_Label, ';' ORDER BY Ticket_Code) FROM tmpGroupTicket WHERE CompanyCode='1' AND Group_Code='ART'"))
    End Sub

    ''' <summary>
    ''' Menu Articles: New creates one article (type, status, price), New series three more from
    ''' code 200; opening one and changing its price updates it.
    ''' </summary>
    <Fact>
    Public Sub Articles_CreatedOneByOneOrInSeries_AndUpdated()
        Assert.True(Started)
        RemoveData()
        WithMenu(Of frmArticleList)(Function(m) m.mnuArticleList,
                 Sub(host, list)
                     Dim f As mdiArticle = StockData.ClickFor(Of mdiArticle)(host, list.cmdNew)
                     Assert.Equal("1", host.Invoke(Function() f.GmskCode.Text))
                     host.Invoke(Sub()
                                     f.txtLabel.Text = "Skis K2"
                                     f.GCmbType.BoundText = "SKI1"
                                     f.GCmbStatus.BoundText = "DISP"
                                     f.GNumPrice.Text = "120"
                                     f.cmdOK.PerformClick()
                                 End Sub)
                     StockData.WaitClosed(Of mdiArticle)(host)
                     f = StockData.ClickFor(Of mdiArticle)(host, list.cmdNewSeries)
                     host.Invoke(Sub()
                                     f.GNumNb.Text = "3"
                                     f.GmskCode.Text = "200"
                                     f.txtLabel.Text = "Chaussures"
                                     f.GCmbType.BoundText = "BOOT1"
                                     f.GCmbStatus.BoundText = "DISP"
                                     f.cmdCreate.PerformClick()
                                 End Sub)
                     StockData.WaitClosed(Of mdiArticle)(host)
                     Assert.Equal(4, host.Invoke(Function() list.TDBGrid1.VisibleRows))
                     host.Invoke(Sub() list.TDBGrid1.Bookmark = 0)
                     f = StockData.ClickFor(Of mdiArticle)(host, list.cmdOpen)
                     host.Invoke(Sub()
                                     f.GNumPrice.Text = "150"
                                     f.cmdUpdate.PerformClick()
                                 End Sub)
                     StockData.WaitClosed(Of mdiArticle)(host)
                     host.Invoke(Sub() list.cmdClose.PerformClick())
                 End Sub)
        Assert.Equal("1|SKI|1|DISP|150;200|BOOT|1|DISP|;201|BOOT|1|DISP|;202|BOOT|1|DISP|",
                     StockData.Scalar("GArticle", "SELECT string_agg(Code || '|' || TicketCode || '|' || TicketMinUnit || '|' || StatusCode || '|' || COALESCE(Price::text, ''), ';' ORDER BY Code) FROM Article WHERE CompanyCode='1'"))
    End Sub

    ''' <summary>Menu Heels: a new heel for binding B1 and sole 305, then its code changed from the list; the rental side finds it by sole length.</summary>
    <Fact>
    Public Sub Heels_CreatedAndUpdated_AreFoundBySoleLength()
        Assert.True(Started)
        RemoveData()
        WithMenu(Of frmHeelList)(Function(m) m.mnuHeel,
                 Sub(host, list)
                     Dim f As mdiHeel = StockData.ClickFor(Of mdiHeel)(host, list.cmdNew)
                     host.WaitFor(Function() FormHost.Closable(f))
                     host.Invoke(Sub()
                                     f.GCmbBindings.BoundText = "B1"
                                     f.GSoleLength.Text = "305"
                                     f.GmskHeelCode.Text = "H12"
                                     f.cmdCreate.PerformClick()
                                 End Sub)
                     StockData.WaitClosed(Of mdiHeel)(host)
                     host.Invoke(Sub() list.TDBGrid1.Bookmark = 0)
                     f = StockData.ClickFor(Of mdiHeel)(host, list.cmdOpen)
                     host.WaitFor(Function() FormHost.Closable(f))
                     Assert.Equal("Fixation 1 (B1)", host.Invoke(Function() f.lblBindingsCode.Text))
                     host.Invoke(Sub()
                                     f.GmskHeelCode.Text = "H13"
                                     f.cmdUpdate.PerformClick()
                                 End Sub)
                     StockData.WaitClosed(Of mdiHeel)(host)
                     host.Invoke(Sub() list.cmdClose.PerformClick())
                 End Sub)
        Dim heels As GGArticle.GCollectionGHeel = Nothing
        Assert.True(UpgradeSupport.GGArticleGArticleGlobal_definst.GART.FindHeelsFromLength(New GBasic.GBString("1"), New GBasic.GBInteger(305), heels))
        Assert.Equal("B1 H13", heels(1).BindingCode.Value & " " & heels(1).HeelCode.Value)
    End Sub

    Private Shared Sub AddArticle(ByVal code As String, ByVal ticket As String, ByVal status As String, ByVal price As Double)
        Dim a As New GGArticle.GArticle
        a.CompanyCode.Value = "1" : a.Code.Value = code : a.Label.Value = "Article " & code : a.StorageDate.Value = #1/15/2031#
        a.TicketCode.Value = ticket : a.TicketMinUnit.Value = 1 : a.StatusCode.Value = status : a.Price.Value = price
        Assert.True(a.AddNew(True))
    End Sub

    ''' <summary>
    ''' Menu Report, New: the article book grouped by status is written in the report database
    ''' (ArticleBook: the status and its label) and printed through the Crystal stand-in; saved as
    ''' model TB1, the model is opened again from the models' list with its grouping.
    ''' </summary>
    <Fact>
    Public Sub ArticleBook_ByStatus_SavedAsModel_AndOpenedFromTheModels()
        Assert.True(Started)
        RemoveData()
        AddArticle("1", "SKI", "DISP", 120)
        AddArticle("2", "BOOT", "REP", 80)
        Dim folder As String = StockData.NewReportFolder()
        WithMenu(Of frmArticleBook)(Function(m) m.mnuReportNew,
                 Sub(host, book)
                     host.Invoke(Sub()
                                     book.lstgrp1.BoundText = CStr(CInt(GGArticle.GDeclaration.EReportCriteria.ERCStatus))
                                     book.lstgrp2.BoundText = CStr(CInt(GGArticle.GDeclaration.EReportCriteria.ERCStatus))
                                     book.cmdReport.PerformClick()
                                 End Sub)
                     Dim output As String = StockData.WaitForReport(folder)
                     Assert.Contains("ARTArticleBook.rpt", output)
                     Dim rows As List(Of String) = StockData.Rows(output, "ArticleBook")
                     Assert.Equal(2, rows.Count)
                     Assert.Contains(rows, Function(r) r.StartsWith("1;") AndAlso r.Contains(";DISP;Disponible;"))
                     Assert.Contains(rows, Function(r) r.StartsWith("2;") AndAlso r.Contains(";REP;En réparation;"))
                     Dim model As frmNewModel = StockData.ClickFor(Of frmNewModel)(host, book.CmdSaveTo)
                     host.Invoke(Sub()
                                     model.mskCode.Text = "TB1"
                                     model.mskLabel.Text = "Par état"
                                 End Sub)
                     host.WaitFor(Function() model.cmdOK.Enabled)
                     host.Invoke(Sub() model.cmdOK.PerformClick())
                     StockData.WaitClosed(Of frmNewModel)(host)
                     host.Invoke(Sub() book.cmdClose.PerformClick())
                 End Sub)
        Assert.Equal("Par état|1", StockData.Scalar("GArticle", "SELECT Label || '|' || CumulType1 FROM ReportModel WHERE CompanyCode='1' AND Code='TB1'"))
        WithMenu(Of frmArticleBookList)(Function(m) m.mnuReportFromModel,
                 Sub(host, list)
                     host.Invoke(Sub() list.TDBGrid1.Bookmark = 0)
                     Dim book As frmArticleBook = StockData.ClickFor(Of frmArticleBook)(host, list.cmdOpen)
                     Assert.Equal("1", host.Invoke(Function() book.lstgrp1.BoundText))
                     Assert.EndsWith("TB1", host.Invoke(Function() book.Text))
                     host.Invoke(Sub() book.cmdClose.PerformClick())
                     StockData.WaitClosed(Of frmArticleBook)(host)
                 End Sub)
    End Sub

    ''' <summary>The article book of the statuses other than REP and equal to DISP (an exclusion before an inclusion) lists the DISP article.</summary>
    <Fact>
    Public Sub ArticleBook_OfAnExcludedThenAnIncludedStatus_ListsTheArticlesOfThatStatus()
        Assert.True(Started)
        RemoveData()
        AddArticle("1", "SKI", "DISP", 120)
        AddArticle("2", "BOOT", "REP", 80)
        Dim status As New GGArticle.GCollectionGRModelCriteria()
        For Each code As String In {"REP", "DISP"}
            Dim item As New GGArticle.GRModelCriteria()
            item.Value.Value = code
            item.Egality.Value = (code = "DISP")
            status.Add(item)
        Next
        Dim byStatus As GGArticle.GDeclaration.EReportCriteria = GGArticle.GDeclaration.EReportCriteria.ERCStatus
        Assert.True(New GGArticle.GReportArticleBook().Make(New GBasic.GBString("1"), byStatus, byStatus, 1, Nothing, status, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing))
        Dim report As New GBasic.GMDBDAO(), rs As DAO.Recordset = Nothing, n As Integer
        Assert.True(report.Init(IO.Path.Combine(SuiteFolders.DataFolder, "DB", "ReportArticle.mdb")))
        Assert.True(report.ExecuteQueryWithResult("SELECT Code FROM ArticleBook", rs, n))
        Assert.Equal("1|1", n & "|" & CStr(rs.Fields(0).Value))
        rs.Close()
        report.Dispose()
    End Sub

    ''' <summary>The program started as its users start it shows its login window.</summary>
    <Fact>
    Public Sub StartedAsAProgram_ShowsTheLoginWindow()
        ProgramRun.AssertShowsWindow("GUIGArticle.exe", "TorvoZo.Logic 'Articles'$")
    End Sub
End Class
