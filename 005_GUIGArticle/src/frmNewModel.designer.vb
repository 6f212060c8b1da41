Partial Class frmNewModel
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer

	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNewModel))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.fraId = New System.Windows.Forms.GroupBox
		Me.picContract = New System.Windows.Forms.PictureBox
		Me.mskCode = New GXMask.GMask
		Me.lblCode = New System.Windows.Forms.Label
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.mskLabel = New GXMask.GMask
		Me.lblLabel = New System.Windows.Forms.Label
		Me.fraId.SuspendLayout()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'fraId
		'
		Me.fraId.BackColor = System.Drawing.SystemColors.Control
		Me.fraId.Controls.Add(Me.picContract)
		Me.fraId.Controls.Add(Me.mskCode)
		Me.fraId.Controls.Add(Me.lblCode)
		Me.fraId.Font = New Font("Tahoma", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.fraId.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraId.Location = New System.Drawing.Point(18, 6)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(380, 62)
		Me.fraId.TabIndex = 0
		Me.fraId.TabStop = False
		Me.fraId.Text = "fraId"
		'
		'picContract
		'
		Me.picContract.BackColor = System.Drawing.SystemColors.Control
		Me.picContract.Cursor = System.Windows.Forms.Cursors.Default
		Me.picContract.Font = New Font("Tahoma", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.picContract.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picContract.Image = CType(resources.GetObject("picContract.Image"), System.Drawing.Image)
		Me.picContract.Location = New System.Drawing.Point(336, 19)
		Me.picContract.Name = "picContract"
		Me.picContract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picContract.Size = New System.Drawing.Size(33, 33)
		Me.picContract.TabIndex = 3
		Me.picContract.TabStop = False
		'
		'mskCode
		'
		Me.mskCode.Enabled = True
		Me.mskCode.Location = New System.Drawing.Point(87, 24)
		Me.mskCode.Name = "mskCode"
		Me.mskCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.mskCode.GEnabled = True
		Me.mskCode.FontSize = CType(10, Short)
		Me.mskCode.Mask = "AAAAA"
		Me.mskCode.MaxLength = CType(0, Short)
		Me.mskCode.PromptInclude = False
		Me.mskCode.UpperLower = False
		Me.mskCode.Size = New System.Drawing.Size(73, 25)
		Me.mskCode.TabIndex = 2
		'
		'lblCode
		'
		Me.lblCode.AutoSize = True
		Me.lblCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCode.Font = New Font("Tahoma", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCode.Location = New System.Drawing.Point(25, 28)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(58, 18)
		Me.lblCode.TabIndex = 1
		Me.lblCode.Text = "lblCode :"
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New Font("Tahoma", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(254, 135)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "cmdCancel"
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New Font("Tahoma", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(83, 134)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 33)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "cmdOK"
		'
		'mskLabel
		'
		Me.mskLabel.Enabled = True
		Me.mskLabel.Location = New System.Drawing.Point(102, 83)
		Me.mskLabel.Name = "mskLabel"
		Me.mskLabel.GEnabled = True
		Me.mskLabel.FontSize = CType(10, Short)
		Me.mskLabel.Mask = ""
		Me.mskLabel.MaxLength = CType(32, Short)
		Me.mskLabel.PromptInclude = False
		Me.mskLabel.UpperLower = True
		Me.mskLabel.Size = New System.Drawing.Size(289, 25)
		Me.mskLabel.TabIndex = 5
		'
		'lblLabel
		'
		Me.lblLabel.AutoSize = True
		Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
		Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabel.Font = New Font("Tahoma", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.Location = New System.Drawing.Point(40, 88)
		Me.lblLabel.Name = "lblLabel"
		Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel.Size = New System.Drawing.Size(58, 18)
		Me.lblLabel.TabIndex = 4
		Me.lblLabel.Text = "lblLabel :"
		'
		'frmNewModel
		'
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(412, 180)
		Me.Controls.Add(fraId)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(mskLabel)
		Me.Controls.Add(lblLabel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New Font("Tahoma", 9.75!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmNewModel"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmNewModel"
		Me.fraId.ResumeLayout(False)
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents picContract As System.Windows.Forms.PictureBox
    Public WithEvents mskCode As GXMask.GMask
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents mskLabel As GXMask.GMask
    Public WithEvents lblLabel As System.Windows.Forms.Label
#End Region 
End Class
