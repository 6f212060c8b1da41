<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiContract
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents picContract As System.Windows.Forms.PictureBox
	Public WithEvents mskCode As GXMask.GMask
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents lblCodevalue As System.Windows.Forms.Label
	Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents lblSalePG As System.Windows.Forms.Label
	Public WithEvents GComboSalePG As GXComboBox.GComboBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents optResourceNumber As System.Windows.Forms.RadioButton
	Public WithEvents GComboInvoicePG As GXComboBox.GComboBox
	Public WithEvents lblInvoicePG As System.Windows.Forms.Label
	Public WithEvents fraResource As System.Windows.Forms.GroupBox
	Public WithEvents mskPrice As GXNumeric.GNumeric
	Public WithEvents mskDuration As GXNumeric.GNumeric
	Public WithEvents GEComboDurationUnit As GXECombo.GECombo
	Public WithEvents GComboTax As GXComboBox.GComboBox
	Public WithEvents lblTax As System.Windows.Forms.Label
	Public WithEvents lblUnitTime As System.Windows.Forms.Label
	Public WithEvents lblPrice As System.Windows.Forms.Label
	Public WithEvents fraGroup As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents mskLabel As GXMask.GMask
	Public WithEvents lblLabel As System.Windows.Forms.Label
	Public WithEvents lblCompanyCodeValue As System.Windows.Forms.Label
	Public WithEvents lblCompanyCode As System.Windows.Forms.Label
	Public WithEvents optGroupNumber As System.Windows.Forms.RadioButton
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiContract))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.fraId = New System.Windows.Forms.GroupBox
		Me.lblCompanyCodeValue = New System.Windows.Forms.Label
		Me.lblCompanyCode = New System.Windows.Forms.Label
		Me.picContract = New System.Windows.Forms.PictureBox
		Me.mskCode = New GXMask.GMask
		Me.lblCode = New System.Windows.Forms.Label
		Me.lblCodevalue = New System.Windows.Forms.Label
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.lblSalePG = New System.Windows.Forms.Label
		Me.GComboSalePG = New GXComboBox.GComboBox
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.optGroupNumber = New System.Windows.Forms.RadioButton
		Me.optResourceNumber = New System.Windows.Forms.RadioButton
		Me.fraResource = New System.Windows.Forms.GroupBox
		Me.GComboInvoicePG = New GXComboBox.GComboBox
		Me.lblInvoicePG = New System.Windows.Forms.Label
		Me.fraGroup = New System.Windows.Forms.GroupBox
		Me.mskPrice = New GXNumeric.GNumeric
		Me.mskDuration = New GXNumeric.GNumeric
		Me.GEComboDurationUnit = New GXECombo.GECombo
		Me.GComboTax = New GXComboBox.GComboBox
		Me.lblTax = New System.Windows.Forms.Label
		Me.lblUnitTime = New System.Windows.Forms.Label
		Me.lblPrice = New System.Windows.Forms.Label
		Me.mskLabel = New GXMask.GMask
		Me.lblLabel = New System.Windows.Forms.Label
		Me.fraId.SuspendLayout()
		CType(Me.picContract, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		CType(Me.GComboSalePG, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage1.SuspendLayout()
		Me.fraResource.SuspendLayout()
		CType(Me.GComboInvoicePG, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraGroup.SuspendLayout()
		CType(Me.mskPrice, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDuration, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GEComboDurationUnit, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GComboTax, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Enabled = False
		Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(571, 357)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
		Me.cmdHelp.TabIndex = 4
		Me.cmdHelp.Text = "cmdHelp"
		Me.cmdHelp.UseVisualStyleBackColor = True
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(485, 357)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Enabled = False
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(399, 357)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		Me.fraId.BackColor = System.Drawing.SystemColors.Control
		Me.fraId.Controls.Add(Me.lblCompanyCodeValue)
		Me.fraId.Controls.Add(Me.lblCompanyCode)
		Me.fraId.Controls.Add(Me.picContract)
		Me.fraId.Controls.Add(Me.mskCode)
		Me.fraId.Controls.Add(Me.lblCode)
		Me.fraId.Controls.Add(Me.lblCodevalue)
		Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraId.Location = New System.Drawing.Point(7, 4)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(640, 53)
		Me.fraId.TabIndex = 0
		Me.fraId.TabStop = False
		Me.fraId.Text = "fraId"
		Me.fraId.UseCompatibleTextRendering = True
		Me.lblCompanyCodeValue.AutoSize = True
		Me.lblCompanyCodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCompanyCodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCompanyCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompanyCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCompanyCodeValue.Location = New System.Drawing.Point(309, 23)
		Me.lblCompanyCodeValue.Name = "lblCompanyCodeValue"
		Me.lblCompanyCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCompanyCodeValue.Size = New System.Drawing.Size(135, 16)
		Me.lblCompanyCodeValue.TabIndex = 6
		Me.lblCompanyCodeValue.Text = "CompanyCodeValue"
		Me.lblCompanyCode.AutoSize = True
		Me.lblCompanyCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCompanyCode.Location = New System.Drawing.Point(204, 23)
		Me.lblCompanyCode.Name = "lblCompanyCode"
		Me.lblCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCompanyCode.Size = New System.Drawing.Size(99, 16)
		Me.lblCompanyCode.TabIndex = 5
		Me.lblCompanyCode.Text = "CompanyCode :"
		Me.picContract.BackColor = System.Drawing.SystemColors.Control
		Me.picContract.Cursor = System.Windows.Forms.Cursors.Default
		Me.picContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picContract.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picContract.Image = CType(resources.GetObject("picContract.Image"), System.Drawing.Image)
		Me.picContract.Location = New System.Drawing.Point(599, 15)
		Me.picContract.Name = "picContract"
		Me.picContract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picContract.Size = New System.Drawing.Size(33, 33)
		Me.picContract.TabIndex = 4
		Me.picContract.TabStop = False
		Me.mskCode.BackColor = System.Drawing.SystemColors.Window
		Me.mskCode.BorderStyle = CType(1, Short)
		Me.mskCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCode.FontBold = False
		Me.mskCode.FontSize = CType(10, Short)
		Me.mskCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.mskCode.GEnabled = True
		Me.mskCode.Location = New System.Drawing.Point(86, 18)
		Me.mskCode.Mask = "AAAAA"
		Me.mskCode.MaxLength = CType(0, Short)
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
		Me.lblCode.Location = New System.Drawing.Point(25, 23)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(50, 16)
		Me.lblCode.TabIndex = 1
		Me.lblCode.Text = "lblCode"
		Me.lblCodevalue.AutoSize = True
		Me.lblCodevalue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodevalue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodevalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodevalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCodevalue.Location = New System.Drawing.Point(98, 24)
		Me.lblCodevalue.Name = "lblCodevalue"
		Me.lblCodevalue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodevalue.Size = New System.Drawing.Size(40, 16)
		Me.lblCodevalue.TabIndex = 2
		Me.lblCodevalue.Text = "Code"
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(8, 99)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(643, 250)
		Me.SSTab1.TabIndex = 1
		Me._SSTab1_TabPage0.Controls.Add(Me.lblSalePG)
		Me._SSTab1_TabPage0.Controls.Add(Me.GComboSalePG)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(635, 224)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Tab 0"
		Me.lblSalePG.AutoSize = True
		Me.lblSalePG.BackColor = System.Drawing.SystemColors.Control
		Me.lblSalePG.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSalePG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSalePG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSalePG.Location = New System.Drawing.Point(20, 34)
		Me.lblSalePG.Name = "lblSalePG"
		Me.lblSalePG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSalePG.Size = New System.Drawing.Size(61, 16)
		Me.lblSalePG.TabIndex = 0
		Me.lblSalePG.Text = "lblSalePG"
		Me.GComboSalePG.BackColor = System.Drawing.SystemColors.Window
		Me.GComboSalePG.FontSize = CType(10, Short)
		Me.GComboSalePG.GEnabled = True
		Me.GComboSalePG.Location = New System.Drawing.Point(144, 30)
		Me.GComboSalePG.Mask = Nothing
		Me.GComboSalePG.MaxLength = CType(0, Short)
		Me.GComboSalePG.Name = "GComboSalePG"
		Me.GComboSalePG.SelectedIndex = -1
		Me.GComboSalePG.SelectedItem = Nothing
		Me.GComboSalePG.Size = New System.Drawing.Size(343, 24)
		Me.GComboSalePG.TabIndex = 1
		Me.GComboSalePG.Tabul = True
		Me.GComboSalePG.TextProportion = 0.25R
		Me.GComboSalePG.UpperLower = True
		Me.GComboSalePG.VisibleText = True
		Me._SSTab1_TabPage1.Controls.Add(Me.optGroupNumber)
		Me._SSTab1_TabPage1.Controls.Add(Me.optResourceNumber)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraResource)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraGroup)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(635, 224)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Tab 1"
		Me.optGroupNumber.AutoSize = True
		Me.optGroupNumber.BackColor = System.Drawing.SystemColors.Control
		Me.optGroupNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.optGroupNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optGroupNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optGroupNumber.Location = New System.Drawing.Point(19, 91)
		Me.optGroupNumber.Name = "optGroupNumber"
		Me.optGroupNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optGroupNumber.Size = New System.Drawing.Size(156, 20)
		Me.optGroupNumber.TabIndex = 2
		Me.optGroupNumber.Text = "au nombre de groupes"
		Me.optGroupNumber.UseVisualStyleBackColor = False
		Me.optResourceNumber.AutoSize = True
		Me.optResourceNumber.BackColor = System.Drawing.SystemColors.Control
		Me.optResourceNumber.Checked = True
		Me.optResourceNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.optResourceNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optResourceNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optResourceNumber.Location = New System.Drawing.Point(19, 8)
		Me.optResourceNumber.Name = "optResourceNumber"
		Me.optResourceNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optResourceNumber.Size = New System.Drawing.Size(172, 20)
		Me.optResourceNumber.TabIndex = 0
		Me.optResourceNumber.TabStop = True
		Me.optResourceNumber.Text = "au nombre de ressources"
		Me.optResourceNumber.UseVisualStyleBackColor = False
		Me.fraResource.BackColor = System.Drawing.SystemColors.Control
		Me.fraResource.Controls.Add(Me.GComboInvoicePG)
		Me.fraResource.Controls.Add(Me.lblInvoicePG)
		Me.fraResource.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraResource.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraResource.Location = New System.Drawing.Point(7, 13)
		Me.fraResource.Name = "fraResource"
		Me.fraResource.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraResource.Size = New System.Drawing.Size(620, 66)
		Me.fraResource.TabIndex = 1
		Me.fraResource.TabStop = False
		Me.GComboInvoicePG.BackColor = System.Drawing.SystemColors.Window
		Me.GComboInvoicePG.FontSize = CType(10, Short)
		Me.GComboInvoicePG.GEnabled = True
		Me.GComboInvoicePG.Location = New System.Drawing.Point(165, 26)
		Me.GComboInvoicePG.Mask = Nothing
		Me.GComboInvoicePG.MaxLength = CType(0, Short)
		Me.GComboInvoicePG.Name = "GComboInvoicePG"
		Me.GComboInvoicePG.SelectedIndex = -1
		Me.GComboInvoicePG.SelectedItem = Nothing
		Me.GComboInvoicePG.Size = New System.Drawing.Size(343, 24)
		Me.GComboInvoicePG.TabIndex = 1
		Me.GComboInvoicePG.Tabul = True
		Me.GComboInvoicePG.TextProportion = 0.25R
		Me.GComboInvoicePG.UpperLower = True
		Me.GComboInvoicePG.VisibleText = True
		Me.lblInvoicePG.AutoSize = True
		Me.lblInvoicePG.BackColor = System.Drawing.SystemColors.Control
		Me.lblInvoicePG.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInvoicePG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInvoicePG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInvoicePG.Location = New System.Drawing.Point(24, 30)
		Me.lblInvoicePG.Name = "lblInvoicePG"
		Me.lblInvoicePG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInvoicePG.Size = New System.Drawing.Size(107, 16)
		Me.lblInvoicePG.TabIndex = 0
		Me.lblInvoicePG.Text = "Groupe tarifaire :"
		Me.fraGroup.BackColor = System.Drawing.SystemColors.Control
		Me.fraGroup.Controls.Add(Me.mskPrice)
		Me.fraGroup.Controls.Add(Me.mskDuration)
		Me.fraGroup.Controls.Add(Me.GEComboDurationUnit)
		Me.fraGroup.Controls.Add(Me.GComboTax)
		Me.fraGroup.Controls.Add(Me.lblTax)
		Me.fraGroup.Controls.Add(Me.lblUnitTime)
		Me.fraGroup.Controls.Add(Me.lblPrice)
		Me.fraGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraGroup.Location = New System.Drawing.Point(7, 92)
		Me.fraGroup.Name = "fraGroup"
		Me.fraGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraGroup.Size = New System.Drawing.Size(621, 118)
		Me.fraGroup.TabIndex = 3
		Me.fraGroup.TabStop = False
		Me.mskPrice.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.mskPrice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskPrice.FontSize = CType(10, Short)
		Me.mskPrice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.mskPrice.GAllowEmpty = False
		Me.mskPrice.GEnabled = True
		Me.mskPrice.Location = New System.Drawing.Point(129, 33)
		Me.mskPrice.Name = "mskPrice"
		Me.mskPrice.Negative = False
		Me.mskPrice.Size = New System.Drawing.Size(123, 23)
		Me.mskPrice.TabIndex = 1
		Me.mskPrice.ViewFormat = "#####,##0.00 "
		Me.mskDuration.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.mskDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDuration.FontSize = CType(10, Short)
		Me.mskDuration.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.mskDuration.GAllowEmpty = False
		Me.mskDuration.GEnabled = True
		Me.mskDuration.Location = New System.Drawing.Point(129, 79)
		Me.mskDuration.Name = "mskDuration"
		Me.mskDuration.Negative = False
		Me.mskDuration.Size = New System.Drawing.Size(58, 23)
		Me.mskDuration.TabIndex = 5
		Me.mskDuration.ViewFormat = "##,##0.0#"
		Me.GEComboDurationUnit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.GEComboDurationUnit.BoundText = ""
		Me.GEComboDurationUnit.DatabaseName = Nothing
		Me.GEComboDurationUnit.Domain = "0"
		Me.GEComboDurationUnit.EmptyAllowed = False
		Me.GEComboDurationUnit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GEComboDurationUnit.FontSize = 10
		Me.GEComboDurationUnit.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.GEComboDurationUnit.GEnabled = True
		Me.GEComboDurationUnit.Language = Nothing
		Me.GEComboDurationUnit.Location = New System.Drawing.Point(195, 78)
		Me.GEComboDurationUnit.Name = "GEComboDurationUnit"
		Me.GEComboDurationUnit.Size = New System.Drawing.Size(157, 25)
		Me.GEComboDurationUnit.TabIndex = 6
		Me.GComboTax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.GComboTax.FontSize = CType(10, Short)
		Me.GComboTax.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.GComboTax.GEnabled = True
		Me.GComboTax.Location = New System.Drawing.Point(378, 32)
		Me.GComboTax.Mask = Nothing
		Me.GComboTax.MaxLength = CType(0, Short)
		Me.GComboTax.Name = "GComboTax"
		Me.GComboTax.SelectedIndex = -1
		Me.GComboTax.SelectedItem = Nothing
		Me.GComboTax.Size = New System.Drawing.Size(225, 24)
		Me.GComboTax.TabIndex = 3
		Me.GComboTax.Tabul = True
		Me.GComboTax.TextProportion = 0.25R
		Me.GComboTax.UpperLower = False
		Me.GComboTax.VisibleText = True
		Me.lblTax.AutoSize = True
		Me.lblTax.BackColor = System.Drawing.SystemColors.Control
		Me.lblTax.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTax.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTax.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTax.Location = New System.Drawing.Point(315, 36)
		Me.lblTax.Name = "lblTax"
		Me.lblTax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTax.Size = New System.Drawing.Size(45, 16)
		Me.lblTax.TabIndex = 2
		Me.lblTax.Text = "Taxe :"
		Me.lblUnitTime.AutoSize = True
		Me.lblUnitTime.BackColor = System.Drawing.SystemColors.Control
		Me.lblUnitTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUnitTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUnitTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUnitTime.Location = New System.Drawing.Point(24, 82)
		Me.lblUnitTime.Name = "lblUnitTime"
		Me.lblUnitTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUnitTime.Size = New System.Drawing.Size(103, 16)
		Me.lblUnitTime.TabIndex = 4
		Me.lblUnitTime.Text = "Unité de temps :"
		Me.lblPrice.AutoSize = True
		Me.lblPrice.BackColor = System.Drawing.SystemColors.Control
		Me.lblPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPrice.Location = New System.Drawing.Point(24, 36)
		Me.lblPrice.Name = "lblPrice"
		Me.lblPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPrice.Size = New System.Drawing.Size(83, 16)
		Me.lblPrice.TabIndex = 0
		Me.lblPrice.Text = "Prix/groupe :"
		Me.mskLabel.BackColor = System.Drawing.SystemColors.Window
		Me.mskLabel.BorderStyle = CType(1, Short)
		Me.mskLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskLabel.FontBold = False
		Me.mskLabel.FontSize = CType(10, Short)
		Me.mskLabel.GEnabled = True
		Me.mskLabel.Location = New System.Drawing.Point(92, 64)
		Me.mskLabel.Mask = Nothing
		Me.mskLabel.MaxLength = CType(32, Short)
		Me.mskLabel.Name = "mskLabel"
		Me.mskLabel.PasswordChar = Nothing
		Me.mskLabel.PromptInclude = False
		Me.mskLabel.Size = New System.Drawing.Size(555, 23)
		Me.mskLabel.TabIndex = 24
		Me.mskLabel.UpperLower = True
		Me.lblLabel.AutoSize = True
		Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
		Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.Location = New System.Drawing.Point(32, 68)
		Me.lblLabel.Name = "lblLabel"
		Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel.Size = New System.Drawing.Size(51, 16)
		Me.lblLabel.TabIndex = 25
		Me.lblLabel.Text = "lblLabel"
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(659, 396)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.fraId)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.mskLabel)
		Me.Controls.Add(Me.lblLabel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.Name = "mdiContract"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "mdiContract"
		Me.fraId.ResumeLayout(False)
		Me.fraId.PerformLayout()
		CType(Me.picContract, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._SSTab1_TabPage0.PerformLayout()
		CType(Me.GComboSalePG, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		Me._SSTab1_TabPage1.PerformLayout()
		Me.fraResource.ResumeLayout(False)
		Me.fraResource.PerformLayout()
		CType(Me.GComboInvoicePG, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraGroup.ResumeLayout(False)
		Me.fraGroup.PerformLayout()
		CType(Me.mskPrice, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDuration, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GEComboDurationUnit, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GComboTax, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
