''' <summary>
''' Main window of the stock program: at load it sets the icon, checks the contingent permission,
''' wraps the status bar, loads menu and tooltip texts from the message catalog and writes the title
''' from the company and user. Menu items and toolbar buttons open modal dialogs for configuration,
''' article, stock and contingent lists, new flow-book or contingent-book reports, and saved report
''' models. The model items are enabled only when their parent menu is selected and saved reports
''' exist. A dongle timer can close the window without asking through the shared
''' bUnloadBecauseDongle flag, which the Closing handler reads.
''' </summary>
Friend Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Message ids passed with the EfrmMain domain to FindMessage; members without a value follow
    ''' the previous one, so EmnuExit is 3, EmnuHelpSummary 4, EmnuDesign 5, EmnuFlowBook 11,
    ''' EmnuBookModel 12 and EmnuContBook 13.
    ''' </summary>
    Private Enum EfrmMain
        EmnuConfig = 1
        EmnuAbout = 2
        EmnuExit
        EmnuHelpSummary
        EmnuDesign
        EmnuMain = 8
        EmnuReport = 10
        EmnuFlowBook
        EmnuBookModel
        EmnuContBook
    End Enum

    ''' <summary>
    ''' Wrapper used by DisplayTitle; its Frm must point at this form, which frmMain_Load does
    ''' before calling DisplayTitle.
    ''' </summary>
    Dim myForm As New GUI.GForm

    ''' <summary>
    ''' Created in frmMain_Load over StatusBar1 and set to Nothing in frmMain_Closed, so it is only
    ''' usable while the form is open.
    ''' </summary>
    Public MyStatusBar As GUI.GStatusBar
    ''' <summary>
    ''' Set only by the dongle timer just before Close, so that frmMain_Closing skips the quit
    ''' question.
    ''' </summary>
    Private bUnloadBecauseDongle As Boolean

    Public Sub New()
        MyBase.New()
        ' Only the first frmMain built while no default instance exists becomes the shared
        ' instance returned by DefInstance.
        If m_vb6FormDefInstance Is Nothing Then
            m_vb6FormDefInstance = Me
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As frmMain
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Returns the shared form, building a new one when none exists or the stored one was disposed;
    ''' the initializing flag is True only during that construction.
    ''' </summary>
    Public Shared Property DefInstance() As frmMain
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New frmMain()
                m_InitializingDefInstance = False
            End If
            ' Assigning to the property name sets the value the getter returns.
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As frmMain)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Opening this menu runs the same code as clicking it.
    ''' </summary>
    Public Sub mnuAbout_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Popup
        mnuAbout_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        GGlobal.GUIGUIGlobal_definst.GU.ShowAbout(GPLApplication.ApplicationEnum.GuiStock)
    End Sub

    ''' <summary>
    ''' As with the About menu, opening the menu shows the configuration dialog.
    ''' </summary>
    Public Sub mnuConfig_Popup(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Popup
        mnuConfig_Click(eventSender, eventArgs)
    End Sub

    Public Sub mnuConfig_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuConfig.Click
        Dim Frm As New frmConfig
        Frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Fills every menu caption and toolbar tooltip at load time; both report-model items use the
    ''' same id (EmnuBookModel), and both "new" items use the global ENew message rather than a form
    ''' message.
    ''' </summary>
    Private Sub LoadMessage()
        mnuMain.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuMain)
        mnuConfig.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuConfig)
        mnuExit.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuExit)
        mnuAbout.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuAbout)
        mnuHelpSummary.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuHelpSummary)

        mnuArticle.Text = GGlobal.UI.GetPluralObjectTypeName(GDeclaration.EObjectType.EArticle)
        mnuStock.Text = GGlobal.UI.GetPluralObjectTypeName(GDeclaration.EObjectType.EStock)
        mnuReport.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuReport)
        mnuFlowBook.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuFlowBook)
        mnuFlowBookModel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuBookModel)
        mnuFlowBookNew.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ENew)
        mnuContingent.Text = GGlobal.UI.GetPluralObjectTypeName(GDeclaration.EObjectType.EContingent)
        mnuContingentBook.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuContBook)
        mnuContBookModel.Text = GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuBookModel)
        mnuContBookNew.Text = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ENew)

        ' The tooltip reuses the configuration menu caption, but passed through GetCleanMessage
        ' instead of being used as is.
        ToolStripButtonConfig.ToolTipText = GGlobal.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.MMessage.FindMessage(GDeclaration.EGUIStockDomain.EfrmMain, EfrmMain.EmnuConfig))
        ToolStripButtonStock.ToolTipText = GGlobal.UI.GetPluralObjectTypeName(GDeclaration.EObjectType.EStock)
        ToolStripButtonArticle.ToolTipText = GGlobal.UI.GetPluralObjectTypeName(GDeclaration.EObjectType.EArticle)
        ToolStripButtonContingent.ToolTipText = GGlobal.UI.GetPluralObjectTypeName(GDeclaration.EObjectType.EContingent)
    End Sub

    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

    Public Sub mnuHelpSummary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHelpSummary.Click
        GGlobal.MHelp.Display(Me.Handle.ToInt32)
    End Sub

    ''' <summary>
    ''' Administrators are shown by their code; other users by surname, a space, then name, e.g.
    ''' surname "Smith" and name "Ann" give "Smith Ann".
    ''' </summary>
    Public Sub DisplayTitle()
        If GGlobal.UI.Cashier.IsAdmin Then
            'APPLICATION NAME , COMPANY ,USER
            myForm.Title(GPLApplication.ApplicationEnum.GuiStock, GGlobal.UI.Company.Name.Value, GGlobal.UI.Cashier.Code.Value, "")
        Else
            myForm.Title(GPLApplication.ApplicationEnum.GuiStock, GGlobal.UI.Company.Name.Value, GGlobal.UI.Cashier.Surname.Value + " " + GGlobal.UI.Cashier.Name.Value, "")
        End If
    End Sub

    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The wait cursor covers the whole setup and is reset at the end of the handler.
        Me.Cursor = Cursors.WaitCursor

        Me.Icon = GGlobal.GGPLApplication_definst.GetApplicationIcon(GPLApplication.ApplicationEnum.GuiStock)

        ' Menu item and toolbar button follow the same "SSTKQuota" permission, so the contingent
        ' list is unreachable by either path without it.
        Me.mnuContingent.Enabled = GGlobal.UI.Cashier.Allow("SSTKQuota")
        Me.ToolStripButtonContingent.Enabled = GGlobal.UI.Cashier.Allow("SSTKQuota")

        myForm.Frm = Me

        MyStatusBar = New GUI.GStatusBar(Me.StatusBar1)

        If Not GGlobal.UI.Cashier.IsAdmin Then
            ' If the configured picture is missing or unreadable, the error is ignored and the
            ' default background stays; normal error handling resumes right after.
            On Error Resume Next
            Me.BackgroundImage = Image.FromFile(GGlobal.UI.Config.PicturePath)
            On Error GoTo 0
        End If

        LoadMessage()

        DisplayTitle()

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub frmMain_Closing(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Cancel holds a Short: a True comparison converts to -1 and False to 0, and any nonzero
        ' value becomes True when written back to eventArgs.Cancel.
        Dim Cancel As Short = eventArgs.Cancel
        If Not bUnloadBecauseDongle Then
            ' Only a No answer cancels the close; every other answer lets the window close.
            Cancel = CShort((GUI.GMessageBox.Display(GUI.GDeclaration.ETypeMessageBox.Quitter)) = MsgBoxResult.No)
        End If

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmMain_Closed(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Me.Closed
        ' Drops the references to the title wrapper and status bar once the window is closed.
        myForm = Nothing
        MyStatusBar = Nothing
    End Sub

    Private Sub tmrDongle_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrDongle.Tick
        ' Every second, for a non-admin user of a company with a dongle: without the dongle the
        ' program closes, without the question of the Closing handler.
        If Not GGlobal.UI.Cashier.IsAdmin() And GGlobal.UI.Company.WithDongle.Value Then
            ' A failed dongle check sets the flag before Close, so the closing question is skipped
            ' and the window cannot be kept open by answering No.
            If Not GGlobal.GB.Dongle.CheckDongleMsgBox(GGlobal.UI.Company.Code.Value, False, 120) Then
                bUnloadBecauseDongle = True
                Me.Close()
            End If
        End If
    End Sub

    Private Sub mnuArticle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuArticle.Click
        ' The wait cursor stays on the main window while the list dialog is open and is reset when
        ' it returns.
        Me.Cursor = Cursors.WaitCursor
        Dim frm As New frmArticleList
        frm.ShowDialog()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub mnuStock_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuStock.Click
        Me.Cursor = Cursors.WaitCursor
        Dim frm As New frmStockList
        frm.ShowDialog()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds a new flow-book report with details on, both grouping levels set to article and the
    ''' configured default date range, then hands it to frmFlowBook.
    ''' </summary>
    Private Sub mnuFlowBookNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFlowBookNew.Click
        Dim oReport As New GStock.GReport

        oReport.Type = GStock.GDeclaration.EReportType.EFlowBook
        With oReport
            .WithDetail.Value = True
            .Level1 = GStock.GDeclaration.EReportLevel.EArticle
            .Level2 = GStock.GDeclaration.EReportLevel.EArticle

            'Variable not initialised so must be default value - here the default is 0, which is not valid for dates
            .startDate.Value = GGlobal.UI.Config.Report_DefaultStartDate
            .endDate.Value = GGlobal.UI.Config.Report_DefaultEndDate
        End With

        Dim frm As New frmFlowBook(oReport)
        frm.ShowDialog()
    End Sub

    Private Sub mnuFlowBookModel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFlowBookModel.Click
        ' The model list is limited to saved flow-book reports.
        Dim frm As New frmReportModelList(GStock.GDeclaration.EReportType.EFlowBook)
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Each time the flow-book menu is selected, the saved flow-book reports of the current company
    ''' are loaded again; with zero reports the model item is disabled, with one or more it is
    ''' enabled.
    ''' </summary>
    Private Sub mnuFlowBook_Select(ByVal sender As Object, ByVal e As EventArgs) Handles mnuFlowBook.Select
        Dim cSTK As New List(Of GStock.GReport)
        GStock.GGStock.GetReports(GGlobal.UI.Company.Code, GStock.GDeclaration.EReportType.EFlowBook, cSTK)
        Me.mnuFlowBookModel.Enabled = (cSTK.Count > 0)
    End Sub

    ''' <summary>
    ''' Toolbar buttons trigger the matching menu item, so both share the same handler code.
    ''' </summary>
    Private Sub ToolStripButtonConfig_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonConfig.Click
        Me.mnuConfig.PerformClick()
    End Sub

    Private Sub ToolStripButtonStock_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonStock.Click
        Me.mnuStock.PerformClick()
    End Sub

    Private Sub ToolStripButtonArticle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonArticle.Click
        Me.mnuArticle.PerformClick()
    End Sub

    Private Sub mnuContingent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuContingent.Click
        Me.Cursor = Cursors.WaitCursor
        Dim frm As New frmContingentList()
        frm.ShowDialog()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub ToolStripButtonContingent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonContingent.Click
        Me.mnuContingent.PerformClick()
    End Sub

    ''' <summary>
    ''' Same steps as the new flow book, but typed as a contingent book and shown in
    ''' frmContingentReport.
    ''' </summary>
    Private Sub mnuContBookNew_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuContBookNew.Click
        Dim oReport As New GStock.GReport

        oReport.Type = GStock.GDeclaration.EReportType.EContingentBook
        With oReport
            .WithDetail.Value = True
            ' Both levels are set to contingent.
            .Level1 = GStock.GDeclaration.EReportLevel.EContingent
            .Level2 = GStock.GDeclaration.EReportLevel.EContingent
            'Variable not initialised so must be default value - here the default is 0, which is not valid for dates
            .startDate.Value = GGlobal.UI.Config.Report_DefaultStartDate
            .endDate.Value = GGlobal.UI.Config.Report_DefaultEndDate
        End With

        Dim frm As New frmContingentReport(oReport)
        frm.ShowDialog()
    End Sub

    Private Sub mnuContBookModel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuContBookModel.Click
        ' The model list is limited to saved contingent-book reports.
        Dim frm As New frmReportModelList(GStock.GDeclaration.EReportType.EContingentBook)
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Enables the contingent model item only when at least one saved contingent-book report exists
    ''' for the company, checked again on every selection.
    ''' </summary>
    Private Sub mnuContingentBook_Select(ByVal sender As Object, ByVal e As EventArgs) Handles mnuContingentBook.Select
        Dim cSTK As New List(Of GStock.GReport)
        GStock.GGStock.GetReports(GGlobal.UI.Company.Code, GStock.GDeclaration.EReportType.EContingentBook, cSTK)
        Me.mnuContBookModel.Enabled = (cSTK.Count > 0)
    End Sub
End Class
