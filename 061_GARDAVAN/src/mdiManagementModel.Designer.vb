Partial Class mdiManagementModel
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
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents chkValidity As System.Windows.Forms.CheckBox
    Public WithEvents CheckSwallingCard As System.Windows.Forms.CheckBox
    Public WithEvents mskValidity As GXNumeric.GNumeric
    Public WithEvents lblDay As System.Windows.Forms.Label
    Public WithEvents lblValidity As System.Windows.Forms.Label
    Public WithEvents fraValidity As System.Windows.Forms.GroupBox
    Public WithEvents mskMaxQuantity As GXNumeric.GNumeric
    Public WithEvents chkMaxPerDay As System.Windows.Forms.CheckBox
    Public WithEvents chkMinPerOperation As System.Windows.Forms.CheckBox
    Public WithEvents chkMaxQuantity As System.Windows.Forms.CheckBox
    Public WithEvents mskMinPerOperation As GXNumeric.GNumeric
    Public WithEvents mskMaxPerDay As GXNumeric.GNumeric
    Public WithEvents lblMinPerOperation As System.Windows.Forms.Label
    Public WithEvents LblMaxPerDay As System.Windows.Forms.Label
    Public WithEvents LblMaxQuantity As System.Windows.Forms.Label
    Public WithEvents fraQuantity As System.Windows.Forms.GroupBox
    Public WithEvents GComboPG As GXCombo.GCombo
    Public WithEvents GComboCC As GXCombo.GCombo
    Public WithEvents GComboTicket As GXCombo.GCombo
    Public WithEvents mskCode As GXMask.GMask
    Public WithEvents picBoy As System.Windows.Forms.PictureBox
    Public WithEvents mskLabel As GXMask.GMask
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents lblCodeValue As System.Windows.Forms.Label
    Public WithEvents fraId As System.Windows.Forms.GroupBox
    Public WithEvents lblPG As System.Windows.Forms.Label
    Public WithEvents lblCC As System.Windows.Forms.Label
    Public WithEvents lblTicket As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiManagementModel))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
