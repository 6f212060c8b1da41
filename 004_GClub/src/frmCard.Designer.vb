<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCard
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
	Public WithEvents lblClientName As System.Windows.Forms.Label
	Public WithEvents fraClient As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblTotQuantity As System.Windows.Forms.Label
	Public WithEvents lblTotQuantityValue As System.Windows.Forms.Label
	Public WithEvents lblDayQuantity As System.Windows.Forms.Label
	Public WithEvents lblDayQuantityValue As System.Windows.Forms.Label
	Public WithEvents lblMMTotQuantity As System.Windows.Forms.Label
	Public WithEvents lblMMDayQuantity As System.Windows.Forms.Label
	Public WithEvents lblMMTotQuantityValue As System.Windows.Forms.Label
	Public WithEvents lblMMDayQuantityValue As System.Windows.Forms.Label
	Public WithEvents fraClub As System.Windows.Forms.Panel
	Public WithEvents lblPassage As System.Windows.Forms.Label
	Public WithEvents lblPassageValue As System.Windows.Forms.Label
	Public WithEvents lblLastUse As System.Windows.Forms.Label
	Public WithEvents lblLastUseValue As System.Windows.Forms.Label
	Public WithEvents fraUse As System.Windows.Forms.GroupBox
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents Picture2 As System.Windows.Forms.PictureBox
	Public WithEvents lblCardNumber As System.Windows.Forms.Label
	Public WithEvents lblOwnerCompanyCode As System.Windows.Forms.Label
	Public WithEvents lblDateValidity As System.Windows.Forms.Label
	Public WithEvents lblDateValidityValue As System.Windows.Forms.Label
	Public WithEvents lblOwnerCompanyCodeValue As System.Windows.Forms.Label
	Public WithEvents lblCardNumberValue As System.Windows.Forms.Label
	Public WithEvents lblError As System.Windows.Forms.Label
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
		Me.cmdOK = New System.Windows.Forms.Button
		Me.fraUse = New System.Windows.Forms.GroupBox
		Me.fraClub = New System.Windows.Forms.Panel
		Me.lblTotQuantity = New System.Windows.Forms.Label
		Me.lblTotQuantityValue = New System.Windows.Forms.Label
		Me.lblDayQuantity = New System.Windows.Forms.Label
		Me.lblDayQuantityValue = New System.Windows.Forms.Label
		Me.lblMMTotQuantity = New System.Windows.Forms.Label
		Me.lblMMDayQuantity = New System.Windows.Forms.Label
		Me.lblMMTotQuantityValue = New System.Windows.Forms.Label
		Me.lblMMDayQuantityValue = New System.Windows.Forms.Label
		Me.lblPassage = New System.Windows.Forms.Label
		Me.lblPassageValue = New System.Windows.Forms.Label
		Me.lblLastUse = New System.Windows.Forms.Label
		Me.lblLastUseValue = New System.Windows.Forms.Label
		Me.Picture1 = New System.Windows.Forms.PictureBox
		Me.Picture2 = New System.Windows.Forms.PictureBox
		Me.lblCardNumber = New System.Windows.Forms.Label
		Me.lblOwnerCompanyCode = New System.Windows.Forms.Label
		Me.lblDateValidity = New System.Windows.Forms.Label
		Me.lblDateValidityValue = New System.Windows.Forms.Label
		Me.lblOwnerCompanyCodeValue = New System.Windows.Forms.Label
		Me.lblCardNumberValue = New System.Windows.Forms.Label
		Me.lblError = New System.Windows.Forms.Label
		Me.fraClient.SuspendLayout()
		Me.fraUse.SuspendLayout()
		Me.fraClub.SuspendLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'fraClient
		'
		Me.fraClient.BackColor = System.Drawing.SystemColors.Control
		Me.fraClient.Controls.Add(Me.lblClientName)
		Me.fraClient.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraClient.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraClient.Location = New System.Drawing.Point(13, 100)
		Me.fraClient.Name = "fraClient"
		Me.fraClient.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraClient.Size = New System.Drawing.Size(499, 51)
		Me.fraClient.TabIndex = 25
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
		Me.lblClientName.TabIndex = 26
		Me.lblClientName.Text = "Deus Ex Machina"
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(432, 356)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 15
		Me.cmdCancel.Text = "&Annuler"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(346, 356)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'fraUse
		'
		Me.fraUse.BackColor = System.Drawing.SystemColors.Control
		Me.fraUse.Controls.Add(Me.fraClub)
		Me.fraUse.Controls.Add(Me.lblPassage)
		Me.fraUse.Controls.Add(Me.lblPassageValue)
		Me.fraUse.Controls.Add(Me.lblLastUse)
		Me.fraUse.Controls.Add(Me.lblLastUseValue)
		Me.fraUse.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraUse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraUse.Location = New System.Drawing.Point(13, 155)
		Me.fraUse.Name = "fraUse"
		Me.fraUse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraUse.Size = New System.Drawing.Size(499, 155)
		Me.fraUse.TabIndex = 2
		Me.fraUse.TabStop = False
		Me.fraUse.Text = "Consommation"
		'
		'fraClub
		'
		Me.fraClub.BackColor = System.Drawing.SystemColors.Control
		Me.fraClub.Controls.Add(Me.lblTotQuantity)
		Me.fraClub.Controls.Add(Me.lblTotQuantityValue)
		Me.fraClub.Controls.Add(Me.lblDayQuantity)
		Me.fraClub.Controls.Add(Me.lblDayQuantityValue)
		Me.fraClub.Controls.Add(Me.lblMMTotQuantity)
		Me.fraClub.Controls.Add(Me.lblMMDayQuantity)
		Me.fraClub.Controls.Add(Me.lblMMTotQuantityValue)
		Me.fraClub.Controls.Add(Me.lblMMDayQuantityValue)
		Me.fraClub.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraClub.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraClub.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraClub.Location = New System.Drawing.Point(4, 37)
		Me.fraClub.Name = "fraClub"
		Me.fraClub.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraClub.Size = New System.Drawing.Size(431, 81)
		Me.fraClub.TabIndex = 16
		'
		'lblTotQuantity
		'
		Me.lblTotQuantity.AutoSize = True
		Me.lblTotQuantity.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotQuantity.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTotQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotQuantity.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotQuantity.Location = New System.Drawing.Point(5, 16)
		Me.lblTotQuantity.Name = "lblTotQuantity"
		Me.lblTotQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTotQuantity.Size = New System.Drawing.Size(165, 16)
		Me.lblTotQuantity.TabIndex = 24
		Me.lblTotQuantity.Text = "Quantité totale consommée"
		'
		'lblTotQuantityValue
		'
		Me.lblTotQuantityValue.AutoSize = True
		Me.lblTotQuantityValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotQuantityValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTotQuantityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotQuantityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblTotQuantityValue.Location = New System.Drawing.Point(219, 17)
		Me.lblTotQuantityValue.Name = "lblTotQuantityValue"
		Me.lblTotQuantityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTotQuantityValue.Size = New System.Drawing.Size(16, 16)
		Me.lblTotQuantityValue.TabIndex = 23
		Me.lblTotQuantityValue.Text = "0"
		'
		'lblDayQuantity
		'
		Me.lblDayQuantity.AutoSize = True
		Me.lblDayQuantity.BackColor = System.Drawing.SystemColors.Control
		Me.lblDayQuantity.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDayQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDayQuantity.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDayQuantity.Location = New System.Drawing.Point(3, 53)
		Me.lblDayQuantity.Name = "lblDayQuantity"
		Me.lblDayQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDayQuantity.Size = New System.Drawing.Size(206, 16)
		Me.lblDayQuantity.TabIndex = 22
		Me.lblDayQuantity.Text = "Quantité consommée aujourd'hui :"
		'
		'lblDayQuantityValue
		'
		Me.lblDayQuantityValue.AutoSize = True
		Me.lblDayQuantityValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblDayQuantityValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDayQuantityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDayQuantityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblDayQuantityValue.Location = New System.Drawing.Point(219, 53)
		Me.lblDayQuantityValue.Name = "lblDayQuantityValue"
		Me.lblDayQuantityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDayQuantityValue.Size = New System.Drawing.Size(16, 16)
		Me.lblDayQuantityValue.TabIndex = 21
		Me.lblDayQuantityValue.Text = "0"
		'
		'lblMMTotQuantity
		'
		Me.lblMMTotQuantity.AutoSize = True
		Me.lblMMTotQuantity.BackColor = System.Drawing.SystemColors.Control
		Me.lblMMTotQuantity.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMMTotQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMMTotQuantity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblMMTotQuantity.Location = New System.Drawing.Point(260, 17)
		Me.lblMMTotQuantity.Name = "lblMMTotQuantity"
		Me.lblMMTotQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMMTotQuantity.Size = New System.Drawing.Size(26, 16)
		Me.lblMMTotQuantity.TabIndex = 20
		Me.lblMMTotQuantity.Text = "sur"
		'
		'lblMMDayQuantity
		'
		Me.lblMMDayQuantity.AutoSize = True
		Me.lblMMDayQuantity.BackColor = System.Drawing.SystemColors.Control
		Me.lblMMDayQuantity.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMMDayQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMMDayQuantity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblMMDayQuantity.Location = New System.Drawing.Point(260, 53)
		Me.lblMMDayQuantity.Name = "lblMMDayQuantity"
		Me.lblMMDayQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMMDayQuantity.Size = New System.Drawing.Size(26, 16)
		Me.lblMMDayQuantity.TabIndex = 19
		Me.lblMMDayQuantity.Text = "sur"
		'
		'lblMMTotQuantityValue
		'
		Me.lblMMTotQuantityValue.AutoSize = True
		Me.lblMMTotQuantityValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblMMTotQuantityValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMMTotQuantityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMMTotQuantityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblMMTotQuantityValue.Location = New System.Drawing.Point(301, 17)
		Me.lblMMTotQuantityValue.Name = "lblMMTotQuantityValue"
		Me.lblMMTotQuantityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMMTotQuantityValue.Size = New System.Drawing.Size(16, 16)
		Me.lblMMTotQuantityValue.TabIndex = 18
		Me.lblMMTotQuantityValue.Text = "0"
		'
		'lblMMDayQuantityValue
		'
		Me.lblMMDayQuantityValue.AutoSize = True
		Me.lblMMDayQuantityValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblMMDayQuantityValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMMDayQuantityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMMDayQuantityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblMMDayQuantityValue.Location = New System.Drawing.Point(301, 53)
		Me.lblMMDayQuantityValue.Name = "lblMMDayQuantityValue"
		Me.lblMMDayQuantityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMMDayQuantityValue.Size = New System.Drawing.Size(16, 16)
		Me.lblMMDayQuantityValue.TabIndex = 17
		Me.lblMMDayQuantityValue.Text = "0"
		'
		'lblPassage
		'
		Me.lblPassage.AutoSize = True
		Me.lblPassage.BackColor = System.Drawing.SystemColors.Control
		Me.lblPassage.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPassage.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPassage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPassage.Location = New System.Drawing.Point(8, 125)
		Me.lblPassage.Name = "lblPassage"
		Me.lblPassage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPassage.Size = New System.Drawing.Size(188, 16)
		Me.lblPassage.TabIndex = 14
		Me.lblPassage.Text = "Nombre de passage en caisse :"
		'
		'lblPassageValue
		'
		Me.lblPassageValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblPassageValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPassageValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPassageValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblPassageValue.Location = New System.Drawing.Point(224, 125)
		Me.lblPassageValue.Name = "lblPassageValue"
		Me.lblPassageValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPassageValue.Size = New System.Drawing.Size(17, 17)
		Me.lblPassageValue.TabIndex = 13
		Me.lblPassageValue.Text = "0"
		'
		'lblLastUse
		'
		Me.lblLastUse.AutoSize = True
		Me.lblLastUse.BackColor = System.Drawing.SystemColors.Control
		Me.lblLastUse.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLastUse.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLastUse.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLastUse.Location = New System.Drawing.Point(8, 23)
		Me.lblLastUse.Name = "lblLastUse"
		Me.lblLastUse.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLastUse.Size = New System.Drawing.Size(171, 16)
		Me.lblLastUse.TabIndex = 4
		Me.lblLastUse.Text = "Date de dernière utilisation :"
		'
		'lblLastUseValue
		'
		Me.lblLastUseValue.AutoSize = True
		Me.lblLastUseValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblLastUseValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLastUseValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLastUseValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblLastUseValue.Location = New System.Drawing.Point(224, 23)
		Me.lblLastUseValue.Name = "lblLastUseValue"
		Me.lblLastUseValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLastUseValue.Size = New System.Drawing.Size(88, 16)
		Me.lblLastUseValue.TabIndex = 3
		Me.lblLastUseValue.Text = "01/01/2000"
		'
		'Picture1
		'
		Me.Picture1.BackColor = System.Drawing.SystemColors.Control
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
		Me.Picture1.Location = New System.Drawing.Point(16, 321)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(32, 32)
		Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.Picture1.TabIndex = 1
		'
		'Picture2
		'
		Me.Picture2.BackColor = System.Drawing.SystemColors.Control
		Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"), System.Drawing.Image)
		Me.Picture2.Location = New System.Drawing.Point(480, 8)
		Me.Picture2.Name = "Picture2"
		Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture2.Size = New System.Drawing.Size(32, 32)
		Me.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.Picture2.TabIndex = 0
		'
		'lblCardNumber
		'
		Me.lblCardNumber.AutoSize = True
		Me.lblCardNumber.BackColor = System.Drawing.SystemColors.Control
		Me.lblCardNumber.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCardNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCardNumber.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCardNumber.Location = New System.Drawing.Point(17, 43)
		Me.lblCardNumber.Name = "lblCardNumber"
		Me.lblCardNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCardNumber.Size = New System.Drawing.Size(127, 16)
		Me.lblCardNumber.TabIndex = 12
		Me.lblCardNumber.Text = "Numéro de la carte :"
		'
		'lblOwnerCompanyCode
		'
		Me.lblOwnerCompanyCode.AutoSize = True
		Me.lblOwnerCompanyCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblOwnerCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOwnerCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOwnerCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOwnerCompanyCode.Location = New System.Drawing.Point(17, 17)
		Me.lblOwnerCompanyCode.Name = "lblOwnerCompanyCode"
		Me.lblOwnerCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOwnerCompanyCode.Size = New System.Drawing.Size(143, 16)
		Me.lblOwnerCompanyCode.TabIndex = 11
		Me.lblOwnerCompanyCode.Text = "Exploitant propriétaire :"
		'
		'lblDateValidity
		'
		Me.lblDateValidity.BackColor = System.Drawing.SystemColors.Control
		Me.lblDateValidity.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDateValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDateValidity.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDateValidity.Location = New System.Drawing.Point(17, 69)
		Me.lblDateValidity.Name = "lblDateValidity"
		Me.lblDateValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDateValidity.Size = New System.Drawing.Size(145, 17)
		Me.lblDateValidity.TabIndex = 10
		Me.lblDateValidity.Text = "Date d'expiration :"
		'
		'lblDateValidityValue
		'
		Me.lblDateValidityValue.AutoSize = True
		Me.lblDateValidityValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblDateValidityValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDateValidityValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDateValidityValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblDateValidityValue.Location = New System.Drawing.Point(226, 70)
		Me.lblDateValidityValue.Name = "lblDateValidityValue"
		Me.lblDateValidityValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDateValidityValue.Size = New System.Drawing.Size(88, 16)
		Me.lblDateValidityValue.TabIndex = 9
		Me.lblDateValidityValue.Text = "01/01/2000"
		'
		'lblOwnerCompanyCodeValue
		'
		Me.lblOwnerCompanyCodeValue.AutoSize = True
		Me.lblOwnerCompanyCodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblOwnerCompanyCodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOwnerCompanyCodeValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOwnerCompanyCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblOwnerCompanyCodeValue.Location = New System.Drawing.Point(226, 17)
		Me.lblOwnerCompanyCodeValue.Name = "lblOwnerCompanyCodeValue"
		Me.lblOwnerCompanyCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOwnerCompanyCodeValue.Size = New System.Drawing.Size(24, 16)
		Me.lblOwnerCompanyCodeValue.TabIndex = 8
		Me.lblOwnerCompanyCodeValue.Text = "59"
		'
		'lblCardNumberValue
		'
		Me.lblCardNumberValue.AutoSize = True
		Me.lblCardNumberValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCardNumberValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCardNumberValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCardNumberValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblCardNumberValue.Location = New System.Drawing.Point(226, 44)
		Me.lblCardNumberValue.Name = "lblCardNumberValue"
		Me.lblCardNumberValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCardNumberValue.Size = New System.Drawing.Size(16, 16)
		Me.lblCardNumberValue.TabIndex = 7
		Me.lblCardNumberValue.Text = "0"
		'
		'lblError
		'
		Me.lblError.AutoSize = True
		Me.lblError.BackColor = System.Drawing.SystemColors.Control
		Me.lblError.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblError.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblError.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lblError.Location = New System.Drawing.Point(56, 329)
		Me.lblError.Name = "lblError"
		Me.lblError.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblError.Size = New System.Drawing.Size(150, 16)
		Me.lblError.TabIndex = 6
		Me.lblError.Text = "Cette carte est valide"
		'
		'frmCard
		'
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(525, 395)
		Me.Controls.Add(Me.fraClient)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.fraUse)
		Me.Controls.Add(Me.Picture1)
		Me.Controls.Add(Me.Picture2)
		Me.Controls.Add(Me.lblCardNumber)
		Me.Controls.Add(Me.lblOwnerCompanyCode)
		Me.Controls.Add(Me.lblDateValidity)
		Me.Controls.Add(Me.lblDateValidityValue)
		Me.Controls.Add(Me.lblOwnerCompanyCodeValue)
		Me.Controls.Add(Me.lblCardNumberValue)
		Me.Controls.Add(Me.lblError)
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
		Me.Text = "Carte Club"
		Me.fraClient.ResumeLayout(False)
		Me.fraClient.PerformLayout()
		Me.fraUse.ResumeLayout(False)
		Me.fraUse.PerformLayout()
		Me.fraClub.ResumeLayout(False)
		Me.fraClub.PerformLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
