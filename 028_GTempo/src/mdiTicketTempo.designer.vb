<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiTicketTempo
#Region "Code généré par le Concepteur Windows Form "
	Inherits System.Windows.Forms.Form
	
	Public Sub New()
		MyBase.New()
		InitializeComponent()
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
	
	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.  Ne la modifiez pas à l'aide de l'éditeur de code.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiTicketTempo))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.fraId = New System.Windows.Forms.GroupBox
		Me.picContract = New System.Windows.Forms.PictureBox
		Me.lblTicket_CodeValue = New System.Windows.Forms.Label
		Me.lblTicket_code = New System.Windows.Forms.Label
		Me.lblLabelValue = New System.Windows.Forms.Label
		Me.lblLabel = New System.Windows.Forms.Label
		Me.lblModel = New System.Windows.Forms.Label
		Me.lblCodevalue = New System.Windows.Forms.Label
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.lblCalculate = New System.Windows.Forms.Label
		Me.fraTicketHour = New System.Windows.Forms.GroupBox
		Me.GMaskEnd = New GXMask.GMask
		Me.GMaskStart = New GXMask.GMask
		Me.lblEnd = New System.Windows.Forms.Label
		Me.lblStart = New System.Windows.Forms.Label
		Me.cmbCalculate = New System.Windows.Forms.ComboBox
		Me.fraSkiTime = New System.Windows.Forms.GroupBox
		Me.cmbStartSki = New System.Windows.Forms.ComboBox
		Me.GNumMinMinute = New GXNumeric.GNumeric
		Me.GNumMaxMinute = New GXNumeric.GNumeric
		Me.lblMaxMinute = New System.Windows.Forms.Label
		Me.lblMinMinute = New System.Windows.Forms.Label
		Me.lblStartSki = New System.Windows.Forms.Label
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.TDBGrid = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.fraQuarter = New System.Windows.Forms.GroupBox
		Me.cmdDelete = New System.Windows.Forms.Button
		Me.cmdNew = New System.Windows.Forms.Button
		Me.fraId.SuspendLayout()
		CType(Me.picContract, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		Me.fraTicketHour.SuspendLayout()
		CType(Me.GMaskEnd, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GMaskStart, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraSkiTime.SuspendLayout()
		CType(Me.GNumMinMinute, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GNumMaxMinute, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage1.SuspendLayout()
		CType(Me.TDBGrid, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraQuarter.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.Location = New System.Drawing.Point(532, 421)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(121, 27)
		Me.cmdHelp.TabIndex = 17
		Me.cmdHelp.Text = "cmdHelp"
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.Location = New System.Drawing.Point(405, 421)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(121, 27)
		Me.cmdCancel.TabIndex = 16
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Enabled = False
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.Location = New System.Drawing.Point(278, 421)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(121, 27)
		Me.cmdOK.TabIndex = 15
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'fraId
		'
		Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraId.BackColor = System.Drawing.SystemColors.Control
		Me.fraId.Controls.Add(Me.picContract)
		Me.fraId.Controls.Add(Me.lblTicket_CodeValue)
		Me.fraId.Controls.Add(Me.lblTicket_code)
		Me.fraId.Controls.Add(Me.lblLabelValue)
		Me.fraId.Controls.Add(Me.lblLabel)
		Me.fraId.Controls.Add(Me.lblModel)
		Me.fraId.Controls.Add(Me.lblCodevalue)
		Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraId.Location = New System.Drawing.Point(10, 8)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(643, 56)
		Me.fraId.TabIndex = 0
		Me.fraId.TabStop = False
		Me.fraId.Text = "Identification"
		Me.fraId.UseCompatibleTextRendering = True
		'
		'picContract
		'
		Me.picContract.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picContract.BackColor = System.Drawing.SystemColors.Control
		Me.picContract.Cursor = System.Windows.Forms.Cursors.Default
		Me.picContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picContract.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picContract.Image = CType(resources.GetObject("picContract.Image"), System.Drawing.Image)
		Me.picContract.Location = New System.Drawing.Point(604, 18)
		Me.picContract.Name = "picContract"
		Me.picContract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picContract.Size = New System.Drawing.Size(32, 32)
		Me.picContract.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picContract.TabIndex = 25
		Me.picContract.TabStop = False
		'
		'lblTicket_CodeValue
		'
		Me.lblTicket_CodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblTicket_CodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTicket_CodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTicket_CodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblTicket_CodeValue.Location = New System.Drawing.Point(248, 24)
		Me.lblTicket_CodeValue.Name = "lblTicket_CodeValue"
		Me.lblTicket_CodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTicket_CodeValue.Size = New System.Drawing.Size(57, 17)
		Me.lblTicket_CodeValue.TabIndex = 22
		Me.lblTicket_CodeValue.Text = "TitreUsage"
		'
		'lblTicket_code
		'
		Me.lblTicket_code.BackColor = System.Drawing.SystemColors.Control
		Me.lblTicket_code.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTicket_code.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTicket_code.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTicket_code.Location = New System.Drawing.Point(192, 24)
		Me.lblTicket_code.Name = "lblTicket_code"
		Me.lblTicket_code.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTicket_code.Size = New System.Drawing.Size(49, 17)
		Me.lblTicket_code.TabIndex = 21
		Me.lblTicket_code.Text = "Titre :"
		'
		'lblLabelValue
		'
		Me.lblLabelValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblLabelValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabelValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabelValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblLabelValue.Location = New System.Drawing.Point(392, 24)
		Me.lblLabelValue.Name = "lblLabelValue"
		Me.lblLabelValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabelValue.Size = New System.Drawing.Size(185, 17)
		Me.lblLabelValue.TabIndex = 24
		Me.lblLabelValue.Text = "Libellé"
		'
		'lblLabel
		'
		Me.lblLabel.AutoSize = True
		Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
		Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.Location = New System.Drawing.Point(328, 25)
		Me.lblLabel.Name = "lblLabel"
		Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel.Size = New System.Drawing.Size(53, 16)
		Me.lblLabel.TabIndex = 23
		Me.lblLabel.Text = "&Libellé :"
		'
		'lblModel
		'
		Me.lblModel.AutoSize = True
		Me.lblModel.BackColor = System.Drawing.SystemColors.Control
		Me.lblModel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblModel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblModel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblModel.Location = New System.Drawing.Point(8, 24)
		Me.lblModel.Name = "lblModel"
		Me.lblModel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblModel.Size = New System.Drawing.Size(64, 16)
		Me.lblModel.TabIndex = 19
		Me.lblModel.Text = "lblModel :"
		'
		'lblCodevalue
		'
		Me.lblCodevalue.AutoSize = True
		Me.lblCodevalue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodevalue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodevalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodevalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCodevalue.Location = New System.Drawing.Point(88, 24)
		Me.lblCodevalue.Name = "lblCodevalue"
		Me.lblCodevalue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodevalue.Size = New System.Drawing.Size(40, 16)
		Me.lblCodevalue.TabIndex = 20
		Me.lblCodevalue.Text = "Code"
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
		Me.SSTab1.Location = New System.Drawing.Point(10, 76)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(645, 333)
		Me.SSTab1.TabIndex = 18
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.lblCalculate)
		Me._SSTab1_TabPage0.Controls.Add(Me.fraTicketHour)
		Me._SSTab1_TabPage0.Controls.Add(Me.cmbCalculate)
		Me._SSTab1_TabPage0.Controls.Add(Me.fraSkiTime)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(637, 307)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "&Caractéristiques"
		'
		'lblCalculate
		'
		Me.lblCalculate.AutoSize = True
		Me.lblCalculate.BackColor = System.Drawing.SystemColors.Control
		Me.lblCalculate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCalculate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCalculate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCalculate.Location = New System.Drawing.Point(19, 121)
		Me.lblCalculate.Name = "lblCalculate"
		Me.lblCalculate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCalculate.Size = New System.Drawing.Size(179, 16)
		Me.lblCalculate.TabIndex = 6
		Me.lblCalculate.Text = "Mode de calcul du credit ski : "
		'
		'fraTicketHour
		'
		Me.fraTicketHour.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraTicketHour.BackColor = System.Drawing.SystemColors.Control
		Me.fraTicketHour.Controls.Add(Me.GMaskEnd)
		Me.fraTicketHour.Controls.Add(Me.GMaskStart)
		Me.fraTicketHour.Controls.Add(Me.lblEnd)
		Me.fraTicketHour.Controls.Add(Me.lblStart)
		Me.fraTicketHour.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTicketHour.Location = New System.Drawing.Point(16, 21)
		Me.fraTicketHour.Name = "fraTicketHour"
		Me.fraTicketHour.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTicketHour.Size = New System.Drawing.Size(617, 65)
		Me.fraTicketHour.TabIndex = 1
		Me.fraTicketHour.TabStop = False
		Me.fraTicketHour.Text = "Validité du titre"
		Me.fraTicketHour.UseCompatibleTextRendering = True
		'
		'GMaskEnd
		'
		Me.GMaskEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GMaskEnd.BackColor = System.Drawing.SystemColors.Window
		Me.GMaskEnd.BorderStyle = CType(1, Short)
		Me.GMaskEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GMaskEnd.FontBold = False
		Me.GMaskEnd.FontSize = CType(10, Short)
		Me.GMaskEnd.GEnabled = True
		Me.GMaskEnd.Location = New System.Drawing.Point(525, 26)
		Me.GMaskEnd.Mask = "##:##"
		Me.GMaskEnd.MaxLength = CType(5, Short)
		Me.GMaskEnd.Name = "GMaskEnd"
		Me.GMaskEnd.PasswordChar = ""
		Me.GMaskEnd.PromptInclude = True
		Me.GMaskEnd.Size = New System.Drawing.Size(65, 23)
		Me.GMaskEnd.TabIndex = 5
		Me.GMaskEnd.UpperLower = True
		'
		'GMaskStart
		'
		Me.GMaskStart.BackColor = System.Drawing.SystemColors.Window
		Me.GMaskStart.BorderStyle = CType(1, Short)
		Me.GMaskStart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GMaskStart.FontBold = False
		Me.GMaskStart.FontSize = CType(10, Short)
		Me.GMaskStart.GEnabled = True
		Me.GMaskStart.Location = New System.Drawing.Point(187, 26)
		Me.GMaskStart.Mask = "##:##"
		Me.GMaskStart.MaxLength = CType(5, Short)
		Me.GMaskStart.Name = "GMaskStart"
		Me.GMaskStart.PasswordChar = ""
		Me.GMaskStart.PromptInclude = True
		Me.GMaskStart.Size = New System.Drawing.Size(73, 23)
		Me.GMaskStart.TabIndex = 3
		Me.GMaskStart.UpperLower = True
		'
		'lblEnd
		'
		Me.lblEnd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblEnd.AutoSize = True
		Me.lblEnd.BackColor = System.Drawing.SystemColors.Control
		Me.lblEnd.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEnd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEnd.Location = New System.Drawing.Point(333, 30)
		Me.lblEnd.Name = "lblEnd"
		Me.lblEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEnd.Size = New System.Drawing.Size(87, 16)
		Me.lblEnd.TabIndex = 4
		Me.lblEnd.Text = "Heure de fin :"
		'
		'lblStart
		'
		Me.lblStart.AutoSize = True
		Me.lblStart.BackColor = System.Drawing.SystemColors.Control
		Me.lblStart.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStart.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStart.Location = New System.Drawing.Point(12, 30)
		Me.lblStart.Name = "lblStart"
		Me.lblStart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStart.Size = New System.Drawing.Size(109, 16)
		Me.lblStart.TabIndex = 2
		Me.lblStart.Text = "Heure de début : "
		'
		'cmbCalculate
		'
		Me.cmbCalculate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmbCalculate.BackColor = System.Drawing.SystemColors.Window
		Me.cmbCalculate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbCalculate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbCalculate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbCalculate.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbCalculate.Location = New System.Drawing.Point(203, 119)
		Me.cmbCalculate.Name = "cmbCalculate"
		Me.cmbCalculate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbCalculate.Size = New System.Drawing.Size(415, 24)
		Me.cmbCalculate.TabIndex = 7
		'
		'fraSkiTime
		'
		Me.fraSkiTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraSkiTime.BackColor = System.Drawing.SystemColors.Control
		Me.fraSkiTime.Controls.Add(Me.cmbStartSki)
		Me.fraSkiTime.Controls.Add(Me.GNumMinMinute)
		Me.fraSkiTime.Controls.Add(Me.GNumMaxMinute)
		Me.fraSkiTime.Controls.Add(Me.lblMaxMinute)
		Me.fraSkiTime.Controls.Add(Me.lblMinMinute)
		Me.fraSkiTime.Controls.Add(Me.lblStartSki)
		Me.fraSkiTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSkiTime.Location = New System.Drawing.Point(14, 166)
		Me.fraSkiTime.Name = "fraSkiTime"
		Me.fraSkiTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSkiTime.Size = New System.Drawing.Size(617, 118)
		Me.fraSkiTime.TabIndex = 8
		Me.fraSkiTime.TabStop = False
		Me.fraSkiTime.Text = "Temps Skié"
		Me.fraSkiTime.UseCompatibleTextRendering = True
		'
		'cmbStartSki
		'
		Me.cmbStartSki.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmbStartSki.BackColor = System.Drawing.SystemColors.Window
		Me.cmbStartSki.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbStartSki.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbStartSki.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmbStartSki.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbStartSki.Location = New System.Drawing.Point(189, 27)
		Me.cmbStartSki.Name = "cmbStartSki"
		Me.cmbStartSki.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbStartSki.Size = New System.Drawing.Size(412, 24)
		Me.cmbStartSki.TabIndex = 10
		'
		'GNumMinMinute
		'
		Me.GNumMinMinute.BackColor = System.Drawing.SystemColors.Window
		Me.GNumMinMinute.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GNumMinMinute.FontSize = CType(10, Short)
		Me.GNumMinMinute.GAllowEmpty = False
		Me.GNumMinMinute.GEnabled = True
		Me.GNumMinMinute.Location = New System.Drawing.Point(189, 69)
		Me.GNumMinMinute.Name = "GNumMinMinute"
		Me.GNumMinMinute.Negative = False
		Me.GNumMinMinute.Size = New System.Drawing.Size(73, 23)
		Me.GNumMinMinute.TabIndex = 12
		Me.GNumMinMinute.ViewFormat = ""
		'
		'GNumMaxMinute
		'
		Me.GNumMaxMinute.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GNumMaxMinute.BackColor = System.Drawing.SystemColors.Window
		Me.GNumMaxMinute.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GNumMaxMinute.FontSize = CType(10, Short)
		Me.GNumMaxMinute.GAllowEmpty = False
		Me.GNumMaxMinute.GEnabled = True
		Me.GNumMaxMinute.Location = New System.Drawing.Point(527, 69)
		Me.GNumMaxMinute.Name = "GNumMaxMinute"
		Me.GNumMaxMinute.Negative = False
		Me.GNumMaxMinute.Size = New System.Drawing.Size(73, 23)
		Me.GNumMaxMinute.TabIndex = 14
		Me.GNumMaxMinute.ViewFormat = ""
		'
		'lblMaxMinute
		'
		Me.lblMaxMinute.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblMaxMinute.AutoSize = True
		Me.lblMaxMinute.BackColor = System.Drawing.SystemColors.Control
		Me.lblMaxMinute.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMaxMinute.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMaxMinute.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMaxMinute.Location = New System.Drawing.Point(328, 74)
		Me.lblMaxMinute.Name = "lblMaxMinute"
		Me.lblMaxMinute.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMaxMinute.Size = New System.Drawing.Size(191, 16)
		Me.lblMaxMinute.TabIndex = 13
		Me.lblMaxMinute.Text = "Temps maximum (en minute) : "
		'
		'lblMinMinute
		'
		Me.lblMinMinute.AutoSize = True
		Me.lblMinMinute.BackColor = System.Drawing.SystemColors.Control
		Me.lblMinMinute.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMinMinute.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMinMinute.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMinMinute.Location = New System.Drawing.Point(8, 71)
		Me.lblMinMinute.Name = "lblMinMinute"
		Me.lblMinMinute.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMinMinute.Size = New System.Drawing.Size(188, 16)
		Me.lblMinMinute.TabIndex = 11
		Me.lblMinMinute.Text = "Temps minimum (en minute) : "
		'
		'lblStartSki
		'
		Me.lblStartSki.AutoSize = True
		Me.lblStartSki.BackColor = System.Drawing.SystemColors.Control
		Me.lblStartSki.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStartSki.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStartSki.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStartSki.Location = New System.Drawing.Point(9, 31)
		Me.lblStartSki.Name = "lblStartSki"
		Me.lblStartSki.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStartSki.Size = New System.Drawing.Size(105, 16)
		Me.lblStartSki.TabIndex = 9
		Me.lblStartSki.Text = "Heure de début :"
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me.TDBGrid)
		Me._SSTab1_TabPage1.Controls.Add(Me.fraQuarter)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(637, 307)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "&Tarif"
		'
		'TDBGrid
		'
		Me.TDBGrid.AllowColMove = False
		Me.TDBGrid.AllowColSelect = False
		Me.TDBGrid.AllowFilter = False
		Me.TDBGrid.AllowRowSelect = False
		Me.TDBGrid.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
		Me.TDBGrid.AllowSort = False
		Me.TDBGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TDBGrid.CaptionHeight = 17
		Me.TDBGrid.ExtendRightColumn = True
		Me.TDBGrid.GroupByCaption = "Drag a column header here to group by that column"
		Me.TDBGrid.Images.Add(CType(resources.GetObject("TDBGrid.Images"), System.Drawing.Image))
		Me.TDBGrid.Location = New System.Drawing.Point(16, 18)
		Me.TDBGrid.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.TDBGrid.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
		Me.TDBGrid.Name = "TDBGrid"
		Me.TDBGrid.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.TDBGrid.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.TDBGrid.PreviewInfo.ZoomFactor = 75
		Me.TDBGrid.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.TDBGrid.RecordSelectors = False
		Me.TDBGrid.RowHeight = 15
		Me.TDBGrid.Size = New System.Drawing.Size(611, 205)
		Me.TDBGrid.TabIndex = 26
		Me.TDBGrid.PropBag = resources.GetString("TDBGrid.PropBag")
		'
		'fraQuarter
		'
		Me.fraQuarter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraQuarter.BackColor = System.Drawing.SystemColors.Control
		Me.fraQuarter.Controls.Add(Me.cmdDelete)
		Me.fraQuarter.Controls.Add(Me.cmdNew)
		Me.fraQuarter.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraQuarter.Location = New System.Drawing.Point(17, 230)
		Me.fraQuarter.Name = "fraQuarter"
		Me.fraQuarter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraQuarter.Size = New System.Drawing.Size(610, 68)
		Me.fraQuarter.TabIndex = 27
		Me.fraQuarter.TabStop = False
		Me.fraQuarter.Text = "fraQuarter"
		Me.fraQuarter.UseCompatibleTextRendering = True
		'
		'cmdDelete
		'
		Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.Location = New System.Drawing.Point(512, 28)
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelete.Size = New System.Drawing.Size(92, 27)
		Me.cmdDelete.TabIndex = 29
		Me.cmdDelete.Text = "Supprimer"
		Me.cmdDelete.UseVisualStyleBackColor = True
		'
		'cmdNew
		'
		Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNew.Location = New System.Drawing.Point(412, 28)
		Me.cmdNew.Name = "cmdNew"
		Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNew.Size = New System.Drawing.Size(94, 27)
		Me.cmdNew.TabIndex = 28
		Me.cmdNew.Text = "Ajouter"
		Me.cmdNew.UseVisualStyleBackColor = True
		'
		'mdiTicketTempo
		'
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(665, 464)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.fraId)
		Me.Controls.Add(Me.SSTab1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(671, 496)
		Me.Name = "mdiTicketTempo"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "mdiTicketTempo"
		Me.fraId.ResumeLayout(False)
		Me.fraId.PerformLayout()
		CType(Me.picContract, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me._SSTab1_TabPage0.PerformLayout()
		Me.fraTicketHour.ResumeLayout(False)
		Me.fraTicketHour.PerformLayout()
		CType(Me.GMaskEnd, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GMaskStart, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraSkiTime.ResumeLayout(False)
		Me.fraSkiTime.PerformLayout()
		CType(Me.GNumMinMinute, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GNumMaxMinute, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		CType(Me.TDBGrid, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraQuarter.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents picContract As System.Windows.Forms.PictureBox
	Public WithEvents lblTicket_CodeValue As System.Windows.Forms.Label
	Public WithEvents lblTicket_code As System.Windows.Forms.Label
	Public WithEvents lblLabelValue As System.Windows.Forms.Label
	Public WithEvents lblLabel As System.Windows.Forms.Label
	Public WithEvents lblModel As System.Windows.Forms.Label
	Public WithEvents lblCodevalue As System.Windows.Forms.Label
	Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents lblCalculate As System.Windows.Forms.Label
	Public WithEvents GMaskEnd As GXMask.GMask
	Public WithEvents GMaskStart As GXMask.GMask
	Public WithEvents lblEnd As System.Windows.Forms.Label
	Public WithEvents lblStart As System.Windows.Forms.Label
	Public WithEvents fraTicketHour As System.Windows.Forms.GroupBox
	Public WithEvents cmbCalculate As System.Windows.Forms.ComboBox
	Public WithEvents cmbStartSki As System.Windows.Forms.ComboBox
	Public WithEvents GNumMinMinute As GXNumeric.GNumeric
	Public WithEvents GNumMaxMinute As GXNumeric.GNumeric
	Public WithEvents lblMaxMinute As System.Windows.Forms.Label
	Public WithEvents lblMinMinute As System.Windows.Forms.Label
	Public WithEvents lblStartSki As System.Windows.Forms.Label
	Public WithEvents fraSkiTime As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents TDBGrid As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents cmdNew As System.Windows.Forms.Button
	Public WithEvents fraQuarter As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
#End Region 
End Class