Me.cmdOK = New System.Windows.Forms.Button
Me.cmdCancel = New System.Windows.Forms.Button
Me.cmdHelp = New System.Windows.Forms.Button
Me.fraValidity = New System.Windows.Forms.GroupBox
Me.chkValidity = New System.Windows.Forms.CheckBox
Me.CheckSwallingCard = New System.Windows.Forms.CheckBox
Me.mskValidity = New GXNumeric.GNumeric
Me.lblDay = New System.Windows.Forms.Label
Me.lblValidity = New System.Windows.Forms.Label
Me.fraQuantity = New System.Windows.Forms.GroupBox
Me.mskMaxQuantity = New GXNumeric.GNumeric
Me.chkMaxPerDay = New System.Windows.Forms.CheckBox
Me.chkMinPerOperation = New System.Windows.Forms.CheckBox
Me.chkMaxQuantity = New System.Windows.Forms.CheckBox
Me.mskMinPerOperation = New GXNumeric.GNumeric
Me.mskMaxPerDay = New GXNumeric.GNumeric
Me.lblMinPerOperation = New System.Windows.Forms.Label
Me.LblMaxPerDay = New System.Windows.Forms.Label
Me.LblMaxQuantity = New System.Windows.Forms.Label
Me.GComboPG = New GXCombo.GCombo
Me.GComboCC = New GXCombo.GCombo
Me.GComboTicket = New GXCombo.GCombo
Me.fraId = New System.Windows.Forms.GroupBox
Me.mskCode = New GXMask.GMask
Me.picBoy = New System.Windows.Forms.PictureBox
Me.mskLabel = New GXMask.GMask
Me.lblLabel = New System.Windows.Forms.Label
Me.lblCode = New System.Windows.Forms.Label
Me.lblCodeValue = New System.Windows.Forms.Label
Me.lblPG = New System.Windows.Forms.Label
Me.lblCC = New System.Windows.Forms.Label
Me.lblTicket = New System.Windows.Forms.Label
Me.fraValidity.SuspendLayout()
CType(Me.mskValidity, System.ComponentModel.ISupportInitialize).BeginInit()
Me.fraQuantity.SuspendLayout()
CType(Me.mskMaxQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskMinPerOperation, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskMaxPerDay, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.GComboPG, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.GComboTicket, System.ComponentModel.ISupportInitialize).BeginInit()
Me.fraId.SuspendLayout()
CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'cmdOK
'
Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdOK.Location = New System.Drawing.Point(318, 417)
Me.cmdOK.Name = "cmdOK"
Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdOK.Size = New System.Drawing.Size(80, 27)
Me.cmdOK.TabIndex = 29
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
Me.cmdCancel.Location = New System.Drawing.Point(404, 417)
Me.cmdCancel.Name = "cmdCancel"
Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
Me.cmdCancel.TabIndex = 30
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
Me.cmdHelp.Location = New System.Drawing.Point(490, 417)
Me.cmdHelp.Name = "cmdHelp"
Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
Me.cmdHelp.TabIndex = 31
Me.cmdHelp.Text = "cmdHelp"
Me.cmdHelp.UseVisualStyleBackColor = True
'
'fraValidity
'
Me.fraValidity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.fraValidity.BackColor = System.Drawing.SystemColors.Control
Me.fraValidity.Controls.Add(Me.chkValidity)
Me.fraValidity.Controls.Add(Me.CheckSwallingCard)
Me.fraValidity.Controls.Add(Me.mskValidity)
Me.fraValidity.Controls.Add(Me.lblDay)
Me.fraValidity.Controls.Add(Me.lblValidity)
Me.fraValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.fraValidity.ForeColor = System.Drawing.SystemColors.ControlText
Me.fraValidity.Location = New System.Drawing.Point(9, 319)
Me.fraValidity.Name = "fraValidity"
Me.fraValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.fraValidity.Size = New System.Drawing.Size(561, 80)
Me.fraValidity.TabIndex = 23
Me.fraValidity.TabStop = False
Me.fraValidity.Text = "Validité"
'
'chkValidity
'
Me.chkValidity.BackColor = System.Drawing.SystemColors.Control
Me.chkValidity.Cursor = System.Windows.Forms.Cursors.Default
Me.chkValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkValidity.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkValidity.Location = New System.Drawing.Point(135, 24)
Me.chkValidity.Name = "chkValidity"
Me.chkValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkValidity.Size = New System.Drawing.Size(81, 20)
Me.chkValidity.TabIndex = 25
Me.chkValidity.Text = "Illimité"
Me.chkValidity.UseVisualStyleBackColor = False
'
'CheckSwallingCard
'
Me.CheckSwallingCard.BackColor = System.Drawing.SystemColors.Control
Me.CheckSwallingCard.Cursor = System.Windows.Forms.Cursors.Default
Me.CheckSwallingCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.CheckSwallingCard.ForeColor = System.Drawing.SystemColors.ControlText
Me.CheckSwallingCard.Location = New System.Drawing.Point(15, 50)
Me.CheckSwallingCard.Name = "CheckSwallingCard"
Me.CheckSwallingCard.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.CheckSwallingCard.Size = New System.Drawing.Size(332, 24)
Me.CheckSwallingCard.TabIndex = 28
Me.CheckSwallingCard.Text = "Avalement d'une carte périmée"
Me.CheckSwallingCard.UseVisualStyleBackColor = False
'
'mskValidity
'
Me.mskValidity.BackColor = System.Drawing.SystemColors.Window
Me.mskValidity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskValidity.FontSize = 10
Me.mskValidity.GAllowEmpty = False
Me.mskValidity.GEnabled = True
Me.mskValidity.Location = New System.Drawing.Point(224, 23)
Me.mskValidity.Name = "mskValidity"
Me.mskValidity.Negative = False
Me.mskValidity.Size = New System.Drawing.Size(84, 23)
Me.mskValidity.TabIndex = 26
Me.mskValidity.ViewFormat = ""
'
'lblDay
'
Me.lblDay.AutoSize = True
Me.lblDay.BackColor = System.Drawing.SystemColors.Control
Me.lblDay.Cursor = System.Windows.Forms.Cursors.Default
Me.lblDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblDay.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblDay.Location = New System.Drawing.Point(323, 26)
Me.lblDay.Name = "lblDay"
Me.lblDay.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblDay.Size = New System.Drawing.Size(37, 16)
Me.lblDay.TabIndex = 27
Me.lblDay.Text = "jours"
'
'lblValidity
'
Me.lblValidity.AutoSize = True
Me.lblValidity.BackColor = System.Drawing.SystemColors.Control
Me.lblValidity.Cursor = System.Windows.Forms.Cursors.Default
Me.lblValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblValidity.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblValidity.Location = New System.Drawing.Point(15, 26)
Me.lblValidity.Name = "lblValidity"
Me.lblValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblValidity.Size = New System.Drawing.Size(113, 16)
Me.lblValidity.TabIndex = 24
Me.lblValidity.Text = "Durée de validité :"
'
'fraQuantity
'
Me.fraQuantity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.fraQuantity.BackColor = System.Drawing.SystemColors.Control
Me.fraQuantity.Controls.Add(Me.mskMaxQuantity)
Me.fraQuantity.Controls.Add(Me.chkMaxPerDay)
Me.fraQuantity.Controls.Add(Me.chkMinPerOperation)
Me.fraQuantity.Controls.Add(Me.chkMaxQuantity)
Me.fraQuantity.Controls.Add(Me.mskMinPerOperation)
Me.fraQuantity.Controls.Add(Me.mskMaxPerDay)
Me.fraQuantity.Controls.Add(Me.lblMinPerOperation)
Me.fraQuantity.Controls.Add(Me.LblMaxPerDay)
Me.fraQuantity.Controls.Add(Me.LblMaxQuantity)
Me.fraQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.fraQuantity.ForeColor = System.Drawing.SystemColors.ControlText
Me.fraQuantity.Location = New System.Drawing.Point(9, 184)
Me.fraQuantity.Name = "fraQuantity"
Me.fraQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.fraQuantity.Size = New System.Drawing.Size(561, 126)
Me.fraQuantity.TabIndex = 13
Me.fraQuantity.TabStop = False
Me.fraQuantity.Text = "Quantité"
'
'mskMaxQuantity
'
Me.mskMaxQuantity.BackColor = System.Drawing.SystemColors.Window
Me.mskMaxQuantity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskMaxQuantity.FontSize = 10
Me.mskMaxQuantity.GAllowEmpty = False
Me.mskMaxQuantity.GEnabled = True
Me.mskMaxQuantity.Location = New System.Drawing.Point(331, 16)
Me.mskMaxQuantity.Name = "mskMaxQuantity"
Me.mskMaxQuantity.Negative = False
Me.mskMaxQuantity.Size = New System.Drawing.Size(84, 23)
Me.mskMaxQuantity.TabIndex = 16
Me.mskMaxQuantity.ViewFormat = ""
'
'chkMaxPerDay
'
Me.chkMaxPerDay.BackColor = System.Drawing.SystemColors.Control
Me.chkMaxPerDay.Cursor = System.Windows.Forms.Cursors.Default
Me.chkMaxPerDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkMaxPerDay.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkMaxPerDay.Location = New System.Drawing.Point(225, 92)
Me.chkMaxPerDay.Name = "chkMaxPerDay"
Me.chkMaxPerDay.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkMaxPerDay.Size = New System.Drawing.Size(81, 20)
Me.chkMaxPerDay.TabIndex = 21
Me.chkMaxPerDay.Text = "Illimité"
Me.chkMaxPerDay.UseVisualStyleBackColor = False
'
'chkMinPerOperation
'
Me.chkMinPerOperation.BackColor = System.Drawing.SystemColors.Control
Me.chkMinPerOperation.Cursor = System.Windows.Forms.Cursors.Default
Me.chkMinPerOperation.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkMinPerOperation.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkMinPerOperation.Location = New System.Drawing.Point(225, 56)
Me.chkMinPerOperation.Name = "chkMinPerOperation"
Me.chkMinPerOperation.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkMinPerOperation.Size = New System.Drawing.Size(81, 20)
Me.chkMinPerOperation.TabIndex = 18
Me.chkMinPerOperation.Text = "Illimité"
Me.chkMinPerOperation.UseVisualStyleBackColor = False
'
'chkMaxQuantity
'
Me.chkMaxQuantity.BackColor = System.Drawing.SystemColors.Control
Me.chkMaxQuantity.Cursor = System.Windows.Forms.Cursors.Default
Me.chkMaxQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.chkMaxQuantity.ForeColor = System.Drawing.SystemColors.ControlText
Me.chkMaxQuantity.Location = New System.Drawing.Point(225, 22)
Me.chkMaxQuantity.Name = "chkMaxQuantity"
Me.chkMaxQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.chkMaxQuantity.Size = New System.Drawing.Size(81, 20)
Me.chkMaxQuantity.TabIndex = 15
Me.chkMaxQuantity.Text = "Illimité"
Me.chkMaxQuantity.UseVisualStyleBackColor = False
'
'mskMinPerOperation
'
Me.mskMinPerOperation.BackColor = System.Drawing.SystemColors.Window
Me.mskMinPerOperation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskMinPerOperation.FontSize = 10
Me.mskMinPerOperation.GAllowEmpty = False
Me.mskMinPerOperation.GEnabled = True
Me.mskMinPerOperation.Location = New System.Drawing.Point(331, 53)
Me.mskMinPerOperation.Name = "mskMinPerOperation"
Me.mskMinPerOperation.Negative = False
Me.mskMinPerOperation.Size = New System.Drawing.Size(84, 23)
Me.mskMinPerOperation.TabIndex = 19
Me.mskMinPerOperation.ViewFormat = ""
'
'mskMaxPerDay
'
Me.mskMaxPerDay.BackColor = System.Drawing.SystemColors.Window
Me.mskMaxPerDay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskMaxPerDay.FontSize = 10
Me.mskMaxPerDay.GAllowEmpty = False
Me.mskMaxPerDay.GEnabled = True
Me.mskMaxPerDay.Location = New System.Drawing.Point(331, 88)
Me.mskMaxPerDay.Name = "mskMaxPerDay"
Me.mskMaxPerDay.Negative = False
Me.mskMaxPerDay.Size = New System.Drawing.Size(84, 23)
Me.mskMaxPerDay.TabIndex = 22
Me.mskMaxPerDay.ViewFormat = ""
'
'lblMinPerOperation
'
Me.lblMinPerOperation.AutoSize = True
Me.lblMinPerOperation.BackColor = System.Drawing.SystemColors.Control
Me.lblMinPerOperation.Cursor = System.Windows.Forms.Cursors.Default
Me.lblMinPerOperation.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblMinPerOperation.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblMinPerOperation.Location = New System.Drawing.Point(15, 58)
Me.lblMinPerOperation.Name = "lblMinPerOperation"
Me.lblMinPerOperation.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblMinPerOperation.Size = New System.Drawing.Size(203, 16)
Me.lblMinPerOperation.TabIndex = 17
Me.lblMinPerOperation.Text = "Minimum par opération de vente :"
'
'LblMaxPerDay
'
Me.LblMaxPerDay.AutoSize = True
Me.LblMaxPerDay.BackColor = System.Drawing.SystemColors.Control
Me.LblMaxPerDay.Cursor = System.Windows.Forms.Cursors.Default
Me.LblMaxPerDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.LblMaxPerDay.ForeColor = System.Drawing.SystemColors.ControlText
Me.LblMaxPerDay.Location = New System.Drawing.Point(15, 94)
Me.LblMaxPerDay.Name = "LblMaxPerDay"
Me.LblMaxPerDay.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.LblMaxPerDay.Size = New System.Drawing.Size(122, 16)
Me.LblMaxPerDay.TabIndex = 20
Me.LblMaxPerDay.Text = "Maximum par jour :"
'
'LblMaxQuantity
'
Me.LblMaxQuantity.AutoSize = True
Me.LblMaxQuantity.BackColor = System.Drawing.SystemColors.Control
Me.LblMaxQuantity.Cursor = System.Windows.Forms.Cursors.Default
Me.LblMaxQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.LblMaxQuantity.ForeColor = System.Drawing.SystemColors.ControlText
Me.LblMaxQuantity.Location = New System.Drawing.Point(15, 24)
Me.LblMaxQuantity.Name = "LblMaxQuantity"
Me.LblMaxQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.LblMaxQuantity.Size = New System.Drawing.Size(108, 16)
Me.LblMaxQuantity.TabIndex = 14
Me.LblMaxQuantity.Text = "Maximum totale :"
'
'GComboPG
'
Me.GComboPG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.GComboPG.BackColor = System.Drawing.SystemColors.Window
Me.GComboPG.BoundColumn = Nothing
Me.GComboPG.BoundText = ""
Me.GComboPG.DSN = Nothing
Me.GComboPG.FontSize = 10
Me.GComboPG.GEnabled = True
Me.GComboPG.ListField = Nothing
Me.GComboPG.Location = New System.Drawing.Point(129, 117)
Me.GComboPG.Mask = Nothing
Me.GComboPG.MaxLength = 5
Me.GComboPG.Name = "GComboPG"
Me.GComboPG.SelectedIndex = -1
Me.GComboPG.Size = New System.Drawing.Size(440, 25)
Me.GComboPG.SQL = Nothing
Me.GComboPG.TabIndex = 10
Me.GComboPG.Tabul = True
Me.GComboPG.TextProportion = 0.2
Me.GComboPG.UpperLower = False
Me.GComboPG.VisibleText = True
'
'GComboCC
'
Me.GComboCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.GComboCC.BackColor = System.Drawing.SystemColors.Window
Me.GComboCC.BoundColumn = Nothing
Me.GComboCC.BoundText = ""
Me.GComboCC.DSN = Nothing
Me.GComboCC.FontSize = 10
Me.GComboCC.GEnabled = True
Me.GComboCC.ListField = Nothing
Me.GComboCC.Location = New System.Drawing.Point(128, 85)
Me.GComboCC.Mask = Nothing
Me.GComboCC.MaxLength = 5
Me.GComboCC.Name = "GComboCC"
Me.GComboCC.SelectedIndex = -1
Me.GComboCC.Size = New System.Drawing.Size(441, 25)
Me.GComboCC.SQL = Nothing
Me.GComboCC.TabIndex = 8
Me.GComboCC.Tabul = True
Me.GComboCC.TextProportion = 0.2
Me.GComboCC.UpperLower = False
Me.GComboCC.VisibleText = True
'
'GComboTicket
'
Me.GComboTicket.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.GComboTicket.BackColor = System.Drawing.SystemColors.Window
Me.GComboTicket.BoundColumn = Nothing
Me.GComboTicket.BoundText = ""
Me.GComboTicket.DSN = Nothing
Me.GComboTicket.FontSize = 10
Me.GComboTicket.GEnabled = True
Me.GComboTicket.ListField = Nothing
Me.GComboTicket.Location = New System.Drawing.Point(129, 149)
Me.GComboTicket.Mask = Nothing
Me.GComboTicket.MaxLength = 7
Me.GComboTicket.Name = "GComboTicket"
Me.GComboTicket.SelectedIndex = -1
Me.GComboTicket.Size = New System.Drawing.Size(440, 25)
Me.GComboTicket.SQL = Nothing
Me.GComboTicket.TabIndex = 12
Me.GComboTicket.Tabul = True
Me.GComboTicket.TextProportion = 0.2
Me.GComboTicket.UpperLower = False
Me.GComboTicket.VisibleText = True
'
'fraId
'
Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.fraId.BackColor = System.Drawing.SystemColors.Control
Me.fraId.Controls.Add(Me.mskCode)
Me.fraId.Controls.Add(Me.picBoy)
Me.fraId.Controls.Add(Me.mskLabel)
Me.fraId.Controls.Add(Me.lblLabel)
Me.fraId.Controls.Add(Me.lblCode)
Me.fraId.Controls.Add(Me.lblCodeValue)
Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.fraId.ForeColor = System.Drawing.SystemColors.ControlText
Me.fraId.Location = New System.Drawing.Point(9, 8)
Me.fraId.Name = "fraId"
Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.fraId.Size = New System.Drawing.Size(561, 57)
Me.fraId.TabIndex = 0
Me.fraId.TabStop = False
Me.fraId.Text = "Identification"
'
'mskCode
'
Me.mskCode.BackColor = System.Drawing.SystemColors.Window
Me.mskCode.BorderStyle = CType(1, Short)
Me.mskCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskCode.FontBold = False
Me.mskCode.FontSize = 10
Me.mskCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
Me.mskCode.GEnabled = True
Me.mskCode.Location = New System.Drawing.Point(68, 23)
Me.mskCode.Mask = Nothing
Me.mskCode.MaxLength = 5
Me.mskCode.Name = "mskCode"
Me.mskCode.PasswordChar = Nothing
Me.mskCode.PromptInclude = False
Me.mskCode.Size = New System.Drawing.Size(73, 23)
Me.mskCode.TabIndex = 3
Me.mskCode.UpperLower = False
'
'picBoy
'
Me.picBoy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.picBoy.Cursor = System.Windows.Forms.Cursors.Default
Me.picBoy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picBoy.ForeColor = System.Drawing.SystemColors.WindowText
Me.picBoy.Image = CType(resources.GetObject("picBoy.Image"), System.Drawing.Image)
Me.picBoy.Location = New System.Drawing.Point(523, 18)
Me.picBoy.Name = "picBoy"
Me.picBoy.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.picBoy.Size = New System.Drawing.Size(32, 32)
Me.picBoy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
Me.picBoy.TabIndex = 6
Me.picBoy.TabStop = False
'
'mskLabel
'
Me.mskLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
Me.mskLabel.BackColor = System.Drawing.SystemColors.Window
Me.mskLabel.BorderStyle = CType(1, Short)
Me.mskLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.mskLabel.FontBold = False
Me.mskLabel.FontSize = 10
Me.mskLabel.GEnabled = True
Me.mskLabel.Location = New System.Drawing.Point(204, 23)
Me.mskLabel.Mask = Nothing
Me.mskLabel.MaxLength = 32
Me.mskLabel.Name = "mskLabel"
Me.mskLabel.PasswordChar = Nothing
Me.mskLabel.PromptInclude = False
Me.mskLabel.Size = New System.Drawing.Size(305, 23)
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
Me.lblLabel.Location = New System.Drawing.Point(150, 26)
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
Me.lblCode.Location = New System.Drawing.Point(12, 26)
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
Me.lblCodeValue.Location = New System.Drawing.Point(63, 24)
Me.lblCodeValue.Name = "lblCodeValue"
Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblCodeValue.Size = New System.Drawing.Size(77, 21)
Me.lblCodeValue.TabIndex = 2
Me.lblCodeValue.Text = "code"
'
'lblPG
'
Me.lblPG.AutoSize = True
Me.lblPG.BackColor = System.Drawing.SystemColors.Control
Me.lblPG.Cursor = System.Windows.Forms.Cursors.Default
Me.lblPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblPG.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblPG.Location = New System.Drawing.Point(15, 122)
Me.lblPG.Name = "lblPG"
Me.lblPG.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblPG.Size = New System.Drawing.Size(107, 16)
Me.lblPG.TabIndex = 9
Me.lblPG.Text = "Groupe tarifaire :"
'
'lblCC
'
Me.lblCC.AutoSize = True
Me.lblCC.BackColor = System.Drawing.SystemColors.Control
Me.lblCC.Cursor = System.Windows.Forms.Cursors.Default
Me.lblCC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblCC.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblCC.Location = New System.Drawing.Point(16, 89)
Me.lblCC.Name = "lblCC"
Me.lblCC.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblCC.Size = New System.Drawing.Size(113, 16)
Me.lblCC.TabIndex = 7
Me.lblCC.Text = "Client en compte :"
'
'lblTicket
'
Me.lblTicket.AutoSize = True
Me.lblTicket.BackColor = System.Drawing.SystemColors.Control
Me.lblTicket.Cursor = System.Windows.Forms.Cursors.Default
Me.lblTicket.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblTicket.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblTicket.Location = New System.Drawing.Point(16, 153)
Me.lblTicket.Name = "lblTicket"
Me.lblTicket.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblTicket.Size = New System.Drawing.Size(44, 16)
Me.lblTicket.TabIndex = 11
Me.lblTicket.Text = "Titre :"
'
'mdiManagementModel
'
Me.BackColor = System.Drawing.SystemColors.Control
Me.CancelButton = Me.cmdCancel
Me.ClientSize = New System.Drawing.Size(577, 454)
Me.Controls.Add(Me.cmdOK)
Me.Controls.Add(Me.cmdCancel)
Me.Controls.Add(Me.cmdHelp)
Me.Controls.Add(Me.fraValidity)
Me.Controls.Add(Me.fraQuantity)
Me.Controls.Add(Me.GComboPG)
Me.Controls.Add(Me.GComboCC)
Me.Controls.Add(Me.GComboTicket)
Me.Controls.Add(Me.fraId)
Me.Controls.Add(Me.lblPG)
Me.Controls.Add(Me.lblCC)
Me.Controls.Add(Me.lblTicket)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Location = New System.Drawing.Point(3, 22)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.MinimumSize = New System.Drawing.Size(585, 488)
Me.Name = "mdiManagementModel"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "mdiManagementModel"
Me.fraValidity.ResumeLayout(False)
Me.fraValidity.PerformLayout()
CType(Me.mskValidity, System.ComponentModel.ISupportInitialize).EndInit()
Me.fraQuantity.ResumeLayout(False)
Me.fraQuantity.PerformLayout()
CType(Me.mskMaxQuantity, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskMinPerOperation, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskMaxPerDay, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.GComboPG, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.GComboTicket, System.ComponentModel.ISupportInitialize).EndInit()
Me.fraId.ResumeLayout(False)
Me.fraId.PerformLayout()
CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
#End Region
End Class
