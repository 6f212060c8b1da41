' Runs one customer report named on the command line and shows it over the launcher's main window.
' CustomerReport checks the arguments and starts GReportClient, then passes the arguments to Show
' once the main window appears. Show builds the chosen report with Make, heads it with Header and
' opens it in a window with Edit. A Make that fails returns False, and GRC's error is shown.
Option Strict Off
Option Explicit On
Imports GBasic
Imports GReportClient
Imports GReportClient.GDeclaration

''' <summary>The customer screens' part for their reports (GReportClient): each report made, headed and shown through GUI's report document.</summary>
Friend Module CustomerReportEntries

    ''' <summary>
    ''' GLauncher GReportClient &lt;report&gt; &lt;from&gt; &lt;to&gt;: the company's customers' SaleHisto,
    ''' PaymentHisto, OrderHisto, PaymentOrderHisto, MileHisto or DupBadge of the period (dates as
    ''' yyyy-MM-dd); GLauncher GReportClient ClientFollowup &lt;customer&gt;: a customer's statement.
    ''' The report shows in its window over the main window.
    ''' </summary>
    Friend Sub CustomerReport(ByVal Args() As String)
        Dim GRC As GGReportClient = New GRCGlobal().GRC
        ' Fewer than three arguments (module, report, one more value) stop here before any window
        ' opens; GRC.Init runs only when there are enough.
        If Args.Length < 3 OrElse Not GRC.Init() Then
            GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
            Exit Sub
        End If
        Dim Main As New frmMain
        Main.Text = Args(1)
        ' Unlike the other entries, this Shown handler does not close Main, so the main window
        ' stays up under the report until the user closes it, which ends Application.Run.
        AddHandler Main.Shown, Sub() If Not Show(Args) Then GUI.GErrorMessage.Display(GRC.Error)
        Application.Run(Main)
    End Sub

    Private Function Show(ByVal Args() As String) As Boolean
        ' The local Company hides Program.Company inside this function, so the program's company
        ' is reached through its module name.
        Dim Company As GData.GCompany = Program.Company, Code As GBString = Program.Company.Code
        Dim Window As GUI.GReportViewer.DestinationEnum = GUI.GReportViewer.DestinationEnum.crptToWindow
        Dim Title As New GBString(""), StatusBar As New GUI.GStatusBar(New StatusBar())
        ' Dates are read only when both are given. With report, from and to (four arguments),
        ' CDate reads Args(2) and Args(3). With three arguments, both ends fall back to Today. A
        ' text that CDate cannot read throws InvalidCastException inside the Shown handler.
        Dim DateDeb As New GBDate(If(Args.Length > 3, CDate(Args(2)), Today))
        Dim DateEnd As New GBDate(If(Args.Length > 3, CDate(Args(3)), Today))
        ' The same criterion fills each of the three grouping arguments of Make and Edit: journals
        ' by ticket, payments by payment type.
        Dim Grp As EJounalGrpCriteria = EJounalGrpCriteria.EJGCTicket, PayGrp As EPaymentHistoGrpCriteria = EPaymentHistoGrpCriteria.EPHGCPaymentType
        ' Report names match without regard to case. A name that no case lists builds nothing, yet
        ' Show still returns True, so no error appears.
        Select Case Args(1).ToLowerInvariant()
            Case "salehisto"
                Dim Report As New GReportSaleHisto()
                If Not Report.Make(Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing, Grp, Grp, Grp, 1, True, True, StatusBar) Then Return False
                Report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                Report.Edit(Window, Grp, Grp, Grp, 1, True, True, Title, Nothing)
            Case "paymenthisto"
                Dim Report As New GReportPaymentHisto()
                If Not Report.Make(Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing, PayGrp, PayGrp, PayGrp, 1, False, True, StatusBar) Then Return False
                Report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                Report.Edit(CShort(Window), PayGrp, PayGrp, PayGrp, 1, False, True, Title, Nothing)
            Case "orderhisto"
                Dim Report As New GReportOrderHisto()
                If Not Report.Make(Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing, Grp, Grp, Grp, 1, True, True, StatusBar) Then Return False
                Report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                Report.Edit(CShort(Window), Grp, Grp, Grp, 1, True, True, Title, Nothing)
            Case "paymentorderhisto"
                Dim Report As New GReportPaymentOrderHisto()
                If Not Report.Make(Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing, PayGrp, PayGrp, PayGrp, 1, False, True, StatusBar) Then Return False
                Report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                Report.Edit(Window, PayGrp, PayGrp, PayGrp, 1, False, True, Title, Nothing)
            Case "milehisto"
                Dim Report As New GReportMileHisto(), MilesGrp As EJounalMilesGrpCriteria = EJounalMilesGrpCriteria.EJGCDate
                If Not Report.Make(Code, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing, MilesGrp, MilesGrp, MilesGrp, 1, True, True, StatusBar) Then Return False
                Report.Header(Company, "", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, DateDeb, DateEnd, Nothing)
                Report.Edit(Window, MilesGrp, MilesGrp, MilesGrp, 1, True, True, Title, Nothing)
            Case "dupbadge"
                ' DupBadge has no Make step here. It is headed and shown straight from the period,
                ' so it cannot make Show return False.
                Dim Report As New GReportDupBadge()
                Report.Header(Company, DateDeb, DateEnd)
                Report.Edit(Window, DateDeb, DateEnd)
            Case "clientfollowup"
                Dim Report As New GReportClientFollowup()
                ' For ClientFollowup, Args(2) is the customer code, not a date, and the period
                ' read above is not passed on.
                If Not Report.Make(New GBString(Args(2))) Then Return False
                Report.Edit(New GBString(Args(2)), Window)
        End Select
        Return True
    End Function

End Module
