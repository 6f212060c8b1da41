<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiInvoice
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiInvoice))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdPrint = New System.Windows.Forms.Button
		Me.cmdValid = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.FraPer = New System.Windows.Forms.GroupBox
		Me.mskDateDeb = New GXMask.GMask
		Me.mskDateEnd = New GXMask.GMask
		Me.lblDeb = New System.Windows.Forms.Label
		Me.lblEnd = New System.Windows.Forms.Label
		Me.FraAmount = New System.Windows.Forms.GroupBox
		Me.cmdRefresh = New System.Windows.Forms.Button
		Me.lblAmount = New System.Windows.Forms.Label
		Me.lblAmountEuro = New System.Windows.Forms.Label
		Me.fraId = New System.Windows.Forms.GroupBox
		Me.picControl = New System.Windows.Forms.PictureBox
		Me.lblGroupValue = New System.Windows.Forms.Label
		Me.lblCustvalue = New System.Windows.Forms.Label
		Me.lblGroup = New System.Windows.Forms.Label
		Me.lblCustomer = New System.Windows.Forms.Label
		Me.lblCode = New System.Windows.Forms.Label
		Me.lblCodeValue = New System.Windows.Forms.Label
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.lblComment = New System.Windows.Forms.Label
		Me.lblRef = New System.Windows.Forms.Label
		Me.lblEdit = New System.Windows.Forms.Label
		Me.mskComment = New GXMask.GMask
		Me.mskRef = New GXMask.GMask
		Me.Frato = New System.Windows.Forms.GroupBox
		Me.lblInvoiceTotal = New System.Windows.Forms.Label
		Me.lblPaymentTotal = New System.Windows.Forms.Label
		Me.lblPaymentTotalLbl = New System.Windows.Forms.Label
		Me.lblInvoiceTotalLbl = New System.Windows.Forms.Label
		Me.FraDetail = New System.Windows.Forms.GroupBox
		Me.chkTotal = New System.Windows.Forms.CheckBox
		Me.optRef = New System.Windows.Forms.RadioButton
		Me.optDate = New System.Windows.Forms.RadioButton
		Me.OptVoucher = New System.Windows.Forms.RadioButton
		Me.FraDate = New System.Windows.Forms.GroupBox
		Me.mskFacDate = New GXMask.GMask
		Me.lblPayDateV = New System.Windows.Forms.Label
		Me.lblFacDate = New System.Windows.Forms.Label
		Me.lblCreatedate = New System.Windows.Forms.Label
		Me.lblCreatedatevalue = New System.Windows.Forms.Label
		Me.lblPayDate = New System.Windows.Forms.Label
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.ListID = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.fraLabel = New System.Windows.Forms.GroupBox
		Me.chkMoreInfo = New System.Windows.Forms.CheckBox
		Me.chkPriceGroup = New System.Windows.Forms.CheckBox
		Me.lblTaxValue = New System.Windows.Forms.Label
		Me.lblTHValue = New System.Windows.Forms.Label
		Me.lblTTCValue = New System.Windows.Forms.Label
		Me.lblTTC = New System.Windows.Forms.Label
		Me.lblTVA = New System.Windows.Forms.Label
		Me.lblTH = New System.Windows.Forms.Label
		Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
		Me.ListSP = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.chkSaveSaleAmount = New System.Windows.Forms.CheckBox
		Me.mskSalePay = New GXNumeric.GNumeric
		Me.lblTermValue = New System.Windows.Forms.Label
		Me.lblTerm = New System.Windows.Forms.Label
		Me.lblTTSP = New System.Windows.Forms.Label
		Me.lblSalePayValue = New System.Windows.Forms.Label
		Me.lblSalePay = New System.Windows.Forms.Label
		Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage
		Me.FraPartialPay = New System.Windows.Forms.GroupBox
		Me.mskPartialPay = New GXNumeric.GNumeric
		Me.mskPartialPayCom = New GXMask.GMask
		Me.lblPartialPay = New System.Windows.Forms.Label
		Me.lblPartialPayCom = New System.Windows.Forms.Label
		Me.FraExtraD = New System.Windows.Forms.GroupBox
		Me.mskExtraD = New GXNumeric.GNumeric
		Me.mskExtraCom = New GXMask.GMask
		Me.lblExtraCom = New System.Windows.Forms.Label
		Me.lblExtraD = New System.Windows.Forms.Label
		Me.FraPer.SuspendLayout()
		CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FraAmount.SuspendLayout()
		Me.fraId.SuspendLayout()
		CType(Me.picControl, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		CType(Me.mskComment, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskRef, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frato.SuspendLayout()
		Me.FraDetail.SuspendLayout()
		Me.FraDate.SuspendLayout()
		CType(Me.mskFacDate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage1.SuspendLayout()
		CType(Me.ListID, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraLabel.SuspendLayout()
		Me._SSTab1_TabPage2.SuspendLayout()
		CType(Me.ListSP, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskSalePay, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage3.SuspendLayout()
		Me.FraPartialPay.SuspendLayout()
		CType(Me.mskPartialPay, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskPartialPayCom, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FraExtraD.SuspendLayout()
		CType(Me.mskExtraD, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskExtraCom, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdPrint
		'
		Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrint.Location = New System.Drawing.Point(617, 423)
		Me.cmdPrint.Name = "cmdPrint"
		Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrint.Size = New System.Drawing.Size(80, 27)
		Me.cmdPrint.TabIndex = 27
		Me.cmdPrint.Text = "cmdPrint"
		Me.cmdPrint.UseVisualStyleBackColor = True
		'
		'cmdValid
		'
		Me.cmdValid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdValid.BackColor = System.Drawing.SystemColors.Control
		Me.cmdValid.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdValid.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdValid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdValid.Image = CType(resources.GetObject("cmdValid.Image"), System.Drawing.Image)
		Me.cmdValid.Location = New System.Drawing.Point(445, 423)
		Me.cmdValid.Name = "cmdValid"
		Me.cmdValid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdValid.Size = New System.Drawing.Size(80, 27)
		Me.cmdValid.TabIndex = 26
		Me.cmdValid.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.cmdValid.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(531, 423)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 25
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
		Me.cmdCancel.Location = New System.Drawing.Point(703, 423)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 28
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'FraPer
		'
		Me.FraPer.BackColor = System.Drawing.SystemColors.Control
		Me.FraPer.Controls.Add(Me.mskDateDeb)
		Me.FraPer.Controls.Add(Me.mskDateEnd)
		Me.FraPer.Controls.Add(Me.lblDeb)
		Me.FraPer.Controls.Add(Me.lblEnd)
		Me.FraPer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraPer.Location = New System.Drawing.Point(7, 51)
		Me.FraPer.Name = "FraPer"
		Me.FraPer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraPer.Size = New System.Drawing.Size(406, 50)
		Me.FraPer.TabIndex = 33
		Me.FraPer.TabStop = False
		Me.FraPer.Text = "Période de facturation"
		Me.FraPer.UseCompatibleTextRendering = True
		'
		'mskDateDeb
		'
		Me.mskDateDeb.BackColor = System.Drawing.SystemColors.Window
		Me.mskDateDeb.BorderStyle = CType(1, Short)
		Me.mskDateDeb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDateDeb.FontBold = False
		Me.mskDateDeb.FontSize = CType(10, Short)
		Me.mskDateDeb.GEnabled = False
		Me.mskDateDeb.Location = New System.Drawing.Point(96, 20)
		Me.mskDateDeb.Mask = "##/##/####"
		Me.mskDateDeb.MaxLength = CType(0, Short)
		Me.mskDateDeb.Name = "mskDateDeb"
		Me.mskDateDeb.PasswordChar = Nothing
		Me.mskDateDeb.PromptInclude = True
		Me.mskDateDeb.Size = New System.Drawing.Size(109, 23)
		Me.mskDateDeb.TabIndex = 34
		Me.mskDateDeb.UpperLower = True
		'
		'mskDateEnd
		'
		Me.mskDateEnd.BackColor = System.Drawing.SystemColors.Window
		Me.mskDateEnd.BorderStyle = CType(1, Short)
		Me.mskDateEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDateEnd.FontBold = False
		Me.mskDateEnd.FontSize = CType(10, Short)
		Me.mskDateEnd.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.mskDateEnd.GEnabled = True
		Me.mskDateEnd.Location = New System.Drawing.Point(260, 20)
		Me.mskDateEnd.Mask = "##/##/####"
		Me.mskDateEnd.MaxLength = CType(0, Short)
		Me.mskDateEnd.Name = "mskDateEnd"
		Me.mskDateEnd.PasswordChar = Nothing
		Me.mskDateEnd.PromptInclude = True
		Me.mskDateEnd.Size = New System.Drawing.Size(109, 23)
		Me.mskDateEnd.TabIndex = 0
		Me.mskDateEnd.UpperLower = True
		'
		'lblDeb
		'
		Me.lblDeb.AutoSize = True
		Me.lblDeb.BackColor = System.Drawing.SystemColors.Control
		Me.lblDeb.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDeb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDeb.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDeb.Location = New System.Drawing.Point(41, 24)
		Me.lblDeb.Name = "lblDeb"
		Me.lblDeb.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDeb.Size = New System.Drawing.Size(50, 16)
		Me.lblDeb.TabIndex = 36
		Me.lblDeb.Text = "Début :"
		'
		'lblEnd
		'
		Me.lblEnd.AutoSize = True
		Me.lblEnd.BackColor = System.Drawing.SystemColors.Control
		Me.lblEnd.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEnd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEnd.Location = New System.Drawing.Point(218, 24)
		Me.lblEnd.Name = "lblEnd"
		Me.lblEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEnd.Size = New System.Drawing.Size(34, 16)
		Me.lblEnd.TabIndex = 35
		Me.lblEnd.Text = "Fin :"
		'
		'FraAmount
		'
		Me.FraAmount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FraAmount.BackColor = System.Drawing.SystemColors.Control
		Me.FraAmount.Controls.Add(Me.cmdRefresh)
		Me.FraAmount.Controls.Add(Me.lblAmount)
		Me.FraAmount.Controls.Add(Me.lblAmountEuro)
		Me.FraAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.FraAmount.Location = New System.Drawing.Point(424, 51)
		Me.FraAmount.Name = "FraAmount"
		Me.FraAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraAmount.Size = New System.Drawing.Size(360, 50)
		Me.FraAmount.TabIndex = 31
		Me.FraAmount.TabStop = False
		Me.FraAmount.Text = "A Facturer"
		'
		'cmdRefresh
		'
		Me.cmdRefresh.BackColor = System.Drawing.SystemColors.Control
		Me.cmdRefresh.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdRefresh.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdRefresh.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdRefresh.Location = New System.Drawing.Point(12, 19)
		Me.cmdRefresh.Name = "cmdRefresh"
		Me.cmdRefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdRefresh.Size = New System.Drawing.Size(117, 24)
		Me.cmdRefresh.TabIndex = 1
		Me.cmdRefresh.Text = "cmdRefresh"
		Me.cmdRefresh.UseVisualStyleBackColor = True
		'
		'lblAmount
		'
		Me.lblAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblAmount.BackColor = System.Drawing.SystemColors.Control
		Me.lblAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAmount.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblAmount.Location = New System.Drawing.Point(141, 12)
		Me.lblAmount.Name = "lblAmount"
		Me.lblAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAmount.Size = New System.Drawing.Size(211, 18)
		Me.lblAmount.TabIndex = 32
		Me.lblAmount.Text = "lblAmount"
		Me.lblAmount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblAmountEuro
		'
		Me.lblAmountEuro.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblAmountEuro.BackColor = System.Drawing.SystemColors.Control
		Me.lblAmountEuro.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAmountEuro.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAmountEuro.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblAmountEuro.Location = New System.Drawing.Point(140, 28)
		Me.lblAmountEuro.Name = "lblAmountEuro"
		Me.lblAmountEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAmountEuro.Size = New System.Drawing.Size(212, 18)
		Me.lblAmountEuro.TabIndex = 51
		Me.lblAmountEuro.Text = "lblAmountEuro"
		Me.lblAmountEuro.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'fraId
		'
		Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraId.BackColor = System.Drawing.SystemColors.Control
		Me.fraId.Controls.Add(Me.picControl)
		Me.fraId.Controls.Add(Me.lblGroupValue)
		Me.fraId.Controls.Add(Me.lblCustvalue)
		Me.fraId.Controls.Add(Me.lblGroup)
		Me.fraId.Controls.Add(Me.lblCustomer)
		Me.fraId.Controls.Add(Me.lblCode)
		Me.fraId.Controls.Add(Me.lblCodeValue)
		Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraId.Location = New System.Drawing.Point(8, 0)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(777, 49)
		Me.fraId.TabIndex = 29
		Me.fraId.TabStop = False
		Me.fraId.Text = "Identification"
		Me.fraId.UseCompatibleTextRendering = True
		'
		'picControl
		'
		Me.picControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picControl.Cursor = System.Windows.Forms.Cursors.Default
		Me.picControl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picControl.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picControl.Image = CType(resources.GetObject("picControl.Image"), System.Drawing.Image)
		Me.picControl.Location = New System.Drawing.Point(736, 11)
		Me.picControl.Name = "picControl"
		Me.picControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picControl.Size = New System.Drawing.Size(32, 32)
		Me.picControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picControl.TabIndex = 30
		Me.picControl.TabStop = False
		'
		'lblGroupValue
		'
		Me.lblGroupValue.AutoSize = True
		Me.lblGroupValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblGroupValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGroupValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGroupValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblGroupValue.Location = New System.Drawing.Point(645, 21)
		Me.lblGroupValue.Name = "lblGroupValue"
		Me.lblGroupValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGroupValue.Size = New System.Drawing.Size(39, 16)
		Me.lblGroupValue.TabIndex = 71
		Me.lblGroupValue.Text = "code"
		'
		'lblCustvalue
		'
		Me.lblCustvalue.AutoSize = True
		Me.lblCustvalue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCustvalue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCustvalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCustvalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCustvalue.Location = New System.Drawing.Point(302, 21)
		Me.lblCustvalue.Name = "lblCustvalue"
		Me.lblCustvalue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCustvalue.Size = New System.Drawing.Size(39, 16)
		Me.lblCustvalue.TabIndex = 70
		Me.lblCustvalue.Text = "code"
		'
		'lblGroup
		'
		Me.lblGroup.AutoSize = True
		Me.lblGroup.BackColor = System.Drawing.SystemColors.Control
		Me.lblGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGroup.Location = New System.Drawing.Point(537, 21)
		Me.lblGroup.Name = "lblGroup"
		Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGroup.Size = New System.Drawing.Size(103, 16)
		Me.lblGroup.TabIndex = 69
		Me.lblGroup.Text = "Groupe de titre :"
		'
		'lblCustomer
		'
		Me.lblCustomer.AutoSize = True
		Me.lblCustomer.BackColor = System.Drawing.SystemColors.Control
		Me.lblCustomer.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCustomer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCustomer.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCustomer.Location = New System.Drawing.Point(167, 21)
		Me.lblCustomer.Name = "lblCustomer"
		Me.lblCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCustomer.Size = New System.Drawing.Size(76, 16)
		Me.lblCustomer.TabIndex = 68
		Me.lblCustomer.Text = "Calendrier :"
		'
		'lblCode
		'
		Me.lblCode.AutoSize = True
		Me.lblCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCode.Location = New System.Drawing.Point(40, 21)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(46, 16)
		Me.lblCode.TabIndex = 67
		Me.lblCode.Text = "Code :"
		'
		'lblCodeValue
		'
		Me.lblCodeValue.AutoSize = True
		Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCodeValue.Location = New System.Drawing.Point(92, 21)
		Me.lblCodeValue.Name = "lblCodeValue"
		Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeValue.Size = New System.Drawing.Size(39, 16)
		Me.lblCodeValue.TabIndex = 66
		Me.lblCodeValue.Text = "code"
		'
		'SSTab1
		'
		Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
		Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 21)
		Me.SSTab1.Location = New System.Drawing.Point(8, 104)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(777, 310)
		Me.SSTab1.TabIndex = 37
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.lblComment)
		Me._SSTab1_TabPage0.Controls.Add(Me.lblRef)
		Me._SSTab1_TabPage0.Controls.Add(Me.lblEdit)
		Me._SSTab1_TabPage0.Controls.Add(Me.mskComment)
		Me._SSTab1_TabPage0.Controls.Add(Me.mskRef)
		Me._SSTab1_TabPage0.Controls.Add(Me.Frato)
		Me._SSTab1_TabPage0.Controls.Add(Me.FraDetail)
		Me._SSTab1_TabPage0.Controls.Add(Me.FraDate)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 25)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(769, 281)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Tab 0"
		'
		'lblComment
		'
		Me.lblComment.AutoSize = True
		Me.lblComment.BackColor = System.Drawing.SystemColors.Control
		Me.lblComment.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblComment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComment.Location = New System.Drawing.Point(63, 120)
		Me.lblComment.Name = "lblComment"
		Me.lblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblComment.Size = New System.Drawing.Size(85, 16)
		Me.lblComment.TabIndex = 6
		Me.lblComment.Text = "lblComment :"
		'
		'lblRef
		'
		Me.lblRef.AutoSize = True
		Me.lblRef.BackColor = System.Drawing.SystemColors.Control
		Me.lblRef.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRef.Location = New System.Drawing.Point(63, 87)
		Me.lblRef.Name = "lblRef"
		Me.lblRef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRef.Size = New System.Drawing.Size(122, 16)
		Me.lblRef.TabIndex = 4
		Me.lblRef.Text = "Référence externe :"
		'
		'lblEdit
		'
		Me.lblEdit.AutoSize = True
		Me.lblEdit.BackColor = System.Drawing.SystemColors.Control
		Me.lblEdit.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEdit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEdit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEdit.Location = New System.Drawing.Point(621, 120)
		Me.lblEdit.Name = "lblEdit"
		Me.lblEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEdit.Size = New System.Drawing.Size(42, 16)
		Me.lblEdit.TabIndex = 52
		Me.lblEdit.Text = "lblEdit"
		'
		'mskComment
		'
		Me.mskComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskComment.BackColor = System.Drawing.SystemColors.Window
		Me.mskComment.BorderStyle = CType(1, Short)
		Me.mskComment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskComment.FontBold = False
		Me.mskComment.FontSize = CType(10, Short)
		Me.mskComment.GEnabled = True
		Me.mskComment.Location = New System.Drawing.Point(206, 117)
		Me.mskComment.Mask = Nothing
		Me.mskComment.MaxLength = CType(128, Short)
		Me.mskComment.Name = "mskComment"
		Me.mskComment.PasswordChar = Nothing
		Me.mskComment.PromptInclude = False
		Me.mskComment.Size = New System.Drawing.Size(370, 23)
		Me.mskComment.TabIndex = 7
		Me.mskComment.UpperLower = True
		'
		'mskRef
		'
		Me.mskRef.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskRef.BackColor = System.Drawing.SystemColors.Window
		Me.mskRef.BorderStyle = CType(1, Short)
		Me.mskRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskRef.FontBold = False
		Me.mskRef.FontSize = CType(10, Short)
		Me.mskRef.GEnabled = True
		Me.mskRef.Location = New System.Drawing.Point(206, 84)
		Me.mskRef.Mask = Nothing
		Me.mskRef.MaxLength = CType(32, Short)
		Me.mskRef.Name = "mskRef"
		Me.mskRef.PasswordChar = Nothing
		Me.mskRef.PromptInclude = False
		Me.mskRef.Size = New System.Drawing.Size(370, 23)
		Me.mskRef.TabIndex = 5
		Me.mskRef.UpperLower = True
		'
		'Frato
		'
		Me.Frato.BackColor = System.Drawing.SystemColors.Control
		Me.Frato.Controls.Add(Me.lblInvoiceTotal)
		Me.Frato.Controls.Add(Me.lblPaymentTotal)
		Me.Frato.Controls.Add(Me.lblPaymentTotalLbl)
		Me.Frato.Controls.Add(Me.lblInvoiceTotalLbl)
		Me.Frato.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frato.Location = New System.Drawing.Point(335, 184)
		Me.Frato.Name = "Frato"
		Me.Frato.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frato.Size = New System.Drawing.Size(336, 49)
		Me.Frato.TabIndex = 38
		Me.Frato.TabStop = False
		Me.Frato.Text = "Chiffre d'affaire total"
		Me.Frato.UseCompatibleTextRendering = True
		Me.Frato.Visible = False
		'
		'lblInvoiceTotal
		'
		Me.lblInvoiceTotal.AutoSize = True
		Me.lblInvoiceTotal.BackColor = System.Drawing.SystemColors.Control
		Me.lblInvoiceTotal.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInvoiceTotal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInvoiceTotal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInvoiceTotal.Location = New System.Drawing.Point(229, 22)
		Me.lblInvoiceTotal.Name = "lblInvoiceTotal"
		Me.lblInvoiceTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInvoiceTotal.Size = New System.Drawing.Size(45, 16)
		Me.lblInvoiceTotal.TabIndex = 42
		Me.lblInvoiceTotal.Text = "Label1"
		Me.lblInvoiceTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblPaymentTotal
		'
		Me.lblPaymentTotal.AutoSize = True
		Me.lblPaymentTotal.BackColor = System.Drawing.SystemColors.Control
		Me.lblPaymentTotal.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPaymentTotal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPaymentTotal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPaymentTotal.Location = New System.Drawing.Point(229, 54)
		Me.lblPaymentTotal.Name = "lblPaymentTotal"
		Me.lblPaymentTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPaymentTotal.Size = New System.Drawing.Size(45, 16)
		Me.lblPaymentTotal.TabIndex = 41
		Me.lblPaymentTotal.Text = "Label1"
		Me.lblPaymentTotal.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblPaymentTotalLbl
		'
		Me.lblPaymentTotalLbl.AutoSize = True
		Me.lblPaymentTotalLbl.BackColor = System.Drawing.SystemColors.Control
		Me.lblPaymentTotalLbl.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPaymentTotalLbl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPaymentTotalLbl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPaymentTotalLbl.Location = New System.Drawing.Point(31, 54)
		Me.lblPaymentTotalLbl.Name = "lblPaymentTotalLbl"
		Me.lblPaymentTotalLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPaymentTotalLbl.Size = New System.Drawing.Size(45, 16)
		Me.lblPaymentTotalLbl.TabIndex = 40
		Me.lblPaymentTotalLbl.Text = "Label1"
		'
		'lblInvoiceTotalLbl
		'
		Me.lblInvoiceTotalLbl.AutoSize = True
		Me.lblInvoiceTotalLbl.BackColor = System.Drawing.SystemColors.Control
		Me.lblInvoiceTotalLbl.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInvoiceTotalLbl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInvoiceTotalLbl.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInvoiceTotalLbl.Location = New System.Drawing.Point(31, 23)
		Me.lblInvoiceTotalLbl.Name = "lblInvoiceTotalLbl"
		Me.lblInvoiceTotalLbl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInvoiceTotalLbl.Size = New System.Drawing.Size(45, 16)
		Me.lblInvoiceTotalLbl.TabIndex = 39
		Me.lblInvoiceTotalLbl.Text = "Label1"
		'
		'FraDetail
		'
		Me.FraDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FraDetail.BackColor = System.Drawing.SystemColors.Control
		Me.FraDetail.Controls.Add(Me.chkTotal)
		Me.FraDetail.Controls.Add(Me.optRef)
		Me.FraDetail.Controls.Add(Me.optDate)
		Me.FraDetail.Controls.Add(Me.OptVoucher)
		Me.FraDetail.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.FraDetail.Location = New System.Drawing.Point(25, 152)
		Me.FraDetail.Name = "FraDetail"
		Me.FraDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraDetail.Size = New System.Drawing.Size(731, 119)
		Me.FraDetail.TabIndex = 53
		Me.FraDetail.TabStop = False
		Me.FraDetail.Text = "Lignes de détail"
		Me.FraDetail.UseCompatibleTextRendering = True
		'
		'chkTotal
		'
		Me.chkTotal.AutoSize = True
		Me.chkTotal.BackColor = System.Drawing.SystemColors.Control
		Me.chkTotal.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkTotal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTotal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTotal.Location = New System.Drawing.Point(35, 95)
		Me.chkTotal.Name = "chkTotal"
		Me.chkTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkTotal.Size = New System.Drawing.Size(178, 20)
		Me.chkTotal.TabIndex = 11
		Me.chkTotal.Text = "Présentation sur la facture"
		Me.chkTotal.UseVisualStyleBackColor = False
		'
		'optRef
		'
		Me.optRef.AutoSize = True
		Me.optRef.BackColor = System.Drawing.SystemColors.Control
		Me.optRef.Cursor = System.Windows.Forms.Cursors.Default
		Me.optRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRef.Location = New System.Drawing.Point(34, 70)
		Me.optRef.Name = "optRef"
		Me.optRef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRef.Size = New System.Drawing.Size(70, 20)
		Me.optRef.TabIndex = 10
		Me.optRef.TabStop = True
		Me.optRef.Text = "Option1"
		Me.optRef.UseVisualStyleBackColor = False
		'
		'optDate
		'
		Me.optDate.AutoSize = True
		Me.optDate.BackColor = System.Drawing.SystemColors.Control
		Me.optDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDate.Location = New System.Drawing.Point(34, 45)
		Me.optDate.Name = "optDate"
		Me.optDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDate.Size = New System.Drawing.Size(70, 20)
		Me.optDate.TabIndex = 9
		Me.optDate.TabStop = True
		Me.optDate.Text = "Option1"
		Me.optDate.UseVisualStyleBackColor = False
		'
		'OptVoucher
		'
		Me.OptVoucher.AutoSize = True
		Me.OptVoucher.BackColor = System.Drawing.SystemColors.Control
		Me.OptVoucher.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptVoucher.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptVoucher.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptVoucher.Location = New System.Drawing.Point(34, 20)
		Me.OptVoucher.Name = "OptVoucher"
		Me.OptVoucher.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptVoucher.Size = New System.Drawing.Size(70, 20)
		Me.OptVoucher.TabIndex = 8
		Me.OptVoucher.TabStop = True
		Me.OptVoucher.Text = "Option1"
		Me.OptVoucher.UseVisualStyleBackColor = False
		'
		'FraDate
		'
		Me.FraDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FraDate.BackColor = System.Drawing.SystemColors.Control
		Me.FraDate.Controls.Add(Me.mskFacDate)
		Me.FraDate.Controls.Add(Me.lblPayDateV)
		Me.FraDate.Controls.Add(Me.lblFacDate)
		Me.FraDate.Controls.Add(Me.lblCreatedate)
		Me.FraDate.Controls.Add(Me.lblCreatedatevalue)
		Me.FraDate.Controls.Add(Me.lblPayDate)
		Me.FraDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.FraDate.Location = New System.Drawing.Point(25, 0)
		Me.FraDate.Name = "FraDate"
		Me.FraDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraDate.Size = New System.Drawing.Size(731, 74)
		Me.FraDate.TabIndex = 54
		Me.FraDate.TabStop = False
		Me.FraDate.Text = "Dates"
		Me.FraDate.UseCompatibleTextRendering = True
		'
		'mskFacDate
		'
		Me.mskFacDate.BackColor = System.Drawing.SystemColors.Window
		Me.mskFacDate.BorderStyle = CType(1, Short)
		Me.mskFacDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskFacDate.FontBold = False
		Me.mskFacDate.FontSize = CType(10, Short)
		Me.mskFacDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.mskFacDate.GEnabled = True
		Me.mskFacDate.Location = New System.Drawing.Point(182, 28)
		Me.mskFacDate.Mask = "##/##/####"
		Me.mskFacDate.MaxLength = CType(0, Short)
		Me.mskFacDate.Name = "mskFacDate"
		Me.mskFacDate.PasswordChar = Nothing
		Me.mskFacDate.PromptInclude = True
		Me.mskFacDate.Size = New System.Drawing.Size(109, 23)
		Me.mskFacDate.TabIndex = 3
		Me.mskFacDate.UpperLower = True
		'
		'lblPayDateV
		'
		Me.lblPayDateV.AutoSize = True
		Me.lblPayDateV.BackColor = System.Drawing.SystemColors.Control
		Me.lblPayDateV.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPayDateV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPayDateV.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblPayDateV.Location = New System.Drawing.Point(576, 44)
		Me.lblPayDateV.Name = "lblPayDateV"
		Me.lblPayDateV.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPayDateV.Size = New System.Drawing.Size(96, 16)
		Me.lblPayDateV.TabIndex = 58
		Me.lblPayDateV.Text = "lblPayDateV"
		'
		'lblFacDate
		'
		Me.lblFacDate.AutoSize = True
		Me.lblFacDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblFacDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFacDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFacDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFacDate.Location = New System.Drawing.Point(40, 31)
		Me.lblFacDate.Name = "lblFacDate"
		Me.lblFacDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFacDate.Size = New System.Drawing.Size(76, 16)
		Me.lblFacDate.TabIndex = 2
		Me.lblFacDate.Text = "lblFacDate :"
		'
		'lblCreatedate
		'
		Me.lblCreatedate.AutoSize = True
		Me.lblCreatedate.BackColor = System.Drawing.SystemColors.Control
		Me.lblCreatedate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCreatedate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCreatedate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCreatedate.Location = New System.Drawing.Point(420, 22)
		Me.lblCreatedate.Name = "lblCreatedate"
		Me.lblCreatedate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCreatedate.Size = New System.Drawing.Size(93, 16)
		Me.lblCreatedate.TabIndex = 57
		Me.lblCreatedate.Text = "lblCreatedate :"
		'
		'lblCreatedatevalue
		'
		Me.lblCreatedatevalue.AutoSize = True
		Me.lblCreatedatevalue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCreatedatevalue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCreatedatevalue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCreatedatevalue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCreatedatevalue.Location = New System.Drawing.Point(576, 22)
		Me.lblCreatedatevalue.Name = "lblCreatedatevalue"
		Me.lblCreatedatevalue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCreatedatevalue.Size = New System.Drawing.Size(152, 16)
		Me.lblCreatedatevalue.TabIndex = 56
		Me.lblCreatedatevalue.Text = "lblCreatedatevalue"
		'
		'lblPayDate
		'
		Me.lblPayDate.AutoSize = True
		Me.lblPayDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblPayDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPayDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPayDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPayDate.Location = New System.Drawing.Point(420, 44)
		Me.lblPayDate.Name = "lblPayDate"
		Me.lblPayDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPayDate.Size = New System.Drawing.Size(76, 16)
		Me.lblPayDate.TabIndex = 55
		Me.lblPayDate.Text = "lblPayDate :"
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me.ListID)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraLabel)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblTaxValue)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblTHValue)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblTTCValue)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblTTC)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblTVA)
		Me._SSTab1_TabPage1.Controls.Add(Me.lblTH)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 25)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(769, 281)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Tab 1"
		'
		'ListID
		'
		Me.ListID.AllowColMove = False
		Me.ListID.AllowColSelect = False
		Me.ListID.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListID.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListID.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListID.Images.Add(CType(resources.GetObject("ListID.Images"), System.Drawing.Image))
		Me.ListID.Location = New System.Drawing.Point(6, 6)
		Me.ListID.Name = "ListID"
		Me.ListID.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListID.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListID.PreviewInfo.ZoomFactor = 75
		Me.ListID.PrintInfo.PageSettings = CType(resources.GetObject("ListID.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListID.Size = New System.Drawing.Size(757, 173)
		Me.ListID.TabIndex = 64
		Me.ListID.Text = "C1TrueDBGrid1"
		Me.ListID.PropBag = resources.GetString("ListID.PropBag")
		'
		'fraLabel
		'
		Me.fraLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.fraLabel.BackColor = System.Drawing.SystemColors.Control
		Me.fraLabel.Controls.Add(Me.chkMoreInfo)
		Me.fraLabel.Controls.Add(Me.chkPriceGroup)
		Me.fraLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.fraLabel.Location = New System.Drawing.Point(79, 195)
		Me.fraLabel.Name = "fraLabel"
		Me.fraLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraLabel.Size = New System.Drawing.Size(317, 73)
		Me.fraLabel.TabIndex = 63
		Me.fraLabel.TabStop = False
		Me.fraLabel.Text = "Frame1"
		'
		'chkMoreInfo
		'
		Me.chkMoreInfo.AutoSize = True
		Me.chkMoreInfo.BackColor = System.Drawing.SystemColors.Control
		Me.chkMoreInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkMoreInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMoreInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMoreInfo.Location = New System.Drawing.Point(86, 20)
		Me.chkMoreInfo.Name = "chkMoreInfo"
		Me.chkMoreInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkMoreInfo.Size = New System.Drawing.Size(184, 20)
		Me.chkMoreInfo.TabIndex = 65
		Me.chkMoreInfo.Text = "Report sur facture en cours"
		Me.chkMoreInfo.UseVisualStyleBackColor = False
		'
		'chkPriceGroup
		'
		Me.chkPriceGroup.AutoSize = True
		Me.chkPriceGroup.BackColor = System.Drawing.SystemColors.Control
		Me.chkPriceGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPriceGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPriceGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPriceGroup.Location = New System.Drawing.Point(86, 48)
		Me.chkPriceGroup.Name = "chkPriceGroup"
		Me.chkPriceGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPriceGroup.Size = New System.Drawing.Size(184, 20)
		Me.chkPriceGroup.TabIndex = 64
		Me.chkPriceGroup.Text = "Report sur facture en cours"
		Me.chkPriceGroup.UseVisualStyleBackColor = False
		'
		'lblTaxValue
		'
		Me.lblTaxValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTaxValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblTaxValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTaxValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTaxValue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTaxValue.Location = New System.Drawing.Point(636, 222)
		Me.lblTaxValue.Name = "lblTaxValue"
		Me.lblTaxValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTaxValue.Size = New System.Drawing.Size(123, 18)
		Me.lblTaxValue.TabIndex = 48
		Me.lblTaxValue.Text = "Label1"
		Me.lblTaxValue.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTHValue
		'
		Me.lblTHValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTHValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblTHValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTHValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTHValue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTHValue.Location = New System.Drawing.Point(650, 193)
		Me.lblTHValue.Name = "lblTHValue"
		Me.lblTHValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTHValue.Size = New System.Drawing.Size(108, 18)
		Me.lblTHValue.TabIndex = 47
		Me.lblTHValue.Text = "Label1"
		Me.lblTHValue.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTTCValue
		'
		Me.lblTTCValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTTCValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblTTCValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTTCValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTTCValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblTTCValue.Location = New System.Drawing.Point(598, 251)
		Me.lblTTCValue.Name = "lblTTCValue"
		Me.lblTTCValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTTCValue.Size = New System.Drawing.Size(160, 18)
		Me.lblTTCValue.TabIndex = 46
		Me.lblTTCValue.Text = "Label1"
		Me.lblTTCValue.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTTC
		'
		Me.lblTTC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTTC.AutoSize = True
		Me.lblTTC.BackColor = System.Drawing.SystemColors.Control
		Me.lblTTC.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTTC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTTC.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTTC.Location = New System.Drawing.Point(502, 251)
		Me.lblTTC.Name = "lblTTC"
		Me.lblTTC.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTTC.Size = New System.Drawing.Size(56, 16)
		Me.lblTTC.TabIndex = 45
		Me.lblTTC.Text = "Début :"
		'
		'lblTVA
		'
		Me.lblTVA.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTVA.AutoSize = True
		Me.lblTVA.BackColor = System.Drawing.SystemColors.Control
		Me.lblTVA.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTVA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTVA.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTVA.Location = New System.Drawing.Point(502, 222)
		Me.lblTVA.Name = "lblTVA"
		Me.lblTVA.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTVA.Size = New System.Drawing.Size(56, 16)
		Me.lblTVA.TabIndex = 44
		Me.lblTVA.Text = "Début :"
		'
		'lblTH
		'
		Me.lblTH.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTH.AutoSize = True
		Me.lblTH.BackColor = System.Drawing.SystemColors.Control
		Me.lblTH.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTH.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTH.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTH.Location = New System.Drawing.Point(502, 193)
		Me.lblTH.Name = "lblTH"
		Me.lblTH.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTH.Size = New System.Drawing.Size(139, 16)
		Me.lblTH.TabIndex = 43
		Me.lblTH.Text = "Référence externe :"
		'
		'_SSTab1_TabPage2
		'
		Me._SSTab1_TabPage2.Controls.Add(Me.ListSP)
		Me._SSTab1_TabPage2.Controls.Add(Me.chkSaveSaleAmount)
		Me._SSTab1_TabPage2.Controls.Add(Me.mskSalePay)
		Me._SSTab1_TabPage2.Controls.Add(Me.lblTermValue)
		Me._SSTab1_TabPage2.Controls.Add(Me.lblTerm)
		Me._SSTab1_TabPage2.Controls.Add(Me.lblTTSP)
		Me._SSTab1_TabPage2.Controls.Add(Me.lblSalePayValue)
		Me._SSTab1_TabPage2.Controls.Add(Me.lblSalePay)
		Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 25)
		Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
		Me._SSTab1_TabPage2.Size = New System.Drawing.Size(769, 281)
		Me._SSTab1_TabPage2.TabIndex = 2
		Me._SSTab1_TabPage2.Text = "Tab 2"
		'
		'ListSP
		'
		Me.ListSP.AllowColMove = False
		Me.ListSP.AllowColSelect = False
		Me.ListSP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListSP.CaptionHeight = 17
		Me.ListSP.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListSP.Images.Add(CType(resources.GetObject("ListSP.Images"), System.Drawing.Image))
		Me.ListSP.Location = New System.Drawing.Point(10, 12)
		Me.ListSP.Name = "ListSP"
		Me.ListSP.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListSP.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListSP.PreviewInfo.ZoomFactor = 75
		Me.ListSP.PrintInfo.PageSettings = CType(resources.GetObject("ListSP.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListSP.RowHeight = 15
		Me.ListSP.Size = New System.Drawing.Size(745, 173)
		Me.ListSP.TabIndex = 61
		Me.ListSP.Text = "C1TrueDBGrid1"
		Me.ListSP.PropBag = resources.GetString("ListSP.PropBag")
		'
		'chkSaveSaleAmount
		'
		Me.chkSaveSaleAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.chkSaveSaleAmount.AutoSize = True
		Me.chkSaveSaleAmount.BackColor = System.Drawing.SystemColors.Control
		Me.chkSaveSaleAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSaveSaleAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSaveSaleAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSaveSaleAmount.Location = New System.Drawing.Point(670, 251)
		Me.chkSaveSaleAmount.Name = "chkSaveSaleAmount"
		Me.chkSaveSaleAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSaveSaleAmount.Size = New System.Drawing.Size(85, 20)
		Me.chkSaveSaleAmount.TabIndex = 16
		Me.chkSaveSaleAmount.Text = "Conserver"
		Me.chkSaveSaleAmount.UseVisualStyleBackColor = False
		'
		'mskSalePay
		'
		Me.mskSalePay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskSalePay.BackColor = System.Drawing.SystemColors.Window
		Me.mskSalePay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskSalePay.FontSize = CType(10, Short)
		Me.mskSalePay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.mskSalePay.GAllowEmpty = False
		Me.mskSalePay.GEnabled = True
		Me.mskSalePay.Location = New System.Drawing.Point(538, 245)
		Me.mskSalePay.Name = "mskSalePay"
		Me.mskSalePay.Negative = True
		Me.mskSalePay.Size = New System.Drawing.Size(124, 23)
		Me.mskSalePay.TabIndex = 15
		Me.mskSalePay.ViewFormat = ""
		'
		'lblTermValue
		'
		Me.lblTermValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTermValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblTermValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTermValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTermValue.ForeColor = System.Drawing.Color.Blue
		Me.lblTermValue.Location = New System.Drawing.Point(480, 194)
		Me.lblTermValue.Name = "lblTermValue"
		Me.lblTermValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTermValue.Size = New System.Drawing.Size(186, 18)
		Me.lblTermValue.TabIndex = 60
		Me.lblTermValue.Text = "Label1"
		Me.lblTermValue.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTerm
		'
		Me.lblTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTerm.AutoSize = True
		Me.lblTerm.BackColor = System.Drawing.SystemColors.Control
		Me.lblTerm.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTerm.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTerm.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTerm.Location = New System.Drawing.Point(326, 194)
		Me.lblTerm.Name = "lblTerm"
		Me.lblTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTerm.Size = New System.Drawing.Size(56, 16)
		Me.lblTerm.TabIndex = 59
		Me.lblTerm.Text = "Début :"
		'
		'lblTTSP
		'
		Me.lblTTSP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTTSP.AutoSize = True
		Me.lblTTSP.BackColor = System.Drawing.SystemColors.Control
		Me.lblTTSP.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTTSP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTTSP.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTTSP.Location = New System.Drawing.Point(326, 223)
		Me.lblTTSP.Name = "lblTTSP"
		Me.lblTTSP.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTTSP.Size = New System.Drawing.Size(56, 16)
		Me.lblTTSP.TabIndex = 50
		Me.lblTTSP.Text = "Début :"
		'
		'lblSalePayValue
		'
		Me.lblSalePayValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblSalePayValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblSalePayValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSalePayValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSalePayValue.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSalePayValue.Location = New System.Drawing.Point(483, 219)
		Me.lblSalePayValue.Name = "lblSalePayValue"
		Me.lblSalePayValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSalePayValue.Size = New System.Drawing.Size(183, 18)
		Me.lblSalePayValue.TabIndex = 49
		Me.lblSalePayValue.Text = "Label1"
		Me.lblSalePayValue.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblSalePay
		'
		Me.lblSalePay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblSalePay.BackColor = System.Drawing.SystemColors.Control
		Me.lblSalePay.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSalePay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSalePay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSalePay.Location = New System.Drawing.Point(326, 248)
		Me.lblSalePay.Name = "lblSalePay"
		Me.lblSalePay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSalePay.Size = New System.Drawing.Size(141, 24)
		Me.lblSalePay.TabIndex = 14
		Me.lblSalePay.Text = "Référence externe :"
		'
		'_SSTab1_TabPage3
		'
		Me._SSTab1_TabPage3.Controls.Add(Me.FraPartialPay)
		Me._SSTab1_TabPage3.Controls.Add(Me.FraExtraD)
		Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 25)
		Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
		Me._SSTab1_TabPage3.Size = New System.Drawing.Size(769, 281)
		Me._SSTab1_TabPage3.TabIndex = 3
		Me._SSTab1_TabPage3.Text = "Tab 3"
		'
		'FraPartialPay
		'
		Me.FraPartialPay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FraPartialPay.BackColor = System.Drawing.SystemColors.Control
		Me.FraPartialPay.Controls.Add(Me.mskPartialPay)
		Me.FraPartialPay.Controls.Add(Me.mskPartialPayCom)
		Me.FraPartialPay.Controls.Add(Me.lblPartialPay)
		Me.FraPartialPay.Controls.Add(Me.lblPartialPayCom)
		Me.FraPartialPay.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.FraPartialPay.Location = New System.Drawing.Point(34, 150)
		Me.FraPartialPay.Name = "FraPartialPay"
		Me.FraPartialPay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraPartialPay.Size = New System.Drawing.Size(709, 102)
		Me.FraPartialPay.TabIndex = 62
		Me.FraPartialPay.TabStop = False
		Me.FraPartialPay.Text = "Frame1"
		Me.FraPartialPay.UseCompatibleTextRendering = True
		'
		'mskPartialPay
		'
		Me.mskPartialPay.BackColor = System.Drawing.SystemColors.Window
		Me.mskPartialPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskPartialPay.FontSize = CType(10, Short)
		Me.mskPartialPay.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.mskPartialPay.GAllowEmpty = False
		Me.mskPartialPay.GEnabled = True
		Me.mskPartialPay.Location = New System.Drawing.Point(188, 21)
		Me.mskPartialPay.Name = "mskPartialPay"
		Me.mskPartialPay.Negative = False
		Me.mskPartialPay.Size = New System.Drawing.Size(369, 23)
		Me.mskPartialPay.TabIndex = 22
		Me.mskPartialPay.ViewFormat = ""
		'
		'mskPartialPayCom
		'
		Me.mskPartialPayCom.BackColor = System.Drawing.SystemColors.Window
		Me.mskPartialPayCom.BorderStyle = CType(1, Short)
		Me.mskPartialPayCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskPartialPayCom.FontBold = False
		Me.mskPartialPayCom.FontSize = CType(10, Short)
		Me.mskPartialPayCom.GEnabled = True
		Me.mskPartialPayCom.Location = New System.Drawing.Point(188, 63)
		Me.mskPartialPayCom.Mask = Nothing
		Me.mskPartialPayCom.MaxLength = CType(32, Short)
		Me.mskPartialPayCom.Name = "mskPartialPayCom"
		Me.mskPartialPayCom.PasswordChar = Nothing
		Me.mskPartialPayCom.PromptInclude = False
		Me.mskPartialPayCom.Size = New System.Drawing.Size(370, 23)
		Me.mskPartialPayCom.TabIndex = 24
		Me.mskPartialPayCom.UpperLower = True
		'
		'lblPartialPay
		'
		Me.lblPartialPay.AutoSize = True
		Me.lblPartialPay.BackColor = System.Drawing.SystemColors.Control
		Me.lblPartialPay.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPartialPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPartialPay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPartialPay.Location = New System.Drawing.Point(11, 24)
		Me.lblPartialPay.Name = "lblPartialPay"
		Me.lblPartialPay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPartialPay.Size = New System.Drawing.Size(122, 16)
		Me.lblPartialPay.TabIndex = 21
		Me.lblPartialPay.Text = "Référence externe :"
		'
		'lblPartialPayCom
		'
		Me.lblPartialPayCom.AutoSize = True
		Me.lblPartialPayCom.BackColor = System.Drawing.SystemColors.Control
		Me.lblPartialPayCom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPartialPayCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPartialPayCom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPartialPayCom.Location = New System.Drawing.Point(12, 66)
		Me.lblPartialPayCom.Name = "lblPartialPayCom"
		Me.lblPartialPayCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPartialPayCom.Size = New System.Drawing.Size(122, 16)
		Me.lblPartialPayCom.TabIndex = 23
		Me.lblPartialPayCom.Text = "Référence externe :"
		'
		'FraExtraD
		'
		Me.FraExtraD.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FraExtraD.BackColor = System.Drawing.SystemColors.Control
		Me.FraExtraD.Controls.Add(Me.mskExtraD)
		Me.FraExtraD.Controls.Add(Me.mskExtraCom)
		Me.FraExtraD.Controls.Add(Me.lblExtraCom)
		Me.FraExtraD.Controls.Add(Me.lblExtraD)
		Me.FraExtraD.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.FraExtraD.Location = New System.Drawing.Point(33, 26)
		Me.FraExtraD.Name = "FraExtraD"
		Me.FraExtraD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraExtraD.Size = New System.Drawing.Size(709, 102)
		Me.FraExtraD.TabIndex = 61
		Me.FraExtraD.TabStop = False
		Me.FraExtraD.Text = "Frame1"
		Me.FraExtraD.UseCompatibleTextRendering = True
		'
		'mskExtraD
		'
		Me.mskExtraD.BackColor = System.Drawing.SystemColors.Window
		Me.mskExtraD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskExtraD.FontSize = CType(10, Short)
		Me.mskExtraD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.mskExtraD.GAllowEmpty = False
		Me.mskExtraD.GEnabled = True
		Me.mskExtraD.Location = New System.Drawing.Point(188, 21)
		Me.mskExtraD.Name = "mskExtraD"
		Me.mskExtraD.Negative = False
		Me.mskExtraD.Size = New System.Drawing.Size(370, 23)
		Me.mskExtraD.TabIndex = 18
		Me.mskExtraD.ViewFormat = ""
		'
		'mskExtraCom
		'
		Me.mskExtraCom.BackColor = System.Drawing.SystemColors.Window
		Me.mskExtraCom.BorderStyle = CType(1, Short)
		Me.mskExtraCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskExtraCom.FontBold = False
		Me.mskExtraCom.FontSize = CType(10, Short)
		Me.mskExtraCom.GEnabled = True
		Me.mskExtraCom.Location = New System.Drawing.Point(188, 63)
		Me.mskExtraCom.Mask = Nothing
		Me.mskExtraCom.MaxLength = CType(32, Short)
		Me.mskExtraCom.Name = "mskExtraCom"
		Me.mskExtraCom.PasswordChar = Nothing
		Me.mskExtraCom.PromptInclude = False
		Me.mskExtraCom.Size = New System.Drawing.Size(370, 23)
		Me.mskExtraCom.TabIndex = 20
		Me.mskExtraCom.UpperLower = True
		'
		'lblExtraCom
		'
		Me.lblExtraCom.AutoSize = True
		Me.lblExtraCom.BackColor = System.Drawing.SystemColors.Control
		Me.lblExtraCom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExtraCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExtraCom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExtraCom.Location = New System.Drawing.Point(12, 66)
		Me.lblExtraCom.Name = "lblExtraCom"
		Me.lblExtraCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExtraCom.Size = New System.Drawing.Size(122, 16)
		Me.lblExtraCom.TabIndex = 19
		Me.lblExtraCom.Text = "Référence externe :"
		'
		'lblExtraD
		'
		Me.lblExtraD.AutoSize = True
		Me.lblExtraD.BackColor = System.Drawing.SystemColors.Control
		Me.lblExtraD.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblExtraD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblExtraD.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblExtraD.Location = New System.Drawing.Point(11, 24)
		Me.lblExtraD.Name = "lblExtraD"
		Me.lblExtraD.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblExtraD.Size = New System.Drawing.Size(122, 16)
		Me.lblExtraD.TabIndex = 17
		Me.lblExtraD.Text = "Référence externe :"
		'
		'mdiInvoice
		'
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(788, 461)
		Me.Controls.Add(Me.cmdPrint)
		Me.Controls.Add(Me.cmdValid)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.FraPer)
		Me.Controls.Add(Me.FraAmount)
		Me.Controls.Add(Me.fraId)
		Me.Controls.Add(Me.SSTab1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.Name = "mdiInvoice"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "mdiInvoice"
		Me.FraPer.ResumeLayout(False)
		Me.FraPer.PerformLayout()
		CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FraAmount.ResumeLayout(False)
		Me.fraId.ResumeLayout(False)
		Me.fraId.PerformLayout()
		CType(Me.picControl, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._SSTab1_TabPage0.PerformLayout()
		CType(Me.mskComment, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskRef, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frato.ResumeLayout(False)
		Me.Frato.PerformLayout()
		Me.FraDetail.ResumeLayout(False)
		Me.FraDetail.PerformLayout()
		Me.FraDate.ResumeLayout(False)
		Me.FraDate.PerformLayout()
		CType(Me.mskFacDate, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		Me._SSTab1_TabPage1.PerformLayout()
		CType(Me.ListID, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraLabel.ResumeLayout(False)
		Me.fraLabel.PerformLayout()
		Me._SSTab1_TabPage2.ResumeLayout(False)
		Me._SSTab1_TabPage2.PerformLayout()
		CType(Me.ListSP, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskSalePay, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage3.ResumeLayout(False)
		Me.FraPartialPay.ResumeLayout(False)
		Me.FraPartialPay.PerformLayout()
		CType(Me.mskPartialPay, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskPartialPayCom, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FraExtraD.ResumeLayout(False)
		Me.FraExtraD.PerformLayout()
		CType(Me.mskExtraD, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskExtraCom, System.ComponentModel.ISupportInitialize).EndInit()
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
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdPrint As System.Windows.Forms.Button
	Public WithEvents cmdValid As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents mskDateDeb As GXMask.GMask
	Public WithEvents mskDateEnd As GXMask.GMask
	Public WithEvents lblDeb As System.Windows.Forms.Label
	Public WithEvents lblEnd As System.Windows.Forms.Label
	Public WithEvents FraPer As System.Windows.Forms.GroupBox
	Public WithEvents cmdRefresh As System.Windows.Forms.Button
	Public WithEvents lblAmountEuro As System.Windows.Forms.Label
	Public WithEvents lblAmount As System.Windows.Forms.Label
	Public WithEvents FraAmount As System.Windows.Forms.GroupBox
	Public WithEvents picControl As System.Windows.Forms.PictureBox
	Public WithEvents lblGroupValue As System.Windows.Forms.Label
	Public WithEvents lblCustvalue As System.Windows.Forms.Label
	Public WithEvents lblGroup As System.Windows.Forms.Label
	Public WithEvents lblCustomer As System.Windows.Forms.Label
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents lblCodeValue As System.Windows.Forms.Label
	Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents lblComment As System.Windows.Forms.Label
	Public WithEvents lblRef As System.Windows.Forms.Label
	Public WithEvents lblEdit As System.Windows.Forms.Label
	Public WithEvents mskComment As GXMask.GMask
	Public WithEvents mskRef As GXMask.GMask
	Public WithEvents lblInvoiceTotal As System.Windows.Forms.Label
	Public WithEvents lblPaymentTotal As System.Windows.Forms.Label
	Public WithEvents lblPaymentTotalLbl As System.Windows.Forms.Label
	Public WithEvents lblInvoiceTotalLbl As System.Windows.Forms.Label
	Public WithEvents Frato As System.Windows.Forms.GroupBox
	Public WithEvents chkTotal As System.Windows.Forms.CheckBox
	Public WithEvents optRef As System.Windows.Forms.RadioButton
	Public WithEvents optDate As System.Windows.Forms.RadioButton
	Public WithEvents OptVoucher As System.Windows.Forms.RadioButton
	Public WithEvents FraDetail As System.Windows.Forms.GroupBox
	Public WithEvents mskFacDate As GXMask.GMask
	Public WithEvents lblPayDateV As System.Windows.Forms.Label
	Public WithEvents lblFacDate As System.Windows.Forms.Label
	Public WithEvents lblCreatedate As System.Windows.Forms.Label
	Public WithEvents lblCreatedatevalue As System.Windows.Forms.Label
	Public WithEvents lblPayDate As System.Windows.Forms.Label
	Public WithEvents FraDate As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents chkMoreInfo As System.Windows.Forms.CheckBox
	Public WithEvents chkPriceGroup As System.Windows.Forms.CheckBox
	Public WithEvents fraLabel As System.Windows.Forms.GroupBox
	Public WithEvents lblTaxValue As System.Windows.Forms.Label
	Public WithEvents lblTHValue As System.Windows.Forms.Label
	Public WithEvents lblTTCValue As System.Windows.Forms.Label
	Public WithEvents lblTTC As System.Windows.Forms.Label
	Public WithEvents lblTVA As System.Windows.Forms.Label
	Public WithEvents lblTH As System.Windows.Forms.Label
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents chkSaveSaleAmount As System.Windows.Forms.CheckBox
	Public WithEvents mskSalePay As GXNumeric.GNumeric
	Public WithEvents lblTermValue As System.Windows.Forms.Label
	Public WithEvents lblTerm As System.Windows.Forms.Label
	Public WithEvents lblTTSP As System.Windows.Forms.Label
	Public WithEvents lblSalePayValue As System.Windows.Forms.Label
	Public WithEvents lblSalePay As System.Windows.Forms.Label
	Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents mskPartialPay As GXNumeric.GNumeric
	Public WithEvents mskPartialPayCom As GXMask.GMask
	Public WithEvents lblPartialPay As System.Windows.Forms.Label
	Public WithEvents lblPartialPayCom As System.Windows.Forms.Label
	Public WithEvents FraPartialPay As System.Windows.Forms.GroupBox
	Public WithEvents mskExtraD As GXNumeric.GNumeric
	Public WithEvents mskExtraCom As GXMask.GMask
	Public WithEvents lblExtraCom As System.Windows.Forms.Label
	Public WithEvents lblExtraD As System.Windows.Forms.Label
	Public WithEvents FraExtraD As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Friend WithEvents ListSP As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents ListID As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region 
End Class
