Partial Class frmPhoto
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPhoto))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdCancelAll = New System.Windows.Forms.Button
		Me.pctPhoto = New System.Windows.Forms.PictureBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOk = New System.Windows.Forms.Button
		Me.cmdCancelOperation = New System.Windows.Forms.Button
		Me.fraPicturePrint = New System.Windows.Forms.GroupBox
		Me.fraEquipment = New System.Windows.Forms.GroupBox
		Me.cmdCapture = New System.Windows.Forms.Button
		Me.fraCapture = New System.Windows.Forms.Panel
		Me.picCapture = New System.Windows.Forms.PictureBox
		Me.lblControlPicture = New System.Windows.Forms.Label
		Me.tmrActivate = New System.Windows.Forms.Timer(components)
		Me.picShow = New System.Windows.Forms.PictureBox
		Me.picControl = New System.Windows.Forms.PictureBox
		CType(Me.pctPhoto, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraPicturePrint.SuspendLayout()
		Me.fraEquipment.SuspendLayout()
		Me.fraCapture.SuspendLayout()
		CType(Me.picCapture, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picShow, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picControl, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdCancelAll
		'
		Me.cmdCancelAll.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancelAll.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancelAll.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancelAll.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancelAll.Location = New System.Drawing.Point(431, 505)
		Me.cmdCancelAll.Name = "cmdCancelAll"
		Me.cmdCancelAll.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancelAll.Size = New System.Drawing.Size(148, 27)
		Me.cmdCancelAll.TabIndex = 3
		Me.cmdCancelAll.Text = "cmdCancelAll"
		Me.cmdCancelAll.UseVisualStyleBackColor = True
		Me.cmdCancelAll.Visible = False
		'
		'pctPhoto
		'
		Me.pctPhoto.BackColor = System.Drawing.SystemColors.Control
		Me.pctPhoto.Cursor = System.Windows.Forms.Cursors.Default
		Me.pctPhoto.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pctPhoto.ForeColor = System.Drawing.SystemColors.WindowText
		Me.pctPhoto.Image = CType(resources.GetObject("pctPhoto.Image"), System.Drawing.Image)
		Me.pctPhoto.Location = New System.Drawing.Point(711, 0)
		Me.pctPhoto.Name = "pctPhoto"
		Me.pctPhoto.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.pctPhoto.Size = New System.Drawing.Size(32, 32)
		Me.pctPhoto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.pctPhoto.TabIndex = 12
		Me.pctPhoto.TabStop = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(345, 505)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.cmdCancel.Visible = False
		'
		'cmdOk
		'
		Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOk.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOk.Location = New System.Drawing.Point(259, 505)
		Me.cmdOk.Name = "cmdOk"
		Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOk.Size = New System.Drawing.Size(80, 27)
		Me.cmdOk.TabIndex = 1
		Me.cmdOk.Text = "cmdOk"
		Me.cmdOk.UseVisualStyleBackColor = True
		'
		'cmdCancelOperation
		'
		Me.cmdCancelOperation.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancelOperation.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancelOperation.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancelOperation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancelOperation.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancelOperation.Location = New System.Drawing.Point(585, 505)
		Me.cmdCancelOperation.Name = "cmdCancelOperation"
		Me.cmdCancelOperation.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancelOperation.Size = New System.Drawing.Size(148, 27)
		Me.cmdCancelOperation.TabIndex = 4
		Me.cmdCancelOperation.Text = "cmdCancelOperation"
		Me.cmdCancelOperation.UseVisualStyleBackColor = True
		'
		'fraPicturePrint
		'
		Me.fraPicturePrint.BackColor = System.Drawing.SystemColors.Control
		Me.fraPicturePrint.Controls.Add(Me.picShow)
		Me.fraPicturePrint.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraPicturePrint.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPicturePrint.Location = New System.Drawing.Point(453, 30)
		Me.fraPicturePrint.Name = "fraPicturePrint"
		Me.fraPicturePrint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraPicturePrint.Size = New System.Drawing.Size(290, 281)
		Me.fraPicturePrint.TabIndex = 11
		Me.fraPicturePrint.TabStop = False
		Me.fraPicturePrint.Text = "fraPicturePrint"
		'
		'fraEquipment
		'
		Me.fraEquipment.BackColor = System.Drawing.SystemColors.Control
		Me.fraEquipment.Controls.Add(Me.cmdCapture)
		Me.fraEquipment.Controls.Add(Me.fraCapture)
		Me.fraEquipment.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraEquipment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraEquipment.Location = New System.Drawing.Point(3, 30)
		Me.fraEquipment.Name = "fraEquipment"
		Me.fraEquipment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraEquipment.Size = New System.Drawing.Size(444, 281)
		Me.fraEquipment.TabIndex = 0
		Me.fraEquipment.TabStop = False
		Me.fraEquipment.Text = "fraEquipment"
		'
		'cmdCapture
		'
		Me.cmdCapture.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCapture.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCapture.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCapture.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCapture.Location = New System.Drawing.Point(320, 136)
		Me.cmdCapture.Name = "cmdCapture"
		Me.cmdCapture.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCapture.Size = New System.Drawing.Size(80, 27)
		Me.cmdCapture.TabIndex = 0
		Me.cmdCapture.Text = "cmdCapture"
		Me.cmdCapture.UseVisualStyleBackColor = True
		'
		'fraCapture
		'
		Me.fraCapture.BackColor = System.Drawing.SystemColors.Control
		Me.fraCapture.Controls.Add(Me.picCapture)
		Me.fraCapture.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraCapture.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraCapture.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraCapture.Location = New System.Drawing.Point(41, 22)
		Me.fraCapture.Name = "fraCapture"
		Me.fraCapture.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraCapture.Size = New System.Drawing.Size(210, 240)
		Me.fraCapture.TabIndex = 1
		'
		'picCapture
		'
		Me.picCapture.Location = New System.Drawing.Point(-55, 0)
		Me.picCapture.Name = "picCapture"
		Me.picCapture.Size = New System.Drawing.Size(320, 240)
		Me.picCapture.TabIndex = 0
		Me.picCapture.TabStop = False
		'
		'lblControlPicture
		'
		Me.lblControlPicture.AutoSize = True
		Me.lblControlPicture.BackColor = System.Drawing.SystemColors.Control
		Me.lblControlPicture.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblControlPicture.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblControlPicture.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblControlPicture.Location = New System.Drawing.Point(562, 329)
		Me.lblControlPicture.Name = "lblControlPicture"
		Me.lblControlPicture.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblControlPicture.Size = New System.Drawing.Size(84, 14)
		Me.lblControlPicture.TabIndex = 9
		Me.lblControlPicture.Text = "lblControlPicture"
		'
		'tmrActivate
		'
		Me.tmrActivate.Enabled = True
		Me.tmrActivate.Interval = 1
		'
		'picShow
		'
		Me.picShow.Location = New System.Drawing.Point(40, 32)
		Me.picShow.Name = "picShow"
		Me.picShow.Size = New System.Drawing.Size(210, 240)
		Me.picShow.TabIndex = 0
		Me.picShow.TabStop = False
		'
		'picControl
		'
		Me.picControl.Location = New System.Drawing.Point(548, 355)
		Me.picControl.Name = "picControl"
		Me.picControl.Size = New System.Drawing.Size(110, 125)
		Me.picControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picControl.TabIndex = 13
		Me.picControl.TabStop = False
		'
		'frmPhoto
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(745, 546)
		Me.Controls.Add(Me.picControl)
		Me.Controls.Add(Me.cmdCancelAll)
		Me.Controls.Add(Me.pctPhoto)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOk)
		Me.Controls.Add(Me.cmdCancelOperation)
		Me.Controls.Add(Me.fraPicturePrint)
		Me.Controls.Add(Me.fraEquipment)
		Me.Controls.Add(Me.lblControlPicture)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPhoto"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Prise de la photo"
		CType(Me.pctPhoto, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraPicturePrint.ResumeLayout(False)
		Me.fraEquipment.ResumeLayout(False)
		Me.fraCapture.ResumeLayout(False)
		CType(Me.picCapture, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picShow, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picControl, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents cmdCancelAll As System.Windows.Forms.Button
	Public WithEvents pctPhoto As System.Windows.Forms.PictureBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents cmdCancelOperation As System.Windows.Forms.Button
	Public WithEvents fraPicturePrint As System.Windows.Forms.GroupBox
	Public WithEvents fraCapture As System.Windows.Forms.Panel
	Public WithEvents fraEquipment As System.Windows.Forms.GroupBox
	Public WithEvents lblControlPicture As System.Windows.Forms.Label
	Public WithEvents cmdCapture As System.Windows.Forms.Button
	Friend WithEvents picCapture As System.Windows.Forms.PictureBox
	Friend WithEvents picShow As System.Windows.Forms.PictureBox
	Friend WithEvents picControl As System.Windows.Forms.PictureBox
	Friend WithEvents tmrActivate As System.Windows.Forms.Timer
#End Region 
End Class
