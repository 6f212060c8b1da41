<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiManagementModel
#Region "Windows Form Designer generated code "	
	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiManagementModel))
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.fraId = New System.Windows.Forms.GroupBox
		Me.picBoy = New System.Windows.Forms.PictureBox
		Me.mskCode = New GXMask.GMask
		Me.mskLabel = New GXMask.GMask
		Me.lblLabel = New System.Windows.Forms.Label
		Me.lblCode = New System.Windows.Forms.Label
		Me.lblCodeValue = New System.Windows.Forms.Label
		Me.TabPageDebit = New System.Windows.Forms.TabPage
		Me.lblUnit = New System.Windows.Forms.Label
		Me.chkPercent = New System.Windows.Forms.CheckBox
		Me.lblPercent = New System.Windows.Forms.Label
		Me.numPercent = New GXNumeric.GNumeric
		Me.gComboDebitProduct = New GXComboBox.GComboBox()
		Me.gComboDebitProducts = New GXComboBox.GComboBox
		Me.lblMinDebitMiles = New System.Windows.Forms.Label
		Me.lblDebitProduct = New System.Windows.Forms.Label
		Me.lblMaxDebitMiles = New System.Windows.Forms.Label
		Me.numMinDebit = New GXNumeric.GNumeric
		Me.chkMaxDebit = New System.Windows.Forms.CheckBox
		Me.lblDebitProducts = New System.Windows.Forms.Label
		Me.lblMinDebit = New System.Windows.Forms.Label
		Me.chkMinDebit = New System.Windows.Forms.CheckBox
		Me.lblMaxDebit = New System.Windows.Forms.Label
		Me.numMaxDebit = New GXNumeric.GNumeric
		Me.TabPageCredit = New System.Windows.Forms.TabPage
		Me.lblInitialCreditMiles = New System.Windows.Forms.Label
		Me.numInitialCredit = New GXNumeric.GNumeric
		Me.lblInitialCredit = New System.Windows.Forms.Label
		Me.tableLayoutPanelPG = New System.Windows.Forms.TableLayoutPanel
		Me.lstInPG = New System.Windows.Forms.CheckedListBox
		Me.cmdOpen = New System.Windows.Forms.Button
		Me.cmdDeletePG = New System.Windows.Forms.Button
		Me.cmdAddPG = New System.Windows.Forms.Button
		Me.lstPG = New System.Windows.Forms.ListBox
		Me.panelInPG = New System.Windows.Forms.Panel
		Me.picture = New System.Windows.Forms.PictureBox
		Me.lblInPG = New System.Windows.Forms.Label
		Me.lblPG = New System.Windows.Forms.Label
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.fraId.SuspendLayout()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPageDebit.SuspendLayout()
		CType(Me.numPercent, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gComboDebitProduct, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gComboDebitProducts, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.numMinDebit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.numMaxDebit, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.TabPageCredit.SuspendLayout()
		CType(Me.numInitialCredit, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.tableLayoutPanelPG.SuspendLayout()
		Me.panelInPG.SuspendLayout()
		CType(Me.picture, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(713, 453)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "OK"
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
		Me.cmdCancel.Location = New System.Drawing.Point(799, 453)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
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
		Me.fraId.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraId.Location = New System.Drawing.Point(10, 2)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(870, 60)
		Me.fraId.TabIndex = 0
		Me.fraId.TabStop = False
		Me.fraId.Text = "Identification"
		'
		'picBoy
		'
		Me.picBoy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picBoy.Cursor = System.Windows.Forms.Cursors.Default
		Me.picBoy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picBoy.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picBoy.Image = CType(resources.GetObject("picBoy.Image"), System.Drawing.Image)
		Me.picBoy.Location = New System.Drawing.Point(830, 19)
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
		Me.mskCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCode.FontBold = False
		Me.mskCode.FontSize = CType(10, Short)
		Me.mskCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.mskCode.GEnabled = True
		Me.mskCode.Location = New System.Drawing.Point(70, 24)
		Me.mskCode.Mask = "AAAAA"
		Me.mskCode.MaxLength = CType(0, Short)
		Me.mskCode.Name = "mskCode"
		Me.mskCode.PasswordChar = ""
		Me.mskCode.PromptInclude = False
		Me.mskCode.Size = New System.Drawing.Size(73, 23)
		Me.mskCode.TabIndex = 2
		Me.mskCode.UpperLower = False
		'
		'mskLabel
		'
		Me.mskLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskLabel.BackColor = System.Drawing.SystemColors.Window
		Me.mskLabel.BorderStyle = CType(1, Short)
		Me.mskLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskLabel.FontBold = False
		Me.mskLabel.FontSize = CType(10, Short)
		Me.mskLabel.GEnabled = True
		Me.mskLabel.Location = New System.Drawing.Point(213, 24)
		Me.mskLabel.Mask = Nothing
		Me.mskLabel.MaxLength = CType(32, Short)
		Me.mskLabel.Name = "mskLabel"
		Me.mskLabel.PasswordChar = ""
		Me.mskLabel.PromptInclude = False
		Me.mskLabel.Size = New System.Drawing.Size(598, 23)
		Me.mskLabel.TabIndex = 4
		Me.mskLabel.UpperLower = True
		'
		'lblLabel
		'
		Me.lblLabel.AutoSize = True
		Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
		Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.Location = New System.Drawing.Point(153, 27)
		Me.lblLabel.Name = "lblLabel"
		Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel.Size = New System.Drawing.Size(43, 16)
		Me.lblLabel.TabIndex = 3
		Me.lblLabel.Text = "Label:"
		'
		'lblCode
		'
		Me.lblCode.AutoSize = True
		Me.lblCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCode.Location = New System.Drawing.Point(16, 27)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(46, 16)
		Me.lblCode.TabIndex = 0
		Me.lblCode.Text = "&Code :"
		'
		'lblCodeValue
		'
		Me.lblCodeValue.AutoSize = True
		Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCodeValue.Location = New System.Drawing.Point(63, 27)
		Me.lblCodeValue.Name = "lblCodeValue"
		Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeValue.Size = New System.Drawing.Size(74, 16)
		Me.lblCodeValue.TabIndex = 1
		Me.lblCodeValue.Text = "codevalue"
		'
		'TabPageDebit
		'
		Me.TabPageDebit.BackColor = System.Drawing.SystemColors.Control
		Me.TabPageDebit.Controls.Add(Me.lblUnit)
		Me.TabPageDebit.Controls.Add(Me.chkPercent)
		Me.TabPageDebit.Controls.Add(Me.lblPercent)
		Me.TabPageDebit.Controls.Add(Me.numPercent)
		Me.TabPageDebit.Controls.Add(Me.gComboDebitProduct)
		Me.TabPageDebit.Controls.Add(Me.gComboDebitProducts)
		Me.TabPageDebit.Controls.Add(Me.lblMinDebitMiles)
		Me.TabPageDebit.Controls.Add(Me.lblDebitProduct)
		Me.TabPageDebit.Controls.Add(Me.lblMaxDebitMiles)
		Me.TabPageDebit.Controls.Add(Me.numMinDebit)
		Me.TabPageDebit.Controls.Add(Me.chkMaxDebit)
		Me.TabPageDebit.Controls.Add(Me.lblDebitProducts)
		Me.TabPageDebit.Controls.Add(Me.lblMinDebit)
		Me.TabPageDebit.Controls.Add(Me.chkMinDebit)
		Me.TabPageDebit.Controls.Add(Me.lblMaxDebit)
		Me.TabPageDebit.Controls.Add(Me.numMaxDebit)
		Me.TabPageDebit.Location = New System.Drawing.Point(4, 22)
		Me.TabPageDebit.Name = "TabPageDebit"
		Me.TabPageDebit.Size = New System.Drawing.Size(862, 353)
		Me.TabPageDebit.TabIndex = 1
		Me.TabPageDebit.Text = "Debit"
		'
		'lblUnit
		'
		Me.lblUnit.AutoSize = True
		Me.lblUnit.Location = New System.Drawing.Point(555, 76)
		Me.lblUnit.Name = "lblUnit"
		Me.lblUnit.Size = New System.Drawing.Size(20, 16)
		Me.lblUnit.TabIndex = 15
		Me.lblUnit.Text = "%"
		Me.lblUnit.Visible = False
		'
		'chkPercent
		'
		Me.chkPercent.AutoSize = True
		Me.chkPercent.BackColor = System.Drawing.SystemColors.Control
		Me.chkPercent.Checked = True
		Me.chkPercent.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkPercent.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPercent.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPercent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPercent.Location = New System.Drawing.Point(295, 74)
		Me.chkPercent.Name = "chkPercent"
		Me.chkPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPercent.Size = New System.Drawing.Size(80, 20)
		Me.chkPercent.TabIndex = 13
		Me.chkPercent.Text = "Unlimited"
		Me.chkPercent.UseVisualStyleBackColor = False
		'
		'lblPercent
		'
		Me.lblPercent.AutoSize = True
		Me.lblPercent.BackColor = System.Drawing.SystemColors.Control
		Me.lblPercent.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPercent.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPercent.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPercent.Location = New System.Drawing.Point(12, 76)
		Me.lblPercent.Name = "lblPercent"
		Me.lblPercent.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPercent.Size = New System.Drawing.Size(152, 16)
		Me.lblPercent.TabIndex = 12
		Me.lblPercent.Text = "Max discount on product:"
		'
		'numPercent
		'
		Me.numPercent.BackColor = System.Drawing.SystemColors.Window
		Me.numPercent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.numPercent.FontSize = CType(10, Short)
		Me.numPercent.GAllowEmpty = False
		Me.numPercent.GEnabled = True
		Me.numPercent.Location = New System.Drawing.Point(465, 73)
		Me.numPercent.Name = "numPercent"
		Me.numPercent.Negative = False
		Me.numPercent.Size = New System.Drawing.Size(84, 23)
		Me.numPercent.TabIndex = 14
		Me.numPercent.ViewFormat = ""
		Me.numPercent.Visible = False
		'
		'gComboDebitProduct
		'
		Me.gComboDebitProduct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.gComboDebitProduct.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.gComboDebitProduct.FontSize = CType(10, Short)
		Me.gComboDebitProduct.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.gComboDebitProduct.GEnabled = True
		Me.gComboDebitProduct.Location = New System.Drawing.Point(295, 135)
		Me.gComboDebitProduct.Mask = Nothing
		Me.gComboDebitProduct.MaxLength = CType(0, Short)
		Me.gComboDebitProduct.Name = "gComboDebitProduct"
		Me.gComboDebitProduct.SelectedIndex = -1
		Me.gComboDebitProduct.SelectedItem = Nothing
		Me.gComboDebitProduct.Size = New System.Drawing.Size(554, 25)
		Me.gComboDebitProduct.TabIndex = 11
		Me.gComboDebitProduct.Tabul = True
		Me.gComboDebitProduct.TextProportion = 0.2
		Me.gComboDebitProduct.UpperLower = False
		Me.gComboDebitProduct.VisibleText = True
		'
		'gComboDebitProducts
		'
		Me.gComboDebitProducts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.gComboDebitProducts.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.gComboDebitProducts.FontSize = CType(10, Short)
		Me.gComboDebitProducts.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.gComboDebitProducts.GEnabled = True
		Me.gComboDebitProducts.Location = New System.Drawing.Point(295, 103)
		Me.gComboDebitProducts.Mask = Nothing
		Me.gComboDebitProducts.MaxLength = CType(0, Short)
		Me.gComboDebitProducts.Name = "gComboDebitProducts"
		Me.gComboDebitProducts.SelectedIndex = -1
		Me.gComboDebitProducts.SelectedItem = Nothing
		Me.gComboDebitProducts.Size = New System.Drawing.Size(554, 25)
		Me.gComboDebitProducts.TabIndex = 9
		Me.gComboDebitProducts.Tabul = True
		Me.gComboDebitProducts.TextProportion = 0.2
		Me.gComboDebitProducts.UpperLower = False
		Me.gComboDebitProducts.VisibleText = True
		'
		'lblMinDebitMiles
		'
		Me.lblMinDebitMiles.AutoSize = True
		Me.lblMinDebitMiles.BackColor = System.Drawing.SystemColors.Control
		Me.lblMinDebitMiles.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMinDebitMiles.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMinDebitMiles.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMinDebitMiles.Location = New System.Drawing.Point(555, 16)
		Me.lblMinDebitMiles.Name = "lblMinDebitMiles"
		Me.lblMinDebitMiles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMinDebitMiles.Size = New System.Drawing.Size(38, 16)
		Me.lblMinDebitMiles.TabIndex = 3
		Me.lblMinDebitMiles.Text = "miles"
		Me.lblMinDebitMiles.Visible = False
		'
		'lblDebitProduct
		'
		Me.lblDebitProduct.AutoSize = True
		Me.lblDebitProduct.BackColor = System.Drawing.SystemColors.Control
		Me.lblDebitProduct.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDebitProduct.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDebitProduct.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDebitProduct.Location = New System.Drawing.Point(12, 139)
		Me.lblDebitProduct.Name = "lblDebitProduct"
		Me.lblDebitProduct.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDebitProduct.Size = New System.Drawing.Size(56, 16)
		Me.lblDebitProduct.TabIndex = 10
		Me.lblDebitProduct.Text = "Product:"
		'
		'lblMaxDebitMiles
		'
		Me.lblMaxDebitMiles.AutoSize = True
		Me.lblMaxDebitMiles.BackColor = System.Drawing.SystemColors.Control
		Me.lblMaxDebitMiles.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMaxDebitMiles.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMaxDebitMiles.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMaxDebitMiles.Location = New System.Drawing.Point(555, 46)
		Me.lblMaxDebitMiles.Name = "lblMaxDebitMiles"
		Me.lblMaxDebitMiles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMaxDebitMiles.Size = New System.Drawing.Size(38, 16)
		Me.lblMaxDebitMiles.TabIndex = 7
		Me.lblMaxDebitMiles.Text = "miles"
		Me.lblMaxDebitMiles.Visible = False
		'
		'numMinDebit
		'
		Me.numMinDebit.BackColor = System.Drawing.SystemColors.Window
		Me.numMinDebit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.numMinDebit.FontSize = CType(10, Short)
		Me.numMinDebit.GAllowEmpty = False
		Me.numMinDebit.GEnabled = True
		Me.numMinDebit.Location = New System.Drawing.Point(465, 13)
		Me.numMinDebit.Name = "numMinDebit"
		Me.numMinDebit.Negative = False
		Me.numMinDebit.Size = New System.Drawing.Size(84, 23)
		Me.numMinDebit.TabIndex = 2
		Me.numMinDebit.ViewFormat = ""
		Me.numMinDebit.Visible = False
		'
		'chkMaxDebit
		'
		Me.chkMaxDebit.AutoSize = True
		Me.chkMaxDebit.BackColor = System.Drawing.SystemColors.Control
		Me.chkMaxDebit.Checked = True
		Me.chkMaxDebit.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMaxDebit.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkMaxDebit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMaxDebit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMaxDebit.Location = New System.Drawing.Point(295, 44)
		Me.chkMaxDebit.Name = "chkMaxDebit"
		Me.chkMaxDebit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkMaxDebit.Size = New System.Drawing.Size(80, 20)
		Me.chkMaxDebit.TabIndex = 5
		Me.chkMaxDebit.Text = "Unlimited"
		Me.chkMaxDebit.UseVisualStyleBackColor = False
		'
		'lblDebitProducts
		'
		Me.lblDebitProducts.AutoSize = True
		Me.lblDebitProducts.BackColor = System.Drawing.SystemColors.Control
		Me.lblDebitProducts.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDebitProducts.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDebitProducts.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDebitProducts.Location = New System.Drawing.Point(12, 107)
		Me.lblDebitProducts.Name = "lblDebitProducts"
		Me.lblDebitProducts.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDebitProducts.Size = New System.Drawing.Size(156, 16)
		Me.lblDebitProducts.TabIndex = 8
		Me.lblDebitProducts.Text = "Products Group For Debit:"
		'
		'lblMinDebit
		'
		Me.lblMinDebit.AutoSize = True
		Me.lblMinDebit.BackColor = System.Drawing.SystemColors.Control
		Me.lblMinDebit.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMinDebit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMinDebit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMinDebit.Location = New System.Drawing.Point(12, 16)
		Me.lblMinDebit.Name = "lblMinDebit"
		Me.lblMinDebit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMinDebit.Size = New System.Drawing.Size(143, 16)
		Me.lblMinDebit.TabIndex = 0
		Me.lblMinDebit.Text = "Minimum Miles for Use:"
		'
		'chkMinDebit
		'
		Me.chkMinDebit.AutoSize = True
		Me.chkMinDebit.BackColor = System.Drawing.SystemColors.Control
		Me.chkMinDebit.Checked = True
		Me.chkMinDebit.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkMinDebit.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkMinDebit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMinDebit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMinDebit.Location = New System.Drawing.Point(295, 14)
		Me.chkMinDebit.Name = "chkMinDebit"
		Me.chkMinDebit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkMinDebit.Size = New System.Drawing.Size(80, 20)
		Me.chkMinDebit.TabIndex = 1
		Me.chkMinDebit.Text = "Unlimited"
		Me.chkMinDebit.UseVisualStyleBackColor = False
		'
		'lblMaxDebit
		'
		Me.lblMaxDebit.AutoSize = True
		Me.lblMaxDebit.BackColor = System.Drawing.SystemColors.Control
		Me.lblMaxDebit.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMaxDebit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMaxDebit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMaxDebit.Location = New System.Drawing.Point(12, 46)
		Me.lblMaxDebit.Name = "lblMaxDebit"
		Me.lblMaxDebit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMaxDebit.Size = New System.Drawing.Size(162, 16)
		Me.lblMaxDebit.TabIndex = 4
		Me.lblMaxDebit.Text = "Maximum per Transaction:"
		'
		'numMaxDebit
		'
		Me.numMaxDebit.BackColor = System.Drawing.SystemColors.Window
		Me.numMaxDebit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.numMaxDebit.FontSize = CType(10, Short)
		Me.numMaxDebit.GAllowEmpty = False
		Me.numMaxDebit.GEnabled = True
		Me.numMaxDebit.Location = New System.Drawing.Point(465, 43)
		Me.numMaxDebit.Name = "numMaxDebit"
		Me.numMaxDebit.Negative = False
		Me.numMaxDebit.Size = New System.Drawing.Size(84, 23)
		Me.numMaxDebit.TabIndex = 6
		Me.numMaxDebit.ViewFormat = ""
		Me.numMaxDebit.Visible = False
		'
		'TabPageCredit
		'
		Me.TabPageCredit.BackColor = System.Drawing.SystemColors.Control
		Me.TabPageCredit.Controls.Add(Me.lblInitialCreditMiles)
		Me.TabPageCredit.Controls.Add(Me.numInitialCredit)
		Me.TabPageCredit.Controls.Add(Me.lblInitialCredit)
		Me.TabPageCredit.Controls.Add(Me.tableLayoutPanelPG)
		Me.TabPageCredit.Location = New System.Drawing.Point(4, 22)
		Me.TabPageCredit.Name = "TabPageCredit"
		Me.TabPageCredit.Size = New System.Drawing.Size(862, 353)
		Me.TabPageCredit.TabIndex = 0
		Me.TabPageCredit.Text = "Credit"
		'
		'lblInitialCreditMiles
		'
		Me.lblInitialCreditMiles.AutoSize = True
		Me.lblInitialCreditMiles.BackColor = System.Drawing.SystemColors.Control
		Me.lblInitialCreditMiles.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInitialCreditMiles.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInitialCreditMiles.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInitialCreditMiles.Location = New System.Drawing.Point(262, 9)
		Me.lblInitialCreditMiles.Name = "lblInitialCreditMiles"
		Me.lblInitialCreditMiles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInitialCreditMiles.Size = New System.Drawing.Size(38, 16)
		Me.lblInitialCreditMiles.TabIndex = 2
		Me.lblInitialCreditMiles.Text = "miles"
		'
		'numInitialCredit
		'
		Me.numInitialCredit.BackColor = System.Drawing.SystemColors.Window
		Me.numInitialCredit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.numInitialCredit.FontSize = CType(10, Short)
		Me.numInitialCredit.GAllowEmpty = False
		Me.numInitialCredit.GEnabled = True
		Me.numInitialCredit.Location = New System.Drawing.Point(172, 6)
		Me.numInitialCredit.Name = "numInitialCredit"
		Me.numInitialCredit.Negative = False
		Me.numInitialCredit.Size = New System.Drawing.Size(84, 23)
		Me.numInitialCredit.TabIndex = 1
		Me.numInitialCredit.ViewFormat = ""
		'
		'lblInitialCredit
		'
		Me.lblInitialCredit.AutoSize = True
		Me.lblInitialCredit.BackColor = System.Drawing.SystemColors.Control
		Me.lblInitialCredit.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInitialCredit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInitialCredit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInitialCredit.Location = New System.Drawing.Point(6, 9)
		Me.lblInitialCredit.Name = "lblInitialCredit"
		Me.lblInitialCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInitialCredit.Size = New System.Drawing.Size(82, 16)
		Me.lblInitialCredit.TabIndex = 0
		Me.lblInitialCredit.Text = "Initial Credit:"
		'
		'tableLayoutPanelPG
		'
		Me.tableLayoutPanelPG.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
		            Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.tableLayoutPanelPG.ColumnCount = 3
		Me.tableLayoutPanelPG.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tableLayoutPanelPG.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
		Me.tableLayoutPanelPG.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tableLayoutPanelPG.Controls.Add(Me.lstInPG, 2, 1)
		Me.tableLayoutPanelPG.Controls.Add(Me.cmdOpen, 2, 4)
		Me.tableLayoutPanelPG.Controls.Add(Me.cmdDeletePG, 1, 3)
		Me.tableLayoutPanelPG.Controls.Add(Me.cmdAddPG, 1, 1)
		Me.tableLayoutPanelPG.Controls.Add(Me.lstPG, 0, 1)
		Me.tableLayoutPanelPG.Controls.Add(Me.panelInPG, 2, 0)
		Me.tableLayoutPanelPG.Controls.Add(Me.lblPG, 0, 0)
		Me.tableLayoutPanelPG.Location = New System.Drawing.Point(3, 35)
		Me.tableLayoutPanelPG.Name = "tableLayoutPanelPG"
		Me.tableLayoutPanelPG.RowCount = 5
		Me.tableLayoutPanelPG.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
		Me.tableLayoutPanelPG.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tableLayoutPanelPG.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.tableLayoutPanelPG.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.tableLayoutPanelPG.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 33.0!))
		Me.tableLayoutPanelPG.Size = New System.Drawing.Size(860, 315)
		Me.tableLayoutPanelPG.TabIndex = 3
		'
		'lstInPG
		'
		Me.lstInPG.BackColor = System.Drawing.SystemColors.Window
		Me.lstInPG.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstInPG.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstInPG.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstInPG.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstInPG.IntegralHeight = False
		Me.lstInPG.Items.AddRange(New Object() {"lstInPG"})
		Me.lstInPG.Location = New System.Drawing.Point(453, 33)
		Me.lstInPG.Name = "lstInPG"
		Me.lstInPG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.tableLayoutPanelPG.SetRowSpan(Me.lstInPG, 3)
		Me.lstInPG.Size = New System.Drawing.Size(404, 246)
		Me.lstInPG.Sorted = True
		Me.lstInPG.TabIndex = 5
		'
		'cmdOpen
		'
		Me.cmdOpen.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOpen.Enabled = False
		Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOpen.Location = New System.Drawing.Point(599, 285)
		Me.cmdOpen.Name = "cmdOpen"
		Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOpen.Size = New System.Drawing.Size(112, 27)
		Me.cmdOpen.TabIndex = 6
		Me.cmdOpen.Text = "cmdOpen"
		Me.cmdOpen.UseVisualStyleBackColor = True
		'
		'cmdDeletePG
		'
		Me.cmdDeletePG.Anchor = System.Windows.Forms.AnchorStyles.Top
		Me.cmdDeletePG.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDeletePG.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDeletePG.Enabled = False
		Me.cmdDeletePG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDeletePG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDeletePG.Location = New System.Drawing.Point(413, 169)
		Me.cmdDeletePG.Name = "cmdDeletePG"
		Me.cmdDeletePG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDeletePG.Size = New System.Drawing.Size(34, 29)
		Me.cmdDeletePG.TabIndex = 3
		Me.cmdDeletePG.Text = "<"
		Me.cmdDeletePG.UseVisualStyleBackColor = True
		'
		'cmdAddPG
		'
		Me.cmdAddPG.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdAddPG.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAddPG.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAddPG.Enabled = False
		Me.cmdAddPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAddPG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAddPG.Location = New System.Drawing.Point(413, 114)
		Me.cmdAddPG.Name = "cmdAddPG"
		Me.cmdAddPG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAddPG.Size = New System.Drawing.Size(34, 29)
		Me.cmdAddPG.TabIndex = 2
		Me.cmdAddPG.Text = ">"
		Me.cmdAddPG.UseVisualStyleBackColor = True
		'
		'lstPG
		'
		Me.lstPG.BackColor = System.Drawing.SystemColors.Window
		Me.lstPG.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstPG.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstPG.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstPG.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstPG.IntegralHeight = False
		Me.lstPG.ItemHeight = 16
		Me.lstPG.Location = New System.Drawing.Point(3, 33)
		Me.lstPG.Name = "lstPG"
		Me.lstPG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.tableLayoutPanelPG.SetRowSpan(Me.lstPG, 3)
		Me.lstPG.Size = New System.Drawing.Size(404, 246)
		Me.lstPG.Sorted = True
		Me.lstPG.TabIndex = 1
		'
		'panelInPG
		'
		Me.panelInPG.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.panelInPG.Controls.Add(Me.picture)
		Me.panelInPG.Controls.Add(Me.lblInPG)
		Me.panelInPG.Location = New System.Drawing.Point(453, 3)
		Me.panelInPG.Name = "panelInPG"
		Me.panelInPG.Size = New System.Drawing.Size(404, 24)
		Me.panelInPG.TabIndex = 4
		'
		'picture
		'
		Me.picture.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.picture.Cursor = System.Windows.Forms.Cursors.Default
		Me.picture.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picture.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picture.Image = CType(resources.GetObject("picture.Image"), System.Drawing.Image)
		Me.picture.Location = New System.Drawing.Point(3, 3)
		Me.picture.Name = "picture"
		Me.picture.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picture.Size = New System.Drawing.Size(16, 16)
		Me.picture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picture.TabIndex = 35
		Me.picture.TabStop = False
		'
		'lblInPG
		'
		Me.lblInPG.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblInPG.AutoSize = True
		Me.lblInPG.BackColor = System.Drawing.SystemColors.Control
		Me.lblInPG.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInPG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInPG.Location = New System.Drawing.Point(25, 4)
		Me.lblInPG.Name = "lblInPG"
		Me.lblInPG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInPG.Size = New System.Drawing.Size(195, 16)
		Me.lblInPG.TabIndex = 0
		Me.lblInPG.Text = "Authorized Price Categories:"
		'
		'lblPG
		'
		Me.lblPG.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblPG.AutoSize = True
		Me.lblPG.BackColor = System.Drawing.SystemColors.Control
		Me.lblPG.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPG.Location = New System.Drawing.Point(3, 7)
		Me.lblPG.Name = "lblPG"
		Me.lblPG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPG.Size = New System.Drawing.Size(404, 16)
		Me.lblPG.TabIndex = 0
		Me.lblPG.Text = "Price Categories:"
		'
		'SSTab1
		'
		Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
		            Or System.Windows.Forms.AnchorStyles.Left) _
		            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SSTab1.Controls.Add(Me.TabPageCredit)
		Me.SSTab1.Controls.Add(Me.TabPageDebit)
		Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(10, 68)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(870, 379)
		Me.SSTab1.TabIndex = 1
		'
		'mdiManagementModel
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(889, 490)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.fraId)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(897, 524)
		Me.Name = "mdiManagementModel"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Miles Definition - New"
		Me.fraId.ResumeLayout(False)
		Me.fraId.PerformLayout()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPageDebit.ResumeLayout(False)
		Me.TabPageDebit.PerformLayout()
		CType(Me.numPercent, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gComboDebitProduct, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gComboDebitProducts, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.numMinDebit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.numMaxDebit, System.ComponentModel.ISupportInitialize).EndInit()
		Me.TabPageCredit.ResumeLayout(False)
		Me.TabPageCredit.PerformLayout()
		CType(Me.numInitialCredit, System.ComponentModel.ISupportInitialize).EndInit()
		Me.tableLayoutPanelPG.ResumeLayout(False)
		Me.tableLayoutPanelPG.PerformLayout()
		Me.panelInPG.ResumeLayout(False)
		Me.panelInPG.PerformLayout()
		CType(Me.picture, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me.ResumeLayout(False)
		
	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button

    Public WithEvents picBoy As System.Windows.Forms.PictureBox
    Public WithEvents mskLabel As GXMask.GMask
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents lblCodeValue As System.Windows.Forms.Label
    Public WithEvents fraId As System.Windows.Forms.GroupBox
    Public WithEvents TabPageDebit As System.Windows.Forms.TabPage
    Public WithEvents TabPageCredit As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents lblMinDebitMiles As System.Windows.Forms.Label
    Public WithEvents lblMaxDebitMiles As System.Windows.Forms.Label
    Public WithEvents numMinDebit As GXNumeric.GNumeric
    Public WithEvents chkMaxDebit As System.Windows.Forms.CheckBox
    Public WithEvents chkMinDebit As System.Windows.Forms.CheckBox
    Public WithEvents numMaxDebit As GXNumeric.GNumeric
    Public WithEvents lblMaxDebit As System.Windows.Forms.Label
    Public WithEvents lblMinDebit As System.Windows.Forms.Label
    Public WithEvents lblDebitProducts As System.Windows.Forms.Label
    Public WithEvents lblDebitProduct As System.Windows.Forms.Label
    Public WithEvents mskCode As GXMask.GMask
    Friend WithEvents tableLayoutPanelPG As System.Windows.Forms.TableLayoutPanel
    Public WithEvents lblPG As System.Windows.Forms.Label
    Public WithEvents cmdDeletePG As System.Windows.Forms.Button
    Public WithEvents cmdAddPG As System.Windows.Forms.Button
    Public WithEvents lstPG As System.Windows.Forms.ListBox
    Friend WithEvents panelInPG As System.Windows.Forms.Panel
    Public WithEvents picture As System.Windows.Forms.PictureBox
    Public WithEvents lblInPG As System.Windows.Forms.Label
    Public WithEvents gComboDebitProduct As GXComboBox.GComboBox
    Public WithEvents gComboDebitProducts As GXComboBox.GComboBox
    Public WithEvents lblInitialCredit As System.Windows.Forms.Label
    Public WithEvents lblInitialCreditMiles As System.Windows.Forms.Label
    Public WithEvents cmdOpen As System.Windows.Forms.Button
    Public WithEvents lstInPG As System.Windows.Forms.CheckedListBox
    Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Public WithEvents chkPercent As System.Windows.Forms.CheckBox
    Public WithEvents lblPercent As System.Windows.Forms.Label
    Public WithEvents numPercent As GXNumeric.GNumeric
    Public WithEvents numInitialCredit As GXNumeric.GNumeric
#End Region 
End Class
