Partial Class mdiHeel
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents GSoleLength As GXMask.GMask
	Public WithEvents cmdCreate As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdUpdate As System.Windows.Forms.Button
	Public WithEvents GmskHeelCode As GXMask.GMask
	Public WithEvents GCmbBindings As GXCombo.GCombo
	Public WithEvents lblBindings As System.Windows.Forms.Label
	Public WithEvents lblBindingsCode As System.Windows.Forms.Label
	Public WithEvents lblSoleLengthCode As System.Windows.Forms.Label
	Public WithEvents lblSoleLength As System.Windows.Forms.Label
	Public WithEvents lblHeelCode As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(mdiHeel))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.GSoleLength = New GXMask.GMask
		Me.cmdCreate = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdUpdate = New System.Windows.Forms.Button
		Me.GmskHeelCode = New GXMask.GMask
		Me.GCmbBindings = New GXCombo.GCombo
		Me.lblBindings = New System.Windows.Forms.Label
		Me.lblBindingsCode = New System.Windows.Forms.Label
		Me.lblSoleLengthCode = New System.Windows.Forms.Label
		Me.lblSoleLength = New System.Windows.Forms.Label
		Me.lblHeelCode = New System.Windows.Forms.Label
		CType(Me.GSoleLength, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GmskHeelCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GCmbBindings, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'GSoleLength
		'
		Me.GSoleLength.Enabled = True
		Me.GSoleLength.Location = New System.Drawing.Point(151, 41)
		Me.GSoleLength.Name = "GSoleLength"
		Me.GSoleLength.GEnabled = True
		Me.GSoleLength.FontSize = CType(10, Short)
		Me.GSoleLength.Mask = "####"
		Me.GSoleLength.MaxLength = CType(0, Short)
		Me.GSoleLength.PromptInclude = False
		Me.GSoleLength.UpperLower = True
		Me.GSoleLength.Size = New System.Drawing.Size(76, 24)
		Me.GSoleLength.TabIndex = 3
		Me.GSoleLength.Visible = False
		'
		'cmdCreate
		'
		Me.cmdCreate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCreate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCreate.Enabled = False
		Me.cmdCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCreate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCreate.Location = New System.Drawing.Point(69, 122)
		Me.cmdCreate.Name = "cmdCreate"
		Me.cmdCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCreate.Size = New System.Drawing.Size(120, 33)
		Me.cmdCreate.TabIndex = 6
		Me.cmdCreate.Text = "cmdCreate"
		Me.cmdCreate.Visible = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(297, 122)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "cmdCancel"
		'
		'cmdUpdate
		'
		Me.cmdUpdate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUpdate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUpdate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUpdate.Location = New System.Drawing.Point(69, 122)
		Me.cmdUpdate.Name = "cmdUpdate"
		Me.cmdUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUpdate.Size = New System.Drawing.Size(120, 33)
		Me.cmdUpdate.TabIndex = 8
		Me.cmdUpdate.Text = "cmdUpdate"
		Me.cmdUpdate.Visible = False
		'
		'GmskHeelCode
		'
		Me.GmskHeelCode.Enabled = True
		Me.GmskHeelCode.Location = New System.Drawing.Point(151, 74)
		Me.GmskHeelCode.Name = "GmskHeelCode"
		Me.GmskHeelCode.GEnabled = True
		Me.GmskHeelCode.FontSize = CType(10, Short)
		Me.GmskHeelCode.Mask = ""
		Me.GmskHeelCode.MaxLength = CType(5, Short)
		Me.GmskHeelCode.PromptInclude = False
		Me.GmskHeelCode.UpperLower = True
		Me.GmskHeelCode.Size = New System.Drawing.Size(77, 26)
		Me.GmskHeelCode.TabIndex = 5
		'
		'GCmbBindings
		'
		Me.GCmbBindings.Enabled = True
		Me.GCmbBindings.Location = New System.Drawing.Point(151, 9)
		Me.GCmbBindings.Name = "GCmbBindings"
		Me.GCmbBindings.GEnabled = True
		Me.GCmbBindings.FontSize = CType(10, Short)
		Me.GCmbBindings.Mask = ""
		Me.GCmbBindings.MaxLength = CType(0, Short)
		Me.GCmbBindings.Tabul = True
		Me.GCmbBindings.UpperLower = False
		Me.GCmbBindings.VisibleText = True
		Me.GCmbBindings.TextProportion = 0.16R
		Me.GCmbBindings.Size = New System.Drawing.Size(284, 27)
		Me.GCmbBindings.TabIndex = 1
		Me.GCmbBindings.Visible = False
		'
		'lblBindings
		'
		Me.lblBindings.BackColor = System.Drawing.SystemColors.Control
		Me.lblBindings.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBindings.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBindings.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBindings.Location = New System.Drawing.Point(8, 12)
		Me.lblBindings.Name = "lblBindings"
		Me.lblBindings.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBindings.Size = New System.Drawing.Size(130, 19)
		Me.lblBindings.TabIndex = 0
		Me.lblBindings.Text = "lblBindings :"
		'
		'lblBindingsCode
		'
		Me.lblBindingsCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblBindingsCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBindingsCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBindingsCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblBindingsCode.Location = New System.Drawing.Point(153, 12)
		Me.lblBindingsCode.Name = "lblBindingsCode"
		Me.lblBindingsCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBindingsCode.Size = New System.Drawing.Size(268, 19)
		Me.lblBindingsCode.TabIndex = 10
		Me.lblBindingsCode.Text = "lblArticleCode"
		Me.lblBindingsCode.Visible = False
		'
		'lblSoleLengthCode
		'
		Me.lblSoleLengthCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblSoleLengthCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSoleLengthCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSoleLengthCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblSoleLengthCode.Location = New System.Drawing.Point(157, 45)
		Me.lblSoleLengthCode.Name = "lblSoleLengthCode"
		Me.lblSoleLengthCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSoleLengthCode.Size = New System.Drawing.Size(147, 19)
		Me.lblSoleLengthCode.TabIndex = 9
		Me.lblSoleLengthCode.Text = "lblArticleCode"
		Me.lblSoleLengthCode.Visible = False
		'
		'lblSoleLength
		'
		Me.lblSoleLength.BackColor = System.Drawing.SystemColors.Control
		Me.lblSoleLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSoleLength.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSoleLength.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSoleLength.Location = New System.Drawing.Point(9, 45)
		Me.lblSoleLength.Name = "lblSoleLength"
		Me.lblSoleLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSoleLength.Size = New System.Drawing.Size(140, 19)
		Me.lblSoleLength.TabIndex = 2
		Me.lblSoleLength.Text = "lblSoleLength :"
		'
		'lblHeelCode
		'
		Me.lblHeelCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblHeelCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHeelCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHeelCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHeelCode.Location = New System.Drawing.Point(9, 79)
		Me.lblHeelCode.Name = "lblHeelCode"
		Me.lblHeelCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHeelCode.Size = New System.Drawing.Size(150, 19)
		Me.lblHeelCode.TabIndex = 4
		Me.lblHeelCode.Text = "lblHeelCode :"
		'
		'mdiHeel
		'
		Me.AcceptButton = Me.cmdUpdate
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(446, 167)
		Me.Controls.Add(Me.GSoleLength)
		Me.Controls.Add(Me.cmdCreate)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdUpdate)
		Me.Controls.Add(Me.GmskHeelCode)
		Me.Controls.Add(Me.GCmbBindings)
		Me.Controls.Add(Me.lblBindings)
		Me.Controls.Add(Me.lblBindingsCode)
		Me.Controls.Add(Me.lblSoleLengthCode)
		Me.Controls.Add(Me.lblSoleLength)
		Me.Controls.Add(Me.lblHeelCode)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "mdiHeel"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "mdiHeel"
		CType(Me.GSoleLength, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GmskHeelCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GCmbBindings, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
End Class
