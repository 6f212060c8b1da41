Partial Class frmMainRental
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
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
	Public WithEvents cmdReturnWithoutBadge As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdReturn As System.Windows.Forms.Button
	Public WithEvents cmdAdditionnal As System.Windows.Forms.Button
	Public WithEvents cmdRental As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMainRental))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdReturnWithoutBadge = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdReturn = New System.Windows.Forms.Button
		Me.cmdAdditionnal = New System.Windows.Forms.Button
		Me.cmdRental = New System.Windows.Forms.Button
		Me.SuspendLayout()
		Me.cmdReturnWithoutBadge.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReturnWithoutBadge.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReturnWithoutBadge.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReturnWithoutBadge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReturnWithoutBadge.Location = New System.Drawing.Point(16, 141)
		Me.cmdReturnWithoutBadge.Name = "cmdReturnWithoutBadge"
		Me.cmdReturnWithoutBadge.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReturnWithoutBadge.Size = New System.Drawing.Size(197, 33)
		Me.cmdReturnWithoutBadge.TabIndex = 3
		Me.cmdReturnWithoutBadge.Text = "cmdReturnWithoutBadge"
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(240, 84)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(197, 33)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "&Annuler"
		Me.cmdReturn.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReturn.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReturn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReturn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReturn.Location = New System.Drawing.Point(16, 97)
		Me.cmdReturn.Name = "cmdReturn"
		Me.cmdReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReturn.Size = New System.Drawing.Size(197, 33)
		Me.cmdReturn.TabIndex = 2
		Me.cmdReturn.Text = "cmdReturn"
		Me.cmdAdditionnal.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAdditionnal.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAdditionnal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAdditionnal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAdditionnal.Location = New System.Drawing.Point(16, 53)
		Me.cmdAdditionnal.Name = "cmdAdditionnal"
		Me.cmdAdditionnal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAdditionnal.Size = New System.Drawing.Size(197, 33)
		Me.cmdAdditionnal.TabIndex = 1
		Me.cmdAdditionnal.Text = "cmdAdditionnal"
		Me.cmdRental.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRental.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRental.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRental.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRental.Location = New System.Drawing.Point(16, 9)
		Me.cmdRental.Name = "cmdRental"
		Me.cmdRental.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRental.Size = New System.Drawing.Size(197, 33)
		Me.cmdRental.TabIndex = 0
		Me.cmdRental.Text = "cmdRental"
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(231, 183)
		Me.Controls.Add(cmdReturnWithoutBadge)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(cmdReturn)
		Me.Controls.Add(cmdAdditionnal)
		Me.Controls.Add(cmdRental)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.Name = "frmMainRental"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmMainRental"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
