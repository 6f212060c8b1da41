Partial Class frmCard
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
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents lblLastUseValue As System.Windows.Forms.Label
    Public WithEvents lblLastUse As System.Windows.Forms.Label
    Public WithEvents lblFirstUseValue As System.Windows.Forms.Label
    Public WithEvents lblFirstUse As System.Windows.Forms.Label
    Public WithEvents lblTotQuantity As System.Windows.Forms.Label
    Public WithEvents lblTotQuantityValue As System.Windows.Forms.Label
    Public WithEvents lblDayQuantity As System.Windows.Forms.Label
    Public WithEvents lblDayQuantityValue As System.Windows.Forms.Label
    Public WithEvents lblMMTotQuantity As System.Windows.Forms.Label
    Public WithEvents lblMMDayQuantity As System.Windows.Forms.Label
    Public WithEvents lblMMTotQuantityValue As System.Windows.Forms.Label
    Public WithEvents lblMMDayQuantityValue As System.Windows.Forms.Label
    Public WithEvents fraUse As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lblError As System.Windows.Forms.Label
    Public WithEvents lblCardNumberValue As System.Windows.Forms.Label
    Public WithEvents lblOwnerCompanyCodeValue As System.Windows.Forms.Label
    Public WithEvents lblDateValidityValue As System.Windows.Forms.Label
    Public WithEvents lblMMEndValidityValue As System.Windows.Forms.Label
    Public WithEvents lblMMEndValid As System.Windows.Forms.Label
    Public WithEvents lblDateValidity As System.Windows.Forms.Label
    Public WithEvents lblOwnerCompanyCode As System.Windows.Forms.Label
    Public WithEvents picBoy As System.Windows.Forms.PictureBox
    Public WithEvents lblCardNumber As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCard))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraClient = New System.Windows.Forms.GroupBox
        Me.lblClientName = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.fraUse = New System.Windows.Forms.GroupBox
        Me.lblLastUseValue = New System.Windows.Forms.Label
        Me.lblLastUse = New System.Windows.Forms.Label
        Me.lblFirstUseValue = New System.Windows.Forms.Label
        Me.lblFirstUse = New System.Windows.Forms.Label
        Me.lblTotQuantity = New System.Windows.Forms.Label
        Me.lblTotQuantityValue = New System.Windows.Forms.Label
        Me.lblDayQuantity = New System.Windows.Forms.Label
        Me.lblDayQuantityValue = New System.Windows.Forms.Label
        Me.lblMMTotQuantity = New System.Windows.Forms.Label
        Me.lblMMDayQuantity = New System.Windows.Forms.Label
        Me.lblMMTotQuantityValue = New System.Windows.Forms.Label
        Me.lblMMDayQuantityValue = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblError = New System.Windows.Forms.Label
        Me.lblCardNumberValue = New System.Windows.Forms.Label
        Me.lblOwnerCompanyCodeValue = New System.Windows.Forms.Label
        Me.lblDateValidityValue = New System.Windows.Forms.Label
        Me.lblMMEndValidityValue = New System.Windows.Forms.Label
        Me.lblMMEndValid = New System.Windows.Forms.Label
        Me.lblDateValidity = New System.Windows.Forms.Label
        Me.lblOwnerCompanyCode = New System.Windows.Forms.Label
        Me.lblCardNumber = New System.Windows.Forms.Label
        Me.picBoy = New System.Windows.Forms.PictureBox
        Me.fraClient.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraUse.SuspendLayout()
        CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraClient
        '
        Me.fraClient.BackColor = System.Drawing.SystemColors.Control
        Me.fraClient.Controls.Add(Me.lblClientName)
        Me.fraClient.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraClient.Location = New System.Drawing.Point(8, 128)
        Me.fraClient.Name = "fraClient"
        Me.fraClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraClient.Size = New System.Drawing.Size(505, 51)
        Me.fraClient.TabIndex = 26
        Me.fraClient.TabStop = False
        Me.fraClient.Text = "Client"
        '
        'lblClientName
        '
        Me.lblClientName.AutoSize = True
        Me.lblClientName.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblClientName.Location = New System.Drawing.Point(16, 24)
        Me.lblClientName.Name = "lblClientName"
        Me.lblClientName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientName.Size = New System.Drawing.Size(128, 16)
        Me.lblClientName.TabIndex = 27
        Me.lblClientName.Text = "Deus Ex Machina"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(431, 392)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 27)
        Me.cmdCancel.TabIndex = 25
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(13, 352)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(32, 32)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 19
        Me.Picture1.TabStop = False
        '
        'fraUse
        '
        Me.fraUse.BackColor = System.Drawing.SystemColors.Control
        Me.fraUse.Controls.Add(Me.lblLastUseValue)
        Me.fraUse.Controls.Add(Me.lblLastUse)
        Me.fraUse.Controls.Add(Me.lblFirstUseValue)
        Me.fraUse.Controls.Add(Me.lblFirstUse)
        Me.fraUse.Controls.Add(Me.lblTotQuantity)
        Me.fraUse.Controls.Add(Me.lblTotQuantityValue)
        Me.fraUse.Controls.Add(Me.lblDayQuantity)
        Me.fraUse.Controls.Add(Me.lblDayQuantityValue)
        Me.fraUse.Controls.Add(Me.lblMMTotQuantity)
        Me.fraUse.Controls.Add(Me.lblMMDayQuantity)
        Me.fraUse.Controls.Add(Me.lblMMTotQuantityValue)
        Me.fraUse.Controls.Add(Me.lblMMDayQuantityValue)
        Me.fraUse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUse.Location = New System.Drawing.Point(8, 184)
        Me.fraUse.Name = "fraUse"
        Me.fraUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUse.Size = New System.Drawing.Size(505, 163)
        Me.fraUse.TabIndex = 4
        Me.fraUse.TabStop = False
        Me.fraUse.Text = "fraUse"
        '
        'lblLastUseValue
        '
        Me.lblLastUseValue.AutoSize = True
        Me.lblLastUseValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastUseValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastUseValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastUseValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblLastUseValue.Location = New System.Drawing.Point(219, 58)
        Me.lblLastUseValue.Name = "lblLastUseValue"
        Me.lblLastUseValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastUseValue.Size = New System.Drawing.Size(88, 16)
        Me.lblLastUseValue.TabIndex = 23
        Me.lblLastUseValue.Text = "01/01/2000"
        '
        'lblLastUse
        '
        Me.lblLastUse.AutoSize = True
        Me.lblLastUse.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastUse.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastUse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastUse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastUse.Location = New System.Drawing.Point(10, 58)
        Me.lblLastUse.Name = "lblLastUse"
        Me.lblLastUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastUse.Size = New System.Drawing.Size(65, 16)
        Me.lblLastUse.TabIndex = 22
        Me.lblLastUse.Text = "lblLastUse"
        '
        'lblFirstUseValue
        '
        Me.lblFirstUseValue.AutoSize = True
        Me.lblFirstUseValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirstUseValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstUseValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstUseValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblFirstUseValue.Location = New System.Drawing.Point(219, 25)
        Me.lblFirstUseValue.Name = "lblFirstUseValue"
        Me.lblFirstUseValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstUseValue.Size = New System.Drawing.Size(88, 16)
        Me.lblFirstUseValue.TabIndex = 21
        Me.lblFirstUseValue.Text = "01/01/2000"
        '
        'lblFirstUse
        '
        Me.lblFirstUse.AutoSize = True
        Me.lblFirstUse.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirstUse.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstUse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstUse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstUse.Location = New System.Drawing.Point(10, 25)
        Me.lblFirstUse.Name = "lblFirstUse"
        Me.lblFirstUse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstUse.Size = New System.Drawing.Size(67, 16)
        Me.lblFirstUse.TabIndex = 20
        Me.lblFirstUse.Text = "lblFirstUse"
        '
        'lblTotQuantity
        '
        Me.lblTotQuantity.AutoSize = True
        Me.lblTotQuantity.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotQuantity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotQuantity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotQuantity.Location = New System.Drawing.Point(10, 93)
        Me.lblTotQuantity.Name = "lblTotQuantity"
        Me.lblTotQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotQuantity.Size = New System.Drawing.Size(87, 16)
        Me.lblTotQuantity.TabIndex = 12
        Me.lblTotQuantity.Text = "lblTotQuantity"
        '
        'lblTotQuantityValue
        '
        Me.lblTotQuantityValue.AutoSize = True
        Me.lblTotQuantityValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotQuantityValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotQuantityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotQuantityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblTotQuantityValue.Location = New System.Drawing.Point(219, 93)
        Me.lblTotQuantityValue.Name = "lblTotQuantityValue"
        Me.lblTotQuantityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotQuantityValue.Size = New System.Drawing.Size(16, 16)
        Me.lblTotQuantityValue.TabIndex = 11
        Me.lblTotQuantityValue.Text = "0"
        '
        'lblDayQuantity
        '
        Me.lblDayQuantity.AutoSize = True
        Me.lblDayQuantity.BackColor = System.Drawing.SystemColors.Control
        Me.lblDayQuantity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDayQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDayQuantity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDayQuantity.Location = New System.Drawing.Point(11, 129)
        Me.lblDayQuantity.Name = "lblDayQuantity"
        Me.lblDayQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDayQuantity.Size = New System.Drawing.Size(89, 16)
        Me.lblDayQuantity.TabIndex = 10
        Me.lblDayQuantity.Text = "lblDayQuantity"
        '
        'lblDayQuantityValue
        '
        Me.lblDayQuantityValue.AutoSize = True
        Me.lblDayQuantityValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblDayQuantityValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDayQuantityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDayQuantityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblDayQuantityValue.Location = New System.Drawing.Point(220, 129)
        Me.lblDayQuantityValue.Name = "lblDayQuantityValue"
        Me.lblDayQuantityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDayQuantityValue.Size = New System.Drawing.Size(16, 16)
        Me.lblDayQuantityValue.TabIndex = 9
        Me.lblDayQuantityValue.Text = "0"
        '
        'lblMMTotQuantity
        '
        Me.lblMMTotQuantity.AutoSize = True
        Me.lblMMTotQuantity.BackColor = System.Drawing.SystemColors.Control
        Me.lblMMTotQuantity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMMTotQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMMTotQuantity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblMMTotQuantity.Location = New System.Drawing.Point(265, 93)
        Me.lblMMTotQuantity.Name = "lblMMTotQuantity"
        Me.lblMMTotQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMMTotQuantity.Size = New System.Drawing.Size(26, 16)
        Me.lblMMTotQuantity.TabIndex = 8
        Me.lblMMTotQuantity.Text = "sur"
        '
        'lblMMDayQuantity
        '
        Me.lblMMDayQuantity.AutoSize = True
        Me.lblMMDayQuantity.BackColor = System.Drawing.SystemColors.Control
        Me.lblMMDayQuantity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMMDayQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMMDayQuantity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblMMDayQuantity.Location = New System.Drawing.Point(265, 129)
        Me.lblMMDayQuantity.Name = "lblMMDayQuantity"
        Me.lblMMDayQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMMDayQuantity.Size = New System.Drawing.Size(26, 16)
        Me.lblMMDayQuantity.TabIndex = 7
        Me.lblMMDayQuantity.Text = "sur"
        '
        'lblMMTotQuantityValue
        '
        Me.lblMMTotQuantityValue.AutoSize = True
        Me.lblMMTotQuantityValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblMMTotQuantityValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMMTotQuantityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMMTotQuantityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblMMTotQuantityValue.Location = New System.Drawing.Point(306, 93)
        Me.lblMMTotQuantityValue.Name = "lblMMTotQuantityValue"
        Me.lblMMTotQuantityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMMTotQuantityValue.Size = New System.Drawing.Size(16, 16)
        Me.lblMMTotQuantityValue.TabIndex = 6
        Me.lblMMTotQuantityValue.Text = "0"
        '
        'lblMMDayQuantityValue
        '
        Me.lblMMDayQuantityValue.AutoSize = True
        Me.lblMMDayQuantityValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblMMDayQuantityValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMMDayQuantityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMMDayQuantityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblMMDayQuantityValue.Location = New System.Drawing.Point(306, 129)
        Me.lblMMDayQuantityValue.Name = "lblMMDayQuantityValue"
        Me.lblMMDayQuantityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMMDayQuantityValue.Size = New System.Drawing.Size(16, 16)
        Me.lblMMDayQuantityValue.TabIndex = 5
        Me.lblMMDayQuantityValue.Text = "0"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(344, 392)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 27)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.BackColor = System.Drawing.SystemColors.Control
        Me.lblError.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblError.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblError.Location = New System.Drawing.Point(48, 360)
        Me.lblError.Name = "lblError"
        Me.lblError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblError.Size = New System.Drawing.Size(55, 16)
        Me.lblError.TabIndex = 18
        Me.lblError.Text = "lblError"
        '
        'lblCardNumberValue
        '
        Me.lblCardNumberValue.AutoSize = True
        Me.lblCardNumberValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardNumberValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardNumberValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardNumberValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCardNumberValue.Location = New System.Drawing.Point(217, 43)
        Me.lblCardNumberValue.Name = "lblCardNumberValue"
        Me.lblCardNumberValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardNumberValue.Size = New System.Drawing.Size(16, 16)
        Me.lblCardNumberValue.TabIndex = 17
        Me.lblCardNumberValue.Text = "0"
        '
        'lblOwnerCompanyCodeValue
        '
        Me.lblOwnerCompanyCodeValue.AutoSize = True
        Me.lblOwnerCompanyCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerCompanyCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerCompanyCodeValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerCompanyCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblOwnerCompanyCodeValue.Location = New System.Drawing.Point(217, 16)
        Me.lblOwnerCompanyCodeValue.Name = "lblOwnerCompanyCodeValue"
        Me.lblOwnerCompanyCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerCompanyCodeValue.Size = New System.Drawing.Size(24, 16)
        Me.lblOwnerCompanyCodeValue.TabIndex = 16
        Me.lblOwnerCompanyCodeValue.Text = "59"
        '
        'lblDateValidityValue
        '
        Me.lblDateValidityValue.AutoSize = True
        Me.lblDateValidityValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateValidityValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateValidityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateValidityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblDateValidityValue.Location = New System.Drawing.Point(217, 70)
        Me.lblDateValidityValue.Name = "lblDateValidityValue"
        Me.lblDateValidityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateValidityValue.Size = New System.Drawing.Size(88, 16)
        Me.lblDateValidityValue.TabIndex = 15
        Me.lblDateValidityValue.Text = "01/01/2000"
        '
        'lblMMEndValidityValue
        '
        Me.lblMMEndValidityValue.AutoSize = True
        Me.lblMMEndValidityValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblMMEndValidityValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMMEndValidityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMMEndValidityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblMMEndValidityValue.Location = New System.Drawing.Point(218, 96)
        Me.lblMMEndValidityValue.Name = "lblMMEndValidityValue"
        Me.lblMMEndValidityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMMEndValidityValue.Size = New System.Drawing.Size(88, 16)
        Me.lblMMEndValidityValue.TabIndex = 14
        Me.lblMMEndValidityValue.Text = "01/01/2000"
        '
        'lblMMEndValid
        '
        Me.lblMMEndValid.AutoSize = True
        Me.lblMMEndValid.BackColor = System.Drawing.SystemColors.Control
        Me.lblMMEndValid.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMMEndValid.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMMEndValid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMMEndValid.Location = New System.Drawing.Point(8, 95)
        Me.lblMMEndValid.Name = "lblMMEndValid"
        Me.lblMMEndValid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMMEndValid.Size = New System.Drawing.Size(90, 16)
        Me.lblMMEndValid.TabIndex = 13
        Me.lblMMEndValid.Text = "lblMMEndValid"
        '
        'lblDateValidity
        '
        Me.lblDateValidity.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateValidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateValidity.Location = New System.Drawing.Point(8, 68)
        Me.lblDateValidity.Name = "lblDateValidity"
        Me.lblDateValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateValidity.Size = New System.Drawing.Size(145, 17)
        Me.lblDateValidity.TabIndex = 2
        Me.lblDateValidity.Text = "lblDateValidity"
        '
        'lblOwnerCompanyCode
        '
        Me.lblOwnerCompanyCode.AutoSize = True
        Me.lblOwnerCompanyCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwnerCompanyCode.Location = New System.Drawing.Point(8, 16)
        Me.lblOwnerCompanyCode.Name = "lblOwnerCompanyCode"
        Me.lblOwnerCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerCompanyCode.Size = New System.Drawing.Size(141, 16)
        Me.lblOwnerCompanyCode.TabIndex = 1
        Me.lblOwnerCompanyCode.Text = "lblOwnerCompanyCode"
        '
        'lblCardNumber
        '
        Me.lblCardNumber.AutoSize = True
        Me.lblCardNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCardNumber.Location = New System.Drawing.Point(8, 42)
        Me.lblCardNumber.Name = "lblCardNumber"
        Me.lblCardNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardNumber.Size = New System.Drawing.Size(93, 16)
        Me.lblCardNumber.TabIndex = 0
        Me.lblCardNumber.Text = "lblCardNumber"
        '
        'picBoy
        '
        Me.picBoy.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBoy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBoy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picBoy.Image = CType(resources.GetObject("picBoy.Image"), System.Drawing.Image)
        Me.picBoy.Location = New System.Drawing.Point(480, 12)
        Me.picBoy.Name = "picBoy"
        Me.picBoy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBoy.Size = New System.Drawing.Size(32, 32)
        Me.picBoy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBoy.TabIndex = 27
        Me.picBoy.TabStop = False
        '
        'frmCard
        '
        Me.AcceptButton = Me.cmdOK
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(525, 431)
        Me.Controls.Add(Me.picBoy)
        Me.Controls.Add(Me.fraClient)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.fraUse)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblCardNumberValue)
        Me.Controls.Add(Me.lblOwnerCompanyCodeValue)
        Me.Controls.Add(Me.lblDateValidityValue)
        Me.Controls.Add(Me.lblMMEndValidityValue)
        Me.Controls.Add(Me.lblMMEndValid)
        Me.Controls.Add(Me.lblDateValidity)
        Me.Controls.Add(Me.lblOwnerCompanyCode)
        Me.Controls.Add(Me.lblCardNumber)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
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
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraUse.ResumeLayout(False)
        Me.fraUse.PerformLayout()
        CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
