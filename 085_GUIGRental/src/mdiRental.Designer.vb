Partial Class mdiRental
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
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(mdiRental))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.frmId = New System.Windows.Forms.GroupBox()
        Me.lblCodeCli = New System.Windows.Forms.Label()
        Me.lblArticleType = New System.Windows.Forms.Label()
        Me.lblCliCodeValue = New System.Windows.Forms.Label()
        Me.lblArticleTypeValue = New System.Windows.Forms.Label()
        Me.lblClientNamevalue = New System.Windows.Forms.Label()
        Me.lblClientName = New System.Windows.Forms.Label()
        Me.lblArticleCodevalue = New System.Windows.Forms.Label()
        Me.lblBadgeNumbervalue = New System.Windows.Forms.Label()
        Me.lblBadgeNumber = New System.Windows.Forms.Label()
        Me.lblArticleCode = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.frameExchange = New System.Windows.Forms.GroupBox()
        Me.lblNewExchangeCode = New System.Windows.Forms.Label()
        Me.lblOldExchangeCode = New System.Windows.Forms.Label()
        Me.lblNewArticle = New System.Windows.Forms.Label()
        Me.lblOldArticle = New System.Windows.Forms.Label()
        Me.frmReal = New System.Windows.Forms.GroupBox()
        Me.chkRealPayed = New System.Windows.Forms.CheckBox()
        Me.mskRealEndDate = New GXMask.GMask()
        Me.mskRealPrice = New GXMask.GMask()
        Me.mskRealDiscountRate = New GXMask.GMask()
        Me.lblRPrice = New System.Windows.Forms.Label()
        Me.lblREndDate = New System.Windows.Forms.Label()
        Me.lblRDiscountRate = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.frmEstimate = New System.Windows.Forms.GroupBox()
        Me.chkEstimatePayed = New System.Windows.Forms.CheckBox()
        Me.mskEstimateEndDate = New GXMask.GMask()
        Me.mskEstimatePrice = New GXMask.GMask()
        Me.mskEstimateDiscountrate = New GXMask.GMask()
        Me.lblEPrice = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblEDiscountRate = New System.Windows.Forms.Label()
        Me.lblEEndDate = New System.Windows.Forms.Label()
        Me.GEComboState = New GXECombo.GECombo()
        Me.chkCalculate = New System.Windows.Forms.CheckBox()
        Me.mskPackagePriceGroup = New GXMask.GMask()
        Me.mskStartDate = New GXMask.GMask()
        Me.lblPriceGroup = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblState = New System.Windows.Forms.Label()
        Me.frmId.SuspendLayout()
        Me.frameExchange.SuspendLayout()
        Me.frmReal.SuspendLayout()
        CType(Me.mskRealEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskRealPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskRealDiscountRate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmEstimate.SuspendLayout()
        CType(Me.mskEstimateEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEstimatePrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEstimateDiscountrate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GEComboState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPackagePriceGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frmId
        '
        Me.frmId.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.frmId.Controls.Add(Me.lblCodeCli)
        Me.frmId.Controls.Add(Me.lblArticleType)
        Me.frmId.Controls.Add(Me.lblCliCodeValue)
        Me.frmId.Controls.Add(Me.lblArticleTypeValue)
        Me.frmId.Controls.Add(Me.lblClientNamevalue)
        Me.frmId.Controls.Add(Me.lblClientName)
        Me.frmId.Controls.Add(Me.lblArticleCodevalue)
        Me.frmId.Controls.Add(Me.lblBadgeNumbervalue)
        Me.frmId.Controls.Add(Me.lblBadgeNumber)
        Me.frmId.Controls.Add(Me.lblArticleCode)
        Me.frmId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmId.Location = New System.Drawing.Point(8, 8)
        Me.frmId.Name = "frmId"
        Me.frmId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmId.Size = New System.Drawing.Size(521, 81)
        Me.frmId.TabIndex = 26
        Me.frmId.TabStop = False
        Me.frmId.Text = "Identification"
        '
        'lblCodeCli
        '
        Me.lblCodeCli.AutoSize = True
        Me.lblCodeCli.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodeCli.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodeCli.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodeCli.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCodeCli.Location = New System.Drawing.Point(8, 16)
        Me.lblCodeCli.Name = "lblCodeCli"
        Me.lblCodeCli.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodeCli.Size = New System.Drawing.Size(81, 19)
        Me.lblCodeCli.TabIndex = 42
        Me.lblCodeCli.Text = "Code Client :"
        '
        'lblArticleType
        '
        Me.lblArticleType.AutoSize = True
        Me.lblArticleType.BackColor = System.Drawing.SystemColors.Control
        Me.lblArticleType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArticleType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticleType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArticleType.Location = New System.Drawing.Point(8, 36)
        Me.lblArticleType.Name = "lblArticleType"
        Me.lblArticleType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArticleType.Size = New System.Drawing.Size(84, 19)
        Me.lblArticleType.TabIndex = 41
        Me.lblArticleType.Text = "Type Article :"
        '
        'lblCliCodeValue
        '
        Me.lblCliCodeValue.AutoSize = True
        Me.lblCliCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCliCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCliCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCliCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCliCodeValue.Location = New System.Drawing.Point(120, 16)
        Me.lblCliCodeValue.Name = "lblCliCodeValue"
        Me.lblCliCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCliCodeValue.Size = New System.Drawing.Size(65, 19)
        Me.lblCliCodeValue.TabIndex = 40
        Me.lblCliCodeValue.Text = "0000000"
        '
        'lblArticleTypeValue
        '
        Me.lblArticleTypeValue.AutoSize = True
        Me.lblArticleTypeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblArticleTypeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArticleTypeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticleTypeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblArticleTypeValue.Location = New System.Drawing.Point(120, 36)
        Me.lblArticleTypeValue.Name = "lblArticleTypeValue"
        Me.lblArticleTypeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArticleTypeValue.Size = New System.Drawing.Size(73, 19)
        Me.lblArticleTypeValue.TabIndex = 39
        Me.lblArticleTypeValue.Text = "00000000"
        '
        'lblClientNamevalue
        '
        Me.lblClientNamevalue.AutoSize = True
        Me.lblClientNamevalue.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientNamevalue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientNamevalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientNamevalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblClientNamevalue.Location = New System.Drawing.Point(368, 16)
        Me.lblClientNamevalue.Name = "lblClientNamevalue"
        Me.lblClientNamevalue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientNamevalue.Size = New System.Drawing.Size(125, 19)
        Me.lblClientNamevalue.TabIndex = 38
        Me.lblClientNamevalue.Text = "aaaaaaaaaaaaaaa"
        '
        'lblClientName
        '
        Me.lblClientName.AutoSize = True
        Me.lblClientName.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClientName.Location = New System.Drawing.Point(252, 16)
        Me.lblClientName.Name = "lblClientName"
        Me.lblClientName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientName.Size = New System.Drawing.Size(79, 19)
        Me.lblClientName.TabIndex = 37
        Me.lblClientName.Text = "Nom Client :"
        '
        'lblArticleCodevalue
        '
        Me.lblArticleCodevalue.AutoSize = True
        Me.lblArticleCodevalue.BackColor = System.Drawing.SystemColors.Control
        Me.lblArticleCodevalue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArticleCodevalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticleCodevalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblArticleCodevalue.Location = New System.Drawing.Point(368, 36)
        Me.lblArticleCodevalue.Name = "lblArticleCodevalue"
        Me.lblArticleCodevalue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArticleCodevalue.Size = New System.Drawing.Size(49, 19)
        Me.lblArticleCodevalue.TabIndex = 34
        Me.lblArticleCodevalue.Text = "Label2"
        '
        'lblBadgeNumbervalue
        '
        Me.lblBadgeNumbervalue.AutoSize = True
        Me.lblBadgeNumbervalue.BackColor = System.Drawing.SystemColors.Control
        Me.lblBadgeNumbervalue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBadgeNumbervalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBadgeNumbervalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblBadgeNumbervalue.Location = New System.Drawing.Point(120, 56)
        Me.lblBadgeNumbervalue.Name = "lblBadgeNumbervalue"
        Me.lblBadgeNumbervalue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBadgeNumbervalue.Size = New System.Drawing.Size(49, 19)
        Me.lblBadgeNumbervalue.TabIndex = 33
        Me.lblBadgeNumbervalue.Text = "Label2"
        '
        'lblBadgeNumber
        '
        Me.lblBadgeNumber.AutoSize = True
        Me.lblBadgeNumber.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.lblBadgeNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBadgeNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBadgeNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBadgeNumber.Location = New System.Drawing.Point(8, 56)
        Me.lblBadgeNumber.Name = "lblBadgeNumber"
        Me.lblBadgeNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBadgeNumber.Size = New System.Drawing.Size(84, 19)
        Me.lblBadgeNumber.TabIndex = 32
        Me.lblBadgeNumber.Text = "N°de badge :"
        '
        'lblArticleCode
        '
        Me.lblArticleCode.AutoSize = True
        Me.lblArticleCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblArticleCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArticleCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticleCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArticleCode.Location = New System.Drawing.Point(252, 36)
        Me.lblArticleCode.Name = "lblArticleCode"
        Me.lblArticleCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArticleCode.Size = New System.Drawing.Size(80, 19)
        Me.lblArticleCode.TabIndex = 27
        Me.lblArticleCode.Text = "Code Article "
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(340, 376)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(113, 33)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(92, 376)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(113, 33)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'frameExchange
        '
        Me.frameExchange.BackColor = System.Drawing.SystemColors.Control
        Me.frameExchange.Controls.Add(Me.lblNewExchangeCode)
        Me.frameExchange.Controls.Add(Me.lblOldExchangeCode)
        Me.frameExchange.Controls.Add(Me.lblNewArticle)
        Me.frameExchange.Controls.Add(Me.lblOldArticle)
        Me.frameExchange.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frameExchange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frameExchange.Location = New System.Drawing.Point(8, 292)
        Me.frameExchange.Name = "frameExchange"
        Me.frameExchange.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frameExchange.Size = New System.Drawing.Size(521, 49)
        Me.frameExchange.TabIndex = 24
        Me.frameExchange.TabStop = False
        Me.frameExchange.Text = "Frame3"
        '
        'lblNewExchangeCode
        '
        Me.lblNewExchangeCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblNewExchangeCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNewExchangeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewExchangeCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNewExchangeCode.Location = New System.Drawing.Point(368, 24)
        Me.lblNewExchangeCode.Name = "lblNewExchangeCode"
        Me.lblNewExchangeCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNewExchangeCode.Size = New System.Drawing.Size(129, 17)
        Me.lblNewExchangeCode.TabIndex = 36
        Me.lblNewExchangeCode.Text = "Label2"
        '
        'lblOldExchangeCode
        '
        Me.lblOldExchangeCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblOldExchangeCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOldExchangeCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldExchangeCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOldExchangeCode.Location = New System.Drawing.Point(112, 24)
        Me.lblOldExchangeCode.Name = "lblOldExchangeCode"
        Me.lblOldExchangeCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOldExchangeCode.Size = New System.Drawing.Size(121, 17)
        Me.lblOldExchangeCode.TabIndex = 35
        Me.lblOldExchangeCode.Text = "Label2"
        '
        'lblNewArticle
        '
        Me.lblNewArticle.BackColor = System.Drawing.SystemColors.Control
        Me.lblNewArticle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNewArticle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewArticle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNewArticle.Location = New System.Drawing.Point(272, 24)
        Me.lblNewArticle.Name = "lblNewArticle"
        Me.lblNewArticle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNewArticle.Size = New System.Drawing.Size(121, 17)
        Me.lblNewArticle.TabIndex = 29
        Me.lblNewArticle.Text = "Nouvel article :"
        '
        'lblOldArticle
        '
        Me.lblOldArticle.BackColor = System.Drawing.SystemColors.Control
        Me.lblOldArticle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOldArticle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOldArticle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOldArticle.Location = New System.Drawing.Point(8, 24)
        Me.lblOldArticle.Name = "lblOldArticle"
        Me.lblOldArticle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOldArticle.Size = New System.Drawing.Size(105, 17)
        Me.lblOldArticle.TabIndex = 28
        Me.lblOldArticle.Text = "Ancien article :"
        '
        'frmReal
        '
        Me.frmReal.BackColor = System.Drawing.SystemColors.InactiveBorder
        Me.frmReal.Controls.Add(Me.chkRealPayed)
        Me.frmReal.Controls.Add(Me.mskRealEndDate)
        Me.frmReal.Controls.Add(Me.mskRealPrice)
        Me.frmReal.Controls.Add(Me.mskRealDiscountRate)
        Me.frmReal.Controls.Add(Me.lblRPrice)
        Me.frmReal.Controls.Add(Me.lblREndDate)
        Me.frmReal.Controls.Add(Me.lblRDiscountRate)
        Me.frmReal.Controls.Add(Me.Label4)
        Me.frmReal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmReal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmReal.Location = New System.Drawing.Point(264, 152)
        Me.frmReal.Name = "frmReal"
        Me.frmReal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmReal.Size = New System.Drawing.Size(265, 137)
        Me.frmReal.TabIndex = 16
        Me.frmReal.TabStop = False
        Me.frmReal.Text = "reel"
        '
        'chkRealPayed
        '
        Me.chkRealPayed.BackColor = System.Drawing.SystemColors.Control
        Me.chkRealPayed.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRealPayed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRealPayed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRealPayed.Location = New System.Drawing.Point(112, 112)
        Me.chkRealPayed.Name = "chkRealPayed"
        Me.chkRealPayed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRealPayed.Size = New System.Drawing.Size(65, 17)
        Me.chkRealPayed.TabIndex = 23
        Me.chkRealPayed.Text = "Payé"
        '
        'mskRealEndDate
        '
        Me.mskRealEndDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskRealEndDate.BorderStyle = CType(1, Short)
        Me.mskRealEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskRealEndDate.FontSize = CType(10, Short)
        Me.mskRealEndDate.GEnabled = True
        Me.mskRealEndDate.Location = New System.Drawing.Point(112, 16)
        Me.mskRealEndDate.Mask = Nothing
        Me.mskRealEndDate.MaxLength = CType(0, Short)
        Me.mskRealEndDate.Name = "mskRealEndDate"
        Me.mskRealEndDate.PasswordChar = Nothing
        Me.mskRealEndDate.PromptInclude = False
        Me.mskRealEndDate.Size = New System.Drawing.Size(121, 23)
        Me.mskRealEndDate.TabIndex = 18
        Me.mskRealEndDate.UpperLower = True
        '
        'mskRealPrice
        '
        Me.mskRealPrice.BackColor = System.Drawing.SystemColors.Window
        Me.mskRealPrice.BorderStyle = CType(1, Short)
        Me.mskRealPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskRealPrice.FontSize = CType(10, Short)
        Me.mskRealPrice.GEnabled = True
        Me.mskRealPrice.Location = New System.Drawing.Point(112, 48)
        Me.mskRealPrice.Mask = Nothing
        Me.mskRealPrice.MaxLength = CType(0, Short)
        Me.mskRealPrice.Name = "mskRealPrice"
        Me.mskRealPrice.PasswordChar = Nothing
        Me.mskRealPrice.PromptInclude = False
        Me.mskRealPrice.Size = New System.Drawing.Size(97, 23)
        Me.mskRealPrice.TabIndex = 20
        Me.mskRealPrice.UpperLower = True
        '
        'mskRealDiscountRate
        '
        Me.mskRealDiscountRate.BackColor = System.Drawing.SystemColors.Window
        Me.mskRealDiscountRate.BorderStyle = CType(1, Short)
        Me.mskRealDiscountRate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskRealDiscountRate.FontSize = CType(10, Short)
        Me.mskRealDiscountRate.GEnabled = True
        Me.mskRealDiscountRate.Location = New System.Drawing.Point(112, 84)
        Me.mskRealDiscountRate.Mask = Nothing
        Me.mskRealDiscountRate.MaxLength = CType(0, Short)
        Me.mskRealDiscountRate.Name = "mskRealDiscountRate"
        Me.mskRealDiscountRate.PasswordChar = Nothing
        Me.mskRealDiscountRate.PromptInclude = False
        Me.mskRealDiscountRate.Size = New System.Drawing.Size(49, 23)
        Me.mskRealDiscountRate.TabIndex = 22
        Me.mskRealDiscountRate.UpperLower = True
        '
        'lblRPrice
        '
        Me.lblRPrice.BackColor = System.Drawing.SystemColors.Control
        Me.lblRPrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRPrice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRPrice.Location = New System.Drawing.Point(8, 52)
        Me.lblRPrice.Name = "lblRPrice"
        Me.lblRPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRPrice.Size = New System.Drawing.Size(105, 17)
        Me.lblRPrice.TabIndex = 19
        Me.lblRPrice.Text = "Prix :"
        '
        'lblREndDate
        '
        Me.lblREndDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblREndDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblREndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblREndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblREndDate.Location = New System.Drawing.Point(8, 20)
        Me.lblREndDate.Name = "lblREndDate"
        Me.lblREndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblREndDate.Size = New System.Drawing.Size(105, 17)
        Me.lblREndDate.TabIndex = 17
        Me.lblREndDate.Text = "Date de fin :"
        '
        'lblRDiscountRate
        '
        Me.lblRDiscountRate.BackColor = System.Drawing.SystemColors.Control
        Me.lblRDiscountRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRDiscountRate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRDiscountRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRDiscountRate.Location = New System.Drawing.Point(8, 88)
        Me.lblRDiscountRate.Name = "lblRDiscountRate"
        Me.lblRDiscountRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRDiscountRate.Size = New System.Drawing.Size(105, 17)
        Me.lblRDiscountRate.TabIndex = 21
        Me.lblRDiscountRate.Text = "Taux de remise :"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(168, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(17, 17)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "%"
        '
        'frmEstimate
        '
        Me.frmEstimate.BackColor = System.Drawing.SystemColors.Control
        Me.frmEstimate.Controls.Add(Me.chkEstimatePayed)
        Me.frmEstimate.Controls.Add(Me.mskEstimateEndDate)
        Me.frmEstimate.Controls.Add(Me.mskEstimatePrice)
        Me.frmEstimate.Controls.Add(Me.mskEstimateDiscountrate)
        Me.frmEstimate.Controls.Add(Me.lblEPrice)
        Me.frmEstimate.Controls.Add(Me.Label1)
        Me.frmEstimate.Controls.Add(Me.lblEDiscountRate)
        Me.frmEstimate.Controls.Add(Me.lblEEndDate)
        Me.frmEstimate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmEstimate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmEstimate.Location = New System.Drawing.Point(8, 152)
        Me.frmEstimate.Name = "frmEstimate"
        Me.frmEstimate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmEstimate.Size = New System.Drawing.Size(241, 137)
        Me.frmEstimate.TabIndex = 8
        Me.frmEstimate.TabStop = False
        Me.frmEstimate.Text = "estime"
        '
        'chkEstimatePayed
        '
        Me.chkEstimatePayed.BackColor = System.Drawing.SystemColors.Control
        Me.chkEstimatePayed.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEstimatePayed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEstimatePayed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEstimatePayed.Location = New System.Drawing.Point(112, 112)
        Me.chkEstimatePayed.Name = "chkEstimatePayed"
        Me.chkEstimatePayed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEstimatePayed.Size = New System.Drawing.Size(65, 17)
        Me.chkEstimatePayed.TabIndex = 15
        Me.chkEstimatePayed.Text = "Payé"
        '
        'mskEstimateEndDate
        '
        Me.mskEstimateEndDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskEstimateEndDate.BorderStyle = CType(1, Short)
        Me.mskEstimateEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEstimateEndDate.FontSize = CType(10, Short)
        Me.mskEstimateEndDate.GEnabled = True
        Me.mskEstimateEndDate.Location = New System.Drawing.Point(112, 16)
        Me.mskEstimateEndDate.Mask = Nothing
        Me.mskEstimateEndDate.MaxLength = CType(0, Short)
        Me.mskEstimateEndDate.Name = "mskEstimateEndDate"
        Me.mskEstimateEndDate.PasswordChar = Nothing
        Me.mskEstimateEndDate.PromptInclude = False
        Me.mskEstimateEndDate.Size = New System.Drawing.Size(121, 23)
        Me.mskEstimateEndDate.TabIndex = 10
        Me.mskEstimateEndDate.UpperLower = True
        '
        'mskEstimatePrice
        '
        Me.mskEstimatePrice.BackColor = System.Drawing.SystemColors.Window
        Me.mskEstimatePrice.BorderStyle = CType(1, Short)
        Me.mskEstimatePrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEstimatePrice.FontSize = CType(10, Short)
        Me.mskEstimatePrice.GEnabled = True
        Me.mskEstimatePrice.Location = New System.Drawing.Point(112, 48)
        Me.mskEstimatePrice.Mask = Nothing
        Me.mskEstimatePrice.MaxLength = CType(0, Short)
        Me.mskEstimatePrice.Name = "mskEstimatePrice"
        Me.mskEstimatePrice.PasswordChar = Nothing
        Me.mskEstimatePrice.PromptInclude = False
        Me.mskEstimatePrice.Size = New System.Drawing.Size(97, 23)
        Me.mskEstimatePrice.TabIndex = 12
        Me.mskEstimatePrice.UpperLower = True
        '
        'mskEstimateDiscountrate
        '
        Me.mskEstimateDiscountrate.BackColor = System.Drawing.SystemColors.Window
        Me.mskEstimateDiscountrate.BorderStyle = CType(1, Short)
        Me.mskEstimateDiscountrate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEstimateDiscountrate.FontSize = CType(10, Short)
        Me.mskEstimateDiscountrate.GEnabled = True
        Me.mskEstimateDiscountrate.Location = New System.Drawing.Point(112, 84)
        Me.mskEstimateDiscountrate.Mask = Nothing
        Me.mskEstimateDiscountrate.MaxLength = CType(0, Short)
        Me.mskEstimateDiscountrate.Name = "mskEstimateDiscountrate"
        Me.mskEstimateDiscountrate.PasswordChar = Nothing
        Me.mskEstimateDiscountrate.PromptInclude = False
        Me.mskEstimateDiscountrate.Size = New System.Drawing.Size(49, 23)
        Me.mskEstimateDiscountrate.TabIndex = 14
        Me.mskEstimateDiscountrate.UpperLower = True
        '
        'lblEPrice
        '
        Me.lblEPrice.BackColor = System.Drawing.SystemColors.Control
        Me.lblEPrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEPrice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEPrice.Location = New System.Drawing.Point(8, 52)
        Me.lblEPrice.Name = "lblEPrice"
        Me.lblEPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEPrice.Size = New System.Drawing.Size(105, 17)
        Me.lblEPrice.TabIndex = 11
        Me.lblEPrice.Text = "Prix :"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(168, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(17, 17)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "%"
        '
        'lblEDiscountRate
        '
        Me.lblEDiscountRate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEDiscountRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEDiscountRate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEDiscountRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEDiscountRate.Location = New System.Drawing.Point(8, 88)
        Me.lblEDiscountRate.Name = "lblEDiscountRate"
        Me.lblEDiscountRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEDiscountRate.Size = New System.Drawing.Size(105, 17)
        Me.lblEDiscountRate.TabIndex = 13
        Me.lblEDiscountRate.Text = "Taux de remise :"
        '
        'lblEEndDate
        '
        Me.lblEEndDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEEndDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEEndDate.Location = New System.Drawing.Point(8, 20)
        Me.lblEEndDate.Name = "lblEEndDate"
        Me.lblEEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEEndDate.Size = New System.Drawing.Size(105, 17)
        Me.lblEEndDate.TabIndex = 9
        Me.lblEEndDate.Text = "Date de fin :"
        '
        'GEComboState
        '
        Me.GEComboState.BoundText = Nothing
        Me.GEComboState.DatabaseName = Nothing
        Me.GEComboState.Domain = "0"
        Me.GEComboState.EmptyAllowed = False
        Me.GEComboState.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GEComboState.FontSize = 10
        Me.GEComboState.GEnabled = True
        Me.GEComboState.Language = Nothing
        Me.GEComboState.Location = New System.Drawing.Point(312, 96)
        Me.GEComboState.Name = "GEComboState"
        Me.GEComboState.Size = New System.Drawing.Size(217, 23)
        Me.GEComboState.TabIndex = 5
        '
        'chkCalculate
        '
        Me.chkCalculate.BackColor = System.Drawing.SystemColors.Control
        Me.chkCalculate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCalculate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCalculate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCalculate.Location = New System.Drawing.Point(12, 352)
        Me.chkCalculate.Name = "chkCalculate"
        Me.chkCalculate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCalculate.Size = New System.Drawing.Size(113, 17)
        Me.chkCalculate.TabIndex = 25
        Me.chkCalculate.Text = "Calculé"
        '
        'mskPackagePriceGroup
        '
        Me.mskPackagePriceGroup.BackColor = System.Drawing.SystemColors.Window
        Me.mskPackagePriceGroup.BorderStyle = CType(1, Short)
        Me.mskPackagePriceGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPackagePriceGroup.FontSize = CType(10, Short)
        Me.mskPackagePriceGroup.GEnabled = True
        Me.mskPackagePriceGroup.Location = New System.Drawing.Point(120, 124)
        Me.mskPackagePriceGroup.Mask = Nothing
        Me.mskPackagePriceGroup.MaxLength = CType(0, Short)
        Me.mskPackagePriceGroup.Name = "mskPackagePriceGroup"
        Me.mskPackagePriceGroup.PasswordChar = Nothing
        Me.mskPackagePriceGroup.PromptInclude = False
        Me.mskPackagePriceGroup.Size = New System.Drawing.Size(121, 23)
        Me.mskPackagePriceGroup.TabIndex = 7
        Me.mskPackagePriceGroup.UpperLower = True
        '
        'mskStartDate
        '
        Me.mskStartDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskStartDate.BorderStyle = CType(1, Short)
        Me.mskStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskStartDate.FontSize = CType(10, Short)
        Me.mskStartDate.GEnabled = True
        Me.mskStartDate.Location = New System.Drawing.Point(120, 96)
        Me.mskStartDate.Mask = Nothing
        Me.mskStartDate.MaxLength = CType(0, Short)
        Me.mskStartDate.Name = "mskStartDate"
        Me.mskStartDate.PasswordChar = Nothing
        Me.mskStartDate.PromptInclude = False
        Me.mskStartDate.Size = New System.Drawing.Size(121, 23)
        Me.mskStartDate.TabIndex = 3
        Me.mskStartDate.UpperLower = True
        '
        'lblPriceGroup
        '
        Me.lblPriceGroup.AutoSize = True
        Me.lblPriceGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblPriceGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPriceGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPriceGroup.Location = New System.Drawing.Point(12, 128)
        Me.lblPriceGroup.Name = "lblPriceGroup"
        Me.lblPriceGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPriceGroup.Size = New System.Drawing.Size(106, 19)
        Me.lblPriceGroup.TabIndex = 6
        Me.lblPriceGroup.Text = "Groupe tarifaire :"
        '
        'lblStartDate
        '
        Me.lblStartDate.AutoSize = True
        Me.lblStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartDate.Location = New System.Drawing.Point(12, 100)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDate.Size = New System.Drawing.Size(98, 19)
        Me.lblStartDate.TabIndex = 2
        Me.lblStartDate.Text = "Date de debut :"
        '
        'lblState
        '
        Me.lblState.AutoSize = True
        Me.lblState.BackColor = System.Drawing.SystemColors.Control
        Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblState.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblState.Location = New System.Drawing.Point(260, 100)
        Me.lblState.Name = "lblState"
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblState.Size = New System.Drawing.Size(49, 19)
        Me.lblState.TabIndex = 4
        Me.lblState.Text = "Statut :"
        '
        'mdiRental
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(537, 416)
        Me.Controls.Add(Me.frmId)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.frameExchange)
        Me.Controls.Add(Me.frmReal)
        Me.Controls.Add(Me.frmEstimate)
        Me.Controls.Add(Me.GEComboState)
        Me.Controls.Add(Me.chkCalculate)
        Me.Controls.Add(Me.mskPackagePriceGroup)
        Me.Controls.Add(Me.mskStartDate)
        Me.Controls.Add(Me.lblPriceGroup)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.lblState)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mdiRental"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiRental"
        Me.frmId.ResumeLayout(False)
        Me.frameExchange.ResumeLayout(False)
        Me.frmReal.ResumeLayout(False)
        CType(Me.mskRealEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskRealPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskRealDiscountRate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmEstimate.ResumeLayout(False)
        CType(Me.mskEstimateEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEstimatePrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEstimateDiscountrate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GEComboState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPackagePriceGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskStartDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
    Public WithEvents lblCodeCli As System.Windows.Forms.Label
    Public WithEvents lblArticleType As System.Windows.Forms.Label
    Public WithEvents lblCliCodeValue As System.Windows.Forms.Label
    Public WithEvents lblArticleTypeValue As System.Windows.Forms.Label
    Public WithEvents lblClientNamevalue As System.Windows.Forms.Label
    Public WithEvents lblClientName As System.Windows.Forms.Label
    Public WithEvents lblArticleCodevalue As System.Windows.Forms.Label
    Public WithEvents lblBadgeNumbervalue As System.Windows.Forms.Label
    Public WithEvents lblBadgeNumber As System.Windows.Forms.Label
    Public WithEvents lblArticleCode As System.Windows.Forms.Label
    Public WithEvents frmId As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lblNewExchangeCode As System.Windows.Forms.Label
    Public WithEvents lblOldExchangeCode As System.Windows.Forms.Label
    Public WithEvents lblNewArticle As System.Windows.Forms.Label
    Public WithEvents lblOldArticle As System.Windows.Forms.Label
    Public WithEvents frameExchange As System.Windows.Forms.GroupBox
    Public WithEvents chkRealPayed As System.Windows.Forms.CheckBox
    Public WithEvents mskRealEndDate As GXMask.GMask
    Public WithEvents mskRealPrice As GXMask.GMask
    Public WithEvents mskRealDiscountRate As GXMask.GMask
    Public WithEvents lblRPrice As System.Windows.Forms.Label
    Public WithEvents lblREndDate As System.Windows.Forms.Label
    Public WithEvents lblRDiscountRate As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents frmReal As System.Windows.Forms.GroupBox
    Public WithEvents chkEstimatePayed As System.Windows.Forms.CheckBox
    Public WithEvents mskEstimateEndDate As GXMask.GMask
    Public WithEvents mskEstimatePrice As GXMask.GMask
    Public WithEvents mskEstimateDiscountrate As GXMask.GMask
    Public WithEvents lblEPrice As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblEDiscountRate As System.Windows.Forms.Label
    Public WithEvents lblEEndDate As System.Windows.Forms.Label
    Public WithEvents frmEstimate As System.Windows.Forms.GroupBox
    Public WithEvents GEComboState As GXECombo.GECombo
    Public WithEvents chkCalculate As System.Windows.Forms.CheckBox
    Public WithEvents mskPackagePriceGroup As GXMask.GMask
    Public WithEvents mskStartDate As GXMask.GMask
    Public WithEvents lblPriceGroup As System.Windows.Forms.Label
    Public WithEvents lblStartDate As System.Windows.Forms.Label
    Public WithEvents lblState As System.Windows.Forms.Label
    Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region 
End Class
