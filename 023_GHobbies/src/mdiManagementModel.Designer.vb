Imports GXCombo
Imports GXNumeric
Imports GXMask
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiManagementModel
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
    Public WithEvents GComboSale As GCombo
    Public WithEvents GComboReload As GCombo
    Public WithEvents GComboCreate As GCombo
    Public WithEvents GComboGroup As GCombo
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents chkSaleAmount As System.Windows.Forms.CheckBox
    Public WithEvents mskCreate As GNumeric
    Public WithEvents mskReload As GNumeric
    Public WithEvents LblReloadMin As System.Windows.Forms.Label
    Public WithEvents LblCreateMin As System.Windows.Forms.Label
    Public WithEvents FrameInfo As System.Windows.Forms.GroupBox
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents mskCode As GMask
    Public WithEvents mskLabel As GMask
    Public WithEvents LblLabel As System.Windows.Forms.Label
    Public WithEvents lblCodeValue As System.Windows.Forms.Label
    Public WithEvents LblCode As System.Windows.Forms.Label
    Public WithEvents FrameCode As System.Windows.Forms.GroupBox
    Public WithEvents LblSale As System.Windows.Forms.Label
    Public WithEvents LblReload As System.Windows.Forms.Label
    Public WithEvents LblCreate As System.Windows.Forms.Label
    Public WithEvents LblGroup As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiManagementModel))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.GComboSale = New GXCombo.GCombo
        Me.GComboReload = New GXCombo.GCombo
        Me.GComboCreate = New GXCombo.GCombo
        Me.GComboGroup = New GXCombo.GCombo
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.FrameInfo = New System.Windows.Forms.GroupBox
        Me.chkSaleAmount = New System.Windows.Forms.CheckBox
        Me.mskCreate = New GXNumeric.GNumeric
        Me.mskReload = New GXNumeric.GNumeric
        Me.LblReloadMin = New System.Windows.Forms.Label
        Me.LblCreateMin = New System.Windows.Forms.Label
        Me.FrameCode = New System.Windows.Forms.GroupBox
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.mskCode = New GXMask.GMask
        Me.mskLabel = New GXMask.GMask
        Me.LblLabel = New System.Windows.Forms.Label
        Me.lblCodeValue = New System.Windows.Forms.Label
        Me.LblCode = New System.Windows.Forms.Label
        Me.LblSale = New System.Windows.Forms.Label
        Me.LblReload = New System.Windows.Forms.Label
        Me.LblCreate = New System.Windows.Forms.Label
        Me.LblGroup = New System.Windows.Forms.Label
        CType(Me.GComboSale, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboReload, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCreate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameInfo.SuspendLayout()
        CType(Me.mskCreate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskReload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameCode.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(474, 343)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
        Me.cmdHelp.TabIndex = 22
        Me.cmdHelp.Text = "cmdHelp"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'GComboSale
        '
        Me.GComboSale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboSale.BackColor = System.Drawing.SystemColors.Window
        Me.GComboSale.BoundColumn = Nothing
        Me.GComboSale.BoundText = ""
        Me.GComboSale.DSN = Nothing
        Me.GComboSale.FontSize = CType(10, Short)
        Me.GComboSale.GEnabled = True
        Me.GComboSale.ListField = Nothing
        Me.GComboSale.Location = New System.Drawing.Point(175, 178)
        Me.GComboSale.Mask = Nothing
        Me.GComboSale.MaxLength = 7
        Me.GComboSale.Name = "GComboSale"
        Me.GComboSale.SelectedIndex = -1
        Me.GComboSale.Size = New System.Drawing.Size(336, 25)
        Me.GComboSale.SQL = Nothing
        Me.GComboSale.TabIndex = 3
        Me.GComboSale.Tabul = False
        Me.GComboSale.TextProportion = 0.2
        Me.GComboSale.UpperLower = False
        Me.GComboSale.VisibleText = True
        '
        'GComboReload
        '
        Me.GComboReload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboReload.BackColor = System.Drawing.SystemColors.Window
        Me.GComboReload.BoundColumn = Nothing
        Me.GComboReload.BoundText = ""
        Me.GComboReload.DSN = Nothing
        Me.GComboReload.FontSize = CType(10, Short)
        Me.GComboReload.GEnabled = True
        Me.GComboReload.ListField = Nothing
        Me.GComboReload.Location = New System.Drawing.Point(175, 146)
        Me.GComboReload.Mask = Nothing
        Me.GComboReload.MaxLength = 7
        Me.GComboReload.Name = "GComboReload"
        Me.GComboReload.SelectedIndex = -1
        Me.GComboReload.Size = New System.Drawing.Size(336, 25)
        Me.GComboReload.SQL = Nothing
        Me.GComboReload.TabIndex = 2
        Me.GComboReload.Tabul = False
        Me.GComboReload.TextProportion = 0.2
        Me.GComboReload.UpperLower = False
        Me.GComboReload.VisibleText = True
        '
        'GComboCreate
        '
        Me.GComboCreate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboCreate.BackColor = System.Drawing.SystemColors.Window
        Me.GComboCreate.BoundColumn = Nothing
        Me.GComboCreate.BoundText = ""
        Me.GComboCreate.DSN = Nothing
        Me.GComboCreate.FontSize = CType(10, Short)
        Me.GComboCreate.GEnabled = True
        Me.GComboCreate.ListField = Nothing
        Me.GComboCreate.Location = New System.Drawing.Point(175, 114)
        Me.GComboCreate.Mask = Nothing
        Me.GComboCreate.MaxLength = 7
        Me.GComboCreate.Name = "GComboCreate"
        Me.GComboCreate.SelectedIndex = -1
        Me.GComboCreate.Size = New System.Drawing.Size(336, 25)
        Me.GComboCreate.SQL = Nothing
        Me.GComboCreate.TabIndex = 1
        Me.GComboCreate.Tabul = False
        Me.GComboCreate.TextProportion = 0.2
        Me.GComboCreate.UpperLower = False
        Me.GComboCreate.VisibleText = True
        '
        'GComboGroup
        '
        Me.GComboGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboGroup.BackColor = System.Drawing.SystemColors.Window
        Me.GComboGroup.BoundColumn = Nothing
        Me.GComboGroup.BoundText = ""
        Me.GComboGroup.DSN = Nothing
        Me.GComboGroup.FontSize = CType(10, Short)
        Me.GComboGroup.GEnabled = True
        Me.GComboGroup.ListField = Nothing
        Me.GComboGroup.Location = New System.Drawing.Point(175, 82)
        Me.GComboGroup.Mask = Nothing
        Me.GComboGroup.MaxLength = 5
        Me.GComboGroup.Name = "GComboGroup"
        Me.GComboGroup.SelectedIndex = -1
        Me.GComboGroup.Size = New System.Drawing.Size(336, 25)
        Me.GComboGroup.SQL = Nothing
        Me.GComboGroup.TabIndex = 0
        Me.GComboGroup.Tabul = False
        Me.GComboGroup.TextProportion = 0.2
        Me.GComboGroup.UpperLower = False
        Me.GComboGroup.VisibleText = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(388, 343)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 20
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(302, 343)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 19
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'FrameInfo
        '
        Me.FrameInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FrameInfo.Controls.Add(Me.chkSaleAmount)
        Me.FrameInfo.Controls.Add(Me.mskCreate)
        Me.FrameInfo.Controls.Add(Me.mskReload)
        Me.FrameInfo.Controls.Add(Me.LblReloadMin)
        Me.FrameInfo.Controls.Add(Me.LblCreateMin)
        Me.FrameInfo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameInfo.Location = New System.Drawing.Point(15, 216)
        Me.FrameInfo.Name = "FrameInfo"
        Me.FrameInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameInfo.Size = New System.Drawing.Size(539, 108)
        Me.FrameInfo.TabIndex = 10
        Me.FrameInfo.TabStop = False
        Me.FrameInfo.Text = "FrameInfo"
        Me.FrameInfo.UseCompatibleTextRendering = True
        '
        'chkSaleAmount
        '
        Me.chkSaleAmount.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaleAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSaleAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaleAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaleAmount.Location = New System.Drawing.Point(14, 76)
        Me.chkSaleAmount.Name = "chkSaleAmount"
        Me.chkSaleAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSaleAmount.Size = New System.Drawing.Size(279, 25)
        Me.chkSaleAmount.TabIndex = 17
        Me.chkSaleAmount.Text = "chkSaleAmount"
        Me.chkSaleAmount.UseVisualStyleBackColor = False
        '
        'mskCreate
        '
        Me.mskCreate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskCreate.BackColor = System.Drawing.SystemColors.Window
        Me.mskCreate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCreate.FontSize = CType(10, Short)
        Me.mskCreate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mskCreate.GAllowEmpty = False
        Me.mskCreate.GEnabled = True
        Me.mskCreate.Location = New System.Drawing.Point(360, 18)
        Me.mskCreate.Name = "mskCreate"
        Me.mskCreate.Negative = False
        Me.mskCreate.Size = New System.Drawing.Size(136, 23)
        Me.mskCreate.TabIndex = 13
        Me.mskCreate.ViewFormat = ""
        '
        'mskReload
        '
        Me.mskReload.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskReload.BackColor = System.Drawing.SystemColors.Window
        Me.mskReload.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskReload.FontSize = CType(10, Short)
        Me.mskReload.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mskReload.GAllowEmpty = False
        Me.mskReload.GEnabled = True
        Me.mskReload.Location = New System.Drawing.Point(360, 48)
        Me.mskReload.Name = "mskReload"
        Me.mskReload.Negative = False
        Me.mskReload.Size = New System.Drawing.Size(136, 23)
        Me.mskReload.TabIndex = 15
        Me.mskReload.ViewFormat = ""
        '
        'LblReloadMin
        '
        Me.LblReloadMin.AutoSize = True
        Me.LblReloadMin.BackColor = System.Drawing.SystemColors.Control
        Me.LblReloadMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblReloadMin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReloadMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblReloadMin.Location = New System.Drawing.Point(14, 51)
        Me.LblReloadMin.Name = "LblReloadMin"
        Me.LblReloadMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblReloadMin.Size = New System.Drawing.Size(83, 16)
        Me.LblReloadMin.TabIndex = 14
        Me.LblReloadMin.Text = "LblReloadMin"
        '
        'LblCreateMin
        '
        Me.LblCreateMin.AutoSize = True
        Me.LblCreateMin.BackColor = System.Drawing.SystemColors.Control
        Me.LblCreateMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCreateMin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCreateMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCreateMin.Location = New System.Drawing.Point(14, 21)
        Me.LblCreateMin.Name = "LblCreateMin"
        Me.LblCreateMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCreateMin.Size = New System.Drawing.Size(82, 16)
        Me.LblCreateMin.TabIndex = 12
        Me.LblCreateMin.Text = "LblCreateMin"
        '
        'FrameCode
        '
        Me.FrameCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameCode.BackColor = System.Drawing.SystemColors.Control
        Me.FrameCode.Controls.Add(Me.Picture1)
        Me.FrameCode.Controls.Add(Me.mskCode)
        Me.FrameCode.Controls.Add(Me.mskLabel)
        Me.FrameCode.Controls.Add(Me.LblLabel)
        Me.FrameCode.Controls.Add(Me.lblCodeValue)
        Me.FrameCode.Controls.Add(Me.LblCode)
        Me.FrameCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameCode.Location = New System.Drawing.Point(15, 8)
        Me.FrameCode.Name = "FrameCode"
        Me.FrameCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameCode.Size = New System.Drawing.Size(539, 57)
        Me.FrameCode.TabIndex = 4
        Me.FrameCode.TabStop = False
        Me.FrameCode.Text = "FrameCode"
        Me.FrameCode.UseCompatibleTextRendering = True
        '
        'Picture1
        '
        Me.Picture1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(502, 17)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(32, 32)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 11
        Me.Picture1.TabStop = False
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
        Me.mskCode.Location = New System.Drawing.Point(78, 20)
        Me.mskCode.Mask = Nothing
        Me.mskCode.MaxLength = 5
        Me.mskCode.Name = "mskCode"
        Me.mskCode.PasswordChar = Nothing
        Me.mskCode.PromptInclude = False
        Me.mskCode.Size = New System.Drawing.Size(72, 23)
        Me.mskCode.TabIndex = 7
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
        Me.mskLabel.Location = New System.Drawing.Point(219, 21)
        Me.mskLabel.Mask = Nothing
        Me.mskLabel.MaxLength = 0
        Me.mskLabel.Name = "mskLabel"
        Me.mskLabel.PasswordChar = Nothing
        Me.mskLabel.PromptInclude = False
        Me.mskLabel.Size = New System.Drawing.Size(277, 23)
        Me.mskLabel.TabIndex = 9
        Me.mskLabel.UpperLower = True
        '
        'LblLabel
        '
        Me.LblLabel.AutoSize = True
        Me.LblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.LblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLabel.Location = New System.Drawing.Point(161, 25)
        Me.LblLabel.Name = "LblLabel"
        Me.LblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLabel.Size = New System.Drawing.Size(54, 16)
        Me.LblLabel.TabIndex = 8
        Me.LblLabel.Text = "LblLabel"
        '
        'lblCodeValue
        '
        Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCodeValue.Location = New System.Drawing.Point(72, 24)
        Me.lblCodeValue.Name = "lblCodeValue"
        Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodeValue.Size = New System.Drawing.Size(77, 21)
        Me.lblCodeValue.TabIndex = 6
        Me.lblCodeValue.Text = "code"
        '
        'LblCode
        '
        Me.LblCode.BackColor = System.Drawing.SystemColors.Control
        Me.LblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCode.Location = New System.Drawing.Point(12, 26)
        Me.LblCode.Name = "LblCode"
        Me.LblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCode.Size = New System.Drawing.Size(57, 25)
        Me.LblCode.TabIndex = 5
        Me.LblCode.Text = "LblCode"
        '
        'LblSale
        '
        Me.LblSale.AutoSize = True
        Me.LblSale.BackColor = System.Drawing.SystemColors.Control
        Me.LblSale.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSale.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSale.Location = New System.Drawing.Point(16, 182)
        Me.LblSale.Name = "LblSale"
        Me.LblSale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSale.Size = New System.Drawing.Size(49, 16)
        Me.LblSale.TabIndex = 23
        Me.LblSale.Text = "LblSale"
        '
        'LblReload
        '
        Me.LblReload.AutoSize = True
        Me.LblReload.BackColor = System.Drawing.SystemColors.Control
        Me.LblReload.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblReload.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReload.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblReload.Location = New System.Drawing.Point(16, 150)
        Me.LblReload.Name = "LblReload"
        Me.LblReload.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblReload.Size = New System.Drawing.Size(63, 16)
        Me.LblReload.TabIndex = 21
        Me.LblReload.Text = "LblReload"
        '
        'LblCreate
        '
        Me.LblCreate.AutoSize = True
        Me.LblCreate.BackColor = System.Drawing.SystemColors.Control
        Me.LblCreate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCreate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCreate.Location = New System.Drawing.Point(16, 118)
        Me.LblCreate.Name = "LblCreate"
        Me.LblCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCreate.Size = New System.Drawing.Size(62, 16)
        Me.LblCreate.TabIndex = 18
        Me.LblCreate.Text = "LblCreate"
        '
        'LblGroup
        '
        Me.LblGroup.AutoSize = True
        Me.LblGroup.BackColor = System.Drawing.SystemColors.Control
        Me.LblGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblGroup.Location = New System.Drawing.Point(16, 86)
        Me.LblGroup.Name = "LblGroup"
        Me.LblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblGroup.Size = New System.Drawing.Size(58, 16)
        Me.LblGroup.TabIndex = 16
        Me.LblGroup.Text = "LblGroup"
        '
        'mdiManagementModel
        '
        Me.AcceptButton = Me.cmdOK
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(568, 382)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.GComboSale)
        Me.Controls.Add(Me.GComboReload)
        Me.Controls.Add(Me.GComboCreate)
        Me.Controls.Add(Me.GComboGroup)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.FrameInfo)
        Me.Controls.Add(Me.FrameCode)
        Me.Controls.Add(Me.LblSale)
        Me.Controls.Add(Me.LblReload)
        Me.Controls.Add(Me.LblCreate)
        Me.Controls.Add(Me.LblGroup)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(574, 414)
        Me.Name = "mdiManagementModel"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiManagementModel"
        CType(Me.GComboSale, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboReload, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboCreate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameInfo.ResumeLayout(False)
        Me.FrameInfo.PerformLayout()
        CType(Me.mskCreate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskReload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameCode.ResumeLayout(False)
        Me.FrameCode.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
