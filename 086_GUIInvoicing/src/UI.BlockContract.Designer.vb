Partial Class mdiBlockContract
	Inherits GGlobal.GAbstractContractMDI

#Region "Windows Form Designer generated code "
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'UPGRADE_WARNING: Event picControl.DoubleClick may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Public WithEvents picControl As System.Windows.Forms.PictureBox
	'UPGRADE_WARNING: Event cmdClose.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Public WithEvents cmdClose As System.Windows.Forms.Button
	'UPGRADE_WARNING: Event cmdFac.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Public WithEvents cmdFac As System.Windows.Forms.Button
	Public WithEvents lblFac As System.Windows.Forms.Label
	Public WithEvents fraFac As System.Windows.Forms.GroupBox
	Public WithEvents lblTOEUR As System.Windows.Forms.Label
	Public WithEvents lblTOMain As System.Windows.Forms.Label
	Public WithEvents Frato As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents lblSPEUR As System.Windows.Forms.Label
	Public WithEvents lblSPMain As System.Windows.Forms.Label
	Public WithEvents Frasp As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents lblTerm As System.Windows.Forms.Label
	Public WithEvents lblTermEuro As System.Windows.Forms.Label
	Public WithEvents fraTerm As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents lblCADiscountEuro As System.Windows.Forms.Label
	Public WithEvents lblCADiscount As System.Windows.Forms.Label
	Public WithEvents fraCADiscount As System.Windows.Forms.GroupBox
	Public WithEvents lblDiscountInv As System.Windows.Forms.Label
	Public WithEvents lblDiscountInvV As System.Windows.Forms.Label
	Public WithEvents lblDiscount As System.Windows.Forms.Label
	Public WithEvents fraDiscount As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Friend WithEvents ListTerm As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents ListSP As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents ListTO As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents ListDI As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	 
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiBlockContract))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picControl = New System.Windows.Forms.PictureBox()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdFac = New System.Windows.Forms.Button()
        Me.fraFac = New System.Windows.Forms.GroupBox()
        Me.lblFac = New System.Windows.Forms.Label()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.ListTO = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Frato = New System.Windows.Forms.GroupBox()
        Me.lblTOEUR = New System.Windows.Forms.Label()
        Me.lblTOMain = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.ListSP = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.Frasp = New System.Windows.Forms.GroupBox()
        Me.lblSPEUR = New System.Windows.Forms.Label()
        Me.lblSPMain = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.ListTerm = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.fraTerm = New System.Windows.Forms.GroupBox()
        Me.lblTerm = New System.Windows.Forms.Label()
        Me.lblTermEuro = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.fraCADiscount = New System.Windows.Forms.GroupBox()
        Me.lblCADiscountEuro = New System.Windows.Forms.Label()
        Me.lblCADiscount = New System.Windows.Forms.Label()
        Me.fraDiscount = New System.Windows.Forms.GroupBox()
        Me.lblDiscountInv = New System.Windows.Forms.Label()
        Me.lblDiscountInvV = New System.Windows.Forms.Label()
        Me.lblDiscount = New System.Windows.Forms.Label()
        Me.ListDI = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFac.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        CType(Me.ListTO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frato.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        CType(Me.ListSP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frasp.SuspendLayout()
        Me._SSTab1_TabPage2.SuspendLayout()
        CType(Me.ListTerm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTerm.SuspendLayout()
        Me._SSTab1_TabPage3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.fraCADiscount.SuspendLayout()
        Me.fraDiscount.SuspendLayout()
        CType(Me.ListDI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picControl
        '
        Me.picControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.picControl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picControl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picControl.Image = CType(resources.GetObject("picControl.Image"), System.Drawing.Image)
        Me.picControl.Location = New System.Drawing.Point(589, 18)
        Me.picControl.Name = "picControl"
        Me.picControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picControl.Size = New System.Drawing.Size(32, 32)
        Me.picControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picControl.TabIndex = 21
        Me.picControl.TabStop = False
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(560, 407)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(80, 27)
        Me.cmdClose.TabIndex = 17
        Me.cmdClose.Text = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdFac
        '
        Me.cmdFac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFac.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFac.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFac.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFac.Location = New System.Drawing.Point(447, 407)
        Me.cmdFac.Name = "cmdFac"
        Me.cmdFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFac.Size = New System.Drawing.Size(107, 27)
        Me.cmdFac.TabIndex = 15
        Me.cmdFac.Text = "cmdFac"
        Me.cmdFac.UseVisualStyleBackColor = True
        '
        'fraFac
        '
        Me.fraFac.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraFac.BackColor = System.Drawing.SystemColors.Control
        Me.fraFac.Controls.Add(Me.picControl)
        Me.fraFac.Controls.Add(Me.lblFac)
        Me.fraFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFac.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraFac.Location = New System.Drawing.Point(12, 0)
        Me.fraFac.Name = "fraFac"
        Me.fraFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFac.Size = New System.Drawing.Size(628, 56)
        Me.fraFac.TabIndex = 0
        Me.fraFac.TabStop = False
        Me.fraFac.Text = "Chiffre d'affaire total"
        '
        'lblFac
        '
        Me.lblFac.AutoSize = True
        Me.lblFac.BackColor = System.Drawing.SystemColors.Control
        Me.lblFac.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFac.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblFac.Location = New System.Drawing.Point(256, 24)
        Me.lblFac.Name = "lblFac"
        Me.lblFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFac.Size = New System.Drawing.Size(50, 16)
        Me.lblFac.TabIndex = 1
        Me.lblFac.Text = "Label1"
        Me.lblFac.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
        Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(12, 63)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(628, 335)
        Me.SSTab1.TabIndex = 2
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.ListTO)
        Me._SSTab1_TabPage0.Controls.Add(Me.Frato)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(620, 309)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Tab 0"
        '
        'ListTO
        '
        Me.ListTO.AllowColMove = False
        Me.ListTO.AllowSort = False
        Me.ListTO.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListTO.ExtendRightColumn = True
        Me.ListTO.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListTO.Images.Add(CType(resources.GetObject("ListTO.Images"), System.Drawing.Image))
        Me.ListTO.Location = New System.Drawing.Point(14, 12)
        Me.ListTO.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.DottedCellBorder
        Me.ListTO.Name = "ListTO"
        Me.ListTO.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListTO.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListTO.PreviewInfo.ZoomFactor = 75.0R
        Me.ListTO.PrintInfo.PageSettings = CType(resources.GetObject("ListTO.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListTO.RowHeight = 15
        Me.ListTO.Size = New System.Drawing.Size(592, 212)
        Me.ListTO.TabIndex = 28
        Me.ListTO.Text = "C1TrueDBGrid1"
        Me.ListTO.PropBag = resources.GetString("ListTO.PropBag")
        '
        'Frato
        '
        Me.Frato.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frato.BackColor = System.Drawing.SystemColors.Control
        Me.Frato.Controls.Add(Me.lblTOEUR)
        Me.Frato.Controls.Add(Me.lblTOMain)
        Me.Frato.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frato.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Frato.Location = New System.Drawing.Point(325, 230)
        Me.Frato.Name = "Frato"
        Me.Frato.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frato.Size = New System.Drawing.Size(281, 65)
        Me.Frato.TabIndex = 9
        Me.Frato.TabStop = False
        Me.Frato.Text = "Chiffre d'affaire total"
        '
        'lblTOEUR
        '
        Me.lblTOEUR.BackColor = System.Drawing.SystemColors.Control
        Me.lblTOEUR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTOEUR.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOEUR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTOEUR.Location = New System.Drawing.Point(24, 43)
        Me.lblTOEUR.Name = "lblTOEUR"
        Me.lblTOEUR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTOEUR.Size = New System.Drawing.Size(248, 18)
        Me.lblTOEUR.TabIndex = 11
        Me.lblTOEUR.Text = "Label1"
        Me.lblTOEUR.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTOMain
        '
        Me.lblTOMain.BackColor = System.Drawing.SystemColors.Control
        Me.lblTOMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTOMain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTOMain.Location = New System.Drawing.Point(24, 16)
        Me.lblTOMain.Name = "lblTOMain"
        Me.lblTOMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTOMain.Size = New System.Drawing.Size(248, 18)
        Me.lblTOMain.TabIndex = 10
        Me.lblTOMain.Text = "Label1"
        Me.lblTOMain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.ListSP)
        Me._SSTab1_TabPage1.Controls.Add(Me.Frasp)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(620, 309)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Tab 1"
        '
        'ListSP
        '
        Me.ListSP.AllowColMove = False
        Me.ListSP.AllowSort = False
        Me.ListSP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListSP.ExtendRightColumn = True
        Me.ListSP.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListSP.Images.Add(CType(resources.GetObject("ListSP.Images"), System.Drawing.Image))
        Me.ListSP.Location = New System.Drawing.Point(14, 12)
        Me.ListSP.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.DottedCellBorder
        Me.ListSP.Name = "ListSP"
        Me.ListSP.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListSP.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListSP.PreviewInfo.ZoomFactor = 75.0R
        Me.ListSP.PrintInfo.PageSettings = CType(resources.GetObject("ListSP.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListSP.RowHeight = 15
        Me.ListSP.Size = New System.Drawing.Size(592, 212)
        Me.ListSP.TabIndex = 27
        Me.ListSP.Text = "C1TrueDBGrid1"
        Me.ListSP.PropBag = resources.GetString("ListSP.PropBag")
        '
        'Frasp
        '
        Me.Frasp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frasp.BackColor = System.Drawing.SystemColors.Control
        Me.Frasp.Controls.Add(Me.lblSPEUR)
        Me.Frasp.Controls.Add(Me.lblSPMain)
        Me.Frasp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frasp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Frasp.Location = New System.Drawing.Point(337, 230)
        Me.Frasp.Name = "Frasp"
        Me.Frasp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frasp.Size = New System.Drawing.Size(269, 61)
        Me.Frasp.TabIndex = 6
        Me.Frasp.TabStop = False
        Me.Frasp.Text = "Total déjà réglé"
        '
        'lblSPEUR
        '
        Me.lblSPEUR.BackColor = System.Drawing.SystemColors.Control
        Me.lblSPEUR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSPEUR.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSPEUR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSPEUR.Location = New System.Drawing.Point(10, 40)
        Me.lblSPEUR.Name = "lblSPEUR"
        Me.lblSPEUR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSPEUR.Size = New System.Drawing.Size(256, 18)
        Me.lblSPEUR.TabIndex = 8
        Me.lblSPEUR.Text = "Label1"
        Me.lblSPEUR.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSPMain
        '
        Me.lblSPMain.BackColor = System.Drawing.SystemColors.Control
        Me.lblSPMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSPMain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSPMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSPMain.Location = New System.Drawing.Point(10, 15)
        Me.lblSPMain.Name = "lblSPMain"
        Me.lblSPMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSPMain.Size = New System.Drawing.Size(256, 18)
        Me.lblSPMain.TabIndex = 7
        Me.lblSPMain.Text = "Label1"
        Me.lblSPMain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.ListTerm)
        Me._SSTab1_TabPage2.Controls.Add(Me.fraTerm)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(620, 309)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "Tab 2"
        '
        'ListTerm
        '
        Me.ListTerm.AllowColMove = False
        Me.ListTerm.AllowSort = False
        Me.ListTerm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListTerm.ExtendRightColumn = True
        Me.ListTerm.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListTerm.Images.Add(CType(resources.GetObject("ListTerm.Images"), System.Drawing.Image))
        Me.ListTerm.Location = New System.Drawing.Point(14, 12)
        Me.ListTerm.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.DottedCellBorder
        Me.ListTerm.Name = "ListTerm"
        Me.ListTerm.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListTerm.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListTerm.PreviewInfo.ZoomFactor = 75.0R
        Me.ListTerm.PrintInfo.PageSettings = CType(resources.GetObject("ListTerm.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListTerm.RowHeight = 15
        Me.ListTerm.Size = New System.Drawing.Size(592, 212)
        Me.ListTerm.TabIndex = 26
        Me.ListTerm.Text = "C1TrueDBGrid1"
        Me.ListTerm.PropBag = resources.GetString("ListTerm.PropBag")
        '
        'fraTerm
        '
        Me.fraTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraTerm.BackColor = System.Drawing.SystemColors.Control
        Me.fraTerm.Controls.Add(Me.lblTerm)
        Me.fraTerm.Controls.Add(Me.lblTermEuro)
        Me.fraTerm.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTerm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fraTerm.Location = New System.Drawing.Point(337, 230)
        Me.fraTerm.Name = "fraTerm"
        Me.fraTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTerm.Size = New System.Drawing.Size(269, 61)
        Me.fraTerm.TabIndex = 3
        Me.fraTerm.TabStop = False
        Me.fraTerm.Text = "Total déjà réglé"
        '
        'lblTerm
        '
        Me.lblTerm.BackColor = System.Drawing.SystemColors.Control
        Me.lblTerm.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTerm.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTerm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTerm.Location = New System.Drawing.Point(11, 15)
        Me.lblTerm.Name = "lblTerm"
        Me.lblTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTerm.Size = New System.Drawing.Size(255, 18)
        Me.lblTerm.TabIndex = 5
        Me.lblTerm.Text = "Label1"
        Me.lblTerm.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTermEuro
        '
        Me.lblTermEuro.BackColor = System.Drawing.SystemColors.Control
        Me.lblTermEuro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTermEuro.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTermEuro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTermEuro.Location = New System.Drawing.Point(11, 40)
        Me.lblTermEuro.Name = "lblTermEuro"
        Me.lblTermEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTermEuro.Size = New System.Drawing.Size(255, 18)
        Me.lblTermEuro.TabIndex = 4
        Me.lblTermEuro.Text = "Label1"
        Me.lblTermEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab1_TabPage3
        '
        Me._SSTab1_TabPage3.Controls.Add(Me.TableLayoutPanel1)
        Me._SSTab1_TabPage3.Controls.Add(Me.ListDI)
        Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Size = New System.Drawing.Size(620, 309)
        Me._SSTab1_TabPage3.TabIndex = 3
        Me._SSTab1_TabPage3.Text = "Tab 3"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.fraCADiscount, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.fraDiscount, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(14, 216)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(603, 81)
        Me.TableLayoutPanel1.TabIndex = 18
        '
        'fraCADiscount
        '
        Me.fraCADiscount.BackColor = System.Drawing.SystemColors.Control
        Me.fraCADiscount.Controls.Add(Me.lblCADiscountEuro)
        Me.fraCADiscount.Controls.Add(Me.lblCADiscount)
        Me.fraCADiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraCADiscount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCADiscount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fraCADiscount.Location = New System.Drawing.Point(3, 3)
        Me.fraCADiscount.Name = "fraCADiscount"
        Me.fraCADiscount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCADiscount.Size = New System.Drawing.Size(295, 75)
        Me.fraCADiscount.TabIndex = 24
        Me.fraCADiscount.TabStop = False
        Me.fraCADiscount.Text = "Chiffre d'affaire total"
        '
        'lblCADiscountEuro
        '
        Me.lblCADiscountEuro.BackColor = System.Drawing.SystemColors.Control
        Me.lblCADiscountEuro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCADiscountEuro.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCADiscountEuro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCADiscountEuro.Location = New System.Drawing.Point(16, 53)
        Me.lblCADiscountEuro.Name = "lblCADiscountEuro"
        Me.lblCADiscountEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCADiscountEuro.Size = New System.Drawing.Size(269, 18)
        Me.lblCADiscountEuro.TabIndex = 26
        Me.lblCADiscountEuro.Text = "Label1"
        Me.lblCADiscountEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCADiscount
        '
        Me.lblCADiscount.BackColor = System.Drawing.SystemColors.Control
        Me.lblCADiscount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCADiscount.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCADiscount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCADiscount.Location = New System.Drawing.Point(16, 24)
        Me.lblCADiscount.Name = "lblCADiscount"
        Me.lblCADiscount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCADiscount.Size = New System.Drawing.Size(269, 18)
        Me.lblCADiscount.TabIndex = 25
        Me.lblCADiscount.Text = "Label1"
        Me.lblCADiscount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraDiscount
        '
        Me.fraDiscount.BackColor = System.Drawing.SystemColors.Control
        Me.fraDiscount.Controls.Add(Me.lblDiscountInv)
        Me.fraDiscount.Controls.Add(Me.lblDiscountInvV)
        Me.fraDiscount.Controls.Add(Me.lblDiscount)
        Me.fraDiscount.Dock = System.Windows.Forms.DockStyle.Fill
        Me.fraDiscount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDiscount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fraDiscount.Location = New System.Drawing.Point(304, 3)
        Me.fraDiscount.Name = "fraDiscount"
        Me.fraDiscount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDiscount.Size = New System.Drawing.Size(296, 75)
        Me.fraDiscount.TabIndex = 19
        Me.fraDiscount.TabStop = False
        Me.fraDiscount.Text = "Chiffre d'affaire total"
        '
        'lblDiscountInv
        '
        Me.lblDiscountInv.AutoSize = True
        Me.lblDiscountInv.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiscountInv.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDiscountInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiscountInv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiscountInv.Location = New System.Drawing.Point(20, 53)
        Me.lblDiscountInv.Name = "lblDiscountInv"
        Me.lblDiscountInv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDiscountInv.Size = New System.Drawing.Size(50, 16)
        Me.lblDiscountInv.TabIndex = 23
        Me.lblDiscountInv.Text = "Label1"
        '
        'lblDiscountInvV
        '
        Me.lblDiscountInvV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiscountInvV.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiscountInvV.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDiscountInvV.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiscountInvV.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiscountInvV.Location = New System.Drawing.Point(130, 53)
        Me.lblDiscountInvV.Name = "lblDiscountInvV"
        Me.lblDiscountInvV.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDiscountInvV.Size = New System.Drawing.Size(160, 18)
        Me.lblDiscountInvV.TabIndex = 22
        Me.lblDiscountInvV.Text = "Label1"
        Me.lblDiscountInvV.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDiscount
        '
        Me.lblDiscount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDiscount.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiscount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDiscount.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiscount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiscount.Location = New System.Drawing.Point(130, 24)
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDiscount.Size = New System.Drawing.Size(160, 18)
        Me.lblDiscount.TabIndex = 20
        Me.lblDiscount.Text = "Label1"
        Me.lblDiscount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ListDI
        '
        Me.ListDI.AllowColMove = False
        Me.ListDI.AllowSort = False
        Me.ListDI.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListDI.ExtendRightColumn = True
        Me.ListDI.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListDI.Images.Add(CType(resources.GetObject("ListDI.Images"), System.Drawing.Image))
        Me.ListDI.Location = New System.Drawing.Point(14, 12)
        Me.ListDI.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.DottedCellBorder
        Me.ListDI.Name = "ListDI"
        Me.ListDI.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListDI.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListDI.PreviewInfo.ZoomFactor = 75.0R
        Me.ListDI.PrintInfo.PageSettings = CType(resources.GetObject("ListDI.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListDI.RowHeight = 15
        Me.ListDI.Size = New System.Drawing.Size(600, 198)
        Me.ListDI.TabIndex = 29
        Me.ListDI.Text = "C1TrueDBGrid1"
        Me.ListDI.PropBag = resources.GetString("ListDI.PropBag")
        '
        'mdiBlockContract
        '
        Me.AcceptButton = Me.cmdFac
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(647, 443)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdFac)
        Me.Controls.Add(Me.fraFac)
        Me.Controls.Add(Me.SSTab1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Name = "mdiBlockContract"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiBlockContract"
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFac.ResumeLayout(False)
        Me.fraFac.PerformLayout()
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.ListTO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frato.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.ListSP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frasp.ResumeLayout(False)
        Me._SSTab1_TabPage2.ResumeLayout(False)
        CType(Me.ListTerm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTerm.ResumeLayout(False)
        Me._SSTab1_TabPage3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.fraCADiscount.ResumeLayout(False)
        Me.fraDiscount.ResumeLayout(False)
        Me.fraDiscount.PerformLayout()
        CType(Me.ListDI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
