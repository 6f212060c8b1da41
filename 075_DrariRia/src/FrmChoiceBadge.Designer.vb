Partial Class FrmChoiceBadge
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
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
    Public WithEvents ListBadge As AxMSComctlLib.AxListView
    Public WithEvents List As System.Windows.Forms.ListBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FrmChoiceBadge))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.ListBadge = New AxMSComctlLib.AxListView()
        Me.List = New System.Windows.Forms.ListBox()
        CType(Me.ListBadge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListBadge
        '
        Me.ListBadge.Location = New System.Drawing.Point(6, 6)
        Me.ListBadge.Name = "ListBadge"
        Me.ListBadge.OcxState = CType(resources.GetObject("ListBadge.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ListBadge.Size = New System.Drawing.Size(292, 151)
        Me.ListBadge.TabIndex = 1
        '
        'List
        '
        Me.List.BackColor = System.Drawing.SystemColors.Window
        Me.List.Cursor = System.Windows.Forms.Cursors.Default
        Me.List.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List.ForeColor = System.Drawing.SystemColors.WindowText
        Me.List.ItemHeight = 16
        Me.List.Items.AddRange(New Object() {"List"})
        Me.List.Location = New System.Drawing.Point(8, 11)
        Me.List.Name = "List"
        Me.List.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.List.Size = New System.Drawing.Size(250, 116)
        Me.List.TabIndex = 0
        Me.List.Visible = False
        '
        'FrmChoiceBadge
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(305, 165)
        Me.Controls.Add(Me.ListBadge)
        Me.Controls.Add(Me.List)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmChoiceBadge"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choix du client"
        CType(Me.ListBadge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
