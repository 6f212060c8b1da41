Partial Class frmReport17
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReport17))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(components)
        Me.mnuQuit = New System.Windows.Forms.MenuItem
        Me.mnuToutCompris = New System.Windows.Forms.MenuItem
        Me.mnuOrigine = New System.Windows.Forms.MenuItem
        Me.StatBar = New System.Windows.Forms.StatusBar
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuQuit, Me.mnuToutCompris, Me.mnuOrigine})
        '
        'mnuQuit
        '
        Me.mnuQuit.Index = 0
        Me.mnuQuit.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuQuit.Text = "&Quitter"
        '
        'mnuToutCompris
        '
        Me.mnuToutCompris.Index = 1
        Me.mnuToutCompris.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuToutCompris.Text = "&Tout Compris"
        '
        'mnuOrigine
        '
        Me.mnuOrigine.Index = 2
        Me.mnuOrigine.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.mnuOrigine.Text = "&Origines par secteur"
        '
        'StatBar
        '
        Me.StatBar.Location = New System.Drawing.Point(0, 445)
        Me.StatBar.Name = "StatBar"
        Me.StatBar.Size = New System.Drawing.Size(616, 18)
        Me.StatBar.TabIndex = 1
        Me.StatBar.Text = "StatusBar1"
        '
        'frmReport17
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(616, 463)
        Me.Controls.Add(Me.StatBar)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 49)
        Me.Menu = Me.MainMenu1
        Me.Name = "frmReport17"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "IXNOREL 7 - Etats spécifiques GALMELIN"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents mnuQuit As System.Windows.Forms.MenuItem
    Public WithEvents mnuToutCompris As System.Windows.Forms.MenuItem
    Public WithEvents mnuOrigine As System.Windows.Forms.MenuItem
    Public MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents StatBar As System.Windows.Forms.StatusBar
#End Region
End Class
