Partial Class frmGlobalConfig
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGlobalConfig))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.SSTabFAC = New System.Windows.Forms.TabControl()
		Me._SSTabFAC_TabPage0 = New System.Windows.Forms.TabPage()
		Me.FraDetail = New System.Windows.Forms.GroupBox()
		Me.chkMoreInfo = New System.Windows.Forms.CheckBox()
		Me.OptVoucher = New System.Windows.Forms.RadioButton()
		Me.optDate = New System.Windows.Forms.RadioButton()
		Me.GEComboModel = New GXECombo.GECombo()
		Me.GEComboCumul = New GXECombo.GECombo()
		Me.optRef = New System.Windows.Forms.RadioButton()
		Me.lblcumul = New System.Windows.Forms.Label()
		Me.FraInfo = New System.Windows.Forms.GroupBox()
		Me.cmdDelete = New System.Windows.Forms.Button()
		Me.lblFormat = New System.Windows.Forms.Label()
		Me.picLogo = New System.Windows.Forms.PictureBox()
		Me.cmdBrowse = New System.Windows.Forms.Button()
		Me.lblFacLogo = New System.Windows.Forms.Label()
		Me.MskMargin = New System.Windows.Forms.MaskedTextBox()
		Me.LblMargin = New System.Windows.Forms.Label()
		Me.fraCC = New System.Windows.Forms.GroupBox()
		Me.chkICCLimitOfPayment = New System.Windows.Forms.CheckBox()
		Me.chkICCRef = New System.Windows.Forms.CheckBox()
		Me.chkICCActivityCode = New System.Windows.Forms.CheckBox()
		Me.chkICCLegalStatus = New System.Windows.Forms.CheckBox()
		Me.chkICCDateOfPay = New System.Windows.Forms.CheckBox()
		Me.chkICCDateOfPayType = New System.Windows.Forms.CheckBox()
		Me.chkICCBillingPeriod = New System.Windows.Forms.CheckBox()
		Me.chkICCPaymentType = New System.Windows.Forms.CheckBox()
		Me.chkICCTaxID = New System.Windows.Forms.CheckBox()
		Me.FraComp = New System.Windows.Forms.GroupBox()
		Me.chkICAccount = New System.Windows.Forms.CheckBox()
		Me.chkICCoord = New System.Windows.Forms.CheckBox()
		Me.chkICCapital = New System.Windows.Forms.CheckBox()
		Me.chkICLegalStatus = New System.Windows.Forms.CheckBox()
		Me.chkICActivityCode = New System.Windows.Forms.CheckBox()
		Me.chkICRef = New System.Windows.Forms.CheckBox()
		Me.chkICName = New System.Windows.Forms.CheckBox()
		Me.chkICTaxID = New System.Windows.Forms.CheckBox()
		Me.GComboAccount = New GXCombo.GCombo()
		Me.lblAccount = New System.Windows.Forms.Label()
		Me.lblModel = New System.Windows.Forms.Label()
		Me._SSTabFAC_TabPage1 = New System.Windows.Forms.TabPage()
		Me.grpStorePdf = New System.Windows.Forms.GroupBox()
		Me.cmdBrowseStoreFolder = New System.Windows.Forms.Button()
		Me.lblStoreFolder = New System.Windows.Forms.Label()
		Me.txtStoreFolder = New System.Windows.Forms.TextBox()
		Me.chkStoreInvoice = New System.Windows.Forms.CheckBox()
		Me.fraNullInvoice = New System.Windows.Forms.GroupBox()
		Me.chkNullInvoiceFree = New System.Windows.Forms.CheckBox()
		Me.chkNullInvoiceCancel = New System.Windows.Forms.CheckBox()
		Me.chkNullInvoiceSalePay = New System.Windows.Forms.CheckBox()
		Me.fraNegativeInvoice = New System.Windows.Forms.GroupBox()
		Me.optShowPositiveAmount = New System.Windows.Forms.RadioButton()
		Me.optShowNegativeAmount = New System.Windows.Forms.RadioButton()
		Me.chkTaxCashing = New System.Windows.Forms.CheckBox()
		Me.chkHT = New System.Windows.Forms.CheckBox()
		Me.chkTax = New System.Windows.Forms.CheckBox()
		Me.FraTOTAL = New System.Windows.Forms.GroupBox()
		Me.chkPTotals = New System.Windows.Forms.CheckBox()
		Me.chkTTCarryOver = New System.Windows.Forms.CheckBox()
		Me._SSTabFAC_TabPage2 = New System.Windows.Forms.TabPage()
		Me.ListIC = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
		Me.lblCodeReg = New System.Windows.Forms.Label()
		Me.lblCodeFac = New System.Windows.Forms.Label()
		Me.lblCodeCredit = New System.Windows.Forms.Label()
		Me.mskNumReg = New GXMask.GMask()
		Me.mskCodeReg = New GXMask.GMask()
		Me.mskCreditNum = New GXMask.GMask()
		Me.mskCreditCode = New GXMask.GMask()
		Me.mskNumFac = New GXMask.GMask()
		Me.mskCodeFac = New GXMask.GMask()
		Me._SSTabFAC_TabPage3 = New System.Windows.Forms.TabPage()
		Me.lblDuplicate = New System.Windows.Forms.Label()
		Me.mskDuplicate = New GXMask.GMask()
		Me.mskLegalCom = New System.Windows.Forms.TextBox()
		Me._SSTabFAC_TabPage4 = New System.Windows.Forms.TabPage()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.ListStart = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
		Me.ListPay = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
		Me._SSTabFAC_TabPage5 = New System.Windows.Forms.TabPage()
		Me.lblUser = New System.Windows.Forms.Label()
		Me.lblCashDeskModel = New System.Windows.Forms.Label()
		Me.mskUser = New GXMask.GMask()
		Me.GcboCashDeskModel = New GXCombo.GCombo()
		Me._SSTabFAC_TabPage7 = New System.Windows.Forms.TabPage()
		Me.txtMailBody = New System.Windows.Forms.TextBox()
		Me.lblMailBody = New System.Windows.Forms.Label()
		Me.lblExpMail = New System.Windows.Forms.Label()
		Me.txtMailFrom = New System.Windows.Forms.TextBox()
		Me._SSTabFAC_TabPage8 = New System.Windows.Forms.TabPage()
		Me.lblLang2 = New System.Windows.Forms.Label()
		Me.lblLang1 = New System.Windows.Forms.Label()
		Me.cmdDel = New System.Windows.Forms.Button()
		Me.lstOut = New System.Windows.Forms.ListBox()
		Me.lstIn = New System.Windows.Forms.ListBox()
		Me.cmdAdd = New System.Windows.Forms.Button()
		Me.cmdRoot = New System.Windows.Forms.Button()
		Me.txtRoot = New System.Windows.Forms.TextBox()
		Me.lblRoot = New System.Windows.Forms.Label()
		Me.cmdSub2 = New System.Windows.Forms.Button()
		Me.txtSub2 = New System.Windows.Forms.TextBox()
		Me.lblSub2 = New System.Windows.Forms.Label()
		Me.lblPrinter = New System.Windows.Forms.Label()
		Me.comboInstalledPrinters = New System.Windows.Forms.ComboBox()
		Me.cmdSearch3 = New System.Windows.Forms.Button()
		Me.txtTemplate2 = New System.Windows.Forms.TextBox()
		Me.txtTemplate3 = New System.Windows.Forms.TextBox()
		Me.lblTemplate1 = New System.Windows.Forms.Label()
		Me.lblTemplate3 = New System.Windows.Forms.Label()
		Me.txtTemplate1 = New System.Windows.Forms.TextBox()
		Me.cmdSearch2 = New System.Windows.Forms.Button()
		Me.cmdSearch1 = New System.Windows.Forms.Button()
		Me.lblTemplate2 = New System.Windows.Forms.Label()
		Me._SSTabFAC_TabPage6 = New System.Windows.Forms.TabPage()
		Me.lblLogo = New System.Windows.Forms.Label()
		Me.cmdSearch = New System.Windows.Forms.Button()
		Me.mskLogo = New System.Windows.Forms.TextBox()
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
		Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
		Me.SSTabFAC.SuspendLayout()
		Me._SSTabFAC_TabPage0.SuspendLayout()
		Me.FraDetail.SuspendLayout()
		CType(Me.GEComboModel, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GEComboCumul, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FraInfo.SuspendLayout()
		CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraCC.SuspendLayout()
		Me.FraComp.SuspendLayout()
		CType(Me.GComboAccount, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTabFAC_TabPage1.SuspendLayout()
		Me.grpStorePdf.SuspendLayout()
		Me.fraNullInvoice.SuspendLayout()
		Me.fraNegativeInvoice.SuspendLayout()
		Me.FraTOTAL.SuspendLayout()
		Me._SSTabFAC_TabPage2.SuspendLayout()
		CType(Me.ListIC, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskNumReg, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCodeReg, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCreditNum, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCreditCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskNumFac, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCodeFac, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTabFAC_TabPage3.SuspendLayout()
		CType(Me.mskDuplicate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTabFAC_TabPage4.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		CType(Me.ListStart, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ListPay, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTabFAC_TabPage5.SuspendLayout()
		CType(Me.mskUser, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GcboCashDeskModel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTabFAC_TabPage7.SuspendLayout()
		Me._SSTabFAC_TabPage8.SuspendLayout()
		Me._SSTabFAC_TabPage6.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(637, 447)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "&Annuler"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(551, 447)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'cmdHelp
		'
		Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(723, 447)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
		Me.cmdHelp.TabIndex = 2
		Me.cmdHelp.Text = "A&ide"
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'SSTabFAC
		'
		Me.SSTabFAC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SSTabFAC.Controls.Add(Me._SSTabFAC_TabPage0)
		Me.SSTabFAC.Controls.Add(Me._SSTabFAC_TabPage1)
		Me.SSTabFAC.Controls.Add(Me._SSTabFAC_TabPage2)
		Me.SSTabFAC.Controls.Add(Me._SSTabFAC_TabPage3)
		Me.SSTabFAC.Controls.Add(Me._SSTabFAC_TabPage4)
		Me.SSTabFAC.Controls.Add(Me._SSTabFAC_TabPage5)
		Me.SSTabFAC.Controls.Add(Me._SSTabFAC_TabPage7)
		Me.SSTabFAC.Controls.Add(Me._SSTabFAC_TabPage8)
		Me.SSTabFAC.Controls.Add(Me._SSTabFAC_TabPage6)
		Me.SSTabFAC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTabFAC.ItemSize = New System.Drawing.Size(42, 27)
		Me.SSTabFAC.Location = New System.Drawing.Point(7, 11)
		Me.SSTabFAC.Name = "SSTabFAC"
		Me.SSTabFAC.SelectedIndex = 0
		Me.SSTabFAC.Size = New System.Drawing.Size(796, 430)
		Me.SSTabFAC.TabIndex = 3
		'
		'_SSTabFAC_TabPage0
		'
		Me._SSTabFAC_TabPage0.BackColor = System.Drawing.SystemColors.Control
		Me._SSTabFAC_TabPage0.Controls.Add(Me.FraDetail)
		Me._SSTabFAC_TabPage0.Controls.Add(Me.FraInfo)
		Me._SSTabFAC_TabPage0.Controls.Add(Me.lblModel)
		Me._SSTabFAC_TabPage0.Location = New System.Drawing.Point(4, 31)
		Me._SSTabFAC_TabPage0.Name = "_SSTabFAC_TabPage0"
		Me._SSTabFAC_TabPage0.Size = New System.Drawing.Size(788, 395)
		Me._SSTabFAC_TabPage0.TabIndex = 0
		Me._SSTabFAC_TabPage0.Text = "Présentation"
		'
		'FraDetail
		'
		Me.FraDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FraDetail.BackColor = System.Drawing.SystemColors.Control
		Me.FraDetail.Controls.Add(Me.chkMoreInfo)
		Me.FraDetail.Controls.Add(Me.OptVoucher)
		Me.FraDetail.Controls.Add(Me.optDate)
		Me.FraDetail.Controls.Add(Me.GEComboModel)
		Me.FraDetail.Controls.Add(Me.GEComboCumul)
		Me.FraDetail.Controls.Add(Me.optRef)
		Me.FraDetail.Controls.Add(Me.lblcumul)
		Me.FraDetail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraDetail.ForeColor = System.Drawing.Color.Black
		Me.FraDetail.Location = New System.Drawing.Point(14, 266)
		Me.FraDetail.Name = "FraDetail"
		Me.FraDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraDetail.Size = New System.Drawing.Size(764, 121)
		Me.FraDetail.TabIndex = 18
		Me.FraDetail.TabStop = False
		Me.FraDetail.Text = "Lignes de détail"
		'
		'chkMoreInfo
		'
		Me.chkMoreInfo.AutoSize = True
		Me.chkMoreInfo.BackColor = System.Drawing.SystemColors.Control
		Me.chkMoreInfo.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkMoreInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMoreInfo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMoreInfo.Location = New System.Drawing.Point(15, 90)
		Me.chkMoreInfo.Name = "chkMoreInfo"
		Me.chkMoreInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkMoreInfo.Size = New System.Drawing.Size(184, 20)
		Me.chkMoreInfo.TabIndex = 22
		Me.chkMoreInfo.Text = "Report sur facture en cours"
		Me.chkMoreInfo.UseVisualStyleBackColor = False
		'
		'OptVoucher
		'
		Me.OptVoucher.AutoSize = True
		Me.OptVoucher.BackColor = System.Drawing.SystemColors.Control
		Me.OptVoucher.Cursor = System.Windows.Forms.Cursors.Default
		Me.OptVoucher.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OptVoucher.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OptVoucher.Location = New System.Drawing.Point(15, 29)
		Me.OptVoucher.Name = "OptVoucher"
		Me.OptVoucher.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OptVoucher.Size = New System.Drawing.Size(70, 20)
		Me.OptVoucher.TabIndex = 21
		Me.OptVoucher.TabStop = True
		Me.OptVoucher.Text = "Option1"
		Me.OptVoucher.UseVisualStyleBackColor = False
		'
		'optDate
		'
		Me.optDate.AutoSize = True
		Me.optDate.BackColor = System.Drawing.SystemColors.Control
		Me.optDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDate.Location = New System.Drawing.Point(15, 48)
		Me.optDate.Name = "optDate"
		Me.optDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDate.Size = New System.Drawing.Size(70, 20)
		Me.optDate.TabIndex = 20
		Me.optDate.TabStop = True
		Me.optDate.Text = "Option1"
		Me.optDate.UseVisualStyleBackColor = False
		'
		'GEComboModel
		'
		Me.GEComboModel.BoundText = ""
		Me.GEComboModel.DatabaseName = Nothing
		Me.GEComboModel.Domain = "0"
		Me.GEComboModel.EmptyAllowed = False
		Me.GEComboModel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GEComboModel.FontSize = 10
		Me.GEComboModel.GEnabled = False
		Me.GEComboModel.Language = Nothing
		Me.GEComboModel.Location = New System.Drawing.Point(231, 22)
		Me.GEComboModel.Name = "GEComboModel"
		Me.GEComboModel.Size = New System.Drawing.Size(214, 23)
		Me.GEComboModel.TabIndex = 52
		'
		'GEComboCumul
		'
		Me.GEComboCumul.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.GEComboCumul.BoundText = ""
		Me.GEComboCumul.DatabaseName = Nothing
		Me.GEComboCumul.Domain = "0"
		Me.GEComboCumul.EmptyAllowed = False
		Me.GEComboCumul.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GEComboCumul.FontSize = 10
		Me.GEComboCumul.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.GEComboCumul.GEnabled = True
		Me.GEComboCumul.Language = Nothing
		Me.GEComboCumul.Location = New System.Drawing.Point(514, 41)
		Me.GEComboCumul.Name = "GEComboCumul"
		Me.GEComboCumul.Size = New System.Drawing.Size(66, 23)
		Me.GEComboCumul.TabIndex = 69
		Me.GEComboCumul.Visible = False
		'
		'optRef
		'
		Me.optRef.AutoSize = True
		Me.optRef.BackColor = System.Drawing.SystemColors.Control
		Me.optRef.Cursor = System.Windows.Forms.Cursors.Default
		Me.optRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRef.Location = New System.Drawing.Point(15, 69)
		Me.optRef.Name = "optRef"
		Me.optRef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRef.Size = New System.Drawing.Size(70, 20)
		Me.optRef.TabIndex = 19
		Me.optRef.TabStop = True
		Me.optRef.Text = "Option1"
		Me.optRef.UseVisualStyleBackColor = False
		'
		'lblcumul
		'
		Me.lblcumul.AutoSize = True
		Me.lblcumul.BackColor = System.Drawing.SystemColors.Control
		Me.lblcumul.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblcumul.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblcumul.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblcumul.Location = New System.Drawing.Point(392, 41)
		Me.lblcumul.Name = "lblcumul"
		Me.lblcumul.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblcumul.Size = New System.Drawing.Size(96, 16)
		Me.lblcumul.TabIndex = 23
		Me.lblcumul.Text = "&Cumulées par :"
		Me.lblcumul.Visible = False
		'
		'FraInfo
		'
		Me.FraInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FraInfo.BackColor = System.Drawing.SystemColors.Control
		Me.FraInfo.Controls.Add(Me.cmdDelete)
		Me.FraInfo.Controls.Add(Me.lblFormat)
		Me.FraInfo.Controls.Add(Me.picLogo)
		Me.FraInfo.Controls.Add(Me.cmdBrowse)
		Me.FraInfo.Controls.Add(Me.lblFacLogo)
		Me.FraInfo.Controls.Add(Me.MskMargin)
		Me.FraInfo.Controls.Add(Me.LblMargin)
		Me.FraInfo.Controls.Add(Me.fraCC)
		Me.FraInfo.Controls.Add(Me.FraComp)
		Me.FraInfo.Controls.Add(Me.GComboAccount)
		Me.FraInfo.Controls.Add(Me.lblAccount)
		Me.FraInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraInfo.ForeColor = System.Drawing.Color.Black
		Me.FraInfo.Location = New System.Drawing.Point(14, 14)
		Me.FraInfo.Name = "FraInfo"
		Me.FraInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraInfo.Size = New System.Drawing.Size(764, 249)
		Me.FraInfo.TabIndex = 24
		Me.FraInfo.TabStop = False
		Me.FraInfo.Text = "Entête / Pied de page"
		'
		'cmdDelete
		'
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelete.Location = New System.Drawing.Point(399, 210)
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelete.Size = New System.Drawing.Size(80, 25)
		Me.cmdDelete.TabIndex = 57
		Me.cmdDelete.Text = "Effacer"
		Me.cmdDelete.UseVisualStyleBackColor = True
		'
		'lblFormat
		'
		Me.lblFormat.AutoSize = True
		Me.lblFormat.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFormat.Location = New System.Drawing.Point(493, 214)
		Me.lblFormat.Name = "lblFormat"
		Me.lblFormat.Size = New System.Drawing.Size(213, 16)
		Me.lblFormat.TabIndex = 56
		Me.lblFormat.Text = "(taille : 200x43 mm, format : .bmp)"
		'
		'picLogo
		'
		Me.picLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.picLogo.Location = New System.Drawing.Point(132, 209)
		Me.picLogo.Name = "picLogo"
		Me.picLogo.Size = New System.Drawing.Size(175, 32)
		Me.picLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
		Me.picLogo.TabIndex = 55
		Me.picLogo.TabStop = False
		'
		'cmdBrowse
		'
		Me.cmdBrowse.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowse.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowse.Location = New System.Drawing.Point(313, 210)
		Me.cmdBrowse.Name = "cmdBrowse"
		Me.cmdBrowse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowse.Size = New System.Drawing.Size(80, 25)
		Me.cmdBrowse.TabIndex = 54
		Me.cmdBrowse.Text = "Parcourir"
		Me.cmdBrowse.UseVisualStyleBackColor = True
		'
		'lblFacLogo
		'
		Me.lblFacLogo.AutoSize = True
		Me.lblFacLogo.BackColor = System.Drawing.SystemColors.Control
		Me.lblFacLogo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFacLogo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFacLogo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFacLogo.Location = New System.Drawing.Point(18, 214)
		Me.lblFacLogo.Name = "lblFacLogo"
		Me.lblFacLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFacLogo.Size = New System.Drawing.Size(53, 16)
		Me.lblFacLogo.TabIndex = 53
		Me.lblFacLogo.Text = "&Libellé :"
		'
		'MskMargin
		'
		Me.MskMargin.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.MskMargin.Location = New System.Drawing.Point(322, 140)
		Me.MskMargin.Mask = "999"
		Me.MskMargin.Name = "MskMargin"
		Me.MskMargin.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
		Me.MskMargin.Size = New System.Drawing.Size(100, 23)
		Me.MskMargin.TabIndex = 48
		Me.MskMargin.ValidatingType = GetType(Integer)
		'
		'LblMargin
		'
		Me.LblMargin.AutoSize = True
		Me.LblMargin.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.LblMargin.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblMargin.Location = New System.Drawing.Point(18, 147)
		Me.LblMargin.Name = "LblMargin"
		Me.LblMargin.Size = New System.Drawing.Size(131, 16)
		Me.LblMargin.TabIndex = 47
		Me.LblMargin.Text = "Marge du bas (mm) :"
		'
		'fraCC
		'
		Me.fraCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraCC.BackColor = System.Drawing.SystemColors.Control
		Me.fraCC.Controls.Add(Me.chkICCLimitOfPayment)
		Me.fraCC.Controls.Add(Me.chkICCRef)
		Me.fraCC.Controls.Add(Me.chkICCActivityCode)
		Me.fraCC.Controls.Add(Me.chkICCLegalStatus)
		Me.fraCC.Controls.Add(Me.chkICCDateOfPay)
		Me.fraCC.Controls.Add(Me.chkICCDateOfPayType)
		Me.fraCC.Controls.Add(Me.chkICCBillingPeriod)
		Me.fraCC.Controls.Add(Me.chkICCPaymentType)
		Me.fraCC.Controls.Add(Me.chkICCTaxID)
		Me.fraCC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraCC.Location = New System.Drawing.Point(322, 16)
		Me.fraCC.Name = "fraCC"
		Me.fraCC.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraCC.Size = New System.Drawing.Size(431, 116)
		Me.fraCC.TabIndex = 34
		Me.fraCC.TabStop = False
		Me.fraCC.Text = "Clients en compte"
		Me.fraCC.UseCompatibleTextRendering = True
		'
		'chkICCLimitOfPayment
		'
		Me.chkICCLimitOfPayment.AutoSize = True
		Me.chkICCLimitOfPayment.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCLimitOfPayment.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCLimitOfPayment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCLimitOfPayment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCLimitOfPayment.Location = New System.Drawing.Point(190, 52)
		Me.chkICCLimitOfPayment.Name = "chkICCLimitOfPayment"
		Me.chkICCLimitOfPayment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCLimitOfPayment.Size = New System.Drawing.Size(138, 20)
		Me.chkICCLimitOfPayment.TabIndex = 43
		Me.chkICCLimitOfPayment.Text = "Mode de réglement"
		Me.chkICCLimitOfPayment.UseVisualStyleBackColor = False
		'
		'chkICCRef
		'
		Me.chkICCRef.AutoSize = True
		Me.chkICCRef.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCRef.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCRef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCRef.Location = New System.Drawing.Point(9, 26)
		Me.chkICCRef.Name = "chkICCRef"
		Me.chkICCRef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCRef.Size = New System.Drawing.Size(62, 20)
		Me.chkICCRef.TabIndex = 42
		Me.chkICCRef.Text = "SIRET"
		Me.chkICCRef.UseVisualStyleBackColor = False
		'
		'chkICCActivityCode
		'
		Me.chkICCActivityCode.AutoSize = True
		Me.chkICCActivityCode.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCActivityCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCActivityCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCActivityCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCActivityCode.Location = New System.Drawing.Point(9, 45)
		Me.chkICCActivityCode.Name = "chkICCActivityCode"
		Me.chkICCActivityCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCActivityCode.Size = New System.Drawing.Size(100, 20)
		Me.chkICCActivityCode.TabIndex = 41
		Me.chkICCActivityCode.Text = "Code activité"
		Me.chkICCActivityCode.UseVisualStyleBackColor = False
		'
		'chkICCLegalStatus
		'
		Me.chkICCLegalStatus.AutoSize = True
		Me.chkICCLegalStatus.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCLegalStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCLegalStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCLegalStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCLegalStatus.Location = New System.Drawing.Point(9, 66)
		Me.chkICCLegalStatus.Name = "chkICCLegalStatus"
		Me.chkICCLegalStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCLegalStatus.Size = New System.Drawing.Size(115, 20)
		Me.chkICCLegalStatus.TabIndex = 40
		Me.chkICCLegalStatus.Text = "Statut juridique"
		Me.chkICCLegalStatus.UseVisualStyleBackColor = False
		'
		'chkICCDateOfPay
		'
		Me.chkICCDateOfPay.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCDateOfPay.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCDateOfPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCDateOfPay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCDateOfPay.Location = New System.Drawing.Point(9, 90)
		Me.chkICCDateOfPay.Name = "chkICCDateOfPay"
		Me.chkICCDateOfPay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCDateOfPay.Size = New System.Drawing.Size(174, 17)
		Me.chkICCDateOfPay.TabIndex = 39
		Me.chkICCDateOfPay.Text = "Echéance de réglement"
		Me.chkICCDateOfPay.UseVisualStyleBackColor = False
		'
		'chkICCDateOfPayType
		'
		Me.chkICCDateOfPayType.AutoSize = True
		Me.chkICCDateOfPayType.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCDateOfPayType.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCDateOfPayType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCDateOfPayType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCDateOfPayType.Location = New System.Drawing.Point(190, 13)
		Me.chkICCDateOfPayType.Name = "chkICCDateOfPayType"
		Me.chkICCDateOfPayType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCDateOfPayType.Size = New System.Drawing.Size(194, 20)
		Me.chkICCDateOfPayType.TabIndex = 38
		Me.chkICCDateOfPayType.Text = "Mode de calcul de l'échéance"
		Me.chkICCDateOfPayType.UseVisualStyleBackColor = False
		'
		'chkICCBillingPeriod
		'
		Me.chkICCBillingPeriod.AutoSize = True
		Me.chkICCBillingPeriod.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCBillingPeriod.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCBillingPeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCBillingPeriod.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCBillingPeriod.Location = New System.Drawing.Point(190, 33)
		Me.chkICCBillingPeriod.Name = "chkICCBillingPeriod"
		Me.chkICCBillingPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCBillingPeriod.Size = New System.Drawing.Size(153, 20)
		Me.chkICCBillingPeriod.TabIndex = 37
		Me.chkICCBillingPeriod.Text = "Période de facturation"
		Me.chkICCBillingPeriod.UseVisualStyleBackColor = False
		'
		'chkICCPaymentType
		'
		Me.chkICCPaymentType.AutoSize = True
		Me.chkICCPaymentType.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCPaymentType.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCPaymentType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCPaymentType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCPaymentType.Location = New System.Drawing.Point(190, 90)
		Me.chkICCPaymentType.Name = "chkICCPaymentType"
		Me.chkICCPaymentType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCPaymentType.Size = New System.Drawing.Size(121, 20)
		Me.chkICCPaymentType.TabIndex = 36
		Me.chkICCPaymentType.Text = "Date d'échéance"
		Me.chkICCPaymentType.UseVisualStyleBackColor = False
		'
		'chkICCTaxID
		'
		Me.chkICCTaxID.AutoSize = True
		Me.chkICCTaxID.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCTaxID.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCTaxID.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCTaxID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCTaxID.Location = New System.Drawing.Point(190, 71)
		Me.chkICCTaxID.Name = "chkICCTaxID"
		Me.chkICCTaxID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCTaxID.Size = New System.Drawing.Size(165, 20)
		Me.chkICCTaxID.TabIndex = 35
		Me.chkICCTaxID.Text = "Identification à la T.V.A."
		Me.chkICCTaxID.UseVisualStyleBackColor = False
		'
		'FraComp
		'
		Me.FraComp.BackColor = System.Drawing.SystemColors.Control
		Me.FraComp.Controls.Add(Me.chkICAccount)
		Me.FraComp.Controls.Add(Me.chkICCoord)
		Me.FraComp.Controls.Add(Me.chkICCapital)
		Me.FraComp.Controls.Add(Me.chkICLegalStatus)
		Me.FraComp.Controls.Add(Me.chkICActivityCode)
		Me.FraComp.Controls.Add(Me.chkICRef)
		Me.FraComp.Controls.Add(Me.chkICName)
		Me.FraComp.Controls.Add(Me.chkICTaxID)
		Me.FraComp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraComp.Location = New System.Drawing.Point(11, 16)
		Me.FraComp.Name = "FraComp"
		Me.FraComp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraComp.Size = New System.Drawing.Size(299, 116)
		Me.FraComp.TabIndex = 25
		Me.FraComp.TabStop = False
		Me.FraComp.Text = "Exploitant"
		Me.FraComp.UseCompatibleTextRendering = True
		'
		'chkICAccount
		'
		Me.chkICAccount.AutoSize = True
		Me.chkICAccount.BackColor = System.Drawing.SystemColors.Control
		Me.chkICAccount.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICAccount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICAccount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICAccount.Location = New System.Drawing.Point(136, 63)
		Me.chkICAccount.Name = "chkICAccount"
		Me.chkICAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICAccount.Size = New System.Drawing.Size(58, 20)
		Me.chkICAccount.TabIndex = 33
		Me.chkICAccount.Text = "R.I.B."
		Me.chkICAccount.UseVisualStyleBackColor = False
		'
		'chkICCoord
		'
		Me.chkICCoord.AutoSize = True
		Me.chkICCoord.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCoord.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCoord.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCoord.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCoord.Location = New System.Drawing.Point(136, 46)
		Me.chkICCoord.Name = "chkICCoord"
		Me.chkICCoord.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCoord.Size = New System.Drawing.Size(102, 20)
		Me.chkICCoord.TabIndex = 32
		Me.chkICCoord.Text = "Coordonnées"
		Me.chkICCoord.UseVisualStyleBackColor = False
		'
		'chkICCapital
		'
		Me.chkICCapital.AutoSize = True
		Me.chkICCapital.BackColor = System.Drawing.SystemColors.Control
		Me.chkICCapital.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICCapital.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICCapital.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICCapital.Location = New System.Drawing.Point(136, 24)
		Me.chkICCapital.Name = "chkICCapital"
		Me.chkICCapital.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICCapital.Size = New System.Drawing.Size(66, 20)
		Me.chkICCapital.TabIndex = 31
		Me.chkICCapital.Text = "Capital"
		Me.chkICCapital.UseVisualStyleBackColor = False
		'
		'chkICLegalStatus
		'
		Me.chkICLegalStatus.AutoSize = True
		Me.chkICLegalStatus.BackColor = System.Drawing.SystemColors.Control
		Me.chkICLegalStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICLegalStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICLegalStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICLegalStatus.Location = New System.Drawing.Point(10, 90)
		Me.chkICLegalStatus.Name = "chkICLegalStatus"
		Me.chkICLegalStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICLegalStatus.Size = New System.Drawing.Size(115, 20)
		Me.chkICLegalStatus.TabIndex = 30
		Me.chkICLegalStatus.Text = "Statut juridique"
		Me.chkICLegalStatus.UseVisualStyleBackColor = False
		'
		'chkICActivityCode
		'
		Me.chkICActivityCode.AutoSize = True
		Me.chkICActivityCode.BackColor = System.Drawing.SystemColors.Control
		Me.chkICActivityCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICActivityCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICActivityCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICActivityCode.Location = New System.Drawing.Point(10, 66)
		Me.chkICActivityCode.Name = "chkICActivityCode"
		Me.chkICActivityCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICActivityCode.Size = New System.Drawing.Size(101, 20)
		Me.chkICActivityCode.TabIndex = 29
		Me.chkICActivityCode.Text = "Code Activité"
		Me.chkICActivityCode.UseVisualStyleBackColor = False
		'
		'chkICRef
		'
		Me.chkICRef.AutoSize = True
		Me.chkICRef.BackColor = System.Drawing.SystemColors.Control
		Me.chkICRef.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICRef.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICRef.Location = New System.Drawing.Point(10, 45)
		Me.chkICRef.Name = "chkICRef"
		Me.chkICRef.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICRef.Size = New System.Drawing.Size(62, 20)
		Me.chkICRef.TabIndex = 28
		Me.chkICRef.Text = "SIRET"
		Me.chkICRef.UseVisualStyleBackColor = False
		'
		'chkICName
		'
		Me.chkICName.AutoSize = True
		Me.chkICName.BackColor = System.Drawing.SystemColors.Control
		Me.chkICName.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICName.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICName.Location = New System.Drawing.Point(10, 23)
		Me.chkICName.Name = "chkICName"
		Me.chkICName.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICName.Size = New System.Drawing.Size(108, 20)
		Me.chkICName.TabIndex = 27
		Me.chkICName.Text = "Raison sociale"
		Me.chkICName.UseVisualStyleBackColor = False
		'
		'chkICTaxID
		'
		Me.chkICTaxID.AutoSize = True
		Me.chkICTaxID.BackColor = System.Drawing.SystemColors.Control
		Me.chkICTaxID.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkICTaxID.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkICTaxID.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkICTaxID.Location = New System.Drawing.Point(136, 88)
		Me.chkICTaxID.Name = "chkICTaxID"
		Me.chkICTaxID.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkICTaxID.Size = New System.Drawing.Size(165, 20)
		Me.chkICTaxID.TabIndex = 26
		Me.chkICTaxID.Text = "Identification à la T.V.A."
		Me.chkICTaxID.UseVisualStyleBackColor = False
		'
		'GComboAccount
		'
		Me.GComboAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboAccount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.GComboAccount.BoundColumn = Nothing
		Me.GComboAccount.BoundText = ""
		Me.GComboAccount.DSN = Nothing
		Me.GComboAccount.FontSize = CType(10, Short)
		Me.GComboAccount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.GComboAccount.GEnabled = True
		Me.GComboAccount.ListField = Nothing
		Me.GComboAccount.Location = New System.Drawing.Point(322, 169)
		Me.GComboAccount.Mask = Nothing
		Me.GComboAccount.MaxLength = CType(0, Short)
		Me.GComboAccount.Name = "GComboAccount"
		Me.GComboAccount.SelectedIndex = -1
		Me.GComboAccount.Size = New System.Drawing.Size(301, 27)
		Me.GComboAccount.SQL = Nothing
		Me.GComboAccount.TabIndex = 44
		Me.GComboAccount.Tabul = True
		Me.GComboAccount.TextProportion = 0.2R
		Me.GComboAccount.UpperLower = True
		Me.GComboAccount.VisibleText = True
		'
		'lblAccount
		'
		Me.lblAccount.AutoSize = True
		Me.lblAccount.BackColor = System.Drawing.SystemColors.Control
		Me.lblAccount.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAccount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAccount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAccount.Location = New System.Drawing.Point(18, 174)
		Me.lblAccount.Name = "lblAccount"
		Me.lblAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAccount.Size = New System.Drawing.Size(256, 16)
		Me.lblAccount.TabIndex = 45
		Me.lblAccount.Text = "Compte bancaire présenté sur les factures:"
		'
		'lblModel
		'
		Me.lblModel.BackColor = System.Drawing.SystemColors.Control
		Me.lblModel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblModel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblModel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblModel.Location = New System.Drawing.Point(242, 266)
		Me.lblModel.Name = "lblModel"
		Me.lblModel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblModel.Size = New System.Drawing.Size(157, 20)
		Me.lblModel.TabIndex = 58
		Me.lblModel.Text = "Modèle de facture :"
		'
		'_SSTabFAC_TabPage1
		'
		Me._SSTabFAC_TabPage1.BackColor = System.Drawing.SystemColors.Control
		Me._SSTabFAC_TabPage1.Controls.Add(Me.grpStorePdf)
		Me._SSTabFAC_TabPage1.Controls.Add(Me.fraNullInvoice)
		Me._SSTabFAC_TabPage1.Controls.Add(Me.fraNegativeInvoice)
		Me._SSTabFAC_TabPage1.Controls.Add(Me.chkTaxCashing)
		Me._SSTabFAC_TabPage1.Controls.Add(Me.chkHT)
		Me._SSTabFAC_TabPage1.Controls.Add(Me.chkTax)
		Me._SSTabFAC_TabPage1.Controls.Add(Me.FraTOTAL)
		Me._SSTabFAC_TabPage1.Location = New System.Drawing.Point(4, 31)
		Me._SSTabFAC_TabPage1.Name = "_SSTabFAC_TabPage1"
		Me._SSTabFAC_TabPage1.Size = New System.Drawing.Size(788, 395)
		Me._SSTabFAC_TabPage1.TabIndex = 1
		Me._SSTabFAC_TabPage1.Text = "Montants Totaux"
		'
		'grpStorePdf
		'
		Me.grpStorePdf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grpStorePdf.Controls.Add(Me.cmdBrowseStoreFolder)
		Me.grpStorePdf.Controls.Add(Me.lblStoreFolder)
		Me.grpStorePdf.Controls.Add(Me.txtStoreFolder)
		Me.grpStorePdf.Controls.Add(Me.chkStoreInvoice)
		Me.grpStorePdf.Location = New System.Drawing.Point(22, 303)
		Me.grpStorePdf.Name = "grpStorePdf"
		Me.grpStorePdf.Size = New System.Drawing.Size(737, 77)
		Me.grpStorePdf.TabIndex = 16
		Me.grpStorePdf.TabStop = False
		Me.grpStorePdf.Text = "Stockage des factures"
		'
		'cmdBrowseStoreFolder
		'
		Me.cmdBrowseStoreFolder.Location = New System.Drawing.Point(700, 48)
		Me.cmdBrowseStoreFolder.Name = "cmdBrowseStoreFolder"
		Me.cmdBrowseStoreFolder.Size = New System.Drawing.Size(31, 23)
		Me.cmdBrowseStoreFolder.TabIndex = 3
		Me.cmdBrowseStoreFolder.Text = "..."
		Me.cmdBrowseStoreFolder.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.cmdBrowseStoreFolder.UseVisualStyleBackColor = True
		'
		'lblStoreFolder
		'
		Me.lblStoreFolder.AutoSize = True
		Me.lblStoreFolder.Location = New System.Drawing.Point(22, 51)
		Me.lblStoreFolder.Name = "lblStoreFolder"
		Me.lblStoreFolder.Size = New System.Drawing.Size(131, 16)
		Me.lblStoreFolder.TabIndex = 2
		Me.lblStoreFolder.Text = "Dossier de stockage :"
		'
		'txtStoreFolder
		'
		Me.txtStoreFolder.Location = New System.Drawing.Point(180, 48)
		Me.txtStoreFolder.Name = "txtStoreFolder"
		Me.txtStoreFolder.Size = New System.Drawing.Size(514, 23)
		Me.txtStoreFolder.TabIndex = 1
		'
		'chkStoreInvoice
		'
		Me.chkStoreInvoice.AutoSize = True
		Me.chkStoreInvoice.Location = New System.Drawing.Point(24, 22)
		Me.chkStoreInvoice.Name = "chkStoreInvoice"
		Me.chkStoreInvoice.Size = New System.Drawing.Size(140, 20)
		Me.chkStoreInvoice.TabIndex = 0
		Me.chkStoreInvoice.Text = "Stocker les factures"
		Me.chkStoreInvoice.UseVisualStyleBackColor = True
		'
		'fraNullInvoice
		'
		Me.fraNullInvoice.BackColor = System.Drawing.SystemColors.Control
		Me.fraNullInvoice.Controls.Add(Me.chkNullInvoiceFree)
		Me.fraNullInvoice.Controls.Add(Me.chkNullInvoiceCancel)
		Me.fraNullInvoice.Controls.Add(Me.chkNullInvoiceSalePay)
		Me.fraNullInvoice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraNullInvoice.Location = New System.Drawing.Point(22, 45)
		Me.fraNullInvoice.Name = "fraNullInvoice"
		Me.fraNullInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraNullInvoice.Size = New System.Drawing.Size(319, 122)
		Me.fraNullInvoice.TabIndex = 4
		Me.fraNullInvoice.TabStop = False
		Me.fraNullInvoice.Text = "fraNullInvoice"
		Me.fraNullInvoice.UseCompatibleTextRendering = True
		'
		'chkNullInvoiceFree
		'
		Me.chkNullInvoiceFree.AutoSize = True
		Me.chkNullInvoiceFree.BackColor = System.Drawing.SystemColors.Control
		Me.chkNullInvoiceFree.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkNullInvoiceFree.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkNullInvoiceFree.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNullInvoiceFree.Location = New System.Drawing.Point(25, 33)
		Me.chkNullInvoiceFree.Name = "chkNullInvoiceFree"
		Me.chkNullInvoiceFree.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkNullInvoiceFree.Size = New System.Drawing.Size(133, 20)
		Me.chkNullInvoiceFree.TabIndex = 7
		Me.chkNullInvoiceFree.Text = "chkNullInvoiceFree"
		Me.chkNullInvoiceFree.UseVisualStyleBackColor = False
		'
		'chkNullInvoiceCancel
		'
		Me.chkNullInvoiceCancel.AutoSize = True
		Me.chkNullInvoiceCancel.BackColor = System.Drawing.SystemColors.Control
		Me.chkNullInvoiceCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkNullInvoiceCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkNullInvoiceCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNullInvoiceCancel.Location = New System.Drawing.Point(25, 85)
		Me.chkNullInvoiceCancel.Name = "chkNullInvoiceCancel"
		Me.chkNullInvoiceCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkNullInvoiceCancel.Size = New System.Drawing.Size(145, 20)
		Me.chkNullInvoiceCancel.TabIndex = 6
		Me.chkNullInvoiceCancel.Text = "chkNullInvoiceCancel"
		Me.chkNullInvoiceCancel.UseVisualStyleBackColor = False
		'
		'chkNullInvoiceSalePay
		'
		Me.chkNullInvoiceSalePay.AutoSize = True
		Me.chkNullInvoiceSalePay.BackColor = System.Drawing.SystemColors.Control
		Me.chkNullInvoiceSalePay.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkNullInvoiceSalePay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkNullInvoiceSalePay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkNullInvoiceSalePay.Location = New System.Drawing.Point(25, 59)
		Me.chkNullInvoiceSalePay.Name = "chkNullInvoiceSalePay"
		Me.chkNullInvoiceSalePay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkNullInvoiceSalePay.Size = New System.Drawing.Size(152, 20)
		Me.chkNullInvoiceSalePay.TabIndex = 5
		Me.chkNullInvoiceSalePay.Text = "chkNullInvoiceSalePay"
		Me.chkNullInvoiceSalePay.UseVisualStyleBackColor = False
		'
		'fraNegativeInvoice
		'
		Me.fraNegativeInvoice.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraNegativeInvoice.BackColor = System.Drawing.SystemColors.Control
		Me.fraNegativeInvoice.Controls.Add(Me.optShowPositiveAmount)
		Me.fraNegativeInvoice.Controls.Add(Me.optShowNegativeAmount)
		Me.fraNegativeInvoice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraNegativeInvoice.Location = New System.Drawing.Point(363, 183)
		Me.fraNegativeInvoice.Name = "fraNegativeInvoice"
		Me.fraNegativeInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraNegativeInvoice.Size = New System.Drawing.Size(396, 97)
		Me.fraNegativeInvoice.TabIndex = 8
		Me.fraNegativeInvoice.TabStop = False
		Me.fraNegativeInvoice.Text = "fraNegativeInvoice"
		Me.fraNegativeInvoice.UseCompatibleTextRendering = True
		'
		'optShowPositiveAmount
		'
		Me.optShowPositiveAmount.AutoSize = True
		Me.optShowPositiveAmount.BackColor = System.Drawing.SystemColors.Control
		Me.optShowPositiveAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.optShowPositiveAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optShowPositiveAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optShowPositiveAmount.Location = New System.Drawing.Point(56, 61)
		Me.optShowPositiveAmount.Name = "optShowPositiveAmount"
		Me.optShowPositiveAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optShowPositiveAmount.Size = New System.Drawing.Size(163, 20)
		Me.optShowPositiveAmount.TabIndex = 10
		Me.optShowPositiveAmount.TabStop = True
		Me.optShowPositiveAmount.Text = "optShowPositiveAmount"
		Me.optShowPositiveAmount.UseVisualStyleBackColor = False
		'
		'optShowNegativeAmount
		'
		Me.optShowNegativeAmount.AutoSize = True
		Me.optShowNegativeAmount.BackColor = System.Drawing.SystemColors.Control
		Me.optShowNegativeAmount.Checked = True
		Me.optShowNegativeAmount.Cursor = System.Windows.Forms.Cursors.Default
		Me.optShowNegativeAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optShowNegativeAmount.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optShowNegativeAmount.Location = New System.Drawing.Point(56, 30)
		Me.optShowNegativeAmount.Name = "optShowNegativeAmount"
		Me.optShowNegativeAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optShowNegativeAmount.Size = New System.Drawing.Size(169, 20)
		Me.optShowNegativeAmount.TabIndex = 9
		Me.optShowNegativeAmount.TabStop = True
		Me.optShowNegativeAmount.Text = "optShowNegativeAmount"
		Me.optShowNegativeAmount.UseVisualStyleBackColor = False
		'
		'chkTaxCashing
		'
		Me.chkTaxCashing.AutoSize = True
		Me.chkTaxCashing.BackColor = System.Drawing.SystemColors.Control
		Me.chkTaxCashing.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkTaxCashing.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTaxCashing.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTaxCashing.Location = New System.Drawing.Point(46, 254)
		Me.chkTaxCashing.Name = "chkTaxCashing"
		Me.chkTaxCashing.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkTaxCashing.Size = New System.Drawing.Size(142, 20)
		Me.chkTaxCashing.TabIndex = 11
		Me.chkTaxCashing.Text = "TVA / encaissement"
		Me.chkTaxCashing.UseVisualStyleBackColor = False
		'
		'chkHT
		'
		Me.chkHT.AutoSize = True
		Me.chkHT.BackColor = System.Drawing.SystemColors.Control
		Me.chkHT.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkHT.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkHT.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkHT.Location = New System.Drawing.Point(46, 198)
		Me.chkHT.Name = "chkHT"
		Me.chkHT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkHT.Size = New System.Drawing.Size(89, 20)
		Me.chkHT.TabIndex = 12
		Me.chkHT.Text = "montant ht"
		Me.chkHT.UseVisualStyleBackColor = False
		'
		'chkTax
		'
		Me.chkTax.AutoSize = True
		Me.chkTax.BackColor = System.Drawing.SystemColors.Control
		Me.chkTax.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkTax.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTax.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTax.Location = New System.Drawing.Point(46, 226)
		Me.chkTax.Name = "chkTax"
		Me.chkTax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkTax.Size = New System.Drawing.Size(95, 20)
		Me.chkTax.TabIndex = 13
		Me.chkTax.Text = "montant tva"
		Me.chkTax.UseVisualStyleBackColor = False
		'
		'FraTOTAL
		'
		Me.FraTOTAL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FraTOTAL.BackColor = System.Drawing.SystemColors.Control
		Me.FraTOTAL.Controls.Add(Me.chkPTotals)
		Me.FraTOTAL.Controls.Add(Me.chkTTCarryOver)
		Me.FraTOTAL.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraTOTAL.Location = New System.Drawing.Point(363, 44)
		Me.FraTOTAL.Name = "FraTOTAL"
		Me.FraTOTAL.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraTOTAL.Size = New System.Drawing.Size(395, 123)
		Me.FraTOTAL.TabIndex = 15
		Me.FraTOTAL.TabStop = False
		Me.FraTOTAL.Text = "Montants déjà facturés et déjà réglés"
		Me.FraTOTAL.UseCompatibleTextRendering = True
		'
		'chkPTotals
		'
		Me.chkPTotals.AutoSize = True
		Me.chkPTotals.BackColor = System.Drawing.SystemColors.Control
		Me.chkPTotals.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPTotals.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPTotals.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPTotals.Location = New System.Drawing.Point(52, 72)
		Me.chkPTotals.Name = "chkPTotals"
		Me.chkPTotals.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPTotals.Size = New System.Drawing.Size(185, 20)
		Me.chkPTotals.TabIndex = 17
		Me.chkPTotals.Text = "Rappel sur facture en cours"
		Me.chkPTotals.UseVisualStyleBackColor = False
		'
		'chkTTCarryOver
		'
		Me.chkTTCarryOver.AutoSize = True
		Me.chkTTCarryOver.BackColor = System.Drawing.SystemColors.Control
		Me.chkTTCarryOver.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkTTCarryOver.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTTCarryOver.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTTCarryOver.Location = New System.Drawing.Point(52, 42)
		Me.chkTTCarryOver.Name = "chkTTCarryOver"
		Me.chkTTCarryOver.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkTTCarryOver.Size = New System.Drawing.Size(184, 20)
		Me.chkTTCarryOver.TabIndex = 16
		Me.chkTTCarryOver.Text = "Report sur facture en cours"
		Me.chkTTCarryOver.UseVisualStyleBackColor = False
		'
		'_SSTabFAC_TabPage2
		'
		Me._SSTabFAC_TabPage2.BackColor = System.Drawing.SystemColors.Control
		Me._SSTabFAC_TabPage2.Controls.Add(Me.ListIC)
		Me._SSTabFAC_TabPage2.Controls.Add(Me.lblCodeReg)
		Me._SSTabFAC_TabPage2.Controls.Add(Me.lblCodeFac)
		Me._SSTabFAC_TabPage2.Controls.Add(Me.lblCodeCredit)
		Me._SSTabFAC_TabPage2.Controls.Add(Me.mskNumReg)
		Me._SSTabFAC_TabPage2.Controls.Add(Me.mskCodeReg)
		Me._SSTabFAC_TabPage2.Controls.Add(Me.mskCreditNum)
		Me._SSTabFAC_TabPage2.Controls.Add(Me.mskCreditCode)
		Me._SSTabFAC_TabPage2.Controls.Add(Me.mskNumFac)
		Me._SSTabFAC_TabPage2.Controls.Add(Me.mskCodeFac)
		Me._SSTabFAC_TabPage2.Location = New System.Drawing.Point(4, 31)
		Me._SSTabFAC_TabPage2.Name = "_SSTabFAC_TabPage2"
		Me._SSTabFAC_TabPage2.Size = New System.Drawing.Size(788, 395)
		Me._SSTabFAC_TabPage2.TabIndex = 2
		Me._SSTabFAC_TabPage2.Text = "Numérotation pieces"
		'
		'ListIC
		'
		Me.ListIC.AllowColMove = False
		Me.ListIC.AllowColSelect = False
		Me.ListIC.AllowRowSelect = False
		Me.ListIC.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListIC.CaptionHeight = 17
		Me.ListIC.ExtendRightColumn = True
		Me.ListIC.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListIC.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListIC.Images.Add(CType(resources.GetObject("ListIC.Images"), System.Drawing.Image))
		Me.ListIC.Location = New System.Drawing.Point(21, 145)
		Me.ListIC.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightCell
		Me.ListIC.Name = "ListIC"
		Me.ListIC.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListIC.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListIC.PreviewInfo.ZoomFactor = 75.0R
		Me.ListIC.PrintInfo.PageSettings = CType(resources.GetObject("ListIC.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListIC.RecordSelectors = False
		Me.ListIC.RowHeight = 15
		Me.ListIC.Size = New System.Drawing.Size(741, 215)
		Me.ListIC.TabIndex = 62
		Me.ListIC.Text = "C1TrueDBGrid1"
		Me.ListIC.PropBag = resources.GetString("ListIC.PropBag")
		'
		'lblCodeReg
		'
		Me.lblCodeReg.AutoSize = True
		Me.lblCodeReg.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodeReg.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeReg.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeReg.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCodeReg.Location = New System.Drawing.Point(24, 65)
		Me.lblCodeReg.Name = "lblCodeReg"
		Me.lblCodeReg.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeReg.Size = New System.Drawing.Size(78, 16)
		Me.lblCodeReg.TabIndex = 59
		Me.lblCodeReg.Text = "Réglement :"
		'
		'lblCodeFac
		'
		Me.lblCodeFac.AutoSize = True
		Me.lblCodeFac.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodeFac.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeFac.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCodeFac.Location = New System.Drawing.Point(24, 22)
		Me.lblCodeFac.Name = "lblCodeFac"
		Me.lblCodeFac.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeFac.Size = New System.Drawing.Size(56, 16)
		Me.lblCodeFac.TabIndex = 60
		Me.lblCodeFac.Text = "Facture:"
		'
		'lblCodeCredit
		'
		Me.lblCodeCredit.AutoSize = True
		Me.lblCodeCredit.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodeCredit.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeCredit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeCredit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCodeCredit.Location = New System.Drawing.Point(24, 104)
		Me.lblCodeCredit.Name = "lblCodeCredit"
		Me.lblCodeCredit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeCredit.Size = New System.Drawing.Size(42, 16)
		Me.lblCodeCredit.TabIndex = 61
		Me.lblCodeCredit.Text = "Avoir:"
		'
		'mskNumReg
		'
		Me.mskNumReg.BackColor = System.Drawing.SystemColors.Window
		Me.mskNumReg.BorderStyle = CType(1, Short)
		Me.mskNumReg.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskNumReg.FontBold = False
		Me.mskNumReg.FontSize = CType(10, Short)
		Me.mskNumReg.GEnabled = True
		Me.mskNumReg.Location = New System.Drawing.Point(278, 61)
		Me.mskNumReg.Mask = "999999999999999999999999999999"
		Me.mskNumReg.MaxLength = CType(0, Short)
		Me.mskNumReg.Name = "mskNumReg"
		Me.mskNumReg.PasswordChar = ""
		Me.mskNumReg.PromptInclude = False
		Me.mskNumReg.Size = New System.Drawing.Size(123, 23)
		Me.mskNumReg.TabIndex = 51
		Me.mskNumReg.UpperLower = True
		'
		'mskCodeReg
		'
		Me.mskCodeReg.BackColor = System.Drawing.SystemColors.Window
		Me.mskCodeReg.BorderStyle = CType(1, Short)
		Me.mskCodeReg.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCodeReg.FontBold = False
		Me.mskCodeReg.FontSize = CType(10, Short)
		Me.mskCodeReg.GEnabled = True
		Me.mskCodeReg.Location = New System.Drawing.Point(227, 61)
		Me.mskCodeReg.Mask = "AA"
		Me.mskCodeReg.MaxLength = CType(20, Short)
		Me.mskCodeReg.Name = "mskCodeReg"
		Me.mskCodeReg.PasswordChar = ""
		Me.mskCodeReg.PromptInclude = False
		Me.mskCodeReg.Size = New System.Drawing.Size(43, 23)
		Me.mskCodeReg.TabIndex = 50
		Me.mskCodeReg.UpperLower = False
		'
		'mskCreditNum
		'
		Me.mskCreditNum.BackColor = System.Drawing.SystemColors.Window
		Me.mskCreditNum.BorderStyle = CType(1, Short)
		Me.mskCreditNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCreditNum.FontBold = False
		Me.mskCreditNum.FontSize = CType(10, Short)
		Me.mskCreditNum.GEnabled = True
		Me.mskCreditNum.Location = New System.Drawing.Point(278, 100)
		Me.mskCreditNum.Mask = "999999999999999999999999999999"
		Me.mskCreditNum.MaxLength = CType(0, Short)
		Me.mskCreditNum.Name = "mskCreditNum"
		Me.mskCreditNum.PasswordChar = ""
		Me.mskCreditNum.PromptInclude = False
		Me.mskCreditNum.Size = New System.Drawing.Size(123, 23)
		Me.mskCreditNum.TabIndex = 49
		Me.mskCreditNum.UpperLower = True
		'
		'mskCreditCode
		'
		Me.mskCreditCode.BackColor = System.Drawing.SystemColors.Window
		Me.mskCreditCode.BorderStyle = CType(1, Short)
		Me.mskCreditCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCreditCode.FontBold = False
		Me.mskCreditCode.FontSize = CType(10, Short)
		Me.mskCreditCode.GEnabled = True
		Me.mskCreditCode.Location = New System.Drawing.Point(227, 100)
		Me.mskCreditCode.Mask = "AA"
		Me.mskCreditCode.MaxLength = CType(20, Short)
		Me.mskCreditCode.Name = "mskCreditCode"
		Me.mskCreditCode.PasswordChar = ""
		Me.mskCreditCode.PromptInclude = False
		Me.mskCreditCode.Size = New System.Drawing.Size(43, 23)
		Me.mskCreditCode.TabIndex = 48
		Me.mskCreditCode.UpperLower = False
		'
		'mskNumFac
		'
		Me.mskNumFac.BackColor = System.Drawing.SystemColors.Window
		Me.mskNumFac.BorderStyle = CType(1, Short)
		Me.mskNumFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskNumFac.FontBold = False
		Me.mskNumFac.FontSize = CType(10, Short)
		Me.mskNumFac.GEnabled = True
		Me.mskNumFac.Location = New System.Drawing.Point(278, 18)
		Me.mskNumFac.Mask = "999999999999999999999999999999"
		Me.mskNumFac.MaxLength = CType(0, Short)
		Me.mskNumFac.Name = "mskNumFac"
		Me.mskNumFac.PasswordChar = ""
		Me.mskNumFac.PromptInclude = False
		Me.mskNumFac.Size = New System.Drawing.Size(123, 23)
		Me.mskNumFac.TabIndex = 47
		Me.mskNumFac.UpperLower = True
		'
		'mskCodeFac
		'
		Me.mskCodeFac.BackColor = System.Drawing.SystemColors.Window
		Me.mskCodeFac.BorderStyle = CType(1, Short)
		Me.mskCodeFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCodeFac.FontBold = False
		Me.mskCodeFac.FontSize = CType(10, Short)
		Me.mskCodeFac.GEnabled = True
		Me.mskCodeFac.Location = New System.Drawing.Point(227, 18)
		Me.mskCodeFac.Mask = "AA"
		Me.mskCodeFac.MaxLength = CType(0, Short)
		Me.mskCodeFac.Name = "mskCodeFac"
		Me.mskCodeFac.PasswordChar = ""
		Me.mskCodeFac.PromptInclude = False
		Me.mskCodeFac.Size = New System.Drawing.Size(43, 23)
		Me.mskCodeFac.TabIndex = 46
		Me.mskCodeFac.UpperLower = False
		'
		'_SSTabFAC_TabPage3
		'
		Me._SSTabFAC_TabPage3.BackColor = System.Drawing.SystemColors.Control
		Me._SSTabFAC_TabPage3.Controls.Add(Me.lblDuplicate)
		Me._SSTabFAC_TabPage3.Controls.Add(Me.mskDuplicate)
		Me._SSTabFAC_TabPage3.Controls.Add(Me.mskLegalCom)
		Me._SSTabFAC_TabPage3.Location = New System.Drawing.Point(4, 31)
		Me._SSTabFAC_TabPage3.Name = "_SSTabFAC_TabPage3"
		Me._SSTabFAC_TabPage3.Size = New System.Drawing.Size(788, 395)
		Me._SSTabFAC_TabPage3.TabIndex = 3
		Me._SSTabFAC_TabPage3.Text = "Texte légal"
		'
		'lblDuplicate
		'
		Me.lblDuplicate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lblDuplicate.AutoSize = True
		Me.lblDuplicate.BackColor = System.Drawing.SystemColors.Control
		Me.lblDuplicate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDuplicate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDuplicate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDuplicate.Location = New System.Drawing.Point(26, 351)
		Me.lblDuplicate.Name = "lblDuplicate"
		Me.lblDuplicate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDuplicate.Size = New System.Drawing.Size(56, 16)
		Me.lblDuplicate.TabIndex = 57
		Me.lblDuplicate.Text = "Facture:"
		'
		'mskDuplicate
		'
		Me.mskDuplicate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskDuplicate.BackColor = System.Drawing.SystemColors.Window
		Me.mskDuplicate.BorderStyle = CType(1, Short)
		Me.mskDuplicate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDuplicate.FontBold = False
		Me.mskDuplicate.FontSize = CType(10, Short)
		Me.mskDuplicate.GEnabled = True
		Me.mskDuplicate.Location = New System.Drawing.Point(173, 351)
		Me.mskDuplicate.Mask = Nothing
		Me.mskDuplicate.MaxLength = CType(32, Short)
		Me.mskDuplicate.Name = "mskDuplicate"
		Me.mskDuplicate.PasswordChar = ""
		Me.mskDuplicate.PromptInclude = False
		Me.mskDuplicate.Size = New System.Drawing.Size(602, 23)
		Me.mskDuplicate.TabIndex = 56
		Me.mskDuplicate.UpperLower = False
		'
		'mskLegalCom
		'
		Me.mskLegalCom.AcceptsReturn = True
		Me.mskLegalCom.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskLegalCom.BackColor = System.Drawing.SystemColors.Window
		Me.mskLegalCom.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.mskLegalCom.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskLegalCom.ForeColor = System.Drawing.SystemColors.WindowText
		Me.mskLegalCom.Location = New System.Drawing.Point(19, 20)
		Me.mskLegalCom.MaxLength = 511
		Me.mskLegalCom.Multiline = True
		Me.mskLegalCom.Name = "mskLegalCom"
		Me.mskLegalCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.mskLegalCom.Size = New System.Drawing.Size(756, 321)
		Me.mskLegalCom.TabIndex = 14
		Me.mskLegalCom.Text = "Text1"
		'
		'_SSTabFAC_TabPage4
		'
		Me._SSTabFAC_TabPage4.BackColor = System.Drawing.SystemColors.Control
		Me._SSTabFAC_TabPage4.Controls.Add(Me.TableLayoutPanel1)
		Me._SSTabFAC_TabPage4.Location = New System.Drawing.Point(4, 31)
		Me._SSTabFAC_TabPage4.Name = "_SSTabFAC_TabPage4"
		Me._SSTabFAC_TabPage4.Size = New System.Drawing.Size(788, 395)
		Me._SSTabFAC_TabPage4.TabIndex = 4
		Me._SSTabFAC_TabPage4.Text = "Echéance"
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TableLayoutPanel1.ColumnCount = 1
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.ListStart, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.ListPay, 0, 0)
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 11)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 3
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(763, 363)
		Me.TableLayoutPanel1.TabIndex = 70
		'
		'ListStart
		'
		Me.ListStart.AllowColMove = False
		Me.ListStart.AllowSort = False
		Me.ListStart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListStart.CaptionHeight = 17
		Me.ListStart.ExtendRightColumn = True
		Me.ListStart.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListStart.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListStart.Images.Add(CType(resources.GetObject("ListStart.Images"), System.Drawing.Image))
		Me.ListStart.Location = New System.Drawing.Point(3, 194)
		Me.ListStart.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.ListStart.Name = "ListStart"
		Me.ListStart.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListStart.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListStart.PreviewInfo.ZoomFactor = 75.0R
		Me.ListStart.PrintInfo.PageSettings = CType(resources.GetObject("ListStart.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListStart.RecordSelectors = False
		Me.ListStart.RowHeight = 15
		Me.ListStart.Size = New System.Drawing.Size(757, 166)
		Me.ListStart.TabIndex = 1
		Me.ListStart.Text = "C1TrueDBGrid1"
		Me.ListStart.PropBag = resources.GetString("ListStart.PropBag")
		'
		'ListPay
		'
		Me.ListPay.AllowColMove = False
		Me.ListPay.AllowSort = False
		Me.ListPay.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListPay.CaptionHeight = 17
		Me.ListPay.ExtendRightColumn = True
		Me.ListPay.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListPay.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListPay.Images.Add(CType(resources.GetObject("ListPay.Images"), System.Drawing.Image))
		Me.ListPay.Location = New System.Drawing.Point(3, 3)
		Me.ListPay.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.ListPay.Name = "ListPay"
		Me.ListPay.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListPay.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListPay.PreviewInfo.ZoomFactor = 75.0R
		Me.ListPay.PrintInfo.PageSettings = CType(resources.GetObject("ListPay.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListPay.RecordSelectors = False
		Me.ListPay.RowHeight = 15
		Me.ListPay.Size = New System.Drawing.Size(757, 165)
		Me.ListPay.TabIndex = 1
		Me.ListPay.Text = "C1TrueDBGrid1"
		Me.ListPay.PropBag = resources.GetString("ListPay.PropBag")
		'
		'_SSTabFAC_TabPage5
		'
		Me._SSTabFAC_TabPage5.BackColor = System.Drawing.SystemColors.Control
		Me._SSTabFAC_TabPage5.Controls.Add(Me.lblUser)
		Me._SSTabFAC_TabPage5.Controls.Add(Me.lblCashDeskModel)
		Me._SSTabFAC_TabPage5.Controls.Add(Me.mskUser)
		Me._SSTabFAC_TabPage5.Controls.Add(Me.GcboCashDeskModel)
		Me._SSTabFAC_TabPage5.Location = New System.Drawing.Point(4, 31)
		Me._SSTabFAC_TabPage5.Name = "_SSTabFAC_TabPage5"
		Me._SSTabFAC_TabPage5.Size = New System.Drawing.Size(788, 395)
		Me._SSTabFAC_TabPage5.TabIndex = 5
		Me._SSTabFAC_TabPage5.Text = "Ajustement"
		'
		'lblUser
		'
		Me.lblUser.AutoSize = True
		Me.lblUser.BackColor = System.Drawing.SystemColors.Control
		Me.lblUser.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUser.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUser.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUser.Location = New System.Drawing.Point(29, 70)
		Me.lblUser.Name = "lblUser"
		Me.lblUser.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUser.Size = New System.Drawing.Size(74, 16)
		Me.lblUser.TabIndex = 64
		Me.lblUser.Text = "Utilisateur :"
		'
		'lblCashDeskModel
		'
		Me.lblCashDeskModel.AutoSize = True
		Me.lblCashDeskModel.BackColor = System.Drawing.SystemColors.Control
		Me.lblCashDeskModel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCashDeskModel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCashDeskModel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCashDeskModel.Location = New System.Drawing.Point(30, 36)
		Me.lblCashDeskModel.Name = "lblCashDeskModel"
		Me.lblCashDeskModel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCashDeskModel.Size = New System.Drawing.Size(98, 16)
		Me.lblCashDeskModel.TabIndex = 65
		Me.lblCashDeskModel.Text = "Point de vente :"
		'
		'mskUser
		'
		Me.mskUser.BackColor = System.Drawing.SystemColors.Window
		Me.mskUser.BorderStyle = CType(1, Short)
		Me.mskUser.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskUser.FontBold = False
		Me.mskUser.FontSize = CType(10, Short)
		Me.mskUser.GEnabled = True
		Me.mskUser.Location = New System.Drawing.Point(191, 66)
		Me.mskUser.Mask = Nothing
		Me.mskUser.MaxLength = CType(5, Short)
		Me.mskUser.Name = "mskUser"
		Me.mskUser.PasswordChar = ""
		Me.mskUser.PromptInclude = False
		Me.mskUser.Size = New System.Drawing.Size(77, 23)
		Me.mskUser.TabIndex = 63
		Me.mskUser.UpperLower = False
		'
		'GcboCashDeskModel
		'
		Me.GcboCashDeskModel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcboCashDeskModel.BackColor = System.Drawing.SystemColors.Window
		Me.GcboCashDeskModel.BoundColumn = Nothing
		Me.GcboCashDeskModel.BoundText = ""
		Me.GcboCashDeskModel.DSN = Nothing
		Me.GcboCashDeskModel.FontSize = CType(10, Short)
		Me.GcboCashDeskModel.GEnabled = True
		Me.GcboCashDeskModel.ListField = Nothing
		Me.GcboCashDeskModel.Location = New System.Drawing.Point(191, 32)
		Me.GcboCashDeskModel.Mask = Nothing
		Me.GcboCashDeskModel.MaxLength = CType(0, Short)
		Me.GcboCashDeskModel.Name = "GcboCashDeskModel"
		Me.GcboCashDeskModel.SelectedIndex = -1
		Me.GcboCashDeskModel.Size = New System.Drawing.Size(540, 25)
		Me.GcboCashDeskModel.SQL = Nothing
		Me.GcboCashDeskModel.TabIndex = 62
		Me.GcboCashDeskModel.Tabul = True
		Me.GcboCashDeskModel.TextProportion = 0.15R
		Me.GcboCashDeskModel.UpperLower = True
		Me.GcboCashDeskModel.VisibleText = True
		'
		'_SSTabFAC_TabPage7
		'
		Me._SSTabFAC_TabPage7.BackColor = System.Drawing.SystemColors.Control
		Me._SSTabFAC_TabPage7.Controls.Add(Me.txtMailBody)
		Me._SSTabFAC_TabPage7.Controls.Add(Me.lblMailBody)
		Me._SSTabFAC_TabPage7.Controls.Add(Me.lblExpMail)
		Me._SSTabFAC_TabPage7.Controls.Add(Me.txtMailFrom)
		Me._SSTabFAC_TabPage7.Location = New System.Drawing.Point(4, 31)
		Me._SSTabFAC_TabPage7.Name = "_SSTabFAC_TabPage7"
		Me._SSTabFAC_TabPage7.Padding = New System.Windows.Forms.Padding(3)
		Me._SSTabFAC_TabPage7.Size = New System.Drawing.Size(788, 395)
		Me._SSTabFAC_TabPage7.TabIndex = 7
		Me._SSTabFAC_TabPage7.Text = "Mail"
		'
		'txtMailBody
		'
		Me.txtMailBody.Location = New System.Drawing.Point(129, 59)
		Me.txtMailBody.MaxLength = 254
		Me.txtMailBody.Multiline = True
		Me.txtMailBody.Name = "txtMailBody"
		Me.txtMailBody.Size = New System.Drawing.Size(627, 279)
		Me.txtMailBody.TabIndex = 3
		'
		'lblMailBody
		'
		Me.lblMailBody.AutoSize = True
		Me.lblMailBody.Location = New System.Drawing.Point(6, 59)
		Me.lblMailBody.Name = "lblMailBody"
		Me.lblMailBody.Size = New System.Drawing.Size(63, 16)
		Me.lblMailBody.TabIndex = 2
		Me.lblMailBody.Text = "MailBody:"
		'
		'lblExpMail
		'
		Me.lblExpMail.AutoSize = True
		Me.lblExpMail.Location = New System.Drawing.Point(6, 26)
		Me.lblExpMail.Name = "lblExpMail"
		Me.lblExpMail.Size = New System.Drawing.Size(66, 16)
		Me.lblExpMail.TabIndex = 1
		Me.lblExpMail.Text = "MailFrom:"
		'
		'txtMailFrom
		'
		Me.txtMailFrom.Location = New System.Drawing.Point(129, 23)
		Me.txtMailFrom.Name = "txtMailFrom"
		Me.txtMailFrom.Size = New System.Drawing.Size(627, 23)
		Me.txtMailFrom.TabIndex = 0
		'
		'_SSTabFAC_TabPage8
		'
		Me._SSTabFAC_TabPage8.BackColor = System.Drawing.SystemColors.Control
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lblLang2)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lblLang1)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.cmdDel)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lstOut)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lstIn)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.cmdAdd)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.cmdRoot)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.txtRoot)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lblRoot)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.cmdSub2)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.txtSub2)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lblSub2)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lblPrinter)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.comboInstalledPrinters)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.cmdSearch3)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.txtTemplate2)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.txtTemplate3)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lblTemplate1)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lblTemplate3)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.txtTemplate1)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.cmdSearch2)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.cmdSearch1)
		Me._SSTabFAC_TabPage8.Controls.Add(Me.lblTemplate2)
		Me._SSTabFAC_TabPage8.Location = New System.Drawing.Point(4, 31)
		Me._SSTabFAC_TabPage8.Name = "_SSTabFAC_TabPage8"
		Me._SSTabFAC_TabPage8.Size = New System.Drawing.Size(788, 395)
		Me._SSTabFAC_TabPage8.TabIndex = 8
		Me._SSTabFAC_TabPage8.Text = "Dunning Letter"
		'
		'lblLang2
		'
		Me.lblLang2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblLang2.AutoSize = True
		Me.lblLang2.Location = New System.Drawing.Point(431, 158)
		Me.lblLang2.Name = "lblLang2"
		Me.lblLang2.Size = New System.Drawing.Size(196, 16)
		Me.lblLang2.TabIndex = 33
		Me.lblLang2.Text = "Nationalitées utilisant la langue 2"
		'
		'lblLang1
		'
		Me.lblLang1.AutoSize = True
		Me.lblLang1.Location = New System.Drawing.Point(16, 158)
		Me.lblLang1.Name = "lblLang1"
		Me.lblLang1.Size = New System.Drawing.Size(196, 16)
		Me.lblLang1.TabIndex = 32
		Me.lblLang1.Text = "Nationalitées utilisant la langue 1"
		'
		'cmdDel
		'
		Me.cmdDel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdDel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDel.Enabled = False
		Me.cmdDel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDel.Location = New System.Drawing.Point(380, 276)
		Me.cmdDel.Name = "cmdDel"
		Me.cmdDel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDel.Size = New System.Drawing.Size(37, 29)
		Me.cmdDel.TabIndex = 31
		Me.cmdDel.Text = "<"
		Me.cmdDel.UseVisualStyleBackColor = True
		'
		'lstOut
		'
		Me.lstOut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.lstOut.BackColor = System.Drawing.SystemColors.Window
		Me.lstOut.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstOut.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstOut.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstOut.IntegralHeight = False
		Me.lstOut.ItemHeight = 16
		Me.lstOut.Location = New System.Drawing.Point(19, 177)
		Me.lstOut.Name = "lstOut"
		Me.lstOut.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstOut.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.lstOut.Size = New System.Drawing.Size(344, 203)
		Me.lstOut.Sorted = True
		Me.lstOut.TabIndex = 28
		'
		'lstIn
		'
		Me.lstIn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lstIn.BackColor = System.Drawing.SystemColors.Window
		Me.lstIn.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstIn.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstIn.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstIn.IntegralHeight = False
		Me.lstIn.ItemHeight = 16
		Me.lstIn.Location = New System.Drawing.Point(434, 177)
		Me.lstIn.Name = "lstIn"
		Me.lstIn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstIn.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.lstIn.Size = New System.Drawing.Size(342, 203)
		Me.lstIn.Sorted = True
		Me.lstIn.TabIndex = 30
		'
		'cmdAdd
		'
		Me.cmdAdd.Anchor = System.Windows.Forms.AnchorStyles.Top
		Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAdd.Enabled = False
		Me.cmdAdd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAdd.Location = New System.Drawing.Point(380, 235)
		Me.cmdAdd.Name = "cmdAdd"
		Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAdd.Size = New System.Drawing.Size(37, 29)
		Me.cmdAdd.TabIndex = 29
		Me.cmdAdd.Text = ">"
		Me.cmdAdd.UseVisualStyleBackColor = True
		'
		'cmdRoot
		'
		Me.cmdRoot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdRoot.Location = New System.Drawing.Point(748, 15)
		Me.cmdRoot.Name = "cmdRoot"
		Me.cmdRoot.Size = New System.Drawing.Size(28, 23)
		Me.cmdRoot.TabIndex = 27
		Me.cmdRoot.Text = "..."
		Me.cmdRoot.UseVisualStyleBackColor = True
		'
		'txtRoot
		'
		Me.txtRoot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtRoot.Location = New System.Drawing.Point(183, 15)
		Me.txtRoot.Name = "txtRoot"
		Me.txtRoot.Size = New System.Drawing.Size(559, 23)
		Me.txtRoot.TabIndex = 26
		'
		'lblRoot
		'
		Me.lblRoot.AutoSize = True
		Me.lblRoot.Location = New System.Drawing.Point(16, 18)
		Me.lblRoot.Name = "lblRoot"
		Me.lblRoot.Size = New System.Drawing.Size(89, 16)
		Me.lblRoot.TabIndex = 25
		Me.lblRoot.Text = "Root Directory"
		'
		'cmdSub2
		'
		Me.cmdSub2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSub2.Location = New System.Drawing.Point(748, 77)
		Me.cmdSub2.Name = "cmdSub2"
		Me.cmdSub2.Size = New System.Drawing.Size(28, 23)
		Me.cmdSub2.TabIndex = 24
		Me.cmdSub2.Text = "..."
		Me.cmdSub2.UseVisualStyleBackColor = True
		'
		'txtSub2
		'
		Me.txtSub2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtSub2.Location = New System.Drawing.Point(575, 77)
		Me.txtSub2.Name = "txtSub2"
		Me.txtSub2.Size = New System.Drawing.Size(167, 23)
		Me.txtSub2.TabIndex = 23
		'
		'lblSub2
		'
		Me.lblSub2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblSub2.AutoSize = True
		Me.lblSub2.Location = New System.Drawing.Point(396, 80)
		Me.lblSub2.Name = "lblSub2"
		Me.lblSub2.Size = New System.Drawing.Size(175, 16)
		Me.lblSub2.TabIndex = 22
		Me.lblSub2.Text = "Sub Directory for Language 2"
		'
		'lblPrinter
		'
		Me.lblPrinter.AutoSize = True
		Me.lblPrinter.Location = New System.Drawing.Point(16, 112)
		Me.lblPrinter.Name = "lblPrinter"
		Me.lblPrinter.Size = New System.Drawing.Size(90, 16)
		Me.lblPrinter.TabIndex = 21
		Me.lblPrinter.Text = "Printer To Use"
		'
		'comboInstalledPrinters
		'
		Me.comboInstalledPrinters.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.comboInstalledPrinters.FormattingEnabled = True
		Me.comboInstalledPrinters.Location = New System.Drawing.Point(183, 112)
		Me.comboInstalledPrinters.Name = "comboInstalledPrinters"
		Me.comboInstalledPrinters.Size = New System.Drawing.Size(593, 24)
		Me.comboInstalledPrinters.TabIndex = 20
		'
		'cmdSearch3
		'
		Me.cmdSearch3.Location = New System.Drawing.Point(343, 77)
		Me.cmdSearch3.Name = "cmdSearch3"
		Me.cmdSearch3.Size = New System.Drawing.Size(28, 23)
		Me.cmdSearch3.TabIndex = 19
		Me.cmdSearch3.Text = "..."
		Me.cmdSearch3.UseVisualStyleBackColor = True
		'
		'txtTemplate2
		'
		Me.txtTemplate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtTemplate2.Location = New System.Drawing.Point(575, 46)
		Me.txtTemplate2.Name = "txtTemplate2"
		Me.txtTemplate2.Size = New System.Drawing.Size(167, 23)
		Me.txtTemplate2.TabIndex = 15
		'
		'txtTemplate3
		'
		Me.txtTemplate3.Location = New System.Drawing.Point(183, 77)
		Me.txtTemplate3.Name = "txtTemplate3"
		Me.txtTemplate3.Size = New System.Drawing.Size(154, 23)
		Me.txtTemplate3.TabIndex = 18
		'
		'lblTemplate1
		'
		Me.lblTemplate1.AutoSize = True
		Me.lblTemplate1.Location = New System.Drawing.Point(16, 49)
		Me.lblTemplate1.Name = "lblTemplate1"
		Me.lblTemplate1.Size = New System.Drawing.Size(123, 16)
		Me.lblTemplate1.TabIndex = 11
		Me.lblTemplate1.Text = "Template for level 1"
		'
		'lblTemplate3
		'
		Me.lblTemplate3.AutoSize = True
		Me.lblTemplate3.Location = New System.Drawing.Point(16, 80)
		Me.lblTemplate3.Name = "lblTemplate3"
		Me.lblTemplate3.Size = New System.Drawing.Size(123, 16)
		Me.lblTemplate3.TabIndex = 17
		Me.lblTemplate3.Text = "Template for level 3"
		'
		'txtTemplate1
		'
		Me.txtTemplate1.Location = New System.Drawing.Point(183, 46)
		Me.txtTemplate1.Name = "txtTemplate1"
		Me.txtTemplate1.Size = New System.Drawing.Size(154, 23)
		Me.txtTemplate1.TabIndex = 12
		'
		'cmdSearch2
		'
		Me.cmdSearch2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSearch2.Location = New System.Drawing.Point(748, 46)
		Me.cmdSearch2.Name = "cmdSearch2"
		Me.cmdSearch2.Size = New System.Drawing.Size(28, 23)
		Me.cmdSearch2.TabIndex = 16
		Me.cmdSearch2.Text = "..."
		Me.cmdSearch2.UseVisualStyleBackColor = True
		'
		'cmdSearch1
		'
		Me.cmdSearch1.Location = New System.Drawing.Point(343, 46)
		Me.cmdSearch1.Name = "cmdSearch1"
		Me.cmdSearch1.Size = New System.Drawing.Size(28, 23)
		Me.cmdSearch1.TabIndex = 13
		Me.cmdSearch1.Text = "..."
		Me.cmdSearch1.UseVisualStyleBackColor = True
		'
		'lblTemplate2
		'
		Me.lblTemplate2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblTemplate2.AutoSize = True
		Me.lblTemplate2.Location = New System.Drawing.Point(396, 49)
		Me.lblTemplate2.Name = "lblTemplate2"
		Me.lblTemplate2.Size = New System.Drawing.Size(123, 16)
		Me.lblTemplate2.TabIndex = 14
		Me.lblTemplate2.Text = "Template for level 2"
		'
		'_SSTabFAC_TabPage6
		'
		Me._SSTabFAC_TabPage6.BackColor = System.Drawing.SystemColors.Control
		Me._SSTabFAC_TabPage6.Controls.Add(Me.lblLogo)
		Me._SSTabFAC_TabPage6.Controls.Add(Me.cmdSearch)
		Me._SSTabFAC_TabPage6.Controls.Add(Me.mskLogo)
		Me._SSTabFAC_TabPage6.Location = New System.Drawing.Point(4, 31)
		Me._SSTabFAC_TabPage6.Name = "_SSTabFAC_TabPage6"
		Me._SSTabFAC_TabPage6.Size = New System.Drawing.Size(788, 395)
		Me._SSTabFAC_TabPage6.TabIndex = 6
		Me._SSTabFAC_TabPage6.Text = "Interface"
		'
		'lblLogo
		'
		Me.lblLogo.AutoSize = True
		Me.lblLogo.BackColor = System.Drawing.SystemColors.Control
		Me.lblLogo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLogo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLogo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLogo.Location = New System.Drawing.Point(21, 26)
		Me.lblLogo.Name = "lblLogo"
		Me.lblLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLogo.Size = New System.Drawing.Size(53, 16)
		Me.lblLogo.TabIndex = 68
		Me.lblLogo.Text = "&Libellé :"
		'
		'cmdSearch
		'
		Me.cmdSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSearch.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSearch.Location = New System.Drawing.Point(712, 24)
		Me.cmdSearch.Name = "cmdSearch"
		Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSearch.Size = New System.Drawing.Size(30, 22)
		Me.cmdSearch.TabIndex = 66
		Me.cmdSearch.Text = "..."
		Me.cmdSearch.UseVisualStyleBackColor = True
		'
		'mskLogo
		'
		Me.mskLogo.AcceptsReturn = True
		Me.mskLogo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskLogo.BackColor = System.Drawing.SystemColors.Window
		Me.mskLogo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.mskLogo.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskLogo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.mskLogo.Location = New System.Drawing.Point(196, 24)
		Me.mskLogo.MaxLength = 64
		Me.mskLogo.Name = "mskLogo"
		Me.mskLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.mskLogo.Size = New System.Drawing.Size(510, 22)
		Me.mskLogo.TabIndex = 67
		'
		'OpenFileDialog1
		'
		Me.OpenFileDialog1.FileName = "OpenFileDialog1"
		'
		'frmGlobalConfig
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(809, 486)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.SSTabFAC)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 32)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmGlobalConfig"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmGlobalConfig"
		Me.SSTabFAC.ResumeLayout(False)
		Me._SSTabFAC_TabPage0.ResumeLayout(False)
		Me.FraDetail.ResumeLayout(False)
		Me.FraDetail.PerformLayout()
		CType(Me.GEComboModel, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GEComboCumul, System.ComponentModel.ISupportInitialize).EndInit()
		Me.FraInfo.ResumeLayout(False)
		Me.FraInfo.PerformLayout()
		CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraCC.ResumeLayout(False)
		Me.fraCC.PerformLayout()
		Me.FraComp.ResumeLayout(False)
		Me.FraComp.PerformLayout()
		CType(Me.GComboAccount, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTabFAC_TabPage1.ResumeLayout(False)
		Me._SSTabFAC_TabPage1.PerformLayout()
		Me.grpStorePdf.ResumeLayout(False)
		Me.grpStorePdf.PerformLayout()
		Me.fraNullInvoice.ResumeLayout(False)
		Me.fraNullInvoice.PerformLayout()
		Me.fraNegativeInvoice.ResumeLayout(False)
		Me.fraNegativeInvoice.PerformLayout()
		Me.FraTOTAL.ResumeLayout(False)
		Me.FraTOTAL.PerformLayout()
		Me._SSTabFAC_TabPage2.ResumeLayout(False)
		Me._SSTabFAC_TabPage2.PerformLayout()
		CType(Me.ListIC, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskNumReg, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCodeReg, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCreditNum, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCreditCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskNumFac, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCodeFac, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTabFAC_TabPage3.ResumeLayout(False)
		Me._SSTabFAC_TabPage3.PerformLayout()
		CType(Me.mskDuplicate, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTabFAC_TabPage4.ResumeLayout(False)
		Me.TableLayoutPanel1.ResumeLayout(False)
		CType(Me.ListStart, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ListPay, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTabFAC_TabPage5.ResumeLayout(False)
		Me._SSTabFAC_TabPage5.PerformLayout()
		CType(Me.mskUser, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GcboCashDeskModel, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTabFAC_TabPage7.ResumeLayout(False)
		Me._SSTabFAC_TabPage7.PerformLayout()
		Me._SSTabFAC_TabPage8.ResumeLayout(False)
		Me._SSTabFAC_TabPage8.PerformLayout()
		Me._SSTabFAC_TabPage6.ResumeLayout(False)
		Me._SSTabFAC_TabPage6.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
