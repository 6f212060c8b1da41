<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRental
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler Me.Load, AddressOf frmRental_Load
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents MyImageList As AxMSComctlLib.AxImageList
    Public WithEvents mnuParam As System.Windows.Forms.MenuItem
    Public WithEvents mnuS1 As System.Windows.Forms.MenuItem
    Public WithEvents mnuCompact As System.Windows.Forms.MenuItem
    Public WithEvents mnuS4 As System.Windows.Forms.MenuItem
    Public WithEvents mnuExit As System.Windows.Forms.MenuItem
    Public WithEvents mnuRental As System.Windows.Forms.MenuItem
    Public WithEvents mnuCurrentRental As System.Windows.Forms.MenuItem
    Public WithEvents mnuHistoRental As System.Windows.Forms.MenuItem
    Public WithEvents mnuRentalList As System.Windows.Forms.MenuItem
    Public WithEvents mnuReportRentalNew As System.Windows.Forms.MenuItem
    Public WithEvents mnuReportRentalModel As System.Windows.Forms.MenuItem
    Public WithEvents mnuS3 As System.Windows.Forms.MenuItem
    Public WithEvents mnuRentalArticle As System.Windows.Forms.MenuItem
    Public WithEvents mnuRentalArticleAll As System.Windows.Forms.MenuItem
    Public WithEvents mnuFollowRental As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Public WithEvents mnuS2 As System.Windows.Forms.MenuItem
    Public WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Public WithEvents mnuMainHelp As System.Windows.Forms.MenuItem
    Public WithEvents mnutest As System.Windows.Forms.MenuItem
    Public MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRental))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MyToolbar = New AxMSComctlLib.AxToolbar()
        Me.MyImageList = New AxMSComctlLib.AxImageList()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu()
        Me.mnuRental = New System.Windows.Forms.MenuItem()
        Me.mnuParam = New System.Windows.Forms.MenuItem()
        Me.mnuS1 = New System.Windows.Forms.MenuItem()
        Me.mnuCompact = New System.Windows.Forms.MenuItem()
        Me.mnuS4 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.mnuRentalList = New System.Windows.Forms.MenuItem()
        Me.mnuCurrentRental = New System.Windows.Forms.MenuItem()
        Me.mnuHistoRental = New System.Windows.Forms.MenuItem()
        Me.mnuFollowRental = New System.Windows.Forms.MenuItem()
        Me.mnuReportRentalNew = New System.Windows.Forms.MenuItem()
        Me.mnuReportRentalModel = New System.Windows.Forms.MenuItem()
        Me.mnuS3 = New System.Windows.Forms.MenuItem()
        Me.mnuRentalArticle = New System.Windows.Forms.MenuItem()
        Me.mnuRentalArticleAll = New System.Windows.Forms.MenuItem()
        Me.mnuMainHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuS2 = New System.Windows.Forms.MenuItem()
        Me.mnuAbout = New System.Windows.Forms.MenuItem()
        Me.mnutest = New System.Windows.Forms.MenuItem()
        Me.StatusBar1 = New System.Windows.Forms.StatusBar()
        CType(Me.MyToolbar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MyImageList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MyToolbar
        '
        Me.MyToolbar.Dock = System.Windows.Forms.DockStyle.Top
        Me.MyToolbar.Location = New System.Drawing.Point(0, 0)
        Me.MyToolbar.Name = "MyToolbar"
        Me.MyToolbar.OcxState = CType(resources.GetObject("MyToolbar.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MyToolbar.Size = New System.Drawing.Size(639, 28)
        Me.MyToolbar.TabIndex = 0
        '
        'MyImageList
        '
        Me.MyImageList.Enabled = True
        Me.MyImageList.Location = New System.Drawing.Point(96, 68)
        Me.MyImageList.Name = "MyImageList"
        Me.MyImageList.OcxState = CType(resources.GetObject("MyImageList.OcxState"), System.Windows.Forms.AxHost.State)
        Me.MyImageList.Size = New System.Drawing.Size(38, 38)
        Me.MyImageList.TabIndex = 2
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuRental, Me.mnuRentalList, Me.mnuFollowRental, Me.mnuMainHelp, Me.mnutest})
        '
        'mnuRental
        '
        Me.mnuRental.Index = 0
        Me.mnuRental.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuParam, Me.mnuS1, Me.mnuCompact, Me.mnuS4, Me.mnuExit})
        Me.mnuRental.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuRental.Text = "Location"
        '
        'mnuParam
        '
        Me.mnuParam.Index = 0
        Me.mnuParam.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuParam.Text = "Configuration"
        '
        'mnuS1
        '
        Me.mnuS1.Index = 1
        Me.mnuS1.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS1.Text = "-"
        '
        'mnuCompact
        '
        Me.mnuCompact.Index = 2
        Me.mnuCompact.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuCompact.Text = "Compacter La base"
        '
        'mnuS4
        '
        Me.mnuS4.Index = 3
        Me.mnuS4.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS4.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 4
        Me.mnuExit.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuExit.Text = "Quitter"
        '
        'mnuRentalList
        '
        Me.mnuRentalList.Index = 1
        Me.mnuRentalList.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCurrentRental, Me.mnuHistoRental})
        Me.mnuRentalList.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuRentalList.Text = "location"
        '
        'mnuCurrentRental
        '
        Me.mnuCurrentRental.Index = 0
        Me.mnuCurrentRental.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuCurrentRental.Text = "Location en cours"
        '
        'mnuHistoRental
        '
        Me.mnuHistoRental.Index = 1
        Me.mnuHistoRental.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuHistoRental.Text = "Locations archivees"
        '
        'mnuFollowRental
        '
        Me.mnuFollowRental.Index = 2
        Me.mnuFollowRental.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuReportRentalNew, Me.mnuReportRentalModel, Me.mnuS3, Me.mnuRentalArticle, Me.mnuRentalArticleAll})
        Me.mnuFollowRental.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuFollowRental.Text = "Suivi de location"
        '
        'mnuReportRentalNew
        '
        Me.mnuReportRentalNew.Index = 0
        Me.mnuReportRentalNew.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuReportRentalNew.Text = "Nouveau"
        '
        'mnuReportRentalModel
        '
        Me.mnuReportRentalModel.Index = 1
        Me.mnuReportRentalModel.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuReportRentalModel.Text = "Model"
        '
        'mnuS3
        '
        Me.mnuS3.Index = 2
        Me.mnuS3.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS3.Text = "-"
        '
        'mnuRentalArticle
        '
        Me.mnuRentalArticle.Index = 3
        Me.mnuRentalArticle.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuRentalArticle.Text = "Stock louable "
        '
        'mnuRentalArticleAll
        '
        Me.mnuRentalArticleAll.Index = 4
        Me.mnuRentalArticleAll.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuRentalArticleAll.Text = "Stock louable complet"
        '
        'mnuMainHelp
        '
        Me.mnuMainHelp.Index = 3
        Me.mnuMainHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp, Me.mnuS2, Me.mnuAbout})
        Me.mnuMainHelp.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuMainHelp.Text = "?"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 0
        Me.mnuHelp.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuHelp.Text = "Somaire de l'aide"
        Me.mnuHelp.Visible = False
        '
        'mnuS2
        '
        Me.mnuS2.Index = 1
        Me.mnuS2.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS2.Text = "-"
        Me.mnuS2.Visible = False
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAbout.Text = "A propos"
        '
        'mnutest
        '
        Me.mnutest.Index = 4
        Me.mnutest.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnutest.Text = "test"
        Me.mnutest.Visible = False
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 354)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(639, 22)
        Me.StatusBar1.TabIndex = 3
        Me.StatusBar1.Text = "StatusBar1"
        '
        'frmRental
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(639, 376)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.MyToolbar)
        Me.Controls.Add(Me.MyImageList)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 49)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmRental"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Location"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.MyToolbar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MyImageList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
