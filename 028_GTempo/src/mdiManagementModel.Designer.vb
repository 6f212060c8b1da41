<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class mdiManagementModel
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents GComboCal As GXCombo.GCombo
	Public WithEvents picBoy As System.Windows.Forms.PictureBox
	Public WithEvents mskCode As GXMask.GMask
	Public WithEvents lblCodeCal As System.Windows.Forms.Label
	Public WithEvents lblCal As System.Windows.Forms.Label
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents lblCodeValue As System.Windows.Forms.Label
	Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents lblLabel As System.Windows.Forms.Label
	Public WithEvents lblNbDay As System.Windows.Forms.Label
	Public WithEvents lblTicket As System.Windows.Forms.Label
	Public WithEvents mskLabel As GXMask.GMask
	Public WithEvents chkUpdateCDTime As System.Windows.Forms.CheckBox
	Public WithEvents gmaskDefaultTime As GXMask.GMask
	Public WithEvents gmaskMaxTime As GXMask.GMask
	Public WithEvents lblMaxTime As System.Windows.Forms.Label
	Public WithEvents lblDefaultTime As System.Windows.Forms.Label
	Public WithEvents fraTime As System.Windows.Forms.GroupBox
	Public WithEvents chkInvalidCardOther As System.Windows.Forms.CheckBox
	Public WithEvents gmaskreturnInvalidCard As GXMask.GMask
	Public WithEvents gmaskNewDate As GXMask.GMask
	Public WithEvents gmaskYearReference As GXMask.GMask
	Public WithEvents lblNewDate As System.Windows.Forms.Label
	Public WithEvents lblYearReference As System.Windows.Forms.Label
	Public WithEvents lblAt As System.Windows.Forms.Label
	Public WithEvents fraReturn As System.Windows.Forms.GroupBox
	Public WithEvents chkInvalidCard As System.Windows.Forms.CheckBox
	Public WithEvents ChkTicketMax As System.Windows.Forms.CheckBox
	Public WithEvents GMaskTicketMax As GXMask.GMask
	Public WithEvents GComboTicket As GXCombo.GCombo
	Public WithEvents chkControlNbCard As System.Windows.Forms.CheckBox
	Public WithEvents chkControlUniqueTicket As System.Windows.Forms.CheckBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Public WithEvents cmdUpdate As System.Windows.Forms.Button
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents cmdAppend As System.Windows.Forms.Button
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiManagementModel))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.fraId = New System.Windows.Forms.GroupBox()
		Me.GComboCal = New GXCombo.GCombo()
		Me.picBoy = New System.Windows.Forms.PictureBox()
		Me.mskCode = New GXMask.GMask()
		Me.lblCodeCal = New System.Windows.Forms.Label()
		Me.lblCal = New System.Windows.Forms.Label()
		Me.lblCode = New System.Windows.Forms.Label()
		Me.lblCodeValue = New System.Windows.Forms.Label()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.SSTab1 = New System.Windows.Forms.TabControl()
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.lblLabel = New System.Windows.Forms.Label()
		Me.lblNbDay = New System.Windows.Forms.Label()
		Me.lblTicket = New System.Windows.Forms.Label()
		Me.mskLabel = New GXMask.GMask()
		Me.fraTime = New System.Windows.Forms.GroupBox()
		Me.chkUpdateCDTime = New System.Windows.Forms.CheckBox()
		Me.gmaskDefaultTime = New GXMask.GMask()
		Me.gmaskMaxTime = New GXMask.GMask()
		Me.lblMaxTime = New System.Windows.Forms.Label()
		Me.lblDefaultTime = New System.Windows.Forms.Label()
		Me.fraReturn = New System.Windows.Forms.GroupBox()
		Me.chkInvalidCardOther = New System.Windows.Forms.CheckBox()
		Me.gmaskreturnInvalidCard = New GXMask.GMask()
		Me.gmaskNewDate = New GXMask.GMask()
		Me.gmaskYearReference = New GXMask.GMask()
		Me.lblNewDate = New System.Windows.Forms.Label()
		Me.lblYearReference = New System.Windows.Forms.Label()
		Me.lblAt = New System.Windows.Forms.Label()
		Me.chkInvalidCard = New System.Windows.Forms.CheckBox()
		Me.ChkTicketMax = New System.Windows.Forms.CheckBox()
		Me.GMaskTicketMax = New GXMask.GMask()
		Me.GComboTicket = New GXCombo.GCombo()
		Me.chkControlNbCard = New System.Windows.Forms.CheckBox()
		Me.chkControlUniqueTicket = New System.Windows.Forms.CheckBox()
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
		Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
		Me.cmdUpdate = New System.Windows.Forms.Button()
		Me.cmdDelete = New System.Windows.Forms.Button()
		Me.cmdAppend = New System.Windows.Forms.Button()
		Me.fraId.SuspendLayout()
		CType(Me.GComboCal, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraTime.SuspendLayout()
		CType(Me.gmaskDefaultTime, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gmaskMaxTime, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraReturn.SuspendLayout()
		CType(Me.gmaskreturnInvalidCard, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gmaskNewDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gmaskYearReference, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GMaskTicketMax, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GComboTicket, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage1.SuspendLayout()
		CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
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
		Me.cmdCancel.Location = New System.Drawing.Point(468, 439)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(97, 27)
		Me.cmdCancel.TabIndex = 30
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
		Me.cmdOK.Location = New System.Drawing.Point(365, 439)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(97, 27)
		Me.cmdOK.TabIndex = 29
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'fraId
		'
		Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraId.BackColor = System.Drawing.SystemColors.Control
		Me.fraId.Controls.Add(Me.GComboCal)
		Me.fraId.Controls.Add(Me.picBoy)
		Me.fraId.Controls.Add(Me.mskCode)
		Me.fraId.Controls.Add(Me.lblCodeCal)
		Me.fraId.Controls.Add(Me.lblCal)
		Me.fraId.Controls.Add(Me.lblCode)
		Me.fraId.Controls.Add(Me.lblCodeValue)
		Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraId.Location = New System.Drawing.Point(8, 8)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(662, 57)
		Me.fraId.TabIndex = 0
		Me.fraId.TabStop = False
		Me.fraId.Text = "Identification"
		Me.fraId.UseCompatibleTextRendering = True
		'
		'GComboCal
		'
		Me.GComboCal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboCal.BackColor = System.Drawing.SystemColors.Window
		Me.GComboCal.BoundColumn = Nothing
		Me.GComboCal.BoundText = ""
		Me.GComboCal.DSN = Nothing
		Me.GComboCal.FontSize = 10
		Me.GComboCal.GEnabled = True
		Me.GComboCal.ListField = Nothing
		Me.GComboCal.Location = New System.Drawing.Point(291, 21)
		Me.GComboCal.Mask = Nothing
		Me.GComboCal.MaxLength = 0
		Me.GComboCal.Name = "GComboCal"
		Me.GComboCal.SelectedIndex = -1
		Me.GComboCal.Size = New System.Drawing.Size(313, 25)
		Me.GComboCal.SQL = Nothing
		Me.GComboCal.TabIndex = 4
		Me.GComboCal.Tabul = True
		Me.GComboCal.TextProportion = 0.18
		Me.GComboCal.UpperLower = False
		Me.GComboCal.VisibleText = True
		'
		'picBoy
		'
		Me.picBoy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picBoy.BackColor = System.Drawing.SystemColors.Control
		Me.picBoy.Cursor = System.Windows.Forms.Cursors.Default
		Me.picBoy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picBoy.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picBoy.Image = CType(resources.GetObject("picBoy.Image"), System.Drawing.Image)
		Me.picBoy.Location = New System.Drawing.Point(616, 16)
		Me.picBoy.Name = "picBoy"
		Me.picBoy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picBoy.Size = New System.Drawing.Size(32, 32)
		Me.picBoy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picBoy.TabIndex = 34
		Me.picBoy.TabStop = False
		'
		'mskCode
		'
		Me.mskCode.BackColor = System.Drawing.SystemColors.Window
		Me.mskCode.BorderStyle = CType(1, Short)
		Me.mskCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCode.FontBold = False
		Me.mskCode.FontSize = 10
		Me.mskCode.GEnabled = True
		Me.mskCode.Location = New System.Drawing.Point(96, 21)
		Me.mskCode.Mask = Nothing
		Me.mskCode.MaxLength = 5
		Me.mskCode.Name = "mskCode"
		Me.mskCode.PasswordChar = Nothing
		Me.mskCode.PromptInclude = False
		Me.mskCode.Size = New System.Drawing.Size(73, 23)
		Me.mskCode.TabIndex = 2
		Me.mskCode.UpperLower = False
		'
		'lblCodeCal
		'
		Me.lblCodeCal.AutoSize = True
		Me.lblCodeCal.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodeCal.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeCal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeCal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCodeCal.Location = New System.Drawing.Point(277, 25)
		Me.lblCodeCal.Name = "lblCodeCal"
		Me.lblCodeCal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeCal.Size = New System.Drawing.Size(50, 16)
		Me.lblCodeCal.TabIndex = 37
		Me.lblCodeCal.Text = "Label1"
		'
		'lblCal
		'
		Me.lblCal.BackColor = System.Drawing.SystemColors.Control
		Me.lblCal.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCal.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCal.Location = New System.Drawing.Point(200, 25)
		Me.lblCal.Name = "lblCal"
		Me.lblCal.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCal.Size = New System.Drawing.Size(145, 17)
		Me.lblCal.TabIndex = 3
		Me.lblCal.Text = "Calendrier"
		'
		'lblCode
		'
		Me.lblCode.AutoSize = True
		Me.lblCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCode.Location = New System.Drawing.Point(24, 24)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(46, 16)
		Me.lblCode.TabIndex = 1
		Me.lblCode.Text = "&Code :"
		'
		'lblCodeValue
		'
		Me.lblCodeValue.AutoSize = True
		Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCodeValue.Location = New System.Drawing.Point(80, 24)
		Me.lblCodeValue.Name = "lblCodeValue"
		Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeValue.Size = New System.Drawing.Size(39, 16)
		Me.lblCodeValue.TabIndex = 36
		Me.lblCodeValue.Text = "code"
		'
		'cmdHelp
		'
		Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(571, 438)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(97, 27)
		Me.cmdHelp.TabIndex = 31
		Me.cmdHelp.Text = "cmdHelp"
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'SSTab1
		'
		Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(8, 72)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(661, 357)
		Me.SSTab1.TabIndex = 5
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.lblLabel)
		Me._SSTab1_TabPage0.Controls.Add(Me.lblNbDay)
		Me._SSTab1_TabPage0.Controls.Add(Me.lblTicket)
		Me._SSTab1_TabPage0.Controls.Add(Me.mskLabel)
		Me._SSTab1_TabPage0.Controls.Add(Me.fraTime)
		Me._SSTab1_TabPage0.Controls.Add(Me.fraReturn)
		Me._SSTab1_TabPage0.Controls.Add(Me.chkInvalidCard)
		Me._SSTab1_TabPage0.Controls.Add(Me.ChkTicketMax)
		Me._SSTab1_TabPage0.Controls.Add(Me.GMaskTicketMax)
		Me._SSTab1_TabPage0.Controls.Add(Me.GComboTicket)
		Me._SSTab1_TabPage0.Controls.Add(Me.chkControlNbCard)
		Me._SSTab1_TabPage0.Controls.Add(Me.chkControlUniqueTicket)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(653, 331)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Caractéristiques"
		'
		'lblLabel
		'
		Me.lblLabel.AutoSize = True
		Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
		Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.Location = New System.Drawing.Point(21, 14)
		Me.lblLabel.Name = "lblLabel"
		Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel.Size = New System.Drawing.Size(53, 16)
		Me.lblLabel.TabIndex = 6
		Me.lblLabel.Text = "&Libellé :"
		'
		'lblNbDay
		'
		Me.lblNbDay.AutoSize = True
		Me.lblNbDay.BackColor = System.Drawing.SystemColors.Control
		Me.lblNbDay.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNbDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNbDay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNbDay.Location = New System.Drawing.Point(24, 158)
		Me.lblNbDay.Name = "lblNbDay"
		Me.lblNbDay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNbDay.Size = New System.Drawing.Size(214, 16)
		Me.lblNbDay.TabIndex = 17
		Me.lblNbDay.Text = "Nombre de jour de reprise du titre :"
		'
		'lblTicket
		'
		Me.lblTicket.AutoSize = True
		Me.lblTicket.BackColor = System.Drawing.SystemColors.Control
		Me.lblTicket.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTicket.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTicket.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTicket.Location = New System.Drawing.Point(21, 44)
		Me.lblTicket.Name = "lblTicket"
		Me.lblTicket.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTicket.Size = New System.Drawing.Size(105, 16)
		Me.lblTicket.TabIndex = 8
		Me.lblTicket.Text = "Titre avoir reçu :"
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
		Me.mskLabel.Location = New System.Drawing.Point(159, 9)
		Me.mskLabel.Mask = Nothing
		Me.mskLabel.MaxLength = 32
		Me.mskLabel.Name = "mskLabel"
		Me.mskLabel.PasswordChar = Nothing
		Me.mskLabel.PromptInclude = False
		Me.mskLabel.Size = New System.Drawing.Size(466, 23)
		Me.mskLabel.TabIndex = 7
		Me.mskLabel.UpperLower = True
		'
		'fraTime
		'
		Me.fraTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraTime.BackColor = System.Drawing.SystemColors.Control
		Me.fraTime.Controls.Add(Me.gmaskMaxTime)
		Me.fraTime.Controls.Add(Me.chkUpdateCDTime)
		Me.fraTime.Controls.Add(Me.lblMaxTime)
		Me.fraTime.Controls.Add(Me.gmaskDefaultTime)
		Me.fraTime.Controls.Add(Me.lblDefaultTime)
		Me.fraTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTime.Location = New System.Drawing.Point(15, 71)
		Me.fraTime.Name = "fraTime"
		Me.fraTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTime.Size = New System.Drawing.Size(625, 52)
		Me.fraTime.TabIndex = 10
		Me.fraTime.TabStop = False
		Me.fraTime.Text = "Temps d'attente aux caisse "
		Me.fraTime.UseCompatibleTextRendering = True
		'
		'chkUpdateCDTime
		'
		Me.chkUpdateCDTime.BackColor = System.Drawing.SystemColors.Control
		Me.chkUpdateCDTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkUpdateCDTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkUpdateCDTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUpdateCDTime.Location = New System.Drawing.Point(184, 22)
		Me.chkUpdateCDTime.Name = "chkUpdateCDTime"
		Me.chkUpdateCDTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkUpdateCDTime.Size = New System.Drawing.Size(217, 17)
		Me.chkUpdateCDTime.TabIndex = 13
		Me.chkUpdateCDTime.Text = "Modification du temps d'attente"
		Me.chkUpdateCDTime.UseVisualStyleBackColor = False
		'
		'gmaskDefaultTime
		'
		Me.gmaskDefaultTime.BackColor = System.Drawing.SystemColors.Window
		Me.gmaskDefaultTime.BorderStyle = CType(1, Short)
		Me.gmaskDefaultTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.gmaskDefaultTime.FontBold = False
		Me.gmaskDefaultTime.FontSize = 10
		Me.gmaskDefaultTime.GEnabled = True
		Me.gmaskDefaultTime.Location = New System.Drawing.Point(121, 19)
		Me.gmaskDefaultTime.Mask = "###"
		Me.gmaskDefaultTime.MaxLength = 3
		Me.gmaskDefaultTime.Name = "gmaskDefaultTime"
		Me.gmaskDefaultTime.PasswordChar = Nothing
		Me.gmaskDefaultTime.PromptInclude = False
		Me.gmaskDefaultTime.Size = New System.Drawing.Size(49, 23)
		Me.gmaskDefaultTime.TabIndex = 12
		Me.gmaskDefaultTime.UpperLower = True
		'
		'gmaskMaxTime
		'
		Me.gmaskMaxTime.BackColor = System.Drawing.SystemColors.Window
		Me.gmaskMaxTime.BorderStyle = CType(1, Short)
		Me.gmaskMaxTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.gmaskMaxTime.FontBold = False
		Me.gmaskMaxTime.FontSize = 10
		Me.gmaskMaxTime.GEnabled = True
		Me.gmaskMaxTime.Location = New System.Drawing.Point(562, 19)
		Me.gmaskMaxTime.Mask = "###"
		Me.gmaskMaxTime.MaxLength = 3
		Me.gmaskMaxTime.Name = "gmaskMaxTime"
		Me.gmaskMaxTime.PasswordChar = Nothing
		Me.gmaskMaxTime.PromptInclude = False
		Me.gmaskMaxTime.Size = New System.Drawing.Size(41, 23)
		Me.gmaskMaxTime.TabIndex = 15
		Me.gmaskMaxTime.UpperLower = True
		'
		'lblMaxTime
		'
		Me.lblMaxTime.BackColor = System.Drawing.SystemColors.Control
		Me.lblMaxTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMaxTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMaxTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMaxTime.Location = New System.Drawing.Point(426, 22)
		Me.lblMaxTime.Name = "lblMaxTime"
		Me.lblMaxTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMaxTime.Size = New System.Drawing.Size(137, 17)
		Me.lblMaxTime.TabIndex = 14
		Me.lblMaxTime.Text = "Maximum autorisé :"
		'
		'lblDefaultTime
		'
		Me.lblDefaultTime.AutoSize = True
		Me.lblDefaultTime.BackColor = System.Drawing.SystemColors.Control
		Me.lblDefaultTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDefaultTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDefaultTime.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDefaultTime.Location = New System.Drawing.Point(6, 22)
		Me.lblDefaultTime.Name = "lblDefaultTime"
		Me.lblDefaultTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDefaultTime.Size = New System.Drawing.Size(80, 16)
		Me.lblDefaultTime.TabIndex = 11
		Me.lblDefaultTime.Text = "Par défaut : "
		'
		'fraReturn
		'
		Me.fraReturn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraReturn.BackColor = System.Drawing.SystemColors.Control
		Me.fraReturn.Controls.Add(Me.chkInvalidCardOther)
		Me.fraReturn.Controls.Add(Me.gmaskreturnInvalidCard)
		Me.fraReturn.Controls.Add(Me.gmaskNewDate)
		Me.fraReturn.Controls.Add(Me.gmaskYearReference)
		Me.fraReturn.Controls.Add(Me.lblNewDate)
		Me.fraReturn.Controls.Add(Me.lblYearReference)
		Me.fraReturn.Controls.Add(Me.lblAt)
		Me.fraReturn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraReturn.Location = New System.Drawing.Point(16, 221)
		Me.fraReturn.Name = "fraReturn"
		Me.fraReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraReturn.Size = New System.Drawing.Size(625, 105)
		Me.fraReturn.TabIndex = 21
		Me.fraReturn.TabStop = False
		Me.fraReturn.UseCompatibleTextRendering = True
		'
		'chkInvalidCardOther
		'
		Me.chkInvalidCardOther.BackColor = System.Drawing.SystemColors.Control
		Me.chkInvalidCardOther.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkInvalidCardOther.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkInvalidCardOther.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkInvalidCardOther.Location = New System.Drawing.Point(17, 78)
		Me.chkInvalidCardOther.Name = "chkInvalidCardOther"
		Me.chkInvalidCardOther.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkInvalidCardOther.Size = New System.Drawing.Size(507, 17)
		Me.chkInvalidCardOther.TabIndex = 28
		Me.chkInvalidCardOther.Text = "Reprise carte périmé autre station"
		Me.chkInvalidCardOther.UseVisualStyleBackColor = False
		'
		'gmaskreturnInvalidCard
		'
		Me.gmaskreturnInvalidCard.BackColor = System.Drawing.SystemColors.Window
		Me.gmaskreturnInvalidCard.BorderStyle = CType(1, Short)
		Me.gmaskreturnInvalidCard.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.gmaskreturnInvalidCard.FontBold = False
		Me.gmaskreturnInvalidCard.FontSize = 10
		Me.gmaskreturnInvalidCard.GEnabled = True
		Me.gmaskreturnInvalidCard.Location = New System.Drawing.Point(236, 21)
		Me.gmaskreturnInvalidCard.Mask = Nothing
		Me.gmaskreturnInvalidCard.MaxLength = 10
		Me.gmaskreturnInvalidCard.Name = "gmaskreturnInvalidCard"
		Me.gmaskreturnInvalidCard.PasswordChar = Nothing
		Me.gmaskreturnInvalidCard.PromptInclude = False
		Me.gmaskreturnInvalidCard.Size = New System.Drawing.Size(97, 23)
		Me.gmaskreturnInvalidCard.TabIndex = 23
		Me.gmaskreturnInvalidCard.UpperLower = True
		'
		'gmaskNewDate
		'
		Me.gmaskNewDate.BackColor = System.Drawing.SystemColors.Window
		Me.gmaskNewDate.BorderStyle = CType(1, Short)
		Me.gmaskNewDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.gmaskNewDate.FontBold = False
		Me.gmaskNewDate.FontSize = 10
		Me.gmaskNewDate.GEnabled = True
		Me.gmaskNewDate.Location = New System.Drawing.Point(236, 49)
		Me.gmaskNewDate.Mask = Nothing
		Me.gmaskNewDate.MaxLength = 7
		Me.gmaskNewDate.Name = "gmaskNewDate"
		Me.gmaskNewDate.PasswordChar = Nothing
		Me.gmaskNewDate.PromptInclude = False
		Me.gmaskNewDate.Size = New System.Drawing.Size(97, 23)
		Me.gmaskNewDate.TabIndex = 27
		Me.gmaskNewDate.UpperLower = True
		'
		'gmaskYearReference
		'
		Me.gmaskYearReference.BackColor = System.Drawing.SystemColors.Window
		Me.gmaskYearReference.BorderStyle = CType(1, Short)
		Me.gmaskYearReference.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.gmaskYearReference.FontBold = False
		Me.gmaskYearReference.FontSize = 10
		Me.gmaskYearReference.GEnabled = True
		Me.gmaskYearReference.Location = New System.Drawing.Point(552, 20)
		Me.gmaskYearReference.Mask = Nothing
		Me.gmaskYearReference.MaxLength = 4
		Me.gmaskYearReference.Name = "gmaskYearReference"
		Me.gmaskYearReference.PasswordChar = Nothing
		Me.gmaskYearReference.PromptInclude = False
		Me.gmaskYearReference.Size = New System.Drawing.Size(57, 23)
		Me.gmaskYearReference.TabIndex = 25
		Me.gmaskYearReference.UpperLower = True
		'
		'lblNewDate
		'
		Me.lblNewDate.AutoSize = True
		Me.lblNewDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblNewDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNewDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNewDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNewDate.Location = New System.Drawing.Point(17, 52)
		Me.lblNewDate.Name = "lblNewDate"
		Me.lblNewDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNewDate.Size = New System.Drawing.Size(192, 16)
		Me.lblNewDate.TabIndex = 26
		Me.lblNewDate.Text = "Nouvelle date de fin de validité :"
		'
		'lblYearReference
		'
		Me.lblYearReference.AutoSize = True
		Me.lblYearReference.BackColor = System.Drawing.SystemColors.Control
		Me.lblYearReference.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblYearReference.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblYearReference.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblYearReference.Location = New System.Drawing.Point(416, 23)
		Me.lblYearReference.Name = "lblYearReference"
		Me.lblYearReference.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblYearReference.Size = New System.Drawing.Size(130, 16)
		Me.lblYearReference.TabIndex = 24
		Me.lblYearReference.Text = "Année de référence :"
		'
		'lblAt
		'
		Me.lblAt.AutoSize = True
		Me.lblAt.BackColor = System.Drawing.SystemColors.Control
		Me.lblAt.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAt.Location = New System.Drawing.Point(17, 27)
		Me.lblAt.Name = "lblAt"
		Me.lblAt.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAt.Size = New System.Drawing.Size(61, 16)
		Me.lblAt.TabIndex = 22
		Me.lblAt.Text = "Jusqu'au "
		'
		'chkInvalidCard
		'
		Me.chkInvalidCard.BackColor = System.Drawing.SystemColors.Control
		Me.chkInvalidCard.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkInvalidCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkInvalidCard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkInvalidCard.Location = New System.Drawing.Point(24, 217)
		Me.chkInvalidCard.Name = "chkInvalidCard"
		Me.chkInvalidCard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkInvalidCard.Size = New System.Drawing.Size(225, 26)
		Me.chkInvalidCard.TabIndex = 20
		Me.chkInvalidCard.Text = "Reprise des cartes périmés "
		Me.chkInvalidCard.UseVisualStyleBackColor = False
		'
		'ChkTicketMax
		'
		Me.ChkTicketMax.BackColor = System.Drawing.SystemColors.Control
		Me.ChkTicketMax.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChkTicketMax.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChkTicketMax.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChkTicketMax.Location = New System.Drawing.Point(256, 158)
		Me.ChkTicketMax.Name = "ChkTicketMax"
		Me.ChkTicketMax.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChkTicketMax.Size = New System.Drawing.Size(65, 17)
		Me.ChkTicketMax.TabIndex = 18
		Me.ChkTicketMax.Text = "Illimité"
		Me.ChkTicketMax.UseVisualStyleBackColor = False
		'
		'GMaskTicketMax
		'
		Me.GMaskTicketMax.BackColor = System.Drawing.SystemColors.Window
		Me.GMaskTicketMax.BorderStyle = CType(1, Short)
		Me.GMaskTicketMax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GMaskTicketMax.FontBold = False
		Me.GMaskTicketMax.FontSize = 10
		Me.GMaskTicketMax.GEnabled = True
		Me.GMaskTicketMax.Location = New System.Drawing.Point(336, 155)
		Me.GMaskTicketMax.Mask = Nothing
		Me.GMaskTicketMax.MaxLength = 0
		Me.GMaskTicketMax.Name = "GMaskTicketMax"
		Me.GMaskTicketMax.PasswordChar = Nothing
		Me.GMaskTicketMax.PromptInclude = False
		Me.GMaskTicketMax.Size = New System.Drawing.Size(61, 23)
		Me.GMaskTicketMax.TabIndex = 19
		Me.GMaskTicketMax.UpperLower = True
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
		Me.GComboTicket.Location = New System.Drawing.Point(159, 40)
		Me.GComboTicket.Mask = Nothing
		Me.GComboTicket.MaxLength = 0
		Me.GComboTicket.Name = "GComboTicket"
		Me.GComboTicket.SelectedIndex = -1
		Me.GComboTicket.Size = New System.Drawing.Size(466, 25)
		Me.GComboTicket.SQL = Nothing
		Me.GComboTicket.TabIndex = 9
		Me.GComboTicket.Tabul = True
		Me.GComboTicket.TextProportion = 0.16
		Me.GComboTicket.UpperLower = False
		Me.GComboTicket.VisibleText = True
		'
		'chkControlNbCard
		'
		Me.chkControlNbCard.BackColor = System.Drawing.SystemColors.Control
		Me.chkControlNbCard.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkControlNbCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkControlNbCard.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkControlNbCard.Location = New System.Drawing.Point(24, 127)
		Me.chkControlNbCard.Name = "chkControlNbCard"
		Me.chkControlNbCard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkControlNbCard.Size = New System.Drawing.Size(489, 25)
		Me.chkControlNbCard.TabIndex = 16
		Me.chkControlNbCard.Text = "Controler le nombre de carte pour une  vente"
		Me.chkControlNbCard.UseVisualStyleBackColor = False
		'
		'chkControlUniqueTicket
		'
		Me.chkControlUniqueTicket.BackColor = System.Drawing.SystemColors.Control
		Me.chkControlUniqueTicket.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkControlUniqueTicket.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkControlUniqueTicket.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkControlUniqueTicket.Location = New System.Drawing.Point(24, 189)
		Me.chkControlUniqueTicket.Name = "chkControlUniqueTicket"
		Me.chkControlUniqueTicket.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkControlUniqueTicket.Size = New System.Drawing.Size(465, 25)
		Me.chkControlUniqueTicket.TabIndex = 39
		Me.chkControlUniqueTicket.Text = "Contrôle de l'unicité des titres repris"
		Me.chkControlUniqueTicket.UseVisualStyleBackColor = False
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me.TDBGrid1)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdUpdate)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdDelete)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdAppend)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(653, 331)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Titres"
		'
		'TDBGrid1
		'
		Me.TDBGrid1.AllowColMove = False
		Me.TDBGrid1.AllowColSelect = False
		Me.TDBGrid1.AllowFilter = False
		Me.TDBGrid1.AllowRowSelect = False
		Me.TDBGrid1.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
		Me.TDBGrid1.AllowSort = False
		Me.TDBGrid1.AllowUpdate = False
		Me.TDBGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TDBGrid1.CaptionHeight = 17
		Me.TDBGrid1.ExtendRightColumn = True
		Me.TDBGrid1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
		Me.TDBGrid1.Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
		Me.TDBGrid1.Location = New System.Drawing.Point(21, 15)
		Me.TDBGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
		Me.TDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
		Me.TDBGrid1.Name = "TDBGrid1"
		Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.TDBGrid1.PreviewInfo.ZoomFactor = 75.0R
		Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.TDBGrid1.RowHeight = 15
		Me.TDBGrid1.Size = New System.Drawing.Size(619, 267)
		Me.TDBGrid1.TabIndex = 38
		Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
		'
		'cmdUpdate
		'
		Me.cmdUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdUpdate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUpdate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUpdate.Location = New System.Drawing.Point(341, 288)
		Me.cmdUpdate.Name = "cmdUpdate"
		Me.cmdUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUpdate.Size = New System.Drawing.Size(97, 27)
		Me.cmdUpdate.TabIndex = 32
		Me.cmdUpdate.Text = "Modifier"
		Me.cmdUpdate.UseVisualStyleBackColor = True
		'
		'cmdDelete
		'
		Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.Location = New System.Drawing.Point(545, 288)
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelete.Size = New System.Drawing.Size(95, 27)
		Me.cmdDelete.TabIndex = 35
		Me.cmdDelete.Text = "Supprimer"
		Me.cmdDelete.UseVisualStyleBackColor = True
		'
		'cmdAppend
		'
		Me.cmdAppend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdAppend.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAppend.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAppend.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAppend.Location = New System.Drawing.Point(444, 288)
		Me.cmdAppend.Name = "cmdAppend"
		Me.cmdAppend.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAppend.Size = New System.Drawing.Size(95, 27)
		Me.cmdAppend.TabIndex = 33
		Me.cmdAppend.Text = "Ajouter"
		Me.cmdAppend.UseVisualStyleBackColor = True
		'
		'mdiManagementModel
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(678, 476)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.fraId)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.SSTab1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(686, 510)
		Me.Name = "mdiManagementModel"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "mdiManagementModel"
		Me.fraId.ResumeLayout(False)
		Me.fraId.PerformLayout()
		CType(Me.GComboCal, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._SSTab1_TabPage0.PerformLayout()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraTime.ResumeLayout(False)
		Me.fraTime.PerformLayout()
		CType(Me.gmaskDefaultTime, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gmaskMaxTime, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraReturn.ResumeLayout(False)
		Me.fraReturn.PerformLayout()
		CType(Me.gmaskreturnInvalidCard, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gmaskNewDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gmaskYearReference, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GMaskTicketMax, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GComboTicket, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
