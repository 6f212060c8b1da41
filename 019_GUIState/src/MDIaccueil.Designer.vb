Partial Friend Class MDIaccueil
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents MNU_AssOrg As System.Windows.Forms.MenuItem
    Public WithEvents MNU_JournalCA As System.Windows.Forms.MenuItem
    Public WithEvents MNU_JournalJA As System.Windows.Forms.MenuItem
    Public WithEvents MNU_Repartition As System.Windows.Forms.MenuItem
    Public WithEvents MNU_TarOrg As System.Windows.Forms.MenuItem
    Public WithEvents MNU_Tar_Jour As System.Windows.Forms.MenuItem
    Public WithEvents MNU_Tarif As System.Windows.Forms.MenuItem
    Public WithEvents MNU_Quitter As System.Windows.Forms.MenuItem
    Public MainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(MDIaccueil))
        Me.IsMdiContainer = True
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.ToolTip1.Active = True
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.MNU_Repartition = New System.Windows.Forms.MenuItem
        Me.MNU_AssOrg = New System.Windows.Forms.MenuItem
        Me.MNU_JournalCA = New System.Windows.Forms.MenuItem
        Me.MNU_JournalJA = New System.Windows.Forms.MenuItem
        Me.MNU_Tarif = New System.Windows.Forms.MenuItem
        Me.MNU_TarOrg = New System.Windows.Forms.MenuItem
        Me.MNU_Tar_Jour = New System.Windows.Forms.MenuItem
        Me.MNU_Quitter = New System.Windows.Forms.MenuItem
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.Text = "MDIForm1"
        Me.ClientSize = New System.Drawing.Size(312, 213)
        Me.Location = New System.Drawing.Point(11, 53)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Name = "MDIaccueil"
        '
        'MNU_Repartition
        '
        Me.MNU_Repartition.Text = "Repartition label"
        Me.MNU_Repartition.Checked = False
        Me.MNU_Repartition.Enabled = True
        Me.MNU_Repartition.Visible = True
        Me.MNU_Repartition.MdiList = False
        '
        'MNU_AssOrg
        '
        Me.MNU_AssOrg.Text = "Rep des ass par org"
        Me.MNU_AssOrg.Checked = False
        Me.MNU_AssOrg.Enabled = True
        Me.MNU_AssOrg.Visible = True
        Me.MNU_AssOrg.MdiList = False
        '
        'MNU_JournalCA
        '
        Me.MNU_JournalCA.Text = "Journal du chiffre d'affaire"
        Me.MNU_JournalCA.Checked = False
        Me.MNU_JournalCA.Enabled = True
        Me.MNU_JournalCA.Visible = True
        Me.MNU_JournalCA.MdiList = False
        '
        'MNU_JournalJA
        '
        Me.MNU_JournalJA.Text = "Journal des journées assurables"
        Me.MNU_JournalJA.Checked = False
        Me.MNU_JournalJA.Enabled = True
        Me.MNU_JournalJA.Visible = True
        Me.MNU_JournalJA.MdiList = False
        '
        'MNU_Tarif
        '
        Me.MNU_Tarif.Text = "Tarification label"
        Me.MNU_Tarif.Checked = False
        Me.MNU_Tarif.Enabled = True
        Me.MNU_Tarif.Visible = True
        Me.MNU_Tarif.MdiList = False
        '
        'MNU_TarOrg
        '
        Me.MNU_TarOrg.Text = "Tarifs des rep par org"
        Me.MNU_TarOrg.Checked = False
        Me.MNU_TarOrg.Enabled = True
        Me.MNU_TarOrg.Visible = True
        Me.MNU_TarOrg.MdiList = False
        '
        'MNU_Tar_Jour
        '
        Me.MNU_Tar_Jour.Text = "Tarifs de jours assurables"
        Me.MNU_Tar_Jour.Checked = False
        Me.MNU_Tar_Jour.Enabled = True
        Me.MNU_Tar_Jour.Visible = True
        Me.MNU_Tar_Jour.MdiList = False
        '
        'MNU_Quitter
        '
        Me.MNU_Quitter.Text = "Quitter"
        Me.MNU_Quitter.Checked = False
        Me.MNU_Quitter.Enabled = True
        Me.MNU_Quitter.Visible = True
        Me.MNU_Quitter.MdiList = False
        '
        'MNU_Repartition
        '
        Me.MNU_Repartition.Index = 0
        Me.MNU_Repartition.MergeType = System.Windows.Forms.MenuMerge.Remove
        '
        'MNU_Tarif
        '
        Me.MNU_Tarif.Index = 1
        Me.MNU_Tarif.MergeType = System.Windows.Forms.MenuMerge.Remove
        '
        'MNU_Quitter
        '
        Me.MNU_Quitter.Index = 2
        Me.MNU_Quitter.MergeType = System.Windows.Forms.MenuMerge.Remove
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MNU_Repartition, Me.MNU_Tarif, Me.MNU_Quitter})
        '
        'MNU_AssOrg
        '
        Me.MNU_AssOrg.Index = 0
        Me.MNU_AssOrg.MergeType = System.Windows.Forms.MenuMerge.Remove
        '
        'MNU_JournalCA
        '
        Me.MNU_JournalCA.Index = 1
        Me.MNU_JournalCA.MergeType = System.Windows.Forms.MenuMerge.Remove
        '
        'MNU_JournalJA
        '
        Me.MNU_JournalJA.Index = 2
        Me.MNU_JournalJA.MergeType = System.Windows.Forms.MenuMerge.Remove
        '
        'MNU_Repartition
        '
        Me.MNU_Repartition.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MNU_AssOrg, Me.MNU_JournalCA, Me.MNU_JournalJA})
        Me.MNU_Repartition.MergeType = System.Windows.Forms.MenuMerge.Remove
        '
        'MNU_TarOrg
        '
        Me.MNU_TarOrg.Index = 0
        Me.MNU_TarOrg.MergeType = System.Windows.Forms.MenuMerge.Remove
        '
        'MNU_Tar_Jour
        '
        Me.MNU_Tar_Jour.Index = 1
        Me.MNU_Tar_Jour.MergeType = System.Windows.Forms.MenuMerge.Remove
        '
        'MNU_Tarif
        '
        Me.MNU_Tarif.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MNU_TarOrg, Me.MNU_Tar_Jour})
        Me.MNU_Tarif.MergeType = System.Windows.Forms.MenuMerge.Remove
        Me.Menu = Me.MainMenu1

    End Sub
End Class
