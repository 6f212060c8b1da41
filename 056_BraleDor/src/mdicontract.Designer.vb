<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiContract
#Region "Windows Form Designer generated code "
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
	Public WithEvents picContract As System.Windows.Forms.PictureBox
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents mskCode As GXMask.GMask
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents lblCodevalue As System.Windows.Forms.Label
	Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents lblSalePG As System.Windows.Forms.Label
	Public WithEvents GComboSPG As GXComboBox.GComboBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents lblNbOfDay As System.Windows.Forms.Label
	Public WithEvents lblTicket As System.Windows.Forms.Label
	Public WithEvents GComboTicket As GXComboBox.GComboBox
	Public WithEvents GMskNbDay As GXMask.GMask
	Public WithEvents chkSixDays As System.Windows.Forms.CheckBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents mskLabel As GXMask.GMask
	Public WithEvents lblCompanyCodeValue As System.Windows.Forms.Label
	Public WithEvents lblCompanyCode As System.Windows.Forms.Label
	Public WithEvents lblLabel As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiContract))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.picContract = New System.Windows.Forms.PictureBox
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.fraId = New System.Windows.Forms.GroupBox
		Me.lblCompanyCodeValue = New System.Windows.Forms.Label
		Me.lblCompanyCode = New System.Windows.Forms.Label
		Me.mskCode = New GXMask.GMask
		Me.lblCode = New System.Windows.Forms.Label
		Me.lblCodevalue = New System.Windows.Forms.Label
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.lblSalePG = New System.Windows.Forms.Label
		Me.GComboSPG = New GXComboBox.GComboBox
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.lblNbOfDay = New System.Windows.Forms.Label
		Me.lblTicket = New System.Windows.Forms.Label
		Me.GComboTicket = New GXComboBox.GComboBox
		Me.GMskNbDay = New GXMask.GMask
		Me.chkSixDays = New System.Windows.Forms.CheckBox
		Me.mskLabel = New GXMask.GMask
		Me.lblLabel = New System.Windows.Forms.Label
		CType(Me.picContract, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraId.SuspendLayout()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		CType(Me.GComboSPG, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage1.SuspendLayout()
		CType(Me.GComboTicket, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GMskNbDay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.picContract.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.picContract.BackColor = System.Drawing.SystemColors.Control
		Me.picContract.Cursor = System.Windows.Forms.Cursors.Default
		Me.picContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picContract.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picContract.Image = CType(resources.GetObject("picContract.Image"), System.Drawing.Image)
		Me.picContract.Location = New System.Drawing.Point(884, 21)
		Me.picContract.Name = "picContract"
		Me.picContract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picContract.Size = New System.Drawing.Size(32, 32)
		Me.picContract.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picContract.TabIndex = 4
		Me.picContract.TabStop = False
		Me.cmdHelp.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(847, 518)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
		Me.cmdHelp.TabIndex = 4
		Me.cmdHelp.Text = "cmdHelp"
		Me.cmdHelp.UseVisualStyleBackColor = True
		Me.cmdCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(761, 518)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.cmdOK.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Enabled = False
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(675, 518)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		Me.fraId.Anchor = CType(CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.fraId.BackColor = System.Drawing.SystemColors.Control
		Me.fraId.Controls.Add(Me.lblCompanyCodeValue)
		Me.fraId.Controls.Add(Me.lblCompanyCode)
		Me.fraId.Controls.Add(Me.mskCode)
		Me.fraId.Controls.Add(Me.lblCode)
		Me.fraId.Controls.Add(Me.lblCodevalue)
		Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraId.Location = New System.Drawing.Point(8, 0)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(919, 65)
		Me.fraId.TabIndex = 0
		Me.fraId.TabStop = False
		Me.fraId.Text = "fraId"
		Me.fraId.UseCompatibleTextRendering = True
		Me.lblCompanyCodeValue.AutoSize = True
		Me.lblCompanyCodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCompanyCodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCompanyCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompanyCodeValue.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.lblCompanyCodeValue.Location = New System.Drawing.Point(401, 28)
		Me.lblCompanyCodeValue.Name = "lblCompanyCodeValue"
		Me.lblCompanyCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCompanyCodeValue.Size = New System.Drawing.Size(135, 16)
		Me.lblCompanyCodeValue.TabIndex = 5
		Me.lblCompanyCodeValue.Text = "CompanyCodeValue"
		Me.lblCompanyCode.AutoSize = True
		Me.lblCompanyCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCompanyCode.Location = New System.Drawing.Point(296, 28)
		Me.lblCompanyCode.Name = "lblCompanyCode"
		Me.lblCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCompanyCode.Size = New System.Drawing.Size(99, 16)
		Me.lblCompanyCode.TabIndex = 4
		Me.lblCompanyCode.Text = "CompanyCode :"
		Me.mskCode.BackColor = System.Drawing.SystemColors.Window
		Me.mskCode.BorderStyle = 1
		Me.mskCode.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCode.FontBold = False
		Me.mskCode.FontSize = 10
		Me.mskCode.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.mskCode.GEnabled = True
		Me.mskCode.Location = New System.Drawing.Point(196, 25)
		Me.mskCode.Mask = "AAAAA"
		Me.mskCode.MaxLength = 0
		Me.mskCode.Name = "mskCode"
		Me.mskCode.PasswordChar = Nothing
		Me.mskCode.PromptInclude = False
		Me.mskCode.Size = New System.Drawing.Size(69, 23)
		Me.mskCode.TabIndex = 3
		Me.mskCode.UpperLower = False
		Me.lblCode.AutoSize = True
		Me.lblCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCode.Location = New System.Drawing.Point(14, 28)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(59, 16)
		Me.lblCode.TabIndex = 1
		Me.lblCode.Text = "lblCode :"
		Me.lblCodevalue.AutoSize = True
		Me.lblCodevalue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodevalue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodevalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodevalue.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.lblCodevalue.Location = New System.Drawing.Point(193, 29)
		Me.lblCodevalue.Name = "lblCodevalue"
		Me.lblCodevalue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodevalue.Size = New System.Drawing.Size(58, 16)
		Me.lblCodevalue.TabIndex = 2
		Me.lblCodevalue.Text = "AAAAA"
		Me.SSTab1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(8, 112)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(919, 394)
		Me.SSTab1.TabIndex = 1
		Me._SSTab1_TabPage0.Controls.Add(Me.lblSalePG)
		Me._SSTab1_TabPage0.Controls.Add(Me.GComboSPG)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(911, 368)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Tab 0"
		Me.lblSalePG.AutoSize = True
		Me.lblSalePG.BackColor = System.Drawing.SystemColors.Control
		Me.lblSalePG.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSalePG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSalePG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSalePG.Location = New System.Drawing.Point(10, 35)
		Me.lblSalePG.Name = "lblSalePG"
		Me.lblSalePG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSalePG.Size = New System.Drawing.Size(70, 16)
		Me.lblSalePG.TabIndex = 0
		Me.lblSalePG.Text = "lblSalePG :"
		Me.GComboSPG.Anchor = CType(CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.GComboSPG.BackColor = System.Drawing.SystemColors.Window
		Me.GComboSPG.FontSize = 10
		Me.GComboSPG.GEnabled = True
		Me.GComboSPG.Location = New System.Drawing.Point(192, 32)
		Me.GComboSPG.Mask = Nothing
		Me.GComboSPG.MaxLength = 0
		Me.GComboSPG.Name = "GComboSPG"
		Me.GComboSPG.SelectedIndex = -1
		Me.GComboSPG.SelectedItem = Nothing
		Me.GComboSPG.Size = New System.Drawing.Size(704, 24)
		Me.GComboSPG.TabIndex = 1
		Me.GComboSPG.Tabul = True
		Me.GComboSPG.TextProportion = 0.25
		Me.GComboSPG.UpperLower = False
		Me.GComboSPG.VisibleText = True
		Me._SSTab1_TabPage1.Controls.Add(Me.lblNbOfDay)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblTicket)
		Me._SSTab1_TabPage1.Controls.Add(Me.GComboTicket)
		Me._SSTab1_TabPage1.Controls.Add(Me.GMskNbDay)
		Me._SSTab1_TabPage1.Controls.Add(Me.chkSixDays)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(911, 368)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Tab 1"
		Me.lblNbOfDay.AutoSize = True
		Me.lblNbOfDay.BackColor = System.Drawing.SystemColors.Control
		Me.lblNbOfDay.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNbOfDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNbOfDay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNbOfDay.Location = New System.Drawing.Point(10, 23)
		Me.lblNbOfDay.Name = "lblNbOfDay"
		Me.lblNbOfDay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNbOfDay.Size = New System.Drawing.Size(79, 16)
		Me.lblNbOfDay.TabIndex = 0
		Me.lblNbOfDay.Text = "lblNbOfDay :"
		Me.lblTicket.AutoSize = True
		Me.lblTicket.BackColor = System.Drawing.SystemColors.Control
		Me.lblTicket.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTicket.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTicket.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTicket.Location = New System.Drawing.Point(10, 65)
		Me.lblTicket.Name = "lblTicket"
		Me.lblTicket.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTicket.Size = New System.Drawing.Size(64, 16)
		Me.lblTicket.TabIndex = 2
		Me.lblTicket.Text = "lblTicket :"
		Me.GComboTicket.Anchor = CType(CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.GComboTicket.BackColor = System.Drawing.SystemColors.Window
		Me.GComboTicket.FontSize = 10
		Me.GComboTicket.GEnabled = True
		Me.GComboTicket.Location = New System.Drawing.Point(192, 61)
		Me.GComboTicket.Mask = Nothing
		Me.GComboTicket.MaxLength = 0
		Me.GComboTicket.Name = "GComboTicket"
		Me.GComboTicket.SelectedIndex = -1
		Me.GComboTicket.SelectedItem = Nothing
		Me.GComboTicket.Size = New System.Drawing.Size(704, 24)
		Me.GComboTicket.TabIndex = 3
		Me.GComboTicket.Tabul = True
		Me.GComboTicket.TextProportion = 0.16
		Me.GComboTicket.UpperLower = False
		Me.GComboTicket.VisibleText = True
		Me.GMskNbDay.BackColor = System.Drawing.SystemColors.Window
		Me.GMskNbDay.BorderStyle = 1
		Me.GMskNbDay.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GMskNbDay.FontBold = False
		Me.GMskNbDay.FontSize = 10
		Me.GMskNbDay.GEnabled = True
		Me.GMskNbDay.Location = New System.Drawing.Point(192, 20)
		Me.GMskNbDay.Mask = "9999"
		Me.GMskNbDay.MaxLength = 0
		Me.GMskNbDay.Name = "GMskNbDay"
		Me.GMskNbDay.PasswordChar = Nothing
		Me.GMskNbDay.PromptInclude = False
		Me.GMskNbDay.Size = New System.Drawing.Size(89, 23)
		Me.GMskNbDay.TabIndex = 1
		Me.GMskNbDay.UpperLower = True
		Me.chkSixDays.BackColor = System.Drawing.SystemColors.Control
		Me.chkSixDays.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSixDays.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSixDays.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSixDays.Location = New System.Drawing.Point(192, 91)
		Me.chkSixDays.Name = "chkSixDays"
		Me.chkSixDays.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSixDays.Size = New System.Drawing.Size(232, 25)
		Me.chkSixDays.TabIndex = 4
		Me.chkSixDays.Text = "chkSixDays"
		Me.chkSixDays.UseVisualStyleBackColor = False
		Me.mskLabel.Anchor = CType(CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left, System.Windows.Forms.AnchorStyles) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.mskLabel.BackColor = System.Drawing.SystemColors.Window
		Me.mskLabel.BorderStyle = 1
		Me.mskLabel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskLabel.FontBold = False
		Me.mskLabel.FontSize = 10
		Me.mskLabel.GEnabled = True
		Me.mskLabel.Location = New System.Drawing.Point(204, 78)
		Me.mskLabel.Mask = Nothing
		Me.mskLabel.MaxLength = 32
		Me.mskLabel.Name = "mskLabel"
		Me.mskLabel.PasswordChar = Nothing
		Me.mskLabel.PromptInclude = False
		Me.mskLabel.Size = New System.Drawing.Size(704, 23)
		Me.mskLabel.TabIndex = 16
		Me.mskLabel.UpperLower = True
		Me.lblLabel.AutoSize = True
		Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
		Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.Location = New System.Drawing.Point(22, 81)
		Me.lblLabel.Name = "lblLabel"
		Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel.Size = New System.Drawing.Size(60, 16)
		Me.lblLabel.TabIndex = 17
		Me.lblLabel.Text = "lblLabel :"
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(935, 555)
		Me.Controls.Add(Me.picContract)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.fraId)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.mskLabel)
		Me.Controls.Add(Me.lblLabel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 32)
		Me.MinimumSize = New System.Drawing.Size(631, 439)
		Me.Name = "mdiContract"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "mdiContract"
		CType(Me.picContract, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraId.ResumeLayout(False)
		Me.fraId.PerformLayout()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._SSTab1_TabPage0.PerformLayout()
		CType(Me.GComboSPG, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		Me._SSTab1_TabPage1.PerformLayout()
		CType(Me.GComboTicket, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GMskNbDay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
