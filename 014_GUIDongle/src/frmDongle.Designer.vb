<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmDongle
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents optWithSale As System.Windows.Forms.RadioButton
	Public WithEvents optNoSale As System.Windows.Forms.RadioButton
	Public WithEvents txtCompanyCode As System.Windows.Forms.TextBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdProgramDongle As System.Windows.Forms.Button
	Public WithEvents cmdReadDongle As System.Windows.Forms.Button
	Public WithEvents lblLDongleId As System.Windows.Forms.Label
	Public WithEvents lblDongleID As System.Windows.Forms.Label
	Public WithEvents lblCompanyCode As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmDongle))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.ToolTip1.Active = True
		Me.optWithSale = New System.Windows.Forms.RadioButton
		Me.optNoSale = New System.Windows.Forms.RadioButton
		Me.txtCompanyCode = New System.Windows.Forms.TextBox
		Me.cmdClose = New System.Windows.Forms.Button
		Me.cmdProgramDongle = New System.Windows.Forms.Button
		Me.cmdReadDongle = New System.Windows.Forms.Button
		Me.lblLDongleId = New System.Windows.Forms.Label
		Me.lblDongleID = New System.Windows.Forms.Label
		Me.lblCompanyCode = New System.Windows.Forms.Label
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Text = "Form1"
		Me.ClientSize = New System.Drawing.Size(495, 246)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("frmDongle.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ControlBox = True
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmDongle"
		Me.optWithSale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.optWithSale.Text = "Avec vente"
		Me.optWithSale.Size = New System.Drawing.Size(214, 29)
		Me.optWithSale.Location = New System.Drawing.Point(36, 110)
		Me.optWithSale.TabIndex = 5
		Me.optWithSale.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optWithSale.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.optWithSale.BackColor = System.Drawing.SystemColors.Control
		Me.optWithSale.CausesValidation = True
		Me.optWithSale.Enabled = True
		Me.optWithSale.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optWithSale.Cursor = System.Windows.Forms.Cursors.Default
		Me.optWithSale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optWithSale.Appearance = System.Windows.Forms.Appearance.Normal
		Me.optWithSale.TabStop = True
		Me.optWithSale.Checked = False
		Me.optWithSale.Visible = True
		Me.optWithSale.Name = "optWithSale"
		Me.optNoSale.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.optNoSale.Text = "Sans vente"
		Me.optNoSale.Size = New System.Drawing.Size(214, 29)
		Me.optNoSale.Location = New System.Drawing.Point(36, 155)
		Me.optNoSale.TabIndex = 4
		Me.optNoSale.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optNoSale.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.optNoSale.BackColor = System.Drawing.SystemColors.Control
		Me.optNoSale.CausesValidation = True
		Me.optNoSale.Enabled = True
		Me.optNoSale.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optNoSale.Cursor = System.Windows.Forms.Cursors.Default
		Me.optNoSale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optNoSale.Appearance = System.Windows.Forms.Appearance.Normal
		Me.optNoSale.TabStop = True
		Me.optNoSale.Checked = False
		Me.optNoSale.Visible = True
		Me.optNoSale.Name = "optNoSale"
		Me.txtCompanyCode.AutoSize = False
		Me.txtCompanyCode.Font = New System.Drawing.Font("Arial", 18!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtCompanyCode.Size = New System.Drawing.Size(61, 34)
		Me.txtCompanyCode.Location = New System.Drawing.Point(160, 63)
		Me.txtCompanyCode.MaxLength = 4
		Me.txtCompanyCode.TabIndex = 0
		Me.txtCompanyCode.AcceptsReturn = True
		Me.txtCompanyCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtCompanyCode.BackColor = System.Drawing.SystemColors.Window
		Me.txtCompanyCode.CausesValidation = True
		Me.txtCompanyCode.Enabled = True
		Me.txtCompanyCode.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtCompanyCode.HideSelection = True
		Me.txtCompanyCode.ReadOnly = False
		Me.txtCompanyCode.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtCompanyCode.MultiLine = False
		Me.txtCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtCompanyCode.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtCompanyCode.TabStop = True
		Me.txtCompanyCode.Visible = True
		Me.txtCompanyCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtCompanyCode.Name = "txtCompanyCode"
		Me.cmdClose.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdClose.Text = "Fermer"
		Me.cmdClose.Size = New System.Drawing.Size(106, 36)
		Me.cmdClose.Location = New System.Drawing.Point(372, 199)
		Me.cmdClose.TabIndex = 3
		Me.cmdClose.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.CausesValidation = True
		Me.cmdClose.Enabled = True
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.TabStop = True
		Me.cmdClose.Name = "cmdClose"
		Me.cmdProgramDongle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdProgramDongle.Text = "Programmer Dongle"
		Me.cmdProgramDongle.Size = New System.Drawing.Size(146, 36)
		Me.cmdProgramDongle.Location = New System.Drawing.Point(177, 198)
		Me.cmdProgramDongle.TabIndex = 2
		Me.cmdProgramDongle.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdProgramDongle.BackColor = System.Drawing.SystemColors.Control
		Me.cmdProgramDongle.CausesValidation = True
		Me.cmdProgramDongle.Enabled = True
		Me.cmdProgramDongle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdProgramDongle.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdProgramDongle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdProgramDongle.TabStop = True
		Me.cmdProgramDongle.Name = "cmdProgramDongle"
		Me.cmdReadDongle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdReadDongle.Text = "Lecture Dongle"
		Me.cmdReadDongle.Size = New System.Drawing.Size(129, 36)
		Me.cmdReadDongle.Location = New System.Drawing.Point(15, 198)
		Me.cmdReadDongle.TabIndex = 1
		Me.cmdReadDongle.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReadDongle.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReadDongle.CausesValidation = True
		Me.cmdReadDongle.Enabled = True
		Me.cmdReadDongle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReadDongle.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReadDongle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReadDongle.TabStop = True
		Me.cmdReadDongle.Name = "cmdReadDongle"
		Me.lblLDongleId.Text = "Numéro du dongle :"
		Me.lblLDongleId.Size = New System.Drawing.Size(117, 16)
		Me.lblLDongleId.Location = New System.Drawing.Point(35, 25)
		Me.lblLDongleId.TabIndex = 8
		Me.lblLDongleId.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLDongleId.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblLDongleId.BackColor = System.Drawing.SystemColors.Control
		Me.lblLDongleId.Enabled = True
		Me.lblLDongleId.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLDongleId.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLDongleId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLDongleId.UseMnemonic = True
		Me.lblLDongleId.Visible = True
		Me.lblLDongleId.AutoSize = True
		Me.lblLDongleId.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblLDongleId.Name = "lblLDongleId"
		Me.lblDongleID.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblDongleID.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDongleID.Size = New System.Drawing.Size(133, 28)
		Me.lblDongleID.Location = New System.Drawing.Point(160, 19)
		Me.lblDongleID.TabIndex = 7
		Me.lblDongleID.BackColor = System.Drawing.SystemColors.Control
		Me.lblDongleID.Enabled = True
		Me.lblDongleID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDongleID.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDongleID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDongleID.UseMnemonic = True
		Me.lblDongleID.Visible = True
		Me.lblDongleID.AutoSize = False
		Me.lblDongleID.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lblDongleID.Name = "lblDongleID"
		Me.lblCompanyCode.Text = "Code exploitant :"
		Me.lblCompanyCode.Size = New System.Drawing.Size(99, 16)
		Me.lblCompanyCode.Location = New System.Drawing.Point(36, 72)
		Me.lblCompanyCode.TabIndex = 6
		Me.lblCompanyCode.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompanyCode.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblCompanyCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCompanyCode.Enabled = True
		Me.lblCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCompanyCode.UseMnemonic = True
		Me.lblCompanyCode.Visible = True
		Me.lblCompanyCode.AutoSize = True
		Me.lblCompanyCode.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblCompanyCode.Name = "lblCompanyCode"
		Me.Controls.Add(optWithSale)
		Me.Controls.Add(optNoSale)
		Me.Controls.Add(txtCompanyCode)
		Me.Controls.Add(cmdClose)
		Me.Controls.Add(cmdProgramDongle)
		Me.Controls.Add(cmdReadDongle)
		Me.Controls.Add(lblLDongleId)
		Me.Controls.Add(lblDongleID)
		Me.Controls.Add(lblCompanyCode)
	End Sub
#End Region 
End Class
