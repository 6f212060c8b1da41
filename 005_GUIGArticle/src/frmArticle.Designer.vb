Option Strict Off
Option Explicit On
Partial Class frmArticle
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			m_vb6FormDefInstance = Me
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents MyToolbar As AxMSComctlLib.AxToolbar
    Public WithEvents tmrDongle As System.Windows.Forms.Timer
    Public WithEvents ImageList As AxMSComctlLib.AxImageList
    Public WithEvents mnuConfig As System.Windows.Forms.MenuItem
    Public WithEvents mnuBar As System.Windows.Forms.MenuItem
    Public WithEvents mnuExit As System.Windows.Forms.MenuItem
    Public WithEvents mnuArticle As System.Windows.Forms.MenuItem
    Public WithEvents mnuArticleList As System.Windows.Forms.MenuItem
    Public WithEvents mnuHeel As System.Windows.Forms.MenuItem
    Public WithEvents mnuReportNew As System.Windows.Forms.MenuItem
    Public WithEvents mnuReportFromModel As System.Windows.Forms.MenuItem
    Public WithEvents mnuReport As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowCascade As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowS1 As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindowCloseAll As System.Windows.Forms.MenuItem
    Public WithEvents mnuWindow As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpSummary As System.Windows.Forms.MenuItem
    Public WithEvents mnuS5 As System.Windows.Forms.MenuItem
    Public WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Public MainMenu1 As System.Windows.Forms.MainMenu
	Friend WithEvents StatusBar As System.Windows.Forms.StatusBar
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmArticle))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MyToolbar = New AxMSComctlLib.AxToolbar
        Me.tmrDongle = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList = New AxMSComctlLib.AxImageList
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuArticle = New System.Windows.Forms.MenuItem
        Me.mnuConfig = New System.Windows.Forms.MenuItem
        Me.mnuBar = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuArticleList = New System.Windows.Forms.MenuItem
        Me.mnuHeel = New System.Windows.Forms.MenuItem
        Me.mnuReport = New System.Windows.Forms.MenuItem
        Me.mnuReportNew = New System.Windows.Forms.MenuItem
        Me.mnuReportFromModel = New System.Windows.Forms.MenuItem
        Me.mnuWindow = New System.Windows.Forms.MenuItem
        Me.mnuWindowCascade = New System.Windows.Forms.MenuItem
        Me.mnuWindowS1 = New System.Windows.Forms.MenuItem
        Me.mnuWindowCloseAll = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpSummary = New System.Windows.Forms.MenuItem
        Me.mnuS5 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.StatusBar = New System.Windows.Forms.StatusBar
        CType(Me.MyToolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MyToolbar
        '
        Me.MyToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.MyToolbar.Location = New System.Drawing.Point(0, 0)
        Me.MyToolbar.Name = "MyToolbar"
        Me.MyToolbar.OcxState = CType(resources.GetObject("MyToolbar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MyToolbar.Size = New System.Drawing.Size(616, 28)
        Me.MyToolbar.TabIndex = 1
        '
        'tmrDongle
        '
        Me.tmrDongle.Enabled = True
        Me.tmrDongle.Interval = 1000
        '
        'ImageList
        '
        Me.ImageList.Enabled = True
        Me.ImageList.Location = New System.Drawing.Point(55, 79)
        Me.ImageList.Name = "ImageList"
        Me.ImageList.OcxState = CType(resources.GetObject("ImageList.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ImageList.Size = New System.Drawing.Size(38, 38)
        Me.ImageList.TabIndex = 2
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuArticle, Me.mnuArticleList, Me.mnuHeel, Me.mnuReport, Me.mnuWindow, Me.mnuHelp})
        '
        'mnuArticle
        '
        Me.mnuArticle.Index = 0
        Me.mnuArticle.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConfig, Me.mnuBar, Me.mnuExit})
        Me.mnuArticle.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuArticle.Text = "&Article"
        '
        'mnuConfig
        '
        Me.mnuConfig.Index = 0
        Me.mnuConfig.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfig.Text = "&Config"
        '
        'mnuBar
        '
        Me.mnuBar.Index = 1
        Me.mnuBar.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuBar.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 2
        Me.mnuExit.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuExit.Text = "&Quitter"
        '
        'mnuArticleList
        '
        Me.mnuArticleList.Index = 1
        Me.mnuArticleList.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuArticleList.Text = "ArticleList"
        '
        'mnuHeel
        '
        Me.mnuHeel.Index = 2
        Me.mnuHeel.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuHeel.Text = "Heel"
        '
        'mnuReport
        '
        Me.mnuReport.Index = 3
        Me.mnuReport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReportNew, Me.mnuReportFromModel})
        Me.mnuReport.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuReport.Text = "Report"
        '
        'mnuReportNew
        '
        Me.mnuReportNew.Index = 0
        Me.mnuReportNew.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuReportNew.Text = "New"
        '
        'mnuReportFromModel
        '
        Me.mnuReportFromModel.Index = 1
        Me.mnuReportFromModel.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuReportFromModel.Text = "From model"
        '
        'mnuWindow
        '
        Me.mnuWindow.Index = 4
        Me.mnuWindow.MdiList = True
        Me.mnuWindow.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuWindowCascade, Me.mnuWindowS1, Me.mnuWindowCloseAll})
        Me.mnuWindow.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuWindow.Text = "&Windows"
        Me.mnuWindow.Visible = False
        '
        'mnuWindowCascade
        '
        Me.mnuWindowCascade.Index = 0
        Me.mnuWindowCascade.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuWindowCascade.Text = "&Casc"
        '
        'mnuWindowS1
        '
        Me.mnuWindowS1.Index = 1
        Me.mnuWindowS1.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuWindowS1.Text = "-"
        '
        'mnuWindowCloseAll
        '
        Me.mnuWindowCloseAll.Index = 2
        Me.mnuWindowCloseAll.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuWindowCloseAll.Text = "&Close all"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 5
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpSummary, Me.mnuS5, Me.mnuAbout})
        Me.mnuHelp.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuHelp.Text = "&?"
        '
        'mnuHelpSummary
        '
        Me.mnuHelpSummary.Index = 0
        Me.mnuHelpSummary.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuHelpSummary.Text = "&Help"
        Me.mnuHelpSummary.Visible = False
        '
        'mnuS5
        '
        Me.mnuS5.Index = 1
        Me.mnuS5.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS5.Text = "-"
        Me.mnuS5.Visible = False
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAbout.Text = "About"
        '
        'StatusBar
        '
        Me.StatusBar.Location = New System.Drawing.Point(0, 447)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(616, 16)
        Me.StatusBar.TabIndex = 4
        Me.StatusBar.Text = "StatusBar1"
        '
        'frmArticle
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(616, 463)
        Me.Controls.Add(Me.MyToolbar)
        Me.Controls.Add(Me.StatusBar)
        Me.Controls.Add(Me.ImageList)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 49)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmArticle"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "frmArticle"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.MyToolbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
