' Main rental window. Its menu handlers open the rental lists, the report-model list, the stock
' views, the configuration dialog and a rental-book MDI window. Menu texts come from the message
' table in the rental domain, keyed by Elabel values. Before a rental list opens, RentalType is
' set to current or history. Compaction closes the rental database, compacts the file and reopens
' it. Closing asks for confirmation, then saves UI state and disconnects the cashier.
Imports GUI.GDeclaration


Friend Class frmRental

    Inherits System.Windows.Forms.Form
    Public MDIs As New Collection
	Public MDIKey As Integer

	Public MyStatusBar As GUI.GStatusBar
    Public MyForm As New GUI.GForm


    ''' <summary>
    ''' Set by the current-rental and history menu handlers just before each new frmRentalList is
    ''' created.
    ''' </summary>
    Public RentalType As GDeclaration.ERentalType
	''' <summary>
	''' Message ids in the rental domain: values run 1 to 7, then restart at 10, so 8 and 9 are
	''' unused and, for example, EmnuRentalArticleAll is 24.
	''' </summary>
	Private Enum Elabel
		EmnuConfig = 1
		EmnuParam
		EmnuExit
		EmnuFollowRental
		EmnuCompact
		EmsgCompactTitle
		EmsgCompact
		EmnuMainHelp = 10
		EmnuHelp
		EmnuAbout
		EmnuRental
		EmnuCurrentRental
		EmnuHistoRental
		ETitleBox
		EUtilMess1
		EUtilMess2
		EUtilMess3
		EUtilMess4
		EmnuReportRentalNew
		EmnuReportRentalModel
		EmnuRentalArticle
        EmnuRentalArticleAll
    End Enum

    Private Sub frmRental_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Any answer other than Yes cancels the close, so the Closed handler below runs only after
        ' the user confirms.
        If GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.Quitter) <> vbYes Then
            eventArgs.Cancel = True
            Exit Sub
        End If
    End Sub

    Private Sub frmRental_Closed(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Closed
        ' UI state is saved before the cashier is disconnected.
        GGlobal.UI.Save()
        GGlobal.UI.Cashier.Disconnect()
    End Sub

    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        GUIGUIGlobal_definst.GU.ShowAbout(GPLApplication.ApplicationEnum.GuiGRental)
    End Sub

    Public Sub mnuCompact_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCompact.Click
        Dim Succed As Boolean = True
        ' Both the question and its title are looked up in the message table, and only a Yes
        ' answer compacts the database.
        If MsgBox(GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmsgCompact), MsgBoxStyle.YesNo + MsgBoxStyle.Question, GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmsgCompactTitle)) = vbYes Then
            ' The database is disconnected first so that the file is not held open while it is
            ' compacted.
            DrariRiaGRentGlobal_definst.GRent.DisconnectDB()

            Cursor = Cursors.WaitCursor

            ' Succed is still True here, so compaction of the DrariRia.mdb file under the shared
            ' path's DB folder is always attempted.
            If Succed Then Succed = GBasicGBGlobal_definst.GB.CompactDatabase(GDataGDGlobal_definst.GD.GSharedPath & "\DB\DrariRia.mdb", True)

            Cursor = Cursors.Default
            ' The reconnect runs whatever the compaction returned.
            DrariRiaGRentGlobal_definst.GRent.ConnectDB()
        End If
    End Sub

    Public Sub mnuCurrentRental_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCurrentRental.Click
        RentalType = GDeclaration.ERentalType.ERTCurrent
        GGlobal.ShowForm(New frmRentalList())
    End Sub

    Public Sub mnuHistoRental_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHistoRental.Click
        RentalType = GDeclaration.ERentalType.ERTHisto
        GGlobal.ShowForm(New frmRentalList())
    End Sub

    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Private Sub mnuFollowRental_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFollowRental.Popup
        Dim Nval As Integer
        Dim Find As Boolean

        ' The report count is queried again each time the menu pops up, so the item's state
        ' follows the current data.
        Find = CountModels(GDeclaration.EReportType.ERTRentalBook, Nval)

        ' The item changes only when the cashier holds the "SRFollow" right and the query
        ' succeeded; otherwise it keeps its previous Enabled state. For example, Nval = 0 disables
        ' it and Nval = 3 enables it.
        If GGlobal.UI.Cashier.Allow("SRFollow") Then
            If Find Then
                mnuReportRentalModel.Enabled = Nval > 0
            End If
        End If
    End Sub

    Public Sub mnuRentalArticle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRentalArticle.Click
        ' Shows stock for the current site, passing an empty string as the second argument.
        DrariRiaGRentGlobal_definst.GRent.ShowStock(GGlobal.UI.SiteCode, "")
    End Sub
    Public Sub mnuRentalArticleAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRentalArticleAll.Click
        Dim FArticles As New frmRentalArticleAll
        FArticles.ShowDialog()
    End Sub
    Public Sub mnuReportRentalModel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReportRentalModel.Click
        GGlobal.ShowForm(New frmModelRentalList)
    End Sub

    Public Sub mnuReportRentalNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuReportRentalNew.Click
        Dim MDI As mdiRentalBook

        ' If a rental book with an empty RCode is already open, it is restored and focused instead
        ' of opening a second one.
        MDI = IsOpenRentalBook()
        If Not MDI Is Nothing Then
            MDI.WindowState = FormWindowState.Normal
            MDI.Focus()
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        MDI = New mdiRentalBook
        ' The create flag is set before Show so the new window receives it before it is displayed.
        MDI.create = True
        MDI.Show()

        Cursor = Cursors.Default
    End Sub

    Public Sub mnuTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnutest.Click
        Dim fe As New frmtest
        fe.ShowDialog()
    End Sub

    Public Sub mnuParam_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuParam.Click
        Dim fe As New frmConfig
        fe.ShowDialog()
    End Sub

    ''' <summary>Wired by the designer: the window's title and icon, its texts and its status bar.</summary>
    Private Sub frmRental_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Text = GGPLApplication_definst.GetApplicationTitle(GPLApplication.ApplicationEnum.GuiGRental)
        Icon = GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiGRental)
        LoadMessage()
        MyStatusBar = New GUI.GStatusBar(StatusBar1)
    End Sub

    ''' <summary>
    ''' Each menu text is looked up by its Elabel id. Not every pairing follows the names: mnuRental
    ''' gets EmnuConfig and mnuRentalList gets EmnuRental.
    ''' </summary>
    Private Sub LoadMessage()
        mnuRental.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuConfig)
        mnuParam.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuParam)
        mnuCompact.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuCompact)
        mnuExit.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuExit)
        mnuFollowRental.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuFollowRental)
        mnuReportRentalNew.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuReportRentalNew)
        mnuReportRentalModel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuReportRentalModel)
        mnuRentalList.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuRental)
        mnuCurrentRental.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuCurrentRental)
        mnuHistoRental.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuHistoRental)

        mnuHelp.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuHelp)
        mnuMainHelp.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuMainHelp)
        mnuAbout.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuAbout)

        mnuRentalArticle.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuRentalArticle)
        mnuRentalArticleAll.Text = GGlobal.MMessage.FindMessage(GDeclaration.EUIDataDomain.EUIDDRental, Elabel.EmnuRentalArticleAll)

    End Sub

    Private Sub MyToolbar_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As AxMSComctlLib.IToolbarEvents_ButtonClickEvent) Handles MyToolbar.ButtonClick
        Dim Key As String
        Key = eventArgs.button.Key

        ' Only the "cmdParam" button is handled, by opening the configuration dialog modally; any
        ' other key does nothing.
        Select Case Key
            Case "cmdParam"
                Dim FConfig As New frmConfig
                FConfig.ShowDialog()

        End Select
    End Sub

    ''' <summary>
    ''' Scans the main window's MDIs for an mdiRentalBook whose RCode value is an empty string,
    ''' using late-bound access, and returns the first match. If none matches, the function returns
    ''' Nothing, its default value.
    ''' </summary>
    Private Function IsOpenRentalBook() As Object
        Dim MDI As Object

        For Each MDI In GGlobal.MDIMainWindow.MDIs
            If MDI.GetType Is GetType(mdiRentalBook) Then
                With MDI
                    If .RCode.Value = "" Then
                        IsOpenRentalBook = MDI
                        Exit Function
                    End If
                End With
            End If
        Next
    End Function

    ''' <summary>
    ''' Counts Report rows for the current company and the given report type, which is appended as
    ''' its integer value. It returns the query's success flag and overwrites nbr with the Nbr
    ''' column, so a company with two rental-book reports gives nbr = 2.
    ''' </summary>
    Private Function CountModels(ByRef ReportType As GDeclaration.EReportType, ByRef nbr As Integer) As Boolean
        Dim RSSql As GBasic.GMDBResultSet = Nothing
        Dim Sql As String
        Dim Find As Boolean

        Sql = "SELECT COUNT(*) AS Nbr"
        Sql = Sql & " FROM Report"
        ' VBtoSQLEgal supplies the comparison text that follows the CompanyCode column.
        Sql = Sql & " WHERE CompanyCode" & GGlobal.UI.Company.Code.VBtoSQLEgal
        Sql = Sql & " AND RType= " & ReportType
        Find = DrariRiaGRentGlobal_definst.GRent.ExecuteQueryWithResult(Sql, RSSql, nbr)

        ' nbr is taken from the result set's Nbr column, replacing any value the query call wrote
        ' to it.
        nbr = RSSql.rdoColumns("Nbr").Value
        Return Find
    End Function

    ''' <summary>
    ''' Compares each open MDI's type name with the given name using exact string equality. It
    ''' returns False, the default, when no window matches.
    ''' </summary>
    Function IsOpen(ByRef Name_Renamed As String) As Boolean
        Dim MDI As Object

        For Each MDI In GGlobal.MDIMainWindow.MDIs
            If MDI.GetType.Name = Name_Renamed Then
                Return True
            End If
        Next
    End Function

End Class
