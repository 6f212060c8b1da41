Partial Friend Class mdiCardGroup
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiCardGroup))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraId = New System.Windows.Forms.GroupBox
        Me.picBoy = New System.Windows.Forms.PictureBox
        Me.mskLabel = New GXMask.GMask
        Me.GMaskOwnerCompany = New GXMask.GMask
        Me.lblOwnerCompany = New System.Windows.Forms.Label
        Me.lblLabel = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.SSTabGroup = New System.Windows.Forms.TabControl
        Me._SSTabGroup_TabPage0 = New System.Windows.Forms.TabPage
        Me.fraOK = New System.Windows.Forms.Panel
        Me.txtClientName = New System.Windows.Forms.TextBox
        Me.txtClientCode = New System.Windows.Forms.TextBox
        Me.cmdClient = New System.Windows.Forms.Button
        Me.ChkMaxDebitForCard = New System.Windows.Forms.CheckBox
        Me.GNumMaxDebitForCard = New GXNumeric.GNumeric
        Me.ChkOneDebitOnly = New System.Windows.Forms.CheckBox
        Me.ChkInputSecretCode = New System.Windows.Forms.CheckBox
        Me.chkFamilyCard = New System.Windows.Forms.CheckBox
        Me.GComboCurrency = New GXCombo.GCombo
        Me.GNuminitialCredit = New GXNumeric.GNumeric
        Me.GComboCal = New GXCombo.GCombo
        Me.GcmbManagementModel = New GXCombo.GCombo
        Me.lblClient = New System.Windows.Forms.Label
        Me.lblMaxDebitForCard = New System.Windows.Forms.Label
        Me.lblCalendar = New System.Windows.Forms.Label
        Me.lblManagementModel = New System.Windows.Forms.Label
        Me.lblinitialcredit = New System.Windows.Forms.Label
        Me.lblcurrency = New System.Windows.Forms.Label
        Me._SSTabGroup_TabPage1 = New System.Windows.Forms.TabPage
        Me.fraInterval = New System.Windows.Forms.Panel
        Me.GNumNumberOfCard = New GXNumeric.GNumeric
        Me.GNumLastNumber = New GXNumeric.GNumeric
        Me.GNumFirstNumber = New GXNumeric.GNumeric
        Me.lblFirstNumber = New System.Windows.Forms.Label
        Me.lblNumberOfCard = New System.Windows.Forms.Label
        Me.lblLastNumber = New System.Windows.Forms.Label
        Me._optNumberingType_2 = New System.Windows.Forms.RadioButton
        Me._optNumberingType_1 = New System.Windows.Forms.RadioButton
        Me.fraEnum = New System.Windows.Forms.Panel
        Me.cmdSaveFile = New System.Windows.Forms.Button
        Me.cmdLoadFile = New System.Windows.Forms.Button
        Me.cmdReadNum = New System.Windows.Forms.Button
        Me.lstCardNumbers = New System.Windows.Forms.ListBox
        Me.cmdAddNum = New System.Windows.Forms.Button
        Me.cmdDeleteNum = New System.Windows.Forms.Button
        Me.mskCardNumber = New GXMask.GMask
        Me.mskChipID = New GXMask.GMask
        Me.mskCheckNumber = New GXMask.GMask
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSep1 = New System.Windows.Forms.Label
        Me.lblNbNumbers = New System.Windows.Forms.Label
        Me._SSTabGroup_TabPage2 = New System.Windows.Forms.TabPage
        Me.TableLayoutPanelTab2 = New System.Windows.Forms.TableLayoutPanel
        Me.FraCDM = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanelPointsVente = New System.Windows.Forms.TableLayoutPanel
        Me.lblCDM = New System.Windows.Forms.Label
        Me.lblCDMIn = New System.Windows.Forms.Label
        Me.cmdDeleteCDM = New System.Windows.Forms.Button
        Me.cmdAddCDM = New System.Windows.Forms.Button
        Me.ListOutCDM = New System.Windows.Forms.ListBox
        Me.ListInCDM = New System.Windows.Forms.ListBox
        Me.FraCD = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanelCaisse = New System.Windows.Forms.TableLayoutPanel
        Me.lblCD = New System.Windows.Forms.Label
        Me.ListOutCD = New System.Windows.Forms.ListBox
        Me.lblCDIn = New System.Windows.Forms.Label
        Me.cmdDeleteCD = New System.Windows.Forms.Button
        Me.cmdAddCD = New System.Windows.Forms.Button
        Me.ListInCD = New System.Windows.Forms.ListBox
        Me.optNumberingType = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.fraId.SuspendLayout()
        CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskOwnerCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTabGroup.SuspendLayout()
        Me._SSTabGroup_TabPage0.SuspendLayout()
        Me.fraOK.SuspendLayout()
        CType(Me.GNumMaxDebitForCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCurrency, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNuminitialCredit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbManagementModel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTabGroup_TabPage1.SuspendLayout()
        Me.fraInterval.SuspendLayout()
        CType(Me.GNumNumberOfCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumLastNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumFirstNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEnum.SuspendLayout()
        CType(Me.mskCardNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskChipID, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCheckNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTabGroup_TabPage2.SuspendLayout()
        Me.TableLayoutPanelTab2.SuspendLayout()
        Me.FraCDM.SuspendLayout()
        Me.TableLayoutPanelPointsVente.SuspendLayout()
        Me.FraCD.SuspendLayout()
        Me.TableLayoutPanelCaisse.SuspendLayout()
        CType(Me.optNumberingType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraId
        '
        Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraId.BackColor = System.Drawing.SystemColors.Control
        Me.fraId.Controls.Add(Me.picBoy)
        Me.fraId.Controls.Add(Me.mskLabel)
        Me.fraId.Controls.Add(Me.GMaskOwnerCompany)
        Me.fraId.Controls.Add(Me.lblOwnerCompany)
        Me.fraId.Controls.Add(Me.lblLabel)
        Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraId.Location = New System.Drawing.Point(11, 2)
        Me.fraId.Name = "fraId"
        Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraId.Size = New System.Drawing.Size(640, 66)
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
        Me.picBoy.Location = New System.Drawing.Point(600, 21)
        Me.picBoy.Name = "picBoy"
        Me.picBoy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBoy.Size = New System.Drawing.Size(32, 32)
        Me.picBoy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBoy.TabIndex = 5
        Me.picBoy.TabStop = False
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
        Me.mskLabel.Location = New System.Drawing.Point(303, 26)
        Me.mskLabel.Mask = Nothing
        Me.mskLabel.MaxLength = CType(32, Short)
        Me.mskLabel.Name = "mskLabel"
        Me.mskLabel.PasswordChar = ""
        Me.mskLabel.PromptInclude = False
        Me.mskLabel.Size = New System.Drawing.Size(278, 23)
        Me.mskLabel.TabIndex = 4
        Me.mskLabel.UpperLower = True
        '
        'GMaskOwnerCompany
        '
        Me.GMaskOwnerCompany.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskOwnerCompany.BorderStyle = CType(1, Short)
        Me.GMaskOwnerCompany.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskOwnerCompany.FontBold = False
        Me.GMaskOwnerCompany.FontSize = CType(10, Short)
        Me.GMaskOwnerCompany.GEnabled = True
        Me.GMaskOwnerCompany.Location = New System.Drawing.Point(165, 26)
        Me.GMaskOwnerCompany.Mask = "###"
        Me.GMaskOwnerCompany.MaxLength = CType(3, Short)
        Me.GMaskOwnerCompany.Name = "GMaskOwnerCompany"
        Me.GMaskOwnerCompany.PasswordChar = ""
        Me.GMaskOwnerCompany.PromptInclude = False
        Me.GMaskOwnerCompany.Size = New System.Drawing.Size(54, 23)
        Me.GMaskOwnerCompany.TabIndex = 2
        Me.GMaskOwnerCompany.UpperLower = True
        '
        'lblOwnerCompany
        '
        Me.lblOwnerCompany.AutoSize = True
        Me.lblOwnerCompany.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerCompany.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwnerCompany.Location = New System.Drawing.Point(20, 29)
        Me.lblOwnerCompany.Name = "lblOwnerCompany"
        Me.lblOwnerCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerCompany.Size = New System.Drawing.Size(121, 16)
        Me.lblOwnerCompany.TabIndex = 1
        Me.lblOwnerCompany.Text = "lblOwnerCompany :"
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.Location = New System.Drawing.Point(232, 29)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel.Size = New System.Drawing.Size(53, 16)
        Me.lblLabel.TabIndex = 3
        Me.lblLabel.Text = "&Libellé :"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(399, 384)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 57
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(485, 384)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 58
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(571, 384)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
        Me.cmdHelp.TabIndex = 59
        Me.cmdHelp.Text = "cmdHelp"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'SSTabGroup
        '
        Me.SSTabGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTabGroup.Controls.Add(Me._SSTabGroup_TabPage0)
        Me.SSTabGroup.Controls.Add(Me._SSTabGroup_TabPage1)
        Me.SSTabGroup.Controls.Add(Me._SSTabGroup_TabPage2)
        Me.SSTabGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTabGroup.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTabGroup.Location = New System.Drawing.Point(11, 82)
        Me.SSTabGroup.Name = "SSTabGroup"
        Me.SSTabGroup.SelectedIndex = 0
        Me.SSTabGroup.Size = New System.Drawing.Size(641, 287)
        Me.SSTabGroup.TabIndex = 6
        '
        '_SSTabGroup_TabPage0
        '
        Me._SSTabGroup_TabPage0.Controls.Add(Me.fraOK)
        Me._SSTabGroup_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTabGroup_TabPage0.Name = "_SSTabGroup_TabPage0"
        Me._SSTabGroup_TabPage0.Size = New System.Drawing.Size(633, 261)
        Me._SSTabGroup_TabPage0.TabIndex = 0
        Me._SSTabGroup_TabPage0.Text = "Tab 0"
        '
        'fraOK
        '
        Me.fraOK.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraOK.BackColor = System.Drawing.SystemColors.Control
        Me.fraOK.Controls.Add(Me.txtClientName)
        Me.fraOK.Controls.Add(Me.txtClientCode)
        Me.fraOK.Controls.Add(Me.cmdClient)
        Me.fraOK.Controls.Add(Me.ChkMaxDebitForCard)
        Me.fraOK.Controls.Add(Me.GNumMaxDebitForCard)
        Me.fraOK.Controls.Add(Me.ChkOneDebitOnly)
        Me.fraOK.Controls.Add(Me.ChkInputSecretCode)
        Me.fraOK.Controls.Add(Me.chkFamilyCard)
        Me.fraOK.Controls.Add(Me.GComboCurrency)
        Me.fraOK.Controls.Add(Me.GNuminitialCredit)
        Me.fraOK.Controls.Add(Me.GComboCal)
        Me.fraOK.Controls.Add(Me.GcmbManagementModel)
        Me.fraOK.Controls.Add(Me.lblClient)
        Me.fraOK.Controls.Add(Me.lblMaxDebitForCard)
        Me.fraOK.Controls.Add(Me.lblCalendar)
        Me.fraOK.Controls.Add(Me.lblManagementModel)
        Me.fraOK.Controls.Add(Me.lblinitialcredit)
        Me.fraOK.Controls.Add(Me.lblcurrency)
        Me.fraOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraOK.Location = New System.Drawing.Point(20, 22)
        Me.fraOK.Name = "fraOK"
        Me.fraOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraOK.Size = New System.Drawing.Size(593, 217)
        Me.fraOK.TabIndex = 7
        '
        'txtClientName
        '
        Me.txtClientName.AcceptsReturn = True
        Me.txtClientName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtClientName.BackColor = System.Drawing.SystemColors.Control
        Me.txtClientName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtClientName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClientName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtClientName.Location = New System.Drawing.Point(230, 75)
        Me.txtClientName.MaxLength = 0
        Me.txtClientName.Name = "txtClientName"
        Me.txtClientName.ReadOnly = True
        Me.txtClientName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtClientName.Size = New System.Drawing.Size(286, 22)
        Me.txtClientName.TabIndex = 14
        '
        'txtClientCode
        '
        Me.txtClientCode.AcceptsReturn = True
        Me.txtClientCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtClientCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtClientCode.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtClientCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtClientCode.Location = New System.Drawing.Point(144, 75)
        Me.txtClientCode.MaxLength = 7
        Me.txtClientCode.Name = "txtClientCode"
        Me.txtClientCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtClientCode.Size = New System.Drawing.Size(83, 22)
        Me.txtClientCode.TabIndex = 13
        Me.txtClientCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmdClient
        '
        Me.cmdClient.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClient.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClient.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClient.Image = CType(resources.GetObject("cmdClient.Image"), System.Drawing.Image)
        Me.cmdClient.Location = New System.Drawing.Point(520, 71)
        Me.cmdClient.Name = "cmdClient"
        Me.cmdClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClient.Size = New System.Drawing.Size(37, 33)
        Me.cmdClient.TabIndex = 15
        Me.cmdClient.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdClient.UseVisualStyleBackColor = True
        '
        'ChkMaxDebitForCard
        '
        Me.ChkMaxDebitForCard.BackColor = System.Drawing.SystemColors.Control
        Me.ChkMaxDebitForCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkMaxDebitForCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkMaxDebitForCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkMaxDebitForCard.Location = New System.Drawing.Point(353, 152)
        Me.ChkMaxDebitForCard.Name = "ChkMaxDebitForCard"
        Me.ChkMaxDebitForCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkMaxDebitForCard.Size = New System.Drawing.Size(74, 22)
        Me.ChkMaxDebitForCard.TabIndex = 22
        Me.ChkMaxDebitForCard.Text = "Illimité"
        Me.ChkMaxDebitForCard.UseVisualStyleBackColor = False
        '
        'GNumMaxDebitForCard
        '
        Me.GNumMaxDebitForCard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GNumMaxDebitForCard.BackColor = System.Drawing.SystemColors.Window
        Me.GNumMaxDebitForCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumMaxDebitForCard.FontSize = CType(10, Short)
        Me.GNumMaxDebitForCard.GAllowEmpty = False
        Me.GNumMaxDebitForCard.GEnabled = True
        Me.GNumMaxDebitForCard.Location = New System.Drawing.Point(436, 152)
        Me.GNumMaxDebitForCard.Name = "GNumMaxDebitForCard"
        Me.GNumMaxDebitForCard.Negative = False
        Me.GNumMaxDebitForCard.Size = New System.Drawing.Size(121, 23)
        Me.GNumMaxDebitForCard.TabIndex = 23
        Me.GNumMaxDebitForCard.ViewFormat = ""
        '
        'ChkOneDebitOnly
        '
        Me.ChkOneDebitOnly.BackColor = System.Drawing.SystemColors.Control
        Me.ChkOneDebitOnly.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkOneDebitOnly.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkOneDebitOnly.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkOneDebitOnly.Location = New System.Drawing.Point(9, 183)
        Me.ChkOneDebitOnly.Name = "ChkOneDebitOnly"
        Me.ChkOneDebitOnly.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkOneDebitOnly.Size = New System.Drawing.Size(233, 20)
        Me.ChkOneDebitOnly.TabIndex = 24
        Me.ChkOneDebitOnly.Text = "Un seul debit par jour"
        Me.ChkOneDebitOnly.UseVisualStyleBackColor = False
        '
        'ChkInputSecretCode
        '
        Me.ChkInputSecretCode.BackColor = System.Drawing.SystemColors.Control
        Me.ChkInputSecretCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChkInputSecretCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkInputSecretCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChkInputSecretCode.Location = New System.Drawing.Point(9, 182)
        Me.ChkInputSecretCode.Name = "ChkInputSecretCode"
        Me.ChkInputSecretCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChkInputSecretCode.Size = New System.Drawing.Size(231, 20)
        Me.ChkInputSecretCode.TabIndex = 60
        Me.ChkInputSecretCode.Text = "Code secret      9999"
        Me.ChkInputSecretCode.UseVisualStyleBackColor = False
        Me.ChkInputSecretCode.Visible = False
        '
        'chkFamilyCard
        '
        Me.chkFamilyCard.BackColor = System.Drawing.SystemColors.Control
        Me.chkFamilyCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkFamilyCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFamilyCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFamilyCard.Location = New System.Drawing.Point(9, 154)
        Me.chkFamilyCard.Name = "chkFamilyCard"
        Me.chkFamilyCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkFamilyCard.Size = New System.Drawing.Size(105, 18)
        Me.chkFamilyCard.TabIndex = 20
        Me.chkFamilyCard.Text = "Carte Famille "
        Me.chkFamilyCard.UseVisualStyleBackColor = False
        '
        'GComboCurrency
        '
        Me.GComboCurrency.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboCurrency.BackColor = System.Drawing.SystemColors.Window
        Me.GComboCurrency.BoundColumn = Nothing
        Me.GComboCurrency.BoundText = ""
        Me.GComboCurrency.DSN = Nothing
        Me.GComboCurrency.FontSize = CType(10, Short)
        Me.GComboCurrency.GEnabled = True
        Me.GComboCurrency.ListField = Nothing
        Me.GComboCurrency.Location = New System.Drawing.Point(354, 108)
        Me.GComboCurrency.Mask = Nothing
        Me.GComboCurrency.MaxLength = CType(0, Short)
        Me.GComboCurrency.Name = "GComboCurrency"
        Me.GComboCurrency.SelectedIndex = -1
        Me.GComboCurrency.Size = New System.Drawing.Size(204, 25)
        Me.GComboCurrency.SQL = Nothing
        Me.GComboCurrency.TabIndex = 19
        Me.GComboCurrency.Tabul = True
        Me.GComboCurrency.TextProportion = 0.16
        Me.GComboCurrency.UpperLower = False
        Me.GComboCurrency.VisibleText = False
        '
        'GNuminitialCredit
        '
        Me.GNuminitialCredit.BackColor = System.Drawing.SystemColors.Window
        Me.GNuminitialCredit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNuminitialCredit.FontSize = CType(10, Short)
        Me.GNuminitialCredit.GAllowEmpty = False
        Me.GNuminitialCredit.GEnabled = True
        Me.GNuminitialCredit.Location = New System.Drawing.Point(144, 108)
        Me.GNuminitialCredit.Name = "GNuminitialCredit"
        Me.GNuminitialCredit.Negative = False
        Me.GNuminitialCredit.Size = New System.Drawing.Size(106, 23)
        Me.GNuminitialCredit.TabIndex = 17
        Me.GNuminitialCredit.ViewFormat = ""
        '
        'GComboCal
        '
        Me.GComboCal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboCal.BackColor = System.Drawing.SystemColors.Window
        Me.GComboCal.BoundColumn = Nothing
        Me.GComboCal.BoundText = ""
        Me.GComboCal.DSN = Nothing
        Me.GComboCal.FontSize = CType(10, Short)
        Me.GComboCal.GEnabled = True
        Me.GComboCal.ListField = Nothing
        Me.GComboCal.Location = New System.Drawing.Point(144, 42)
        Me.GComboCal.Mask = Nothing
        Me.GComboCal.MaxLength = CType(5, Short)
        Me.GComboCal.Name = "GComboCal"
        Me.GComboCal.SelectedIndex = -1
        Me.GComboCal.Size = New System.Drawing.Size(413, 25)
        Me.GComboCal.SQL = Nothing
        Me.GComboCal.TabIndex = 11
        Me.GComboCal.Tabul = False
        Me.GComboCal.TextProportion = 0.2
        Me.GComboCal.UpperLower = False
        Me.GComboCal.VisibleText = True
        '
        'GcmbManagementModel
        '
        Me.GcmbManagementModel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbManagementModel.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbManagementModel.BoundColumn = Nothing
        Me.GcmbManagementModel.BoundText = ""
        Me.GcmbManagementModel.DSN = Nothing
        Me.GcmbManagementModel.FontSize = CType(10, Short)
        Me.GcmbManagementModel.GEnabled = True
        Me.GcmbManagementModel.ListField = Nothing
        Me.GcmbManagementModel.Location = New System.Drawing.Point(144, 8)
        Me.GcmbManagementModel.Mask = Nothing
        Me.GcmbManagementModel.MaxLength = CType(5, Short)
        Me.GcmbManagementModel.Name = "GcmbManagementModel"
        Me.GcmbManagementModel.SelectedIndex = -1
        Me.GcmbManagementModel.Size = New System.Drawing.Size(413, 25)
        Me.GcmbManagementModel.SQL = Nothing
        Me.GcmbManagementModel.TabIndex = 9
        Me.GcmbManagementModel.Tabul = False
        Me.GcmbManagementModel.TextProportion = 0.2
        Me.GcmbManagementModel.UpperLower = False
        Me.GcmbManagementModel.VisibleText = True
        '
        'lblClient
        '
        Me.lblClient.AutoSize = True
        Me.lblClient.BackColor = System.Drawing.SystemColors.Control
        Me.lblClient.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClient.Location = New System.Drawing.Point(9, 80)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClient.Size = New System.Drawing.Size(53, 16)
        Me.lblClient.TabIndex = 12
        Me.lblClient.Text = "Client : "
        '
        'lblMaxDebitForCard
        '
        Me.lblMaxDebitForCard.AutoSize = True
        Me.lblMaxDebitForCard.BackColor = System.Drawing.SystemColors.Control
        Me.lblMaxDebitForCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMaxDebitForCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxDebitForCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMaxDebitForCard.Location = New System.Drawing.Point(242, 155)
        Me.lblMaxDebitForCard.Name = "lblMaxDebitForCard"
        Me.lblMaxDebitForCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMaxDebitForCard.Size = New System.Drawing.Size(63, 16)
        Me.lblMaxDebitForCard.TabIndex = 21
        Me.lblMaxDebitForCard.Text = "Max debit"
        '
        'lblCalendar
        '
        Me.lblCalendar.AutoSize = True
        Me.lblCalendar.BackColor = System.Drawing.SystemColors.Control
        Me.lblCalendar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCalendar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalendar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCalendar.Location = New System.Drawing.Point(9, 46)
        Me.lblCalendar.Name = "lblCalendar"
        Me.lblCalendar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCalendar.Size = New System.Drawing.Size(76, 16)
        Me.lblCalendar.TabIndex = 10
        Me.lblCalendar.Text = "Calendrier :"
        '
        'lblManagementModel
        '
        Me.lblManagementModel.AutoSize = True
        Me.lblManagementModel.BackColor = System.Drawing.SystemColors.Control
        Me.lblManagementModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblManagementModel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblManagementModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblManagementModel.Location = New System.Drawing.Point(9, 13)
        Me.lblManagementModel.Name = "lblManagementModel"
        Me.lblManagementModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblManagementModel.Size = New System.Drawing.Size(121, 16)
        Me.lblManagementModel.TabIndex = 8
        Me.lblManagementModel.Text = "Modèle de gestion :"
        '
        'lblinitialcredit
        '
        Me.lblinitialcredit.AutoSize = True
        Me.lblinitialcredit.BackColor = System.Drawing.SystemColors.Control
        Me.lblinitialcredit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblinitialcredit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblinitialcredit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblinitialcredit.Location = New System.Drawing.Point(9, 113)
        Me.lblinitialcredit.Name = "lblinitialcredit"
        Me.lblinitialcredit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblinitialcredit.Size = New System.Drawing.Size(80, 16)
        Me.lblinitialcredit.TabIndex = 16
        Me.lblinitialcredit.Text = "Avoir initial :"
        '
        'lblcurrency
        '
        Me.lblcurrency.AutoSize = True
        Me.lblcurrency.BackColor = System.Drawing.SystemColors.Control
        Me.lblcurrency.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblcurrency.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcurrency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblcurrency.Location = New System.Drawing.Point(288, 112)
        Me.lblcurrency.Name = "lblcurrency"
        Me.lblcurrency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblcurrency.Size = New System.Drawing.Size(54, 16)
        Me.lblcurrency.TabIndex = 18
        Me.lblcurrency.Text = "Devise :"
        Me.lblcurrency.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTabGroup_TabPage1
        '
        Me._SSTabGroup_TabPage1.Controls.Add(Me.fraInterval)
        Me._SSTabGroup_TabPage1.Controls.Add(Me._optNumberingType_2)
        Me._SSTabGroup_TabPage1.Controls.Add(Me._optNumberingType_1)
        Me._SSTabGroup_TabPage1.Controls.Add(Me.fraEnum)
        Me._SSTabGroup_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTabGroup_TabPage1.Name = "_SSTabGroup_TabPage1"
        Me._SSTabGroup_TabPage1.Size = New System.Drawing.Size(633, 261)
        Me._SSTabGroup_TabPage1.TabIndex = 1
        Me._SSTabGroup_TabPage1.Text = "Tab 1"
        '
        'fraInterval
        '
        Me.fraInterval.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraInterval.BackColor = System.Drawing.SystemColors.Control
        Me.fraInterval.Controls.Add(Me.GNumNumberOfCard)
        Me.fraInterval.Controls.Add(Me.GNumLastNumber)
        Me.fraInterval.Controls.Add(Me.GNumFirstNumber)
        Me.fraInterval.Controls.Add(Me.lblFirstNumber)
        Me.fraInterval.Controls.Add(Me.lblNumberOfCard)
        Me.fraInterval.Controls.Add(Me.lblLastNumber)
        Me.fraInterval.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraInterval.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInterval.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraInterval.Location = New System.Drawing.Point(122, 0)
        Me.fraInterval.Name = "fraInterval"
        Me.fraInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraInterval.Size = New System.Drawing.Size(515, 39)
        Me.fraInterval.TabIndex = 63
        Me.fraInterval.Text = "Frame1"
        '
        'GNumNumberOfCard
        '
        Me.GNumNumberOfCard.BackColor = System.Drawing.SystemColors.Window
        Me.GNumNumberOfCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumNumberOfCard.FontSize = CType(10, Short)
        Me.GNumNumberOfCard.GAllowEmpty = False
        Me.GNumNumberOfCard.GEnabled = True
        Me.GNumNumberOfCard.Location = New System.Drawing.Point(434, 11)
        Me.GNumNumberOfCard.Name = "GNumNumberOfCard"
        Me.GNumNumberOfCard.Negative = False
        Me.GNumNumberOfCard.Size = New System.Drawing.Size(69, 23)
        Me.GNumNumberOfCard.TabIndex = 31
        Me.GNumNumberOfCard.ViewFormat = ""
        '
        'GNumLastNumber
        '
        Me.GNumLastNumber.BackColor = System.Drawing.SystemColors.Window
        Me.GNumLastNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumLastNumber.FontSize = CType(10, Short)
        Me.GNumLastNumber.GAllowEmpty = False
        Me.GNumLastNumber.GEnabled = True
        Me.GNumLastNumber.Location = New System.Drawing.Point(270, 11)
        Me.GNumLastNumber.Name = "GNumLastNumber"
        Me.GNumLastNumber.Negative = False
        Me.GNumLastNumber.Size = New System.Drawing.Size(92, 23)
        Me.GNumLastNumber.TabIndex = 29
        Me.GNumLastNumber.ViewFormat = ""
        '
        'GNumFirstNumber
        '
        Me.GNumFirstNumber.BackColor = System.Drawing.SystemColors.Window
        Me.GNumFirstNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumFirstNumber.FontSize = CType(10, Short)
        Me.GNumFirstNumber.GAllowEmpty = False
        Me.GNumFirstNumber.GEnabled = True
        Me.GNumFirstNumber.Location = New System.Drawing.Point(106, 11)
        Me.GNumFirstNumber.Name = "GNumFirstNumber"
        Me.GNumFirstNumber.Negative = False
        Me.GNumFirstNumber.Size = New System.Drawing.Size(92, 23)
        Me.GNumFirstNumber.TabIndex = 27
        Me.GNumFirstNumber.ViewFormat = ""
        '
        'lblFirstNumber
        '
        Me.lblFirstNumber.AutoSize = True
        Me.lblFirstNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirstNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstNumber.Location = New System.Drawing.Point(7, 15)
        Me.lblFirstNumber.Name = "lblFirstNumber"
        Me.lblFirstNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstNumber.Size = New System.Drawing.Size(102, 16)
        Me.lblFirstNumber.TabIndex = 26
        Me.lblFirstNumber.Text = "Première carte :"
        '
        'lblNumberOfCard
        '
        Me.lblNumberOfCard.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumberOfCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumberOfCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberOfCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCard.Location = New System.Drawing.Point(371, 14)
        Me.lblNumberOfCard.Name = "lblNumberOfCard"
        Me.lblNumberOfCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumberOfCard.Size = New System.Drawing.Size(72, 17)
        Me.lblNumberOfCard.TabIndex = 30
        Me.lblNumberOfCard.Text = "lblNumberOfCard"
        '
        'lblLastNumber
        '
        Me.lblLastNumber.AutoSize = True
        Me.lblLastNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastNumber.Location = New System.Drawing.Point(206, 15)
        Me.lblLastNumber.Name = "lblLastNumber"
        Me.lblLastNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastNumber.Size = New System.Drawing.Size(66, 16)
        Me.lblLastNumber.TabIndex = 28
        Me.lblLastNumber.Text = "Dernière :"
        '
        '_optNumberingType_2
        '
        Me._optNumberingType_2.BackColor = System.Drawing.SystemColors.Control
        Me._optNumberingType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optNumberingType_2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optNumberingType_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNumberingType.SetIndex(Me._optNumberingType_2, CType(2, Short))
        Me._optNumberingType_2.Location = New System.Drawing.Point(20, 40)
        Me._optNumberingType_2.Name = "_optNumberingType_2"
        Me._optNumberingType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optNumberingType_2.Size = New System.Drawing.Size(108, 23)
        Me._optNumberingType_2.TabIndex = 32
        Me._optNumberingType_2.TabStop = True
        Me._optNumberingType_2.Text = "optEnum"
        Me._optNumberingType_2.UseVisualStyleBackColor = False
        '
        '_optNumberingType_1
        '
        Me._optNumberingType_1.BackColor = System.Drawing.SystemColors.Control
        Me._optNumberingType_1.Checked = True
        Me._optNumberingType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optNumberingType_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optNumberingType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNumberingType.SetIndex(Me._optNumberingType_1, CType(1, Short))
        Me._optNumberingType_1.Location = New System.Drawing.Point(20, 16)
        Me._optNumberingType_1.Name = "_optNumberingType_1"
        Me._optNumberingType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optNumberingType_1.Size = New System.Drawing.Size(90, 18)
        Me._optNumberingType_1.TabIndex = 25
        Me._optNumberingType_1.TabStop = True
        Me._optNumberingType_1.Text = "optInterval"
        Me._optNumberingType_1.UseVisualStyleBackColor = False
        '
        'fraEnum
        '
        Me.fraEnum.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraEnum.BackColor = System.Drawing.SystemColors.Control
        Me.fraEnum.Controls.Add(Me.cmdSaveFile)
        Me.fraEnum.Controls.Add(Me.cmdLoadFile)
        Me.fraEnum.Controls.Add(Me.cmdReadNum)
        Me.fraEnum.Controls.Add(Me.lstCardNumbers)
        Me.fraEnum.Controls.Add(Me.cmdAddNum)
        Me.fraEnum.Controls.Add(Me.cmdDeleteNum)
        Me.fraEnum.Controls.Add(Me.mskCardNumber)
        Me.fraEnum.Controls.Add(Me.mskChipID)
        Me.fraEnum.Controls.Add(Me.mskCheckNumber)
        Me.fraEnum.Controls.Add(Me.Label1)
        Me.fraEnum.Controls.Add(Me.lblSep1)
        Me.fraEnum.Controls.Add(Me.lblNbNumbers)
        Me.fraEnum.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraEnum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEnum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEnum.Location = New System.Drawing.Point(126, 32)
        Me.fraEnum.Name = "fraEnum"
        Me.fraEnum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraEnum.Size = New System.Drawing.Size(501, 228)
        Me.fraEnum.TabIndex = 64
        Me.fraEnum.Text = "Frame1"
        '
        'cmdSaveFile
        '
        Me.cmdSaveFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSaveFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveFile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveFile.Location = New System.Drawing.Point(299, 177)
        Me.cmdSaveFile.Name = "cmdSaveFile"
        Me.cmdSaveFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveFile.Size = New System.Drawing.Size(120, 27)
        Me.cmdSaveFile.TabIndex = 41
        Me.cmdSaveFile.Text = "cmdSaveFile"
        Me.cmdSaveFile.UseVisualStyleBackColor = True
        '
        'cmdLoadFile
        '
        Me.cmdLoadFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadFile.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadFile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadFile.Location = New System.Drawing.Point(299, 136)
        Me.cmdLoadFile.Name = "cmdLoadFile"
        Me.cmdLoadFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadFile.Size = New System.Drawing.Size(120, 27)
        Me.cmdLoadFile.TabIndex = 40
        Me.cmdLoadFile.Text = "cmdLoadFile"
        Me.cmdLoadFile.UseVisualStyleBackColor = True
        '
        'cmdReadNum
        '
        Me.cmdReadNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReadNum.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReadNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReadNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadNum.Location = New System.Drawing.Point(299, 95)
        Me.cmdReadNum.Name = "cmdReadNum"
        Me.cmdReadNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReadNum.Size = New System.Drawing.Size(120, 27)
        Me.cmdReadNum.TabIndex = 39
        Me.cmdReadNum.Text = "cmdReadNum"
        Me.cmdReadNum.UseVisualStyleBackColor = True
        '
        'lstCardNumbers
        '
        Me.lstCardNumbers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstCardNumbers.BackColor = System.Drawing.SystemColors.Window
        Me.lstCardNumbers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstCardNumbers.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstCardNumbers.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstCardNumbers.IntegralHeight = False
        Me.lstCardNumbers.ItemHeight = 16
        Me.lstCardNumbers.Location = New System.Drawing.Point(4, 42)
        Me.lstCardNumbers.Name = "lstCardNumbers"
        Me.lstCardNumbers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstCardNumbers.Size = New System.Drawing.Size(265, 164)
        Me.lstCardNumbers.Sorted = True
        Me.lstCardNumbers.TabIndex = 36
        '
        'cmdAddNum
        '
        Me.cmdAddNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddNum.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddNum.Enabled = False
        Me.cmdAddNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddNum.Location = New System.Drawing.Point(299, 13)
        Me.cmdAddNum.Name = "cmdAddNum"
        Me.cmdAddNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddNum.Size = New System.Drawing.Size(120, 27)
        Me.cmdAddNum.TabIndex = 37
        Me.cmdAddNum.Text = "cmdAddNum"
        Me.cmdAddNum.UseVisualStyleBackColor = True
        '
        'cmdDeleteNum
        '
        Me.cmdDeleteNum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteNum.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteNum.Enabled = False
        Me.cmdDeleteNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteNum.Location = New System.Drawing.Point(299, 54)
        Me.cmdDeleteNum.Name = "cmdDeleteNum"
        Me.cmdDeleteNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteNum.Size = New System.Drawing.Size(120, 27)
        Me.cmdDeleteNum.TabIndex = 38
        Me.cmdDeleteNum.Text = "cmdDeleteNum"
        Me.cmdDeleteNum.UseVisualStyleBackColor = True
        '
        'mskCardNumber
        '
        Me.mskCardNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskCardNumber.BackColor = System.Drawing.SystemColors.Window
        Me.mskCardNumber.BorderStyle = CType(1, Short)
        Me.mskCardNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCardNumber.FontBold = False
        Me.mskCardNumber.FontSize = CType(10, Short)
        Me.mskCardNumber.GEnabled = True
        Me.mskCardNumber.Location = New System.Drawing.Point(48, 13)
        Me.mskCardNumber.Mask = Nothing
        Me.mskCardNumber.MaxLength = CType(30, Short)
        Me.mskCardNumber.Name = "mskCardNumber"
        Me.mskCardNumber.PasswordChar = ""
        Me.mskCardNumber.PromptInclude = False
        Me.mskCardNumber.Size = New System.Drawing.Size(184, 23)
        Me.mskCardNumber.TabIndex = 34
        Me.mskCardNumber.UpperLower = True
        '
        'mskChipID
        '
        Me.mskChipID.BackColor = System.Drawing.SystemColors.Window
        Me.mskChipID.BorderStyle = CType(1, Short)
        Me.mskChipID.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskChipID.FontBold = False
        Me.mskChipID.FontSize = CType(10, Short)
        Me.mskChipID.GEnabled = True
        Me.mskChipID.Location = New System.Drawing.Point(4, 13)
        Me.mskChipID.Mask = "##"
        Me.mskChipID.MaxLength = CType(2, Short)
        Me.mskChipID.Name = "mskChipID"
        Me.mskChipID.PasswordChar = ""
        Me.mskChipID.PromptInclude = False
        Me.mskChipID.Size = New System.Drawing.Size(32, 23)
        Me.mskChipID.TabIndex = 33
        Me.mskChipID.UpperLower = True
        '
        'mskCheckNumber
        '
        Me.mskCheckNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskCheckNumber.BackColor = System.Drawing.SystemColors.Window
        Me.mskCheckNumber.BorderStyle = CType(1, Short)
        Me.mskCheckNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCheckNumber.FontBold = False
        Me.mskCheckNumber.FontSize = CType(10, Short)
        Me.mskCheckNumber.GEnabled = True
        Me.mskCheckNumber.Location = New System.Drawing.Point(245, 13)
        Me.mskCheckNumber.Mask = "#"
        Me.mskCheckNumber.MaxLength = CType(1, Short)
        Me.mskCheckNumber.Name = "mskCheckNumber"
        Me.mskCheckNumber.PasswordChar = ""
        Me.mskCheckNumber.PromptInclude = False
        Me.mskCheckNumber.Size = New System.Drawing.Size(24, 23)
        Me.mskCheckNumber.TabIndex = 35
        Me.mskCheckNumber.UpperLower = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(232, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(13, 17)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "-"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSep1
        '
        Me.lblSep1.BackColor = System.Drawing.SystemColors.Control
        Me.lblSep1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSep1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSep1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSep1.Location = New System.Drawing.Point(36, 16)
        Me.lblSep1.Name = "lblSep1"
        Me.lblSep1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSep1.Size = New System.Drawing.Size(12, 16)
        Me.lblSep1.TabIndex = 61
        Me.lblSep1.Text = "-"
        Me.lblSep1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblNbNumbers
        '
        Me.lblNbNumbers.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblNbNumbers.BackColor = System.Drawing.SystemColors.Control
        Me.lblNbNumbers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNbNumbers.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNbNumbers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNbNumbers.Location = New System.Drawing.Point(4, 208)
        Me.lblNbNumbers.Name = "lblNbNumbers"
        Me.lblNbNumbers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNbNumbers.Size = New System.Drawing.Size(262, 13)
        Me.lblNbNumbers.TabIndex = 42
        Me.lblNbNumbers.Text = "Label1"
        '
        '_SSTabGroup_TabPage2
        '
        Me._SSTabGroup_TabPage2.Controls.Add(Me.TableLayoutPanelTab2)
        Me._SSTabGroup_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTabGroup_TabPage2.Name = "_SSTabGroup_TabPage2"
        Me._SSTabGroup_TabPage2.Size = New System.Drawing.Size(633, 261)
        Me._SSTabGroup_TabPage2.TabIndex = 2
        Me._SSTabGroup_TabPage2.Text = "Tab 2"
        '
        'TableLayoutPanelTab2
        '
        Me.TableLayoutPanelTab2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanelTab2.ColumnCount = 1
        Me.TableLayoutPanelTab2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelTab2.Controls.Add(Me.FraCDM, 0, 1)
        Me.TableLayoutPanelTab2.Controls.Add(Me.FraCD, 0, 0)
        Me.TableLayoutPanelTab2.Location = New System.Drawing.Point(4, 5)
        Me.TableLayoutPanelTab2.Name = "TableLayoutPanelTab2"
        Me.TableLayoutPanelTab2.RowCount = 2
        Me.TableLayoutPanelTab2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelTab2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelTab2.Size = New System.Drawing.Size(625, 250)
        Me.TableLayoutPanelTab2.TabIndex = 60
        '
        'FraCDM
        '
        Me.FraCDM.BackColor = System.Drawing.SystemColors.Control
        Me.FraCDM.Controls.Add(Me.TableLayoutPanelPointsVente)
        Me.FraCDM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FraCDM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraCDM.Location = New System.Drawing.Point(3, 128)
        Me.FraCDM.Name = "FraCDM"
        Me.FraCDM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraCDM.Size = New System.Drawing.Size(619, 119)
        Me.FraCDM.TabIndex = 50
        Me.FraCDM.TabStop = False
        Me.FraCDM.Text = "Points de ventes"
        Me.FraCDM.UseCompatibleTextRendering = True
        '
        'TableLayoutPanelPointsVente
        '
        Me.TableLayoutPanelPointsVente.ColumnCount = 3
        Me.TableLayoutPanelPointsVente.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelPointsVente.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanelPointsVente.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelPointsVente.Controls.Add(Me.lblCDM, 0, 0)
        Me.TableLayoutPanelPointsVente.Controls.Add(Me.lblCDMIn, 2, 0)
        Me.TableLayoutPanelPointsVente.Controls.Add(Me.cmdDeleteCDM, 1, 3)
        Me.TableLayoutPanelPointsVente.Controls.Add(Me.cmdAddCDM, 1, 1)
        Me.TableLayoutPanelPointsVente.Controls.Add(Me.ListOutCDM, 0, 1)
        Me.TableLayoutPanelPointsVente.Controls.Add(Me.ListInCDM, 2, 1)
        Me.TableLayoutPanelPointsVente.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelPointsVente.Location = New System.Drawing.Point(3, 19)
        Me.TableLayoutPanelPointsVente.Name = "TableLayoutPanelPointsVente"
        Me.TableLayoutPanelPointsVente.RowCount = 4
        Me.TableLayoutPanelPointsVente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanelPointsVente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelPointsVente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelPointsVente.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelPointsVente.Size = New System.Drawing.Size(613, 97)
        Me.TableLayoutPanelPointsVente.TabIndex = 60
        '
        'lblCDM
        '
        Me.lblCDM.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCDM.BackColor = System.Drawing.SystemColors.Control
        Me.lblCDM.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCDM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCDM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCDM.Location = New System.Drawing.Point(62, 0)
        Me.lblCDM.Name = "lblCDM"
        Me.lblCDM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCDM.Size = New System.Drawing.Size(131, 15)
        Me.lblCDM.TabIndex = 51
        Me.lblCDM.Text = "Points de ventes"
        Me.lblCDM.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblCDMIn
        '
        Me.lblCDMIn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCDMIn.BackColor = System.Drawing.SystemColors.Control
        Me.lblCDMIn.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCDMIn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCDMIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCDMIn.Location = New System.Drawing.Point(418, 0)
        Me.lblCDMIn.Name = "lblCDMIn"
        Me.lblCDMIn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCDMIn.Size = New System.Drawing.Size(132, 15)
        Me.lblCDMIn.TabIndex = 55
        Me.lblCDMIn.Text = "Points de ventes interdits"
        Me.lblCDMIn.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdDeleteCDM
        '
        Me.cmdDeleteCDM.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdDeleteCDM.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteCDM.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteCDM.Enabled = False
        Me.cmdDeleteCDM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteCDM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteCDM.Location = New System.Drawing.Point(260, 63)
        Me.cmdDeleteCDM.Name = "cmdDeleteCDM"
        Me.cmdDeleteCDM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteCDM.Size = New System.Drawing.Size(91, 27)
        Me.cmdDeleteCDM.TabIndex = 54
        Me.cmdDeleteCDM.Text = "< Supprimer"
        Me.cmdDeleteCDM.UseVisualStyleBackColor = True
        '
        'cmdAddCDM
        '
        Me.cmdAddCDM.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdAddCDM.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddCDM.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddCDM.Enabled = False
        Me.cmdAddCDM.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddCDM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddCDM.Location = New System.Drawing.Point(260, 23)
        Me.cmdAddCDM.Name = "cmdAddCDM"
        Me.cmdAddCDM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddCDM.Size = New System.Drawing.Size(91, 26)
        Me.cmdAddCDM.TabIndex = 53
        Me.cmdAddCDM.Text = "Ajouter >"
        Me.cmdAddCDM.UseVisualStyleBackColor = True
        '
        'ListOutCDM
        '
        Me.ListOutCDM.BackColor = System.Drawing.SystemColors.Window
        Me.ListOutCDM.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListOutCDM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListOutCDM.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListOutCDM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListOutCDM.IntegralHeight = False
        Me.ListOutCDM.ItemHeight = 16
        Me.ListOutCDM.Location = New System.Drawing.Point(3, 18)
        Me.ListOutCDM.Name = "ListOutCDM"
        Me.ListOutCDM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TableLayoutPanelPointsVente.SetRowSpan(Me.ListOutCDM, 3)
        Me.ListOutCDM.Size = New System.Drawing.Size(250, 76)
        Me.ListOutCDM.TabIndex = 52
        '
        'ListInCDM
        '
        Me.ListInCDM.BackColor = System.Drawing.SystemColors.Window
        Me.ListInCDM.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListInCDM.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListInCDM.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListInCDM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListInCDM.IntegralHeight = False
        Me.ListInCDM.ItemHeight = 16
        Me.ListInCDM.Location = New System.Drawing.Point(359, 18)
        Me.ListInCDM.Name = "ListInCDM"
        Me.ListInCDM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TableLayoutPanelPointsVente.SetRowSpan(Me.ListInCDM, 3)
        Me.ListInCDM.Size = New System.Drawing.Size(251, 76)
        Me.ListInCDM.TabIndex = 56
        '
        'FraCD
        '
        Me.FraCD.BackColor = System.Drawing.SystemColors.Control
        Me.FraCD.Controls.Add(Me.TableLayoutPanelCaisse)
        Me.FraCD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FraCD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraCD.Location = New System.Drawing.Point(3, 3)
        Me.FraCD.Name = "FraCD"
        Me.FraCD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraCD.Size = New System.Drawing.Size(619, 119)
        Me.FraCD.TabIndex = 43
        Me.FraCD.TabStop = False
        Me.FraCD.Text = "Caisses"
        Me.FraCD.UseCompatibleTextRendering = True
        '
        'TableLayoutPanelCaisse
        '
        Me.TableLayoutPanelCaisse.ColumnCount = 3
        Me.TableLayoutPanelCaisse.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelCaisse.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanelCaisse.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelCaisse.Controls.Add(Me.lblCD, 0, 0)
        Me.TableLayoutPanelCaisse.Controls.Add(Me.ListOutCD, 0, 1)
        Me.TableLayoutPanelCaisse.Controls.Add(Me.lblCDIn, 2, 0)
        Me.TableLayoutPanelCaisse.Controls.Add(Me.cmdDeleteCD, 1, 3)
        Me.TableLayoutPanelCaisse.Controls.Add(Me.cmdAddCD, 1, 1)
        Me.TableLayoutPanelCaisse.Controls.Add(Me.ListInCD, 2, 1)
        Me.TableLayoutPanelCaisse.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanelCaisse.Location = New System.Drawing.Point(3, 19)
        Me.TableLayoutPanelCaisse.Name = "TableLayoutPanelCaisse"
        Me.TableLayoutPanelCaisse.RowCount = 4
        Me.TableLayoutPanelCaisse.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 15.0!))
        Me.TableLayoutPanelCaisse.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelCaisse.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 8.0!))
        Me.TableLayoutPanelCaisse.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanelCaisse.Size = New System.Drawing.Size(613, 97)
        Me.TableLayoutPanelCaisse.TabIndex = 51
        '
        'lblCD
        '
        Me.lblCD.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCD.BackColor = System.Drawing.SystemColors.Control
        Me.lblCD.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCD.Location = New System.Drawing.Point(62, 0)
        Me.lblCD.Name = "lblCD"
        Me.lblCD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCD.Size = New System.Drawing.Size(132, 15)
        Me.lblCD.TabIndex = 44
        Me.lblCD.Text = "Caisses"
        Me.lblCD.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ListOutCD
        '
        Me.ListOutCD.BackColor = System.Drawing.SystemColors.Window
        Me.ListOutCD.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListOutCD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListOutCD.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListOutCD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListOutCD.IntegralHeight = False
        Me.ListOutCD.ItemHeight = 16
        Me.ListOutCD.Location = New System.Drawing.Point(3, 18)
        Me.ListOutCD.Name = "ListOutCD"
        Me.ListOutCD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TableLayoutPanelCaisse.SetRowSpan(Me.ListOutCD, 3)
        Me.ListOutCD.Size = New System.Drawing.Size(250, 76)
        Me.ListOutCD.TabIndex = 45
        '
        'lblCDIn
        '
        Me.lblCDIn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCDIn.BackColor = System.Drawing.SystemColors.Control
        Me.lblCDIn.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCDIn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCDIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCDIn.Location = New System.Drawing.Point(418, 0)
        Me.lblCDIn.Name = "lblCDIn"
        Me.lblCDIn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCDIn.Size = New System.Drawing.Size(132, 15)
        Me.lblCDIn.TabIndex = 48
        Me.lblCDIn.Text = "Caisses interdites"
        Me.lblCDIn.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'cmdDeleteCD
        '
        Me.cmdDeleteCD.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdDeleteCD.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteCD.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteCD.Enabled = False
        Me.cmdDeleteCD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteCD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteCD.Location = New System.Drawing.Point(260, 63)
        Me.cmdDeleteCD.Name = "cmdDeleteCD"
        Me.cmdDeleteCD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteCD.Size = New System.Drawing.Size(91, 27)
        Me.cmdDeleteCD.TabIndex = 47
        Me.cmdDeleteCD.Text = "< Supprimer"
        Me.cmdDeleteCD.UseVisualStyleBackColor = True
        '
        'cmdAddCD
        '
        Me.cmdAddCD.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdAddCD.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddCD.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddCD.Enabled = False
        Me.cmdAddCD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddCD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddCD.Location = New System.Drawing.Point(260, 22)
        Me.cmdAddCD.Name = "cmdAddCD"
        Me.cmdAddCD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddCD.Size = New System.Drawing.Size(91, 27)
        Me.cmdAddCD.TabIndex = 46
        Me.cmdAddCD.Text = "Ajouter >"
        Me.cmdAddCD.UseVisualStyleBackColor = True
        '
        'ListInCD
        '
        Me.ListInCD.BackColor = System.Drawing.SystemColors.Window
        Me.ListInCD.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListInCD.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListInCD.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListInCD.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListInCD.IntegralHeight = False
        Me.ListInCD.ItemHeight = 16
        Me.ListInCD.Location = New System.Drawing.Point(359, 18)
        Me.ListInCD.Name = "ListInCD"
        Me.ListInCD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TableLayoutPanelCaisse.SetRowSpan(Me.ListInCD, 3)
        Me.ListInCD.Size = New System.Drawing.Size(251, 76)
        Me.ListInCD.TabIndex = 49
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "MagneticCardForbidden.ico")
        Me.ImageList1.Images.SetKeyName(1, "MagneticCard.ico")
        '
        'mdiCardGroup
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(661, 426)
        Me.Controls.Add(Me.fraId)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.SSTabGroup)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(669, 453)
        Me.Name = "mdiCardGroup"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiCardGroup"
        Me.fraId.ResumeLayout(False)
        Me.fraId.PerformLayout()
        CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskOwnerCompany, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SSTabGroup.ResumeLayout(False)
        Me._SSTabGroup_TabPage0.ResumeLayout(False)
        Me.fraOK.ResumeLayout(False)
        Me.fraOK.PerformLayout()
        CType(Me.GNumMaxDebitForCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboCurrency, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNuminitialCredit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboCal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbManagementModel, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTabGroup_TabPage1.ResumeLayout(False)
        Me.fraInterval.ResumeLayout(False)
        Me.fraInterval.PerformLayout()
        CType(Me.GNumNumberOfCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumLastNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumFirstNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEnum.ResumeLayout(False)
        CType(Me.mskCardNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskChipID, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCheckNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTabGroup_TabPage2.ResumeLayout(False)
        Me.TableLayoutPanelTab2.ResumeLayout(False)
        Me.FraCDM.ResumeLayout(False)
        Me.TableLayoutPanelPointsVente.ResumeLayout(False)
        Me.FraCD.ResumeLayout(False)
        Me.TableLayoutPanelCaisse.ResumeLayout(False)
        CType(Me.optNumberingType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
