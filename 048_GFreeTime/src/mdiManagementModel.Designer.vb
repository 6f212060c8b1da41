<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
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
	Public WithEvents lblPG As System.Windows.Forms.Label
	Public WithEvents lblPGContract As System.Windows.Forms.Label
	Public WithEvents cmdAddPG As System.Windows.Forms.Button
	Public WithEvents cmdDeletePG As System.Windows.Forms.Button
	Public WithEvents lstPG As System.Windows.Forms.ListBox
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents lstPGContract As System.Windows.Forms.CheckedListBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents chkInsurance As System.Windows.Forms.CheckBox
	Public WithEvents GcmbFirstTicketCode As GXCombo.GCombo
	Public WithEvents lblFirstTicketCode As System.Windows.Forms.Label
	Public WithEvents fraSale As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents GcmbLastYearPriceGroupCode As GXCombo.GCombo
	Public WithEvents lblLastYearPriceGroupCode As System.Windows.Forms.Label
	Public WithEvents fraExpiredCard As System.Windows.Forms.GroupBox
	Public WithEvents GcmbDayTicketCode As GXCombo.GCombo
	Public WithEvents GcmbHalfDayTicketCode As GXCombo.GCombo
	Public WithEvents GcmbNightTicketCode As GXCombo.GCombo
	Public WithEvents GcmbAddOnTicketCode As GXCombo.GCombo
	Public WithEvents GcmbRepaymentTicketCode As GXCombo.GCombo
	Public WithEvents GcmbInsuranceTicketCode As GXCombo.GCombo
	Public WithEvents GcmbGuaranteeTicketCode As GXCombo.GCombo
	Public WithEvents lblInsuranceTicketCode As System.Windows.Forms.Label
	Public WithEvents lblNightTicketCode As System.Windows.Forms.Label
	Public WithEvents lblHalfDayTicketCode As System.Windows.Forms.Label
	Public WithEvents lblDayTicketCode As System.Windows.Forms.Label
	Public WithEvents lblRepaymentTicketCode As System.Windows.Forms.Label
	Public WithEvents lblAddOnTicketCode As System.Windows.Forms.Label
	Public WithEvents lblGuaranteeTicketCode As System.Windows.Forms.Label
	Public WithEvents fraSpecialOp As System.Windows.Forms.Panel
	Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents picBoy As System.Windows.Forms.PictureBox
	Public WithEvents mskCode As GXMask.GMask
	Public WithEvents mskLabel As GXMask.GMask
	Public WithEvents lblLabel As System.Windows.Forms.Label
	Public WithEvents lblCodeValue As System.Windows.Forms.Label
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents TableLayoutPanel As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents PanelPGContract As System.Windows.Forms.Panel
	Public WithEvents cmdOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiManagementModel))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.TableLayoutPanel = New System.Windows.Forms.TableLayoutPanel
		Me.lstPG = New System.Windows.Forms.ListBox
		Me.lstPGContract = New System.Windows.Forms.CheckedListBox
		Me.lblPG = New System.Windows.Forms.Label
		Me.cmdDeletePG = New System.Windows.Forms.Button
		Me.cmdAddPG = New System.Windows.Forms.Button
		Me.PanelPGContract = New System.Windows.Forms.Panel
		Me.Picture1 = New System.Windows.Forms.PictureBox
		Me.lblPGContract = New System.Windows.Forms.Label
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.fraSale = New System.Windows.Forms.GroupBox
		Me.chkInsurance = New System.Windows.Forms.CheckBox
		Me.GcmbFirstTicketCode = New GXCombo.GCombo
		Me.lblFirstTicketCode = New System.Windows.Forms.Label
		Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
		Me.fraSpecialOp = New System.Windows.Forms.Panel
		Me.fraExpiredCard = New System.Windows.Forms.GroupBox
		Me.GcmbLastYearPriceGroupCode = New GXCombo.GCombo
		Me.lblLastYearPriceGroupCode = New System.Windows.Forms.Label
		Me.GcmbDayTicketCode = New GXCombo.GCombo
		Me.GcmbHalfDayTicketCode = New GXCombo.GCombo
		Me.GcmbNightTicketCode = New GXCombo.GCombo
		Me.GcmbAddOnTicketCode = New GXCombo.GCombo
		Me.GcmbRepaymentTicketCode = New GXCombo.GCombo
		Me.GcmbInsuranceTicketCode = New GXCombo.GCombo
		Me.GcmbGuaranteeTicketCode = New GXCombo.GCombo
		Me.lblInsuranceTicketCode = New System.Windows.Forms.Label
		Me.lblNightTicketCode = New System.Windows.Forms.Label
		Me.lblHalfDayTicketCode = New System.Windows.Forms.Label
		Me.lblDayTicketCode = New System.Windows.Forms.Label
		Me.lblRepaymentTicketCode = New System.Windows.Forms.Label
		Me.lblAddOnTicketCode = New System.Windows.Forms.Label
		Me.lblGuaranteeTicketCode = New System.Windows.Forms.Label
		Me.fraId = New System.Windows.Forms.GroupBox
		Me.picBoy = New System.Windows.Forms.PictureBox
		Me.mskCode = New GXMask.GMask
		Me.mskLabel = New GXMask.GMask
		Me.lblLabel = New System.Windows.Forms.Label
		Me.lblCodeValue = New System.Windows.Forms.Label
		Me.lblCode = New System.Windows.Forms.Label
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		Me.TableLayoutPanel.SuspendLayout()
		Me.PanelPGContract.SuspendLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage1.SuspendLayout()
		Me.fraSale.SuspendLayout()
		CType(Me.GcmbFirstTicketCode, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage2.SuspendLayout()
		Me.fraSpecialOp.SuspendLayout()
		Me.fraExpiredCard.SuspendLayout()
		CType(Me.GcmbLastYearPriceGroupCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GcmbDayTicketCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GcmbHalfDayTicketCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GcmbNightTicketCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GcmbAddOnTicketCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GcmbRepaymentTicketCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GcmbInsuranceTicketCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GcmbGuaranteeTicketCode, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraId.SuspendLayout()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'SSTab1
		'
		Me.SSTab1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
		Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(6, 80)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(723, 322)
		Me.SSTab1.TabIndex = 7
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.TableLayoutPanel)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(715, 296)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Tab 0"
		'
		'TableLayoutPanel
		'
		Me.TableLayoutPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.TableLayoutPanel.ColumnCount = 3
		Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
		Me.TableLayoutPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel.Controls.Add(Me.lblPG, 0, 0)
		Me.TableLayoutPanel.Controls.Add(Me.lstPGContract, 2, 1)
		Me.TableLayoutPanel.Controls.Add(Me.cmdDeletePG, 1, 3)
		Me.TableLayoutPanel.Controls.Add(Me.cmdAddPG, 1, 1)
		Me.TableLayoutPanel.Controls.Add(Me.lstPG, 0, 1)
		Me.TableLayoutPanel.Controls.Add(Me.PanelPGContract, 2, 0)
		Me.TableLayoutPanel.Location = New System.Drawing.Point(25, 19)
		Me.TableLayoutPanel.Name = "TableLayoutPanel"
		Me.TableLayoutPanel.RowCount = 4
		Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
		Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.TableLayoutPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel.Size = New System.Drawing.Size(676, 249)
		Me.TableLayoutPanel.TabIndex = 39
		'
		'lstPG
		'
		Me.lstPG.BackColor = System.Drawing.SystemColors.Window
		Me.lstPG.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstPG.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstPG.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstPG.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstPG.IntegralHeight = False
		Me.lstPG.ItemHeight = 16
		Me.lstPG.Location = New System.Drawing.Point(3, 33)
		Me.lstPG.Name = "lstPG"
		Me.lstPG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TableLayoutPanel.SetRowSpan(Me.lstPG, 3)
		Me.lstPG.Size = New System.Drawing.Size(312, 213)
		Me.lstPG.Sorted = True
		Me.lstPG.TabIndex = 34
		'
		'lstPGContract
		'
		Me.lstPGContract.BackColor = System.Drawing.SystemColors.Window
		Me.lstPGContract.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstPGContract.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstPGContract.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstPGContract.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstPGContract.IntegralHeight = False
		Me.lstPGContract.Items.AddRange(New Object() {"lstPGContract"})
		Me.lstPGContract.Location = New System.Drawing.Point(361, 33)
		Me.lstPGContract.Name = "lstPGContract"
		Me.lstPGContract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TableLayoutPanel.SetRowSpan(Me.lstPGContract, 3)
		Me.lstPGContract.Size = New System.Drawing.Size(312, 213)
		Me.lstPGContract.Sorted = True
		Me.lstPGContract.TabIndex = 36
		'
		'lblPG
		'
		Me.lblPG.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblPG.AutoSize = True
		Me.lblPG.BackColor = System.Drawing.SystemColors.Control
		Me.lblPG.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPG.Location = New System.Drawing.Point(3, 7)
		Me.lblPG.Name = "lblPG"
		Me.lblPG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPG.Size = New System.Drawing.Size(312, 16)
		Me.lblPG.TabIndex = 37
		Me.lblPG.Text = "lblPG :"
		'
		'cmdDeletePG
		'
		Me.cmdDeletePG.Anchor = System.Windows.Forms.AnchorStyles.Top
		Me.cmdDeletePG.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDeletePG.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDeletePG.Enabled = False
		Me.cmdDeletePG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDeletePG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDeletePG.Location = New System.Drawing.Point(321, 152)
		Me.cmdDeletePG.Name = "cmdDeletePG"
		Me.cmdDeletePG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDeletePG.Size = New System.Drawing.Size(34, 29)
		Me.cmdDeletePG.TabIndex = 33
		Me.cmdDeletePG.Text = "<"
		Me.cmdDeletePG.UseVisualStyleBackColor = True
		'
		'cmdAddPG
		'
		Me.cmdAddPG.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cmdAddPG.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAddPG.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAddPG.Enabled = False
		Me.cmdAddPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAddPG.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAddPG.Location = New System.Drawing.Point(321, 97)
		Me.cmdAddPG.Name = "cmdAddPG"
		Me.cmdAddPG.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAddPG.Size = New System.Drawing.Size(34, 29)
		Me.cmdAddPG.TabIndex = 32
		Me.cmdAddPG.Text = ">"
		Me.cmdAddPG.UseVisualStyleBackColor = True
		'
		'PanelPGContract
		'
		Me.PanelPGContract.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.PanelPGContract.Controls.Add(Me.Picture1)
		Me.PanelPGContract.Controls.Add(Me.lblPGContract)
		Me.PanelPGContract.Location = New System.Drawing.Point(361, 3)
		Me.PanelPGContract.Name = "PanelPGContract"
		Me.PanelPGContract.Size = New System.Drawing.Size(312, 24)
		Me.PanelPGContract.TabIndex = 38
		'
		'Picture1
		'
		Me.Picture1.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
		Me.Picture1.Location = New System.Drawing.Point(3, 3)
		Me.Picture1.Name = "Picture1"
		Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture1.Size = New System.Drawing.Size(16, 16)
		Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.Picture1.TabIndex = 35
		Me.Picture1.TabStop = False
		'
		'lblPGContract
		'
		Me.lblPGContract.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.lblPGContract.AutoSize = True
		Me.lblPGContract.BackColor = System.Drawing.SystemColors.Control
		Me.lblPGContract.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPGContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPGContract.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPGContract.Location = New System.Drawing.Point(25, 4)
		Me.lblPGContract.Name = "lblPGContract"
		Me.lblPGContract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPGContract.Size = New System.Drawing.Size(104, 16)
		Me.lblPGContract.TabIndex = 38
		Me.lblPGContract.Text = "lblPGContract :"
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me.fraSale)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(715, 296)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Tab 1"
		'
		'fraSale
		'
		Me.fraSale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraSale.BackColor = System.Drawing.SystemColors.Control
		Me.fraSale.Controls.Add(Me.chkInsurance)
		Me.fraSale.Controls.Add(Me.GcmbFirstTicketCode)
		Me.fraSale.Controls.Add(Me.lblFirstTicketCode)
		Me.fraSale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSale.Location = New System.Drawing.Point(66, 57)
		Me.fraSale.Name = "fraSale"
		Me.fraSale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSale.Size = New System.Drawing.Size(609, 108)
		Me.fraSale.TabIndex = 10
		Me.fraSale.TabStop = False
		Me.fraSale.Text = "fraSale"
		Me.fraSale.UseCompatibleTextRendering = True
		'
		'chkInsurance
		'
		Me.chkInsurance.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.chkInsurance.BackColor = System.Drawing.SystemColors.Control
		Me.chkInsurance.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkInsurance.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkInsurance.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkInsurance.Location = New System.Drawing.Point(177, 69)
		Me.chkInsurance.Name = "chkInsurance"
		Me.chkInsurance.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkInsurance.Size = New System.Drawing.Size(182, 19)
		Me.chkInsurance.TabIndex = 13
		Me.chkInsurance.Text = "chkInsurance"
		Me.chkInsurance.UseVisualStyleBackColor = False
		'
		'GcmbFirstTicketCode
		'
		Me.GcmbFirstTicketCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbFirstTicketCode.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbFirstTicketCode.BoundColumn = Nothing
		Me.GcmbFirstTicketCode.BoundText = ""
		Me.GcmbFirstTicketCode.DSN = Nothing
		Me.GcmbFirstTicketCode.FontSize = CType(10, Short)
		Me.GcmbFirstTicketCode.GEnabled = True
		Me.GcmbFirstTicketCode.ListField = Nothing
		Me.GcmbFirstTicketCode.Location = New System.Drawing.Point(178, 32)
		Me.GcmbFirstTicketCode.Mask = Nothing
		Me.GcmbFirstTicketCode.MaxLength = CType(0, Short)
		Me.GcmbFirstTicketCode.Name = "GcmbFirstTicketCode"
		Me.GcmbFirstTicketCode.SelectedIndex = -1
		Me.GcmbFirstTicketCode.Size = New System.Drawing.Size(399, 27)
		Me.GcmbFirstTicketCode.SQL = Nothing
		Me.GcmbFirstTicketCode.TabIndex = 12
		Me.GcmbFirstTicketCode.Tabul = False
		Me.GcmbFirstTicketCode.TextProportion = 0.16
		Me.GcmbFirstTicketCode.UpperLower = False
		Me.GcmbFirstTicketCode.VisibleText = True
		'
		'lblFirstTicketCode
		'
		Me.lblFirstTicketCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblFirstTicketCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFirstTicketCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFirstTicketCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFirstTicketCode.Location = New System.Drawing.Point(28, 34)
		Me.lblFirstTicketCode.Name = "lblFirstTicketCode"
		Me.lblFirstTicketCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFirstTicketCode.Size = New System.Drawing.Size(166, 23)
		Me.lblFirstTicketCode.TabIndex = 11
		Me.lblFirstTicketCode.Text = "lblFirstTicketCode :"
		'
		'_SSTab1_TabPage2
		'
		Me._SSTab1_TabPage2.Controls.Add(Me.fraSpecialOp)
		Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
		Me._SSTab1_TabPage2.Size = New System.Drawing.Size(715, 296)
		Me._SSTab1_TabPage2.TabIndex = 2
		Me._SSTab1_TabPage2.Text = "Tab 2"
		'
		'fraSpecialOp
		'
		Me.fraSpecialOp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraSpecialOp.BackColor = System.Drawing.SystemColors.Control
		Me.fraSpecialOp.Controls.Add(Me.fraExpiredCard)
		Me.fraSpecialOp.Controls.Add(Me.GcmbDayTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.GcmbHalfDayTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.GcmbNightTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.GcmbAddOnTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.GcmbRepaymentTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.GcmbInsuranceTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.GcmbGuaranteeTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.lblInsuranceTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.lblNightTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.lblHalfDayTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.lblDayTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.lblRepaymentTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.lblAddOnTicketCode)
		Me.fraSpecialOp.Controls.Add(Me.lblGuaranteeTicketCode)
		Me.fraSpecialOp.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraSpecialOp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraSpecialOp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraSpecialOp.Location = New System.Drawing.Point(30, 7)
		Me.fraSpecialOp.Name = "fraSpecialOp"
		Me.fraSpecialOp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraSpecialOp.Size = New System.Drawing.Size(601, 285)
		Me.fraSpecialOp.TabIndex = 14
		'
		'fraExpiredCard
		'
		Me.fraExpiredCard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraExpiredCard.BackColor = System.Drawing.SystemColors.Control
		Me.fraExpiredCard.Controls.Add(Me.GcmbLastYearPriceGroupCode)
		Me.fraExpiredCard.Controls.Add(Me.lblLastYearPriceGroupCode)
		Me.fraExpiredCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraExpiredCard.Location = New System.Drawing.Point(10, 222)
		Me.fraExpiredCard.Name = "fraExpiredCard"
		Me.fraExpiredCard.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraExpiredCard.Size = New System.Drawing.Size(578, 57)
		Me.fraExpiredCard.TabIndex = 29
		Me.fraExpiredCard.TabStop = False
		Me.fraExpiredCard.Text = "fraExpiredCard"
		Me.fraExpiredCard.UseCompatibleTextRendering = True
		'
		'GcmbLastYearPriceGroupCode
		'
		Me.GcmbLastYearPriceGroupCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbLastYearPriceGroupCode.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbLastYearPriceGroupCode.BoundColumn = Nothing
		Me.GcmbLastYearPriceGroupCode.BoundText = ""
		Me.GcmbLastYearPriceGroupCode.DSN = Nothing
		Me.GcmbLastYearPriceGroupCode.FontSize = CType(10, Short)
		Me.GcmbLastYearPriceGroupCode.GEnabled = True
		Me.GcmbLastYearPriceGroupCode.ListField = Nothing
		Me.GcmbLastYearPriceGroupCode.Location = New System.Drawing.Point(203, 21)
		Me.GcmbLastYearPriceGroupCode.Mask = Nothing
		Me.GcmbLastYearPriceGroupCode.MaxLength = CType(0, Short)
		Me.GcmbLastYearPriceGroupCode.Name = "GcmbLastYearPriceGroupCode"
		Me.GcmbLastYearPriceGroupCode.SelectedIndex = -1
		Me.GcmbLastYearPriceGroupCode.Size = New System.Drawing.Size(347, 27)
		Me.GcmbLastYearPriceGroupCode.SQL = Nothing
		Me.GcmbLastYearPriceGroupCode.TabIndex = 31
		Me.GcmbLastYearPriceGroupCode.Tabul = False
		Me.GcmbLastYearPriceGroupCode.TextProportion = 0.16
		Me.GcmbLastYearPriceGroupCode.UpperLower = False
		Me.GcmbLastYearPriceGroupCode.VisibleText = True
		'
		'lblLastYearPriceGroupCode
		'
		Me.lblLastYearPriceGroupCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblLastYearPriceGroupCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLastYearPriceGroupCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLastYearPriceGroupCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLastYearPriceGroupCode.Location = New System.Drawing.Point(9, 24)
		Me.lblLastYearPriceGroupCode.Name = "lblLastYearPriceGroupCode"
		Me.lblLastYearPriceGroupCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLastYearPriceGroupCode.Size = New System.Drawing.Size(199, 21)
		Me.lblLastYearPriceGroupCode.TabIndex = 30
		Me.lblLastYearPriceGroupCode.Text = "lblLastYearPriceGroupCode :"
		'
		'GcmbDayTicketCode
		'
		Me.GcmbDayTicketCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbDayTicketCode.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbDayTicketCode.BoundColumn = Nothing
		Me.GcmbDayTicketCode.BoundText = ""
		Me.GcmbDayTicketCode.DSN = Nothing
		Me.GcmbDayTicketCode.FontSize = CType(10, Short)
		Me.GcmbDayTicketCode.GEnabled = True
		Me.GcmbDayTicketCode.ListField = Nothing
		Me.GcmbDayTicketCode.Location = New System.Drawing.Point(214, 10)
		Me.GcmbDayTicketCode.Mask = Nothing
		Me.GcmbDayTicketCode.MaxLength = CType(0, Short)
		Me.GcmbDayTicketCode.Name = "GcmbDayTicketCode"
		Me.GcmbDayTicketCode.SelectedIndex = -1
		Me.GcmbDayTicketCode.Size = New System.Drawing.Size(347, 27)
		Me.GcmbDayTicketCode.SQL = Nothing
		Me.GcmbDayTicketCode.TabIndex = 16
		Me.GcmbDayTicketCode.Tabul = False
		Me.GcmbDayTicketCode.TextProportion = 0.16
		Me.GcmbDayTicketCode.UpperLower = False
		Me.GcmbDayTicketCode.VisibleText = True
		'
		'GcmbHalfDayTicketCode
		'
		Me.GcmbHalfDayTicketCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbHalfDayTicketCode.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbHalfDayTicketCode.BoundColumn = Nothing
		Me.GcmbHalfDayTicketCode.BoundText = ""
		Me.GcmbHalfDayTicketCode.DSN = Nothing
		Me.GcmbHalfDayTicketCode.FontSize = CType(10, Short)
		Me.GcmbHalfDayTicketCode.GEnabled = True
		Me.GcmbHalfDayTicketCode.ListField = Nothing
		Me.GcmbHalfDayTicketCode.Location = New System.Drawing.Point(214, 38)
		Me.GcmbHalfDayTicketCode.Mask = Nothing
		Me.GcmbHalfDayTicketCode.MaxLength = CType(0, Short)
		Me.GcmbHalfDayTicketCode.Name = "GcmbHalfDayTicketCode"
		Me.GcmbHalfDayTicketCode.SelectedIndex = -1
		Me.GcmbHalfDayTicketCode.Size = New System.Drawing.Size(347, 27)
		Me.GcmbHalfDayTicketCode.SQL = Nothing
		Me.GcmbHalfDayTicketCode.TabIndex = 18
		Me.GcmbHalfDayTicketCode.Tabul = False
		Me.GcmbHalfDayTicketCode.TextProportion = 0.16
		Me.GcmbHalfDayTicketCode.UpperLower = False
		Me.GcmbHalfDayTicketCode.VisibleText = True
		'
		'GcmbNightTicketCode
		'
		Me.GcmbNightTicketCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbNightTicketCode.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbNightTicketCode.BoundColumn = Nothing
		Me.GcmbNightTicketCode.BoundText = ""
		Me.GcmbNightTicketCode.DSN = Nothing
		Me.GcmbNightTicketCode.FontSize = CType(10, Short)
		Me.GcmbNightTicketCode.GEnabled = True
		Me.GcmbNightTicketCode.ListField = Nothing
		Me.GcmbNightTicketCode.Location = New System.Drawing.Point(214, 65)
		Me.GcmbNightTicketCode.Mask = Nothing
		Me.GcmbNightTicketCode.MaxLength = CType(0, Short)
		Me.GcmbNightTicketCode.Name = "GcmbNightTicketCode"
		Me.GcmbNightTicketCode.SelectedIndex = -1
		Me.GcmbNightTicketCode.Size = New System.Drawing.Size(347, 27)
		Me.GcmbNightTicketCode.SQL = Nothing
		Me.GcmbNightTicketCode.TabIndex = 20
		Me.GcmbNightTicketCode.Tabul = False
		Me.GcmbNightTicketCode.TextProportion = 0.16
		Me.GcmbNightTicketCode.UpperLower = False
		Me.GcmbNightTicketCode.VisibleText = True
		'
		'GcmbAddOnTicketCode
		'
		Me.GcmbAddOnTicketCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbAddOnTicketCode.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbAddOnTicketCode.BoundColumn = Nothing
		Me.GcmbAddOnTicketCode.BoundText = ""
		Me.GcmbAddOnTicketCode.DSN = Nothing
		Me.GcmbAddOnTicketCode.FontSize = CType(10, Short)
		Me.GcmbAddOnTicketCode.GEnabled = True
		Me.GcmbAddOnTicketCode.ListField = Nothing
		Me.GcmbAddOnTicketCode.Location = New System.Drawing.Point(214, 163)
		Me.GcmbAddOnTicketCode.Mask = Nothing
		Me.GcmbAddOnTicketCode.MaxLength = CType(0, Short)
		Me.GcmbAddOnTicketCode.Name = "GcmbAddOnTicketCode"
		Me.GcmbAddOnTicketCode.SelectedIndex = -1
		Me.GcmbAddOnTicketCode.Size = New System.Drawing.Size(347, 27)
		Me.GcmbAddOnTicketCode.SQL = Nothing
		Me.GcmbAddOnTicketCode.TabIndex = 26
		Me.GcmbAddOnTicketCode.Tabul = False
		Me.GcmbAddOnTicketCode.TextProportion = 0.16
		Me.GcmbAddOnTicketCode.UpperLower = False
		Me.GcmbAddOnTicketCode.VisibleText = True
		'
		'GcmbRepaymentTicketCode
		'
		Me.GcmbRepaymentTicketCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbRepaymentTicketCode.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbRepaymentTicketCode.BoundColumn = Nothing
		Me.GcmbRepaymentTicketCode.BoundText = ""
		Me.GcmbRepaymentTicketCode.DSN = Nothing
		Me.GcmbRepaymentTicketCode.FontSize = CType(10, Short)
		Me.GcmbRepaymentTicketCode.GEnabled = True
		Me.GcmbRepaymentTicketCode.ListField = Nothing
		Me.GcmbRepaymentTicketCode.Location = New System.Drawing.Point(214, 191)
		Me.GcmbRepaymentTicketCode.Mask = Nothing
		Me.GcmbRepaymentTicketCode.MaxLength = CType(0, Short)
		Me.GcmbRepaymentTicketCode.Name = "GcmbRepaymentTicketCode"
		Me.GcmbRepaymentTicketCode.SelectedIndex = -1
		Me.GcmbRepaymentTicketCode.Size = New System.Drawing.Size(347, 27)
		Me.GcmbRepaymentTicketCode.SQL = Nothing
		Me.GcmbRepaymentTicketCode.TabIndex = 28
		Me.GcmbRepaymentTicketCode.Tabul = False
		Me.GcmbRepaymentTicketCode.TextProportion = 0.16
		Me.GcmbRepaymentTicketCode.UpperLower = False
		Me.GcmbRepaymentTicketCode.VisibleText = True
		'
		'GcmbInsuranceTicketCode
		'
		Me.GcmbInsuranceTicketCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbInsuranceTicketCode.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbInsuranceTicketCode.BoundColumn = Nothing
		Me.GcmbInsuranceTicketCode.BoundText = ""
		Me.GcmbInsuranceTicketCode.DSN = Nothing
		Me.GcmbInsuranceTicketCode.FontSize = CType(10, Short)
		Me.GcmbInsuranceTicketCode.GEnabled = True
		Me.GcmbInsuranceTicketCode.ListField = Nothing
		Me.GcmbInsuranceTicketCode.Location = New System.Drawing.Point(214, 100)
		Me.GcmbInsuranceTicketCode.Mask = Nothing
		Me.GcmbInsuranceTicketCode.MaxLength = CType(0, Short)
		Me.GcmbInsuranceTicketCode.Name = "GcmbInsuranceTicketCode"
		Me.GcmbInsuranceTicketCode.SelectedIndex = -1
		Me.GcmbInsuranceTicketCode.Size = New System.Drawing.Size(347, 27)
		Me.GcmbInsuranceTicketCode.SQL = Nothing
		Me.GcmbInsuranceTicketCode.TabIndex = 22
		Me.GcmbInsuranceTicketCode.Tabul = False
		Me.GcmbInsuranceTicketCode.TextProportion = 0.16
		Me.GcmbInsuranceTicketCode.UpperLower = False
		Me.GcmbInsuranceTicketCode.VisibleText = True
		'
		'GcmbGuaranteeTicketCode
		'
		Me.GcmbGuaranteeTicketCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbGuaranteeTicketCode.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbGuaranteeTicketCode.BoundColumn = Nothing
		Me.GcmbGuaranteeTicketCode.BoundText = ""
		Me.GcmbGuaranteeTicketCode.DSN = Nothing
		Me.GcmbGuaranteeTicketCode.FontSize = CType(10, Short)
		Me.GcmbGuaranteeTicketCode.GEnabled = True
		Me.GcmbGuaranteeTicketCode.ListField = Nothing
		Me.GcmbGuaranteeTicketCode.Location = New System.Drawing.Point(214, 129)
		Me.GcmbGuaranteeTicketCode.Mask = Nothing
		Me.GcmbGuaranteeTicketCode.MaxLength = CType(0, Short)
		Me.GcmbGuaranteeTicketCode.Name = "GcmbGuaranteeTicketCode"
		Me.GcmbGuaranteeTicketCode.SelectedIndex = -1
		Me.GcmbGuaranteeTicketCode.Size = New System.Drawing.Size(347, 27)
		Me.GcmbGuaranteeTicketCode.SQL = Nothing
		Me.GcmbGuaranteeTicketCode.TabIndex = 24
		Me.GcmbGuaranteeTicketCode.Tabul = False
		Me.GcmbGuaranteeTicketCode.TextProportion = 0.16
		Me.GcmbGuaranteeTicketCode.UpperLower = False
		Me.GcmbGuaranteeTicketCode.VisibleText = True
		'
		'lblInsuranceTicketCode
		'
		Me.lblInsuranceTicketCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblInsuranceTicketCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInsuranceTicketCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInsuranceTicketCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInsuranceTicketCode.Location = New System.Drawing.Point(19, 103)
		Me.lblInsuranceTicketCode.Name = "lblInsuranceTicketCode"
		Me.lblInsuranceTicketCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInsuranceTicketCode.Size = New System.Drawing.Size(171, 21)
		Me.lblInsuranceTicketCode.TabIndex = 21
		Me.lblInsuranceTicketCode.Text = "lblInsuranceTicketCode :"
		'
		'lblNightTicketCode
		'
		Me.lblNightTicketCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblNightTicketCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNightTicketCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNightTicketCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNightTicketCode.Location = New System.Drawing.Point(19, 70)
		Me.lblNightTicketCode.Name = "lblNightTicketCode"
		Me.lblNightTicketCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNightTicketCode.Size = New System.Drawing.Size(171, 21)
		Me.lblNightTicketCode.TabIndex = 19
		Me.lblNightTicketCode.Text = "lblNightTicketCode :"
		'
		'lblHalfDayTicketCode
		'
		Me.lblHalfDayTicketCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblHalfDayTicketCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHalfDayTicketCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHalfDayTicketCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHalfDayTicketCode.Location = New System.Drawing.Point(19, 42)
		Me.lblHalfDayTicketCode.Name = "lblHalfDayTicketCode"
		Me.lblHalfDayTicketCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHalfDayTicketCode.Size = New System.Drawing.Size(171, 21)
		Me.lblHalfDayTicketCode.TabIndex = 17
		Me.lblHalfDayTicketCode.Text = "lblHalfDayTicketCode :"
		'
		'lblDayTicketCode
		'
		Me.lblDayTicketCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblDayTicketCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDayTicketCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDayTicketCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDayTicketCode.Location = New System.Drawing.Point(19, 14)
		Me.lblDayTicketCode.Name = "lblDayTicketCode"
		Me.lblDayTicketCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDayTicketCode.Size = New System.Drawing.Size(171, 21)
		Me.lblDayTicketCode.TabIndex = 15
		Me.lblDayTicketCode.Text = "lblDayTicketCode :"
		'
		'lblRepaymentTicketCode
		'
		Me.lblRepaymentTicketCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblRepaymentTicketCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRepaymentTicketCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRepaymentTicketCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRepaymentTicketCode.Location = New System.Drawing.Point(19, 193)
		Me.lblRepaymentTicketCode.Name = "lblRepaymentTicketCode"
		Me.lblRepaymentTicketCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRepaymentTicketCode.Size = New System.Drawing.Size(171, 21)
		Me.lblRepaymentTicketCode.TabIndex = 27
		Me.lblRepaymentTicketCode.Text = "lblRepaymentTicketCode :"
		'
		'lblAddOnTicketCode
		'
		Me.lblAddOnTicketCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblAddOnTicketCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAddOnTicketCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAddOnTicketCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAddOnTicketCode.Location = New System.Drawing.Point(19, 166)
		Me.lblAddOnTicketCode.Name = "lblAddOnTicketCode"
		Me.lblAddOnTicketCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAddOnTicketCode.Size = New System.Drawing.Size(171, 21)
		Me.lblAddOnTicketCode.TabIndex = 25
		Me.lblAddOnTicketCode.Text = "lblAddOnTicketCode :"
		'
		'lblGuaranteeTicketCode
		'
		Me.lblGuaranteeTicketCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblGuaranteeTicketCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGuaranteeTicketCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblGuaranteeTicketCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGuaranteeTicketCode.Location = New System.Drawing.Point(19, 131)
		Me.lblGuaranteeTicketCode.Name = "lblGuaranteeTicketCode"
		Me.lblGuaranteeTicketCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGuaranteeTicketCode.Size = New System.Drawing.Size(171, 21)
		Me.lblGuaranteeTicketCode.TabIndex = 23
		Me.lblGuaranteeTicketCode.Text = "lblGuaranteeTicketCode :"
		'
		'fraId
		'
		Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraId.BackColor = System.Drawing.SystemColors.Control
		Me.fraId.Controls.Add(Me.picBoy)
		Me.fraId.Controls.Add(Me.mskCode)
		Me.fraId.Controls.Add(Me.mskLabel)
		Me.fraId.Controls.Add(Me.lblLabel)
		Me.fraId.Controls.Add(Me.lblCodeValue)
		Me.fraId.Controls.Add(Me.lblCode)
		Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraId.Location = New System.Drawing.Point(9, 4)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(717, 60)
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
		Me.picBoy.Location = New System.Drawing.Point(670, 19)
		Me.picBoy.Name = "picBoy"
		Me.picBoy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picBoy.Size = New System.Drawing.Size(32, 32)
		Me.picBoy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picBoy.TabIndex = 6
		Me.picBoy.TabStop = False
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
		Me.mskCode.Location = New System.Drawing.Point(111, 21)
		Me.mskCode.Mask = "AAAAA"
		Me.mskCode.MaxLength = CType(0, Short)
		Me.mskCode.Name = "mskCode"
		Me.mskCode.PasswordChar = Nothing
		Me.mskCode.PromptInclude = False
		Me.mskCode.Size = New System.Drawing.Size(73, 23)
		Me.mskCode.TabIndex = 2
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
		Me.mskLabel.Location = New System.Drawing.Point(317, 21)
		Me.mskLabel.Mask = Nothing
		Me.mskLabel.MaxLength = CType(32, Short)
		Me.mskLabel.Name = "mskLabel"
		Me.mskLabel.PasswordChar = Nothing
		Me.mskLabel.PromptInclude = False
		Me.mskLabel.Size = New System.Drawing.Size(333, 23)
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
		Me.lblLabel.Location = New System.Drawing.Point(231, 25)
		Me.lblLabel.Name = "lblLabel"
		Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel.Size = New System.Drawing.Size(53, 16)
		Me.lblLabel.TabIndex = 4
		Me.lblLabel.Text = "&Libellé :"
		'
		'lblCodeValue
		'
		Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblCodeValue.Location = New System.Drawing.Point(113, 26)
		Me.lblCodeValue.Name = "lblCodeValue"
		Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCodeValue.Size = New System.Drawing.Size(94, 21)
		Me.lblCodeValue.TabIndex = 3
		Me.lblCodeValue.Text = "codevalue"
		'
		'lblCode
		'
		Me.lblCode.AutoSize = True
		Me.lblCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCode.Location = New System.Drawing.Point(23, 26)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(46, 16)
		Me.lblCode.TabIndex = 1
		Me.lblCode.Text = "&Code :"
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(645, 413)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 9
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
		Me.cmdOK.Location = New System.Drawing.Point(559, 413)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 8
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'mdiManagementModel
		'
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(735, 450)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.fraId)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(743, 484)
		Me.Name = "mdiManagementModel"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "mdiManagementModel"
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me.TableLayoutPanel.ResumeLayout(False)
		Me.TableLayoutPanel.PerformLayout()
		Me.PanelPGContract.ResumeLayout(False)
		Me.PanelPGContract.PerformLayout()
		CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		Me.fraSale.ResumeLayout(False)
		CType(Me.GcmbFirstTicketCode, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage2.ResumeLayout(False)
		Me.fraSpecialOp.ResumeLayout(False)
		Me.fraExpiredCard.ResumeLayout(False)
		CType(Me.GcmbLastYearPriceGroupCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GcmbDayTicketCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GcmbHalfDayTicketCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GcmbNightTicketCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GcmbAddOnTicketCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GcmbRepaymentTicketCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GcmbInsuranceTicketCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GcmbGuaranteeTicketCode, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraId.ResumeLayout(False)
		Me.fraId.PerformLayout()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
