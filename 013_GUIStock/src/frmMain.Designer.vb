Partial Class frmMain
#Region "Windows Form Designer generated code "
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
    Public WithEvents tmrDongle As System.Windows.Forms.Timer
    Public WithEvents mnuConfig As System.Windows.Forms.MenuItem
    Public WithEvents mnuBar As System.Windows.Forms.MenuItem
    Public WithEvents mnuExit As System.Windows.Forms.MenuItem
    Public WithEvents mnuMain As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpSummary As System.Windows.Forms.MenuItem
    Public WithEvents mnuS5 As System.Windows.Forms.MenuItem
    Public WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Public MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Public WithEvents mnuArticle As System.Windows.Forms.MenuItem
    Public WithEvents mnuStock As System.Windows.Forms.MenuItem
    Friend WithEvents mnuReport As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlowBook As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlowBookNew As System.Windows.Forms.MenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonStock As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonArticle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuContingent As System.Windows.Forms.MenuItem
    Friend WithEvents ToolStripButtonContingent As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuContingentBook As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContBookNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuContBookModel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFlowBookModel As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrDongle = New System.Windows.Forms.Timer(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuMain = New System.Windows.Forms.MenuItem
        Me.mnuConfig = New System.Windows.Forms.MenuItem
        Me.mnuBar = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuStock = New System.Windows.Forms.MenuItem
        Me.mnuArticle = New System.Windows.Forms.MenuItem
        Me.mnuContingent = New System.Windows.Forms.MenuItem
        Me.mnuReport = New System.Windows.Forms.MenuItem
        Me.mnuFlowBook = New System.Windows.Forms.MenuItem
        Me.mnuFlowBookNew = New System.Windows.Forms.MenuItem
        Me.mnuFlowBookModel = New System.Windows.Forms.MenuItem
        Me.mnuContingentBook = New System.Windows.Forms.MenuItem
        Me.mnuContBookNew = New System.Windows.Forms.MenuItem
        Me.mnuContBookModel = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpSummary = New System.Windows.Forms.MenuItem
        Me.mnuS5 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonConfig = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonStock = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonArticle = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButtonContingent = New System.Windows.Forms.ToolStripButton
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrDongle
        '
        Me.tmrDongle.Enabled = True
        Me.tmrDongle.Interval = 1000
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMain, Me.mnuStock, Me.mnuArticle, Me.mnuContingent, Me.mnuReport, Me.mnuHelp})
        '
        'mnuMain
        '
        Me.mnuMain.Index = 0
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConfig, Me.mnuBar, Me.mnuExit})
        Me.mnuMain.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuMain.Text = "&mnuMain"
        '
        'mnuConfig
        '
        Me.mnuConfig.Index = 0
        Me.mnuConfig.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuConfig.Text = "&mnuConfig"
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
        Me.mnuExit.Text = "&mnuQuit"
        '
        'mnuStock
        '
        Me.mnuStock.Index = 1
        Me.mnuStock.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuStock.Text = "mnuStock"
        '
        'mnuArticle
        '
        Me.mnuArticle.Index = 2
        Me.mnuArticle.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuArticle.Text = "mnuArticle"
        '
        'mnuContingent
        '
        Me.mnuContingent.Index = 3
        Me.mnuContingent.Text = "mnuContingent"
        '
        'mnuReport
        '
        Me.mnuReport.Index = 4
        Me.mnuReport.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFlowBook, Me.mnuContingentBook})
        Me.mnuReport.Text = "mnuReport"
        '
        'mnuFlowBook
        '
        Me.mnuFlowBook.Index = 0
        Me.mnuFlowBook.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFlowBookNew, Me.mnuFlowBookModel})
        Me.mnuFlowBook.Text = "mnuFlowBook"
        '
        'mnuFlowBookNew
        '
        Me.mnuFlowBookNew.Index = 0
        Me.mnuFlowBookNew.Text = "mnuFlowBookNew"
        '
        'mnuFlowBookModel
        '
        Me.mnuFlowBookModel.Index = 1
        Me.mnuFlowBookModel.Text = "mnuFlowBookModel"
        '
        'mnuContingentBook
        '
        Me.mnuContingentBook.Index = 1
        Me.mnuContingentBook.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuContBookNew, Me.mnuContBookModel})
        Me.mnuContingentBook.Text = "mnuContingentBook"
        '
        'mnuContBookNew
        '
        Me.mnuContBookNew.Index = 0
        Me.mnuContBookNew.Text = "mnuContBookNew"
        '
        'mnuContBookModel
        '
        Me.mnuContBookModel.Index = 1
        Me.mnuContBookModel.Text = "mnuContBookModel"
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
        Me.mnuHelpSummary.Text = "&mnuHelp"
        '
        'mnuS5
        '
        Me.mnuS5.Index = 1
        Me.mnuS5.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuS5.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Index = 2
        Me.mnuAbout.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuAbout.Text = "mnuAbout"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 431)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(617, 20)
        Me.StatusBar1.TabIndex = 3
        Me.StatusBar1.Text = "StatusBar1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonConfig, Me.ToolStripSeparator1, Me.ToolStripButtonStock, Me.ToolStripButtonArticle, Me.ToolStripButtonContingent})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(617, 31)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStripButtonConfig
        '
        Me.ToolStripButtonConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonConfig.Image = CType(resources.GetObject("ToolStripButtonConfig.Image"), System.Drawing.Image)
        Me.ToolStripButtonConfig.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonConfig.Name = "ToolStripButtonConfig"
        Me.ToolStripButtonConfig.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonConfig.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'ToolStripButtonStock
        '
        Me.ToolStripButtonStock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonStock.Image = CType(resources.GetObject("ToolStripButtonStock.Image"), System.Drawing.Image)
        Me.ToolStripButtonStock.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonStock.Name = "ToolStripButtonStock"
        Me.ToolStripButtonStock.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonStock.Text = "ToolStripButton2"
        '
        'ToolStripButtonArticle
        '
        Me.ToolStripButtonArticle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonArticle.Image = CType(resources.GetObject("ToolStripButtonArticle.Image"), System.Drawing.Image)
        Me.ToolStripButtonArticle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonArticle.Name = "ToolStripButtonArticle"
        Me.ToolStripButtonArticle.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonArticle.Text = "ToolStripButton3"
        '
        'ToolStripButtonContingent
        '
        Me.ToolStripButtonContingent.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButtonContingent.Image = CType(resources.GetObject("ToolStripButtonContingent.Image"), System.Drawing.Image)
        Me.ToolStripButtonContingent.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonContingent.Name = "ToolStripButtonContingent"
        Me.ToolStripButtonContingent.Size = New System.Drawing.Size(28, 28)
        Me.ToolStripButtonContingent.Text = "ToolStripButton1"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(617, 451)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.StatusBar1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 49)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "IXNOREL 7 - frmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
