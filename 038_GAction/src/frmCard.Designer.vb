<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCard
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
	Public WithEvents lblClientName As System.Windows.Forms.Label
	Public WithEvents fraClient As System.Windows.Forms.GroupBox
	Public WithEvents Picture2 As System.Windows.Forms.PictureBox
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents lblRemainDiscountAmountValue As System.Windows.Forms.Label
	Public WithEvents lblRemainDiscountAmount As System.Windows.Forms.Label
	Public WithEvents lblMMTotDiscountAmountValue As System.Windows.Forms.Label
	Public WithEvents lblMMTotDiscountAmount As System.Windows.Forms.Label
	Public WithEvents lblTotDiscountAmountValue As System.Windows.Forms.Label
	Public WithEvents lblTotDiscountAmount As System.Windows.Forms.Label
	Public WithEvents fraUse As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblCC As System.Windows.Forms.Label
	Public WithEvents lblCCValue As System.Windows.Forms.Label
	Public WithEvents lblError As System.Windows.Forms.Label
	Public WithEvents lblCardNumberValue As System.Windows.Forms.Label
	Public WithEvents lblOwnerCompanyCodeValue As System.Windows.Forms.Label
	Public WithEvents lblDateValidityValue As System.Windows.Forms.Label
	Public WithEvents lblDateValidity As System.Windows.Forms.Label
	Public WithEvents lblOwnerCompanyCode As System.Windows.Forms.Label
	Public WithEvents lblCardNumber As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCard))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.fraClient = New System.Windows.Forms.GroupBox
		Me.lblClientName = New System.Windows.Forms.Label
		Me.Picture2 = New System.Windows.Forms.PictureBox
		Me.Picture1 = New System.Windows.Forms.PictureBox
		Me.fraUse = New System.Windows.Forms.GroupBox
		Me.lblRemainDiscountAmountValue = New System.Windows.Forms.Label
		Me.lblRemainDiscountAmount = New System.Windows.Forms.Label
		Me.lblMMTotDiscountAmountValue = New System.Windows.Forms.Label
		Me.lblMMTotDiscountAmount = New System.Windows.Forms.Label
		Me.lblTotDiscountAmountValue = New System.Windows.Forms.Label
		Me.lblTotDiscountAmount = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.lblCC = New System.Windows.Forms.Label
		Me.lblCCValue = New System.Windows.Forms.Label
		Me.lblError = New System.Windows.Forms.Label
		Me.lblCardNumberValue = New System.Windows.Forms.Label
		Me.lblOwnerCompanyCodeValue = New System.Windows.Forms.Label
		Me.lblDateValidityValue = New System.Windows.Forms.Label
		Me.lblDateValidity = New System.Windows.Forms.Label
		Me.lblOwnerCompanyCode = New System.Windows.Forms.Label
		Me.lblCardNumber = New System.Windows.Forms.Label
		Me.fraClient.SuspendLayout()
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraUse.SuspendLayout()
		Me.SuspendLayout()
		Me.fraClient.BackColor = System.Drawing.SystemColors.Control
		Me.fraClient.Controls.Add(lblClientName)
		Me.fraClient.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraClient.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraClient.Location = New System.Drawing.Point(8, 128)
		Me.fraClient.Name = "fraClient"
		Me.fraClient.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraClient.Size = New System.Drawing.Size(507, 51)
		Me.fraClient.TabIndex = 18
		Me.fraClient.TabStop = False
		Me.fraClient.Text = "Client"
		Me.lblClientName.AutoSize = True
		Me.lblClientName.BackColor = System.Drawing.SystemColors.Control
		Me.lblClientName.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblClientName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblClientName.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblClientName.Location = New System.Drawing.Point(16, 24)
		Me.lblClientName.Name = "lblClientName"
		Me.lblClientName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblClientName.Size = New System.Drawing.Size(128, 16)
		Me.lblClientName.TabIndex = 19
		Me.lblClientName.Text = "Deus Ex Machina"
		Me.Picture2.BackColor = System.Drawing.SystemColors.Control
		Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"), System.Drawing.Image)
		Me.Picture2.Location = New System.Drawing.Point(480, 8)
		Me.Picture2.Name = "Picture2"
		Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture2.Size = New System.Drawing.Size(32, 32)
		Me.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.Picture2.TabIndex = 4
		Me.Picture2.TabStop = False
		Me.Picture1.BackColor = System.Drawing.SystemColors.Control
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
		Me.Picture1.Location = New System.Drawing.Point(10, 270)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(32, 32)
		Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.Picture1.TabIndex = 3
		Me.Picture1.TabStop = False
		Me.fraUse.BackColor = System.Drawing.SystemColors.Control
		Me.fraUse.Controls.Add(lblRemainDiscountAmountValue)
		Me.fraUse.Controls.Add(lblRemainDiscountAmount)
		Me.fraUse.Controls.Add(lblMMTotDiscountAmountValue)
		Me.fraUse.Controls.Add(lblMMTotDiscountAmount)
		Me.fraUse.Controls.Add(lblTotDiscountAmountValue)
		Me.fraUse.Controls.Add(lblTotDiscountAmount)
		Me.fraUse.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraUse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraUse.Location = New System.Drawing.Point(10, 184)
		Me.fraUse.Name = "fraUse"
		Me.fraUse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraUse.Size = New System.Drawing.Size(507, 80)
		Me.fraUse.TabIndex = 2
		Me.fraUse.TabStop = False
		Me.fraUse.Text = "fraUse"
		Me.lblRemainDiscountAmountValue.AutoSize = True
		Me.lblRemainDiscountAmountValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblRemainDiscountAmountValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRemainDiscountAmountValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRemainDiscountAmountValue.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblRemainDiscountAmountValue.Location = New System.Drawing.Point(175, 55)
		Me.lblRemainDiscountAmountValue.Name = "lblRemainDiscountAmountValue"
		Me.lblRemainDiscountAmountValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRemainDiscountAmountValue.Size = New System.Drawing.Size(16, 16)
		Me.lblRemainDiscountAmountValue.TabIndex = 21
		Me.lblRemainDiscountAmountValue.Text = "0"
		Me.lblRemainDiscountAmountValue.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblRemainDiscountAmount.AutoSize = True
		Me.lblRemainDiscountAmount.BackColor = System.Drawing.SystemColors.Control
		Me.lblRemainDiscountAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRemainDiscountAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRemainDiscountAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRemainDiscountAmount.Location = New System.Drawing.Point(8, 55)
		Me.lblRemainDiscountAmount.Name = "lblRemainDiscountAmount"
		Me.lblRemainDiscountAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRemainDiscountAmount.Size = New System.Drawing.Size(156, 16)
		Me.lblRemainDiscountAmount.TabIndex = 20
		Me.lblRemainDiscountAmount.Text = "lblRemainDiscountAmount"
		Me.lblMMTotDiscountAmountValue.AutoSize = True
		Me.lblMMTotDiscountAmountValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblMMTotDiscountAmountValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMMTotDiscountAmountValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMMTotDiscountAmountValue.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.lblMMTotDiscountAmountValue.Location = New System.Drawing.Point(360, 24)
		Me.lblMMTotDiscountAmountValue.Name = "lblMMTotDiscountAmountValue"
		Me.lblMMTotDiscountAmountValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMMTotDiscountAmountValue.Size = New System.Drawing.Size(16, 16)
		Me.lblMMTotDiscountAmountValue.TabIndex = 15
		Me.lblMMTotDiscountAmountValue.Text = "0"
		Me.lblMMTotDiscountAmountValue.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblMMTotDiscountAmount.AutoSize = True
		Me.lblMMTotDiscountAmount.BackColor = System.Drawing.SystemColors.Control
		Me.lblMMTotDiscountAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMMTotDiscountAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMMTotDiscountAmount.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.lblMMTotDiscountAmount.Location = New System.Drawing.Point(335, 24)
		Me.lblMMTotDiscountAmount.Name = "lblMMTotDiscountAmount"
		Me.lblMMTotDiscountAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMMTotDiscountAmount.Size = New System.Drawing.Size(152, 16)
		Me.lblMMTotDiscountAmount.TabIndex = 14
		Me.lblMMTotDiscountAmount.Text = "lblMMTotDiscountAmount"
		Me.lblTotDiscountAmountValue.AutoSize = True
		Me.lblTotDiscountAmountValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotDiscountAmountValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTotDiscountAmountValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotDiscountAmountValue.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblTotDiscountAmountValue.Location = New System.Drawing.Point(175, 24)
		Me.lblTotDiscountAmountValue.Name = "lblTotDiscountAmountValue"
		Me.lblTotDiscountAmountValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTotDiscountAmountValue.Size = New System.Drawing.Size(16, 16)
		Me.lblTotDiscountAmountValue.TabIndex = 13
		Me.lblTotDiscountAmountValue.Text = "0"
		Me.lblTotDiscountAmountValue.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblTotDiscountAmount.AutoSize = True
		Me.lblTotDiscountAmount.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotDiscountAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTotDiscountAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotDiscountAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotDiscountAmount.Location = New System.Drawing.Point(8, 24)
		Me.lblTotDiscountAmount.Name = "lblTotDiscountAmount"
		Me.lblTotDiscountAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTotDiscountAmount.Size = New System.Drawing.Size(132, 16)
		Me.lblTotDiscountAmount.TabIndex = 12
		Me.lblTotDiscountAmount.Text = "lblTotDiscountAmount"
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(351, 313)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(437, 313)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 0
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.lblCC.BackColor = System.Drawing.SystemColors.Control
		Me.lblCC.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCC.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCC.Location = New System.Drawing.Point(8, 96)
		Me.lblCC.Name = "lblCC"
		Me.lblCC.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCC.Size = New System.Drawing.Size(161, 17)
		Me.lblCC.TabIndex = 17
		Me.lblCC.Text = "lblCC"
		Me.lblCCValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCCValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCCValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCCValue.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblCCValue.Location = New System.Drawing.Point(192, 96)
		Me.lblCCValue.Name = "lblCCValue"
		Me.lblCCValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCCValue.Size = New System.Drawing.Size(313, 17)
		Me.lblCCValue.TabIndex = 16
		Me.lblCCValue.Text = "Label2"
		Me.lblError.AutoSize = True
		Me.lblError.BackColor = System.Drawing.SystemColors.Control
		Me.lblError.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblError.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblError.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblError.Location = New System.Drawing.Point(48, 286)
		Me.lblError.Name = "lblError"
		Me.lblError.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblError.Size = New System.Drawing.Size(55, 16)
		Me.lblError.TabIndex = 11
		Me.lblError.Text = "lblError"
		Me.lblCardNumberValue.AutoSize = True
		Me.lblCardNumberValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCardNumberValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCardNumberValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCardNumberValue.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblCardNumberValue.Location = New System.Drawing.Point(194, 37)
		Me.lblCardNumberValue.Name = "lblCardNumberValue"
		Me.lblCardNumberValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCardNumberValue.Size = New System.Drawing.Size(16, 16)
		Me.lblCardNumberValue.TabIndex = 10
		Me.lblCardNumberValue.Text = "0"
		Me.lblOwnerCompanyCodeValue.AutoSize = True
		Me.lblOwnerCompanyCodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblOwnerCompanyCodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOwnerCompanyCodeValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOwnerCompanyCodeValue.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblOwnerCompanyCodeValue.Location = New System.Drawing.Point(194, 10)
		Me.lblOwnerCompanyCodeValue.Name = "lblOwnerCompanyCodeValue"
		Me.lblOwnerCompanyCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOwnerCompanyCodeValue.Size = New System.Drawing.Size(24, 16)
		Me.lblOwnerCompanyCodeValue.TabIndex = 9
		Me.lblOwnerCompanyCodeValue.Text = "59"
		Me.lblDateValidityValue.AutoSize = True
		Me.lblDateValidityValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblDateValidityValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDateValidityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDateValidityValue.ForeColor = System.Drawing.Color.FromArgb(192, 0, 0)
		Me.lblDateValidityValue.Location = New System.Drawing.Point(194, 63)
		Me.lblDateValidityValue.Name = "lblDateValidityValue"
		Me.lblDateValidityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDateValidityValue.Size = New System.Drawing.Size(88, 16)
		Me.lblDateValidityValue.TabIndex = 8
		Me.lblDateValidityValue.Text = "01/01/2000"
		Me.lblDateValidity.BackColor = System.Drawing.SystemColors.Control
		Me.lblDateValidity.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDateValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDateValidity.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDateValidity.Location = New System.Drawing.Point(9, 61)
		Me.lblDateValidity.Name = "lblDateValidity"
		Me.lblDateValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDateValidity.Size = New System.Drawing.Size(145, 17)
		Me.lblDateValidity.TabIndex = 7
		Me.lblDateValidity.Text = "lblDateValidity"
		Me.lblOwnerCompanyCode.AutoSize = True
		Me.lblOwnerCompanyCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblOwnerCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOwnerCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOwnerCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOwnerCompanyCode.Location = New System.Drawing.Point(8, 9)
		Me.lblOwnerCompanyCode.Name = "lblOwnerCompanyCode"
		Me.lblOwnerCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOwnerCompanyCode.Size = New System.Drawing.Size(141, 16)
		Me.lblOwnerCompanyCode.TabIndex = 6
		Me.lblOwnerCompanyCode.Text = "lblOwnerCompanyCode"
		Me.lblCardNumber.AutoSize = True
		Me.lblCardNumber.BackColor = System.Drawing.SystemColors.Control
		Me.lblCardNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCardNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCardNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCardNumber.Location = New System.Drawing.Point(9, 35)
		Me.lblCardNumber.Name = "lblCardNumber"
		Me.lblCardNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCardNumber.Size = New System.Drawing.Size(93, 16)
		Me.lblCardNumber.TabIndex = 5
		Me.lblCardNumber.Text = "lblCardNumber"
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(525, 348)
		Me.Controls.Add(fraClient)
		Me.Controls.Add(Picture2)
		Me.Controls.Add(Picture1)
		Me.Controls.Add(fraUse)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(lblCC)
		Me.Controls.Add(lblCCValue)
		Me.Controls.Add(lblError)
		Me.Controls.Add(lblCardNumberValue)
		Me.Controls.Add(lblOwnerCompanyCodeValue)
		Me.Controls.Add(lblDateValidityValue)
		Me.Controls.Add(lblDateValidity)
		Me.Controls.Add(lblOwnerCompanyCode)
		Me.Controls.Add(lblCardNumber)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCard"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmCard"
		Me.fraClient.ResumeLayout(False)
		Me.fraClient.PerformLayout()
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraUse.ResumeLayout(False)
		Me.fraUse.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
