Partial Class frmGuarantee
#Region "Windows Form Designer generated code "
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmGuarantee))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtComment = New System.Windows.Forms.TextBox()
		Me.picGuarantee = New System.Windows.Forms.PictureBox()
		Me.cmdReturnGuarantee = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.GnumGarantee = New GXNumeric.GNumeric()
		Me.GcmbPaymentType = New GXCombo.GCombo()
		Me.lblCommentValue = New System.Windows.Forms.Label()
		Me.lblComment = New System.Windows.Forms.Label()
		Me.lblGuaranteeValue = New System.Windows.Forms.Label()
		Me.lblPaymentTypeValue = New System.Windows.Forms.Label()
		Me.lblGuarantee = New System.Windows.Forms.Label()
		Me.lblPaymentType = New System.Windows.Forms.Label()
		CType(Me.GnumGarantee, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GcmbPaymentType, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.txtComment.AcceptsReturn = True
		Me.txtComment.AutoSize = False
		Me.txtComment.BackColor = System.Drawing.SystemColors.Window
		Me.txtComment.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtComment.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtComment.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtComment.Location = New System.Drawing.Point(157, 133)
		Me.txtComment.MaxLength = 0
		Me.txtComment.Multiline = True
		Me.txtComment.Name = "txtComment"
		Me.txtComment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtComment.Size = New System.Drawing.Size(308, 58)
		Me.txtComment.TabIndex = 7
		Me.txtComment.Text = ""
		Me.picGuarantee.BackColor = System.Drawing.SystemColors.Control
		Me.picGuarantee.Cursor = System.Windows.Forms.Cursors.Default
		Me.picGuarantee.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picGuarantee.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picGuarantee.Image = CType(resources.GetObject("picGuarantee.Image"), System.Drawing.Image)
		Me.picGuarantee.Location = New System.Drawing.Point(494, 34)
		Me.picGuarantee.Name = "picGuarantee"
		Me.picGuarantee.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picGuarantee.Size = New System.Drawing.Size(32, 32)
		Me.picGuarantee.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picGuarantee.TabIndex = 2
		Me.picGuarantee.TabStop = False
		Me.cmdReturnGuarantee.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReturnGuarantee.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReturnGuarantee.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReturnGuarantee.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReturnGuarantee.Location = New System.Drawing.Point(101, 218)
		Me.cmdReturnGuarantee.Name = "cmdReturnGuarantee"
		Me.cmdReturnGuarantee.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReturnGuarantee.Size = New System.Drawing.Size(184, 33)
		Me.cmdReturnGuarantee.TabIndex = 9
		Me.cmdReturnGuarantee.Text = "cmdReturnGuarantee"
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(112, 218)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 33)
		Me.cmdOK.TabIndex = 10
		Me.cmdOK.Text = "cmdOK"
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(331, 218)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdCancel.TabIndex = 11
		Me.cmdCancel.Text = "cmdCancel"
		Me.GnumGarantee.BackColor = System.Drawing.SystemColors.Window
		Me.GnumGarantee.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GnumGarantee.FontSize = CType(10, Short)
		Me.GnumGarantee.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
		Me.GnumGarantee.GAllowEmpty = False
		Me.GnumGarantee.GEnabled = True
		Me.GnumGarantee.Location = New System.Drawing.Point(157, 82)
		Me.GnumGarantee.Name = "GnumGarantee"
		Me.GnumGarantee.Negative = False
		Me.GnumGarantee.Size = New System.Drawing.Size(123, 23)
		Me.GnumGarantee.TabIndex = 4
		Me.GnumGarantee.ViewFormat = ""
		Me.GcmbPaymentType.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbPaymentType.BoundColumn = Nothing
		Me.GcmbPaymentType.BoundText = ""
		Me.GcmbPaymentType.DSN = Nothing
		Me.GcmbPaymentType.FontSize = CType(10, Short)
		Me.GcmbPaymentType.GEnabled = True
		Me.GcmbPaymentType.ListField = Nothing
		Me.GcmbPaymentType.Location = New System.Drawing.Point(157, 37)
		Me.GcmbPaymentType.Mask = Nothing
		Me.GcmbPaymentType.MaxLength = CType(0, Short)
		Me.GcmbPaymentType.Name = "GcmbPaymentType"
		Me.GcmbPaymentType.Size = New System.Drawing.Size(309, 28)
		Me.GcmbPaymentType.SQL = Nothing
		Me.GcmbPaymentType.TabIndex = 1
		Me.GcmbPaymentType.Tabul = True
		Me.GcmbPaymentType.TextProportion = 0.16
		Me.GcmbPaymentType.UpperLower = False
		Me.GcmbPaymentType.VisibleText = True
		Me.lblCommentValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCommentValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCommentValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCommentValue.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
		Me.lblCommentValue.Location = New System.Drawing.Point(163, 134)
		Me.lblCommentValue.Name = "lblCommentValue"
		Me.lblCommentValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCommentValue.Size = New System.Drawing.Size(331, 58)
		Me.lblCommentValue.TabIndex = 8
		Me.lblCommentValue.Text = "lblCommentValue"
		Me.lblComment.BackColor = System.Drawing.SystemColors.Control
		Me.lblComment.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblComment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComment.Location = New System.Drawing.Point(28, 135)
		Me.lblComment.Name = "lblComment"
		Me.lblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblComment.Size = New System.Drawing.Size(116, 21)
		Me.lblComment.TabIndex = 6
		Me.lblComment.Text = "lblComment :"
		Me.lblGuaranteeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblGuaranteeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGuaranteeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGuaranteeValue.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
		Me.lblGuaranteeValue.Location = New System.Drawing.Point(163, 86)
		Me.lblGuaranteeValue.Name = "lblGuaranteeValue"
		Me.lblGuaranteeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGuaranteeValue.Size = New System.Drawing.Size(162, 21)
		Me.lblGuaranteeValue.TabIndex = 5
		Me.lblGuaranteeValue.Text = "lblGuaranteeValue"
		Me.lblPaymentTypeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblPaymentTypeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPaymentTypeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPaymentTypeValue.ForeColor = System.Drawing.Color.FromArgb(0, 0, 192)
		Me.lblPaymentTypeValue.Location = New System.Drawing.Point(163, 40)
		Me.lblPaymentTypeValue.Name = "lblPaymentTypeValue"
		Me.lblPaymentTypeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPaymentTypeValue.Size = New System.Drawing.Size(355, 21)
		Me.lblPaymentTypeValue.TabIndex = 12
		Me.lblPaymentTypeValue.Text = "lblPaymentTypeValue"
		Me.lblGuarantee.BackColor = System.Drawing.SystemColors.Control
		Me.lblGuarantee.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGuarantee.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGuarantee.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGuarantee.Location = New System.Drawing.Point(27, 87)
		Me.lblGuarantee.Name = "lblGuarantee"
		Me.lblGuarantee.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGuarantee.Size = New System.Drawing.Size(116, 21)
		Me.lblGuarantee.TabIndex = 3
		Me.lblGuarantee.Text = "lblGuarantee :"
		Me.lblPaymentType.BackColor = System.Drawing.SystemColors.Control
		Me.lblPaymentType.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPaymentType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPaymentType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPaymentType.Location = New System.Drawing.Point(28, 40)
		Me.lblPaymentType.Name = "lblPaymentType"
		Me.lblPaymentType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPaymentType.Size = New System.Drawing.Size(124, 21)
		Me.lblPaymentType.TabIndex = 0
		Me.lblPaymentType.Text = "lblPaymentType :"
		Me.AcceptButton = Me.cmdReturnGuarantee
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(543, 264)
		Me.Controls.Add(txtComment)
		Me.Controls.Add(picGuarantee)
		Me.Controls.Add(cmdReturnGuarantee)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(GnumGarantee)
		Me.Controls.Add(GcmbPaymentType)
		Me.Controls.Add(lblCommentValue)
		Me.Controls.Add(lblComment)
		Me.Controls.Add(lblGuaranteeValue)
		Me.Controls.Add(lblPaymentTypeValue)
		Me.Controls.Add(lblGuarantee)
		Me.Controls.Add(lblPaymentType)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(260, 335)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmGuarantee"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmGuarantee"
		CType(Me.GnumGarantee, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GcmbPaymentType, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtComment As System.Windows.Forms.TextBox
	Public WithEvents picGuarantee As System.Windows.Forms.PictureBox
	Public WithEvents cmdReturnGuarantee As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents GnumGarantee As GXNumeric.GNumeric
	Public WithEvents GcmbPaymentType As GXCombo.GCombo
	Public WithEvents lblCommentValue As System.Windows.Forms.Label
	Public WithEvents lblComment As System.Windows.Forms.Label
	Public WithEvents lblGuaranteeValue As System.Windows.Forms.Label
	Public WithEvents lblPaymentTypeValue As System.Windows.Forms.Label
	Public WithEvents lblGuarantee As System.Windows.Forms.Label
	Public WithEvents lblPaymentType As System.Windows.Forms.Label
#End Region 
End Class
