<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
#Region "Windows Form Designer generated code "
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(components)
        Me.mnuMain = New System.Windows.Forms.MenuItem
        Me.mnuConfig = New System.Windows.Forms.MenuItem
        Me.mnuBar = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.mnuDesign = New System.Windows.Forms.MenuItem
        Me.mnuBatch = New System.Windows.Forms.MenuItem
        Me.mnuExport = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.mnuHelpSummary = New System.Windows.Forms.MenuItem
        Me.mnuS5 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.MyToolStrip = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonConfig = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripButtonBatch = New System.Windows.Forms.ToolStripButton
        Me.MyToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuMain, Me.mnuDesign, Me.mnuHelp})
        Me.mnuMain.Index = 0
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConfig, Me.mnuBar, Me.mnuExit})
        Me.mnuMain.Text = "&mnuMain"
        Me.mnuConfig.Index = 0
        Me.mnuConfig.Text = "&mnuConfig"
        Me.mnuBar.Index = 1
        Me.mnuBar.Text = "-"
        Me.mnuExit.Index = 2
        Me.mnuExit.Text = "&mnuQuit"
        Me.mnuDesign.Index = 1
        Me.mnuDesign.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBatch, Me.mnuExport})
        Me.mnuDesign.Text = "mnuDesign"
        Me.mnuBatch.Index = 0
        Me.mnuBatch.Text = "mnuBatch"
        Me.mnuExport.Index = 1
        Me.mnuExport.Text = "mnuExport"
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelpSummary, Me.mnuS5, Me.mnuAbout})
        Me.mnuHelp.Text = "&?"
        Me.mnuHelpSummary.Index = 0
        Me.mnuHelpSummary.Text = "&mnuHelp"
        Me.mnuS5.Index = 1
        Me.mnuS5.Text = "-"
        Me.mnuAbout.Index = 2
        Me.mnuAbout.Text = "mnuAbout"
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 444)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(616, 19)
        Me.StatusBar1.TabIndex = 3
        '
        'MyToolStrip
        '
        Me.MyToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.MyToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonConfig, Me.ToolStripSeparator1, Me.ToolStripButtonBatch})
        Me.MyToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.MyToolStrip.Name = "MyToolStrip"
        Me.MyToolStrip.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MyToolStrip.TabIndex = 5
        Me.ToolStripButtonConfig.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonConfig.Name = "ToolStripButtonConfig"
        Me.ToolStripButtonConfig.Text = "Config"
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripButtonBatch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonBatch.Name = "ToolStripButtonBatch"
        Me.ToolStripButtonBatch.Text = "Batch"
        '
        'frmMain
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(616, 463)
        Me.Controls.Add(Me.MyToolStrip)
        Me.Controls.Add(Me.StatusBar1)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "frmMain"
        Me.Text = "IXNOREL 7 - frmMain"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MyToolStrip.ResumeLayout(False)
        Me.MyToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Public MainMenu1 As System.Windows.Forms.MainMenu
    Public WithEvents mnuMain As System.Windows.Forms.MenuItem
    Public WithEvents mnuConfig As System.Windows.Forms.MenuItem
    Public WithEvents mnuBar As System.Windows.Forms.MenuItem
    Public WithEvents mnuExit As System.Windows.Forms.MenuItem
    Public WithEvents mnuDesign As System.Windows.Forms.MenuItem
    Public WithEvents mnuBatch As System.Windows.Forms.MenuItem
    Public WithEvents mnuExport As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Public WithEvents mnuHelpSummary As System.Windows.Forms.MenuItem
    Public WithEvents mnuS5 As System.Windows.Forms.MenuItem
    Public WithEvents mnuAbout As System.Windows.Forms.MenuItem
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents MyToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonConfig As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonBatch As System.Windows.Forms.ToolStripButton
#End Region
End Class
