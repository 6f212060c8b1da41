Partial Class mdiManagementModel
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiManagementModel))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.fraValidity = New System.Windows.Forms.GroupBox
		Me.CheckSwallingCard = New System.Windows.Forms.CheckBox
		Me.fraQuantity = New System.Windows.Forms.GroupBox
		Me.numMaxDiscountAmount = New GXNumeric.GNumeric
		Me.chkMaxDiscountAmount = New System.Windows.Forms.CheckBox
		Me.numDiscountRate = New GXNumeric.GNumeric
		Me.GEComboRound = New GXECombo.GECombo
		Me.lblRoundRule = New System.Windows.Forms.Label
		Me.lblDiscountRate = New System.Windows.Forms.Label
		Me.lblMaxDiscountAmount = New System.Windows.Forms.Label
		Me.fraId = New System.Windows.Forms.GroupBox
		Me.picBoy = New System.Windows.Forms.PictureBox
		Me.mskCode = New GXMask.GMask
		Me.mskLabel = New GXMask.GMask
		Me.lblLabel = New System.Windows.Forms.Label
		Me.lblCode = New System.Windows.Forms.Label
		Me.lblCodeValue = New System.Windows.Forms.Label
		Me.GComboCC = New GXCombo.GCombo
		Me.GComboGT = New GXCombo.GCombo
		Me.lblGT = New System.Windows.Forms.Label
		Me.lblCC = New System.Windows.Forms.Label
		Me.fraValidity.SuspendLayout()
		Me.fraQuantity.SuspendLayout()
		CType(Me.numMaxDiscountAmount, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.numDiscountRate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GEComboRound, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraId.SuspendLayout()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GComboGT, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(309, 345)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 21
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(395, 345)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 22
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdHelp
		'
		Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(481, 345)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
		Me.cmdHelp.TabIndex = 23
		Me.cmdHelp.Text = "cmdHelp"
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'fraValidity
		'
		Me.fraValidity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraValidity.BackColor = System.Drawing.SystemColors.Control
		Me.fraValidity.Controls.Add(Me.CheckSwallingCard)
		Me.fraValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraValidity.Location = New System.Drawing.Point(8, 268)
		Me.fraValidity.Name = "fraValidity"
		Me.fraValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraValidity.Size = New System.Drawing.Size(553, 53)
		Me.fraValidity.TabIndex = 19
		Me.fraValidity.TabStop = False
		Me.fraValidity.Text = "Validité"
		Me.fraValidity.UseCompatibleTextRendering = True
		'
		'CheckSwallingCard
		'
		Me.CheckSwallingCard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.CheckSwallingCard.BackColor = System.Drawing.SystemColors.Control
		Me.CheckSwallingCard.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckSwallingCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckSwallingCard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckSwallingCard.Location = New System.Drawing.Point(16, 16)
		Me.CheckSwallingCard.Name = "CheckSwallingCard"
		Me.CheckSwallingCard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckSwallingCard.Size = New System.Drawing.Size(332, 34)
		Me.CheckSwallingCard.TabIndex = 20
		Me.CheckSwallingCard.Text = "Avalement d'une carte périmée"
		Me.CheckSwallingCard.UseVisualStyleBackColor = False
		'
		'fraQuantity
		'
		Me.fraQuantity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraQuantity.BackColor = System.Drawing.SystemColors.Control
		Me.fraQuantity.Controls.Add(Me.numMaxDiscountAmount)
		Me.fraQuantity.Controls.Add(Me.chkMaxDiscountAmount)
		Me.fraQuantity.Controls.Add(Me.numDiscountRate)
		Me.fraQuantity.Controls.Add(Me.GEComboRound)
		Me.fraQuantity.Controls.Add(Me.lblRoundRule)
		Me.fraQuantity.Controls.Add(Me.lblDiscountRate)
		Me.fraQuantity.Controls.Add(Me.lblMaxDiscountAmount)
		Me.fraQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraQuantity.Location = New System.Drawing.Point(10, 161)
		Me.fraQuantity.Name = "fraQuantity"
		Me.fraQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraQuantity.Size = New System.Drawing.Size(552, 90)
		Me.fraQuantity.TabIndex = 11
		Me.fraQuantity.TabStop = False
		Me.fraQuantity.Text = "Quantité"
		Me.fraQuantity.UseCompatibleTextRendering = True
		'
		'numMaxDiscountAmount
		'
		Me.numMaxDiscountAmount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.numMaxDiscountAmount.BackColor = System.Drawing.SystemColors.Window
		Me.numMaxDiscountAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.numMaxDiscountAmount.FontSize = CType(10, Short)
		Me.numMaxDiscountAmount.GAllowEmpty = False
		Me.numMaxDiscountAmount.GEnabled = True
		Me.numMaxDiscountAmount.Location = New System.Drawing.Point(261, 56)
		Me.numMaxDiscountAmount.Name = "numMaxDiscountAmount"
		Me.numMaxDiscountAmount.Negative = False
		Me.numMaxDiscountAmount.Size = New System.Drawing.Size(275, 23)
		Me.numMaxDiscountAmount.TabIndex = 18
		Me.numMaxDiscountAmount.ViewFormat = ""
		'
		'chkMaxDiscountAmount
		'
		Me.chkMaxDiscountAmount.BackColor = System.Drawing.SystemColors.Control
		Me.chkMaxDiscountAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkMaxDiscountAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMaxDiscountAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMaxDiscountAmount.Location = New System.Drawing.Point(176, 59)
		Me.chkMaxDiscountAmount.Name = "chkMaxDiscountAmount"
		Me.chkMaxDiscountAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkMaxDiscountAmount.Size = New System.Drawing.Size(81, 20)
		Me.chkMaxDiscountAmount.TabIndex = 17
		Me.chkMaxDiscountAmount.Text = "Illimité"
		Me.chkMaxDiscountAmount.UseVisualStyleBackColor = False
		'
		'numDiscountRate
		'
		Me.numDiscountRate.BackColor = System.Drawing.SystemColors.Window
		Me.numDiscountRate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.numDiscountRate.FontSize = CType(10, Short)
		Me.numDiscountRate.GAllowEmpty = False
		Me.numDiscountRate.GEnabled = True
		Me.numDiscountRate.Location = New System.Drawing.Point(176, 20)
		Me.numDiscountRate.Name = "numDiscountRate"
		Me.numDiscountRate.Negative = False
		Me.numDiscountRate.Size = New System.Drawing.Size(57, 23)
		Me.numDiscountRate.TabIndex = 13
		Me.numDiscountRate.ViewFormat = "##0.00"
		'
		'GEComboRound
		'
		Me.GEComboRound.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GEComboRound.BoundText = ""
		Me.GEComboRound.DatabaseName = Nothing
		Me.GEComboRound.Domain = "0"
		Me.GEComboRound.EmptyAllowed = False
		Me.GEComboRound.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GEComboRound.FontSize = 10
		Me.GEComboRound.GEnabled = True
		Me.GEComboRound.Language = Nothing
		Me.GEComboRound.Location = New System.Drawing.Point(369, 22)
		Me.GEComboRound.Name = "GEComboRound"
		Me.GEComboRound.Size = New System.Drawing.Size(169, 26)
		Me.GEComboRound.TabIndex = 15
		'
		'lblRoundRule
		'
		Me.lblRoundRule.AutoSize = True
		Me.lblRoundRule.BackColor = System.Drawing.SystemColors.Control
		Me.lblRoundRule.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRoundRule.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRoundRule.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRoundRule.Location = New System.Drawing.Point(263, 24)
		Me.lblRoundRule.Name = "lblRoundRule"
		Me.lblRoundRule.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRoundRule.Size = New System.Drawing.Size(49, 16)
		Me.lblRoundRule.TabIndex = 14
		Me.lblRoundRule.Text = "Règle :"
		'
		'lblDiscountRate
		'
		Me.lblDiscountRate.AutoSize = True
		Me.lblDiscountRate.BackColor = System.Drawing.SystemColors.Control
		Me.lblDiscountRate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDiscountRate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDiscountRate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDiscountRate.Location = New System.Drawing.Point(16, 25)
		Me.lblDiscountRate.Name = "lblDiscountRate"
		Me.lblDiscountRate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDiscountRate.Size = New System.Drawing.Size(106, 16)
		Me.lblDiscountRate.TabIndex = 12
		Me.lblDiscountRate.Text = "Taux de remise :"
		'
		'lblMaxDiscountAmount
		'
		Me.lblMaxDiscountAmount.AutoSize = True
		Me.lblMaxDiscountAmount.BackColor = System.Drawing.SystemColors.Control
		Me.lblMaxDiscountAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMaxDiscountAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMaxDiscountAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMaxDiscountAmount.Location = New System.Drawing.Point(17, 60)
		Me.lblMaxDiscountAmount.Name = "lblMaxDiscountAmount"
		Me.lblMaxDiscountAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMaxDiscountAmount.Size = New System.Drawing.Size(124, 16)
		Me.lblMaxDiscountAmount.TabIndex = 16
		Me.lblMaxDiscountAmount.Text = "Plafond de remise  :"
		'
		'fraId
		'
		Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraId.BackColor = System.Drawing.SystemColors.Control
		Me.fraId.Controls.Add(Me.picBoy)
		Me.fraId.Controls.Add(Me.mskCode)
		Me.fraId.Controls.Add(Me.mskLabel)
		Me.fraId.Controls.Add(Me.lblLabel)
		Me.fraId.Controls.Add(Me.lblCode)
		Me.fraId.Controls.Add(Me.lblCodeValue)
		Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraId.Location = New System.Drawing.Point(8, 8)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(556, 57)
		Me.fraId.TabIndex = 0
		Me.fraId.TabStop = False
		Me.fraId.Text = "Identification"
		Me.fraId.UseCompatibleTextRendering = True
		'
		'picBoy
		'
		Me.picBoy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picBoy.Cursor = System.Windows.Forms.Cursors.Default
		Me.picBoy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picBoy.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picBoy.Image = CType(resources.GetObject("picBoy.Image"), System.Drawing.Image)
		Me.picBoy.Location = New System.Drawing.Point(516, 17)
		Me.picBoy.Name = "picBoy"
		Me.picBoy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picBoy.Size = New System.Drawing.Size(32, 32)
		Me.picBoy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picBoy.TabIndex = 6
		Me.picBoy.TabStop = False
		'
		'mskCode
		'
		Me.mskCode.BackColor = System.Drawing.SystemColors.Window
		Me.mskCode.BorderStyle = CType(1, Short)
		Me.mskCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCode.FontBold = False
		Me.mskCode.FontSize = CType(10, Short)
		Me.mskCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.mskCode.GEnabled = True
		Me.mskCode.Location = New System.Drawing.Point(70, 20)
		Me.mskCode.Mask = Nothing
		Me.mskCode.MaxLength = CType(5, Short)
		Me.mskCode.Name = "mskCode"
		Me.mskCode.PasswordChar = Nothing
		Me.mskCode.PromptInclude = False
		Me.mskCode.Size = New System.Drawing.Size(73, 23)
		Me.mskCode.TabIndex = 3
		Me.mskCode.UpperLower = False
		'
		'mskLabel
		'
		Me.mskLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskLabel.BackColor = System.Drawing.SystemColors.Window
		Me.mskLabel.BorderStyle = CType(1, Short)
		Me.mskLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskLabel.FontBold = False
		Me.mskLabel.FontSize = CType(10, Short)
		Me.mskLabel.GEnabled = True
		Me.mskLabel.Location = New System.Drawing.Point(210, 21)
		Me.mskLabel.Mask = Nothing
		Me.mskLabel.MaxLength = CType(32, Short)
		Me.mskLabel.Name = "mskLabel"
		Me.mskLabel.PasswordChar = Nothing
		Me.mskLabel.PromptInclude = False
		Me.mskLabel.Size = New System.Drawing.Size(290, 23)
		Me.mskLabel.TabIndex = 5
		Me.mskLabel.UpperLower = True
		'
		'lblLabel
		'
		Me.lblLabel.AutoSize = True
		Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
		Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.Location = New System.Drawing.Point(153, 25)
		Me.lblLabel.Name = "lblLabel"
		Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel.Size = New System.Drawing.Size(53, 16)
		Me.lblLabel.TabIndex = 4
		Me.lblLabel.Text = "&Libellé :"
		'
		'lblCode
		'
		Me.lblCode.AutoSize = True
		Me.lblCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCode.Location = New System.Drawing.Point(14, 25)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(46, 16)
		Me.lblCode.TabIndex = 1
		Me.lblCode.Text = "&Code :"
		'
		'lblCodeValue
		'
		Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCodeValue.Location = New System.Drawing.Point(67, 25)
		Me.lblCodeValue.Name = "lblCodeValue"
		Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeValue.Size = New System.Drawing.Size(77, 21)
		Me.lblCodeValue.TabIndex = 2
		Me.lblCodeValue.Text = "code"
		'
		'GComboCC
		'
		Me.GComboCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboCC.BackColor = System.Drawing.SystemColors.Window
		Me.GComboCC.BoundColumn = Nothing
		Me.GComboCC.BoundText = ""
		Me.GComboCC.DSN = Nothing
		Me.GComboCC.FontSize = CType(10, Short)
		Me.GComboCC.GEnabled = True
		Me.GComboCC.ListField = Nothing
		Me.GComboCC.Location = New System.Drawing.Point(187, 83)
		Me.GComboCC.Mask = Nothing
		Me.GComboCC.MaxLength = CType(5, Short)
		Me.GComboCC.Name = "GComboCC"
		Me.GComboCC.SelectedIndex = -1
		Me.GComboCC.Size = New System.Drawing.Size(359, 25)
		Me.GComboCC.SQL = Nothing
		Me.GComboCC.TabIndex = 8
		Me.GComboCC.Tabul = True
		Me.GComboCC.TextProportion = 0.18
		Me.GComboCC.UpperLower = False
		Me.GComboCC.VisibleText = True
		'
		'GComboGT
		'
		Me.GComboGT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
				Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboGT.BackColor = System.Drawing.SystemColors.Window
		Me.GComboGT.BoundColumn = Nothing
		Me.GComboGT.BoundText = ""
		Me.GComboGT.DSN = Nothing
		Me.GComboGT.FontSize = CType(10, Short)
		Me.GComboGT.GEnabled = True
		Me.GComboGT.ListField = Nothing
		Me.GComboGT.Location = New System.Drawing.Point(187, 120)
		Me.GComboGT.Mask = Nothing
		Me.GComboGT.MaxLength = CType(5, Short)
		Me.GComboGT.Name = "GComboGT"
		Me.GComboGT.SelectedIndex = -1
		Me.GComboGT.Size = New System.Drawing.Size(359, 25)
		Me.GComboGT.SQL = Nothing
		Me.GComboGT.TabIndex = 10
		Me.GComboGT.Tabul = True
		Me.GComboGT.TextProportion = 0.18
		Me.GComboGT.UpperLower = False
		Me.GComboGT.VisibleText = True
		'
		'lblGT
		'
		Me.lblGT.AutoSize = True
		Me.lblGT.BackColor = System.Drawing.SystemColors.Control
		Me.lblGT.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGT.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGT.Location = New System.Drawing.Point(12, 122)
		Me.lblGT.Name = "lblGT"
		Me.lblGT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGT.Size = New System.Drawing.Size(154, 16)
		Me.lblGT.TabIndex = 9
		Me.lblGT.Text = "Groupe de titre remisable"
		'
		'lblCC
		'
		Me.lblCC.AutoSize = True
		Me.lblCC.BackColor = System.Drawing.SystemColors.Control
		Me.lblCC.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCC.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCC.Location = New System.Drawing.Point(12, 86)
		Me.lblCC.Name = "lblCC"
		Me.lblCC.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCC.Size = New System.Drawing.Size(113, 16)
		Me.lblCC.TabIndex = 7
		Me.lblCC.Text = "Client en compte :"
		'
		'mdiManagementModel
		'
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(572, 382)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.fraValidity)
		Me.Controls.Add(Me.fraQuantity)
		Me.Controls.Add(Me.fraId)
		Me.Controls.Add(Me.GComboCC)
		Me.Controls.Add(Me.GComboGT)
		Me.Controls.Add(Me.lblGT)
		Me.Controls.Add(Me.lblCC)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(580, 416)
		Me.Name = "mdiManagementModel"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "mdiManagementModel"
		Me.fraValidity.ResumeLayout(False)
		Me.fraQuantity.ResumeLayout(False)
		Me.fraQuantity.PerformLayout()
		CType(Me.numMaxDiscountAmount, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.numDiscountRate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GEComboRound, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraId.ResumeLayout(False)
		Me.fraId.PerformLayout()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GComboGT, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents CheckSwallingCard As System.Windows.Forms.CheckBox
	Public WithEvents fraValidity As System.Windows.Forms.GroupBox
	Public WithEvents numMaxDiscountAmount As GXNumeric.GNumeric
	Public WithEvents chkMaxDiscountAmount As System.Windows.Forms.CheckBox
	Public WithEvents numDiscountRate As GXNumeric.GNumeric
	Public WithEvents GEComboRound As GXECombo.GECombo
	Public WithEvents lblRoundRule As System.Windows.Forms.Label
	Public WithEvents lblDiscountRate As System.Windows.Forms.Label
	Public WithEvents lblMaxDiscountAmount As System.Windows.Forms.Label
	Public WithEvents fraQuantity As System.Windows.Forms.GroupBox
	Public WithEvents picBoy As System.Windows.Forms.PictureBox
	Public WithEvents mskCode As GXMask.GMask
	Public WithEvents mskLabel As GXMask.GMask
	Public WithEvents lblLabel As System.Windows.Forms.Label
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents lblCodeValue As System.Windows.Forms.Label
	Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents GComboCC As GXCombo.GCombo
	Public WithEvents GComboGT As GXCombo.GCombo
	Public WithEvents lblGT As System.Windows.Forms.Label
	Public WithEvents lblCC As System.Windows.Forms.Label
#End Region
End Class
