Partial Class mdiCommContract
#Region "Windows Form Designer generated code "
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
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdFac As System.Windows.Forms.Button
	Public WithEvents lblFac As System.Windows.Forms.Label
	Public WithEvents fraFac As System.Windows.Forms.GroupBox
	Public WithEvents picControl As System.Windows.Forms.PictureBox
	Public WithEvents lblTOEUR As System.Windows.Forms.Label
	Public WithEvents lblTOMain As System.Windows.Forms.Label
	Public WithEvents Frato As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents lblSPMain As System.Windows.Forms.Label
	Public WithEvents lblSPEUR As System.Windows.Forms.Label
	Public WithEvents Frasp As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents lblTermEuro As System.Windows.Forms.Label
	Public WithEvents lblTerm As System.Windows.Forms.Label
	Public WithEvents fraTerm As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents mskCA As GXNumeric.GNumeric
	Public WithEvents mskMoreCom As GXNumeric.GNumeric
	Public WithEvents mskMore As GXNumeric.GNumeric
	Public WithEvents lblMAlreadyEuro As System.Windows.Forms.Label
	Public WithEvents lblTotalMComEuro As System.Windows.Forms.Label
	Public WithEvents lblMAlready As System.Windows.Forms.Label
	Public WithEvents lblTotalMCom As System.Windows.Forms.Label
	Public WithEvents lblCACom As System.Windows.Forms.Label
	Public WithEvents fraMoreCom As System.Windows.Forms.GroupBox
	Public WithEvents mskMonthCom As GXNumeric.GNumeric
	Public WithEvents mskMonth As GXNumeric.GNumeric
	Public WithEvents lblAlreadyEuro As System.Windows.Forms.Label
	Public WithEvents lblTotalComEuro As System.Windows.Forms.Label
	Public WithEvents lblValidate As System.Windows.Forms.Label
	Public WithEvents lblTotalCom As System.Windows.Forms.Label
	Public WithEvents fraMonthCom As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Friend WithEvents ListTO As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents ListSP As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents ListTerm As C1.Win.C1TrueDBGrid.C1TrueDBGrid

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiCommContract))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdClose = New System.Windows.Forms.Button()
		Me.cmdFac = New System.Windows.Forms.Button()
		Me.fraFac = New System.Windows.Forms.GroupBox()
		Me.lblFac = New System.Windows.Forms.Label()
		Me.picControl = New System.Windows.Forms.PictureBox()
		Me.SSTab1 = New System.Windows.Forms.TabControl()
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
		Me.ListTO = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
		Me.Frato = New System.Windows.Forms.GroupBox()
		Me.lblTOEUR = New System.Windows.Forms.Label()
		Me.lblTOMain = New System.Windows.Forms.Label()
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
		Me.ListSP = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
		Me.Frasp = New System.Windows.Forms.GroupBox()
		Me.lblSPMain = New System.Windows.Forms.Label()
		Me.lblSPEUR = New System.Windows.Forms.Label()
		Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
		Me.ListTerm = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
		Me.fraTerm = New System.Windows.Forms.GroupBox()
		Me.lblTermEuro = New System.Windows.Forms.Label()
		Me.lblTerm = New System.Windows.Forms.Label()
		Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
		Me.fraMoreCom = New System.Windows.Forms.GroupBox()
		Me.mskCA = New GXNumeric.GNumeric()
		Me.mskMoreCom = New GXNumeric.GNumeric()
		Me.mskMore = New GXNumeric.GNumeric()
		Me.lblMAlreadyEuro = New System.Windows.Forms.Label()
		Me.lblTotalMComEuro = New System.Windows.Forms.Label()
		Me.lblMAlready = New System.Windows.Forms.Label()
		Me.lblTotalMCom = New System.Windows.Forms.Label()
		Me.lblCACom = New System.Windows.Forms.Label()
		Me.fraMonthCom = New System.Windows.Forms.GroupBox()
		Me.mskMonthCom = New GXNumeric.GNumeric()
		Me.mskMonth = New GXNumeric.GNumeric()
		Me.lblAlreadyEuro = New System.Windows.Forms.Label()
		Me.lblTotalComEuro = New System.Windows.Forms.Label()
		Me.lblValidate = New System.Windows.Forms.Label()
		Me.lblTotalCom = New System.Windows.Forms.Label()
		Me.fraFac.SuspendLayout()
		CType(Me.picControl, System.ComponentModel.ISupportInitialize).BeginInit()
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
		Me.fraMoreCom.SuspendLayout()
		CType(Me.mskCA, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskMoreCom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskMore, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraMonthCom.SuspendLayout()
		CType(Me.mskMonthCom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskMonth, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdClose
		'
		Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(563, 405)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(80, 27)
		Me.cmdClose.TabIndex = 24
		Me.cmdClose.Text = "&Fermer"
		Me.cmdClose.UseVisualStyleBackColor = True
		'
		'cmdFac
		'
		Me.cmdFac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdFac.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFac.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFac.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFac.Location = New System.Drawing.Point(450, 405)
		Me.cmdFac.Name = "cmdFac"
		Me.cmdFac.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFac.Size = New System.Drawing.Size(107, 27)
		Me.cmdFac.TabIndex = 22
		Me.cmdFac.Text = "&Facturer"
		Me.cmdFac.UseVisualStyleBackColor = True
		'
		'fraFac
		'
		Me.fraFac.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraFac.BackColor = System.Drawing.SystemColors.Control
		Me.fraFac.Controls.Add(Me.lblFac)
		Me.fraFac.Controls.Add(Me.picControl)
		Me.fraFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraFac.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraFac.Location = New System.Drawing.Point(9, 0)
		Me.fraFac.Name = "fraFac"
		Me.fraFac.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraFac.Size = New System.Drawing.Size(634, 56)
		Me.fraFac.TabIndex = 1
		Me.fraFac.TabStop = False
		Me.fraFac.Text = "Chiffre d'affaire total"
		'
		'lblFac
		'
		Me.lblFac.AutoSize = True
		Me.lblFac.BackColor = System.Drawing.SystemColors.Control
		Me.lblFac.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFac.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.lblFac.Location = New System.Drawing.Point(264, 20)
		Me.lblFac.Name = "lblFac"
		Me.lblFac.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFac.Size = New System.Drawing.Size(50, 16)
		Me.lblFac.TabIndex = 2
		Me.lblFac.Text = "Label1"
		Me.lblFac.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'picControl
		'
		Me.picControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picControl.Cursor = System.Windows.Forms.Cursors.Default
		Me.picControl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picControl.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picControl.Image = CType(resources.GetObject("picControl.Image"), System.Drawing.Image)
		Me.picControl.Location = New System.Drawing.Point(595, 17)
		Me.picControl.Name = "picControl"
		Me.picControl.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picControl.Size = New System.Drawing.Size(32, 32)
		Me.picControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picControl.TabIndex = 0
		Me.picControl.TabStop = False
		'
		'SSTab1
		'
		Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
		Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(9, 63)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(634, 335)
		Me.SSTab1.TabIndex = 3
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.ListTO)
		Me._SSTab1_TabPage0.Controls.Add(Me.Frato)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(626, 309)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "Tab 0"
		'
		'ListTO
		'
		Me.ListTO.AllowColMove = False
		Me.ListTO.AllowSort = False
		Me.ListTO.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListTO.ExtendRightColumn = True
		Me.ListTO.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListTO.Images.Add(CType(resources.GetObject("ListTO.Images"), System.Drawing.Image))
		Me.ListTO.Location = New System.Drawing.Point(17, 12)
		Me.ListTO.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.ListTO.Name = "ListTO"
		Me.ListTO.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListTO.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListTO.PreviewInfo.ZoomFactor = 75.0R
		Me.ListTO.PrintInfo.PageSettings = CType(resources.GetObject("ListTO.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListTO.RowHeight = 15
		Me.ListTO.Size = New System.Drawing.Size(592, 212)
		Me.ListTO.TabIndex = 29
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
		Me.Frato.ForeColor = System.Drawing.Color.FromArgb(0, 128, 0)
		Me.Frato.Location = New System.Drawing.Point(328, 230)
		Me.Frato.Name = "Frato"
		Me.Frato.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frato.Size = New System.Drawing.Size(281, 67)
		Me.Frato.TabIndex = 5
		Me.Frato.TabStop = False
		Me.Frato.Text = "Chiffre d'affaire total"
		'
		'lblTOEUR
		'
		Me.lblTOEUR.BackColor = System.Drawing.SystemColors.Control
		Me.lblTOEUR.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTOEUR.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTOEUR.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTOEUR.Location = New System.Drawing.Point(44, 41)
		Me.lblTOEUR.Name = "lblTOEUR"
		Me.lblTOEUR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTOEUR.Size = New System.Drawing.Size(228, 18)
		Me.lblTOEUR.TabIndex = 7
		Me.lblTOEUR.Text = "Label1"
		Me.lblTOEUR.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTOMain
		'
		Me.lblTOMain.BackColor = System.Drawing.SystemColors.Control
		Me.lblTOMain.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTOMain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTOMain.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTOMain.Location = New System.Drawing.Point(20, 16)
		Me.lblTOMain.Name = "lblTOMain"
		Me.lblTOMain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTOMain.Size = New System.Drawing.Size(252, 18)
		Me.lblTOMain.TabIndex = 6
		Me.lblTOMain.Text = "lblTOMain"
		Me.lblTOMain.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me.ListSP)
		Me._SSTab1_TabPage1.Controls.Add(Me.Frasp)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(626, 309)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Tab 1"
		'
		'ListSP
		'
		Me.ListSP.AllowColMove = False
		Me.ListSP.AllowSort = False
		Me.ListSP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListSP.ExtendRightColumn = True
		Me.ListSP.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListSP.Images.Add(CType(resources.GetObject("ListSP.Images"), System.Drawing.Image))
		Me.ListSP.Location = New System.Drawing.Point(17, 12)
		Me.ListSP.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.ListSP.Name = "ListSP"
		Me.ListSP.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListSP.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListSP.PreviewInfo.ZoomFactor = 75.0R
		Me.ListSP.PrintInfo.PageSettings = CType(resources.GetObject("ListSP.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListSP.RowHeight = 15
		Me.ListSP.Size = New System.Drawing.Size(592, 212)
		Me.ListSP.TabIndex = 28
		Me.ListSP.Text = "C1TrueDBGrid1"
		Me.ListSP.PropBag = resources.GetString("ListSP.PropBag")
		'
		'Frasp
		'
		Me.Frasp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Frasp.BackColor = System.Drawing.SystemColors.Control
		Me.Frasp.Controls.Add(Me.lblSPMain)
		Me.Frasp.Controls.Add(Me.lblSPEUR)
		Me.Frasp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frasp.ForeColor = System.Drawing.Color.FromArgb(0, 128, 0)
		Me.Frasp.Location = New System.Drawing.Point(340, 230)
		Me.Frasp.Name = "Frasp"
		Me.Frasp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frasp.Size = New System.Drawing.Size(269, 61)
		Me.Frasp.TabIndex = 9
		Me.Frasp.TabStop = False
		Me.Frasp.Text = "Total déjà réglé"
		'
		'lblSPMain
		'
		Me.lblSPMain.BackColor = System.Drawing.SystemColors.Control
		Me.lblSPMain.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSPMain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSPMain.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSPMain.Location = New System.Drawing.Point(80, 15)
		Me.lblSPMain.Name = "lblSPMain"
		Me.lblSPMain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSPMain.Size = New System.Drawing.Size(186, 18)
		Me.lblSPMain.TabIndex = 10
		Me.lblSPMain.Text = "Label1"
		Me.lblSPMain.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblSPEUR
		'
		Me.lblSPEUR.BackColor = System.Drawing.SystemColors.Control
		Me.lblSPEUR.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSPEUR.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSPEUR.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSPEUR.Location = New System.Drawing.Point(80, 40)
		Me.lblSPEUR.Name = "lblSPEUR"
		Me.lblSPEUR.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSPEUR.Size = New System.Drawing.Size(186, 18)
		Me.lblSPEUR.TabIndex = 11
		Me.lblSPEUR.Text = "Label1"
		Me.lblSPEUR.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_SSTab1_TabPage2
		'
		Me._SSTab1_TabPage2.Controls.Add(Me.ListTerm)
		Me._SSTab1_TabPage2.Controls.Add(Me.fraTerm)
		Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
		Me._SSTab1_TabPage2.Size = New System.Drawing.Size(626, 309)
		Me._SSTab1_TabPage2.TabIndex = 2
		Me._SSTab1_TabPage2.Text = "Tab 2"
		'
		'ListTerm
		'
		Me.ListTerm.AllowColMove = False
		Me.ListTerm.AllowSort = False
		Me.ListTerm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListTerm.ExtendRightColumn = True
		Me.ListTerm.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListTerm.Images.Add(CType(resources.GetObject("ListTerm.Images"), System.Drawing.Image))
		Me.ListTerm.Location = New System.Drawing.Point(17, 12)
		Me.ListTerm.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.ListTerm.Name = "ListTerm"
		Me.ListTerm.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListTerm.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListTerm.PreviewInfo.ZoomFactor = 75.0R
		Me.ListTerm.PrintInfo.PageSettings = CType(resources.GetObject("ListTerm.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListTerm.RowHeight = 15
		Me.ListTerm.Size = New System.Drawing.Size(592, 212)
		Me.ListTerm.TabIndex = 27
		Me.ListTerm.Text = "C1TrueDBGrid1"
		Me.ListTerm.PropBag = resources.GetString("ListTerm.PropBag")
		'
		'fraTerm
		'
		Me.fraTerm.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraTerm.BackColor = System.Drawing.SystemColors.Control
		Me.fraTerm.Controls.Add(Me.lblTermEuro)
		Me.fraTerm.Controls.Add(Me.lblTerm)
		Me.fraTerm.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTerm.ForeColor = System.Drawing.Color.FromArgb(0, 128, 0)
		Me.fraTerm.Location = New System.Drawing.Point(340, 230)
		Me.fraTerm.Name = "fraTerm"
		Me.fraTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTerm.Size = New System.Drawing.Size(269, 61)
		Me.fraTerm.TabIndex = 13
		Me.fraTerm.TabStop = False
		Me.fraTerm.Text = "Total déjà réglé"
		'
		'lblTermEuro
		'
		Me.lblTermEuro.BackColor = System.Drawing.SystemColors.Control
		Me.lblTermEuro.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTermEuro.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTermEuro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTermEuro.Location = New System.Drawing.Point(70, 40)
		Me.lblTermEuro.Name = "lblTermEuro"
		Me.lblTermEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTermEuro.Size = New System.Drawing.Size(190, 18)
		Me.lblTermEuro.TabIndex = 15
		Me.lblTermEuro.Text = "Label1"
		Me.lblTermEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTerm
		'
		Me.lblTerm.BackColor = System.Drawing.SystemColors.Control
		Me.lblTerm.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTerm.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTerm.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTerm.Location = New System.Drawing.Point(70, 15)
		Me.lblTerm.Name = "lblTerm"
		Me.lblTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTerm.Size = New System.Drawing.Size(190, 18)
		Me.lblTerm.TabIndex = 14
		Me.lblTerm.Text = "Label1"
		Me.lblTerm.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'_SSTab1_TabPage3
		'
		Me._SSTab1_TabPage3.Controls.Add(Me.fraMoreCom)
		Me._SSTab1_TabPage3.Controls.Add(Me.fraMonthCom)
		Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
		Me._SSTab1_TabPage3.Size = New System.Drawing.Size(626, 309)
		Me._SSTab1_TabPage3.TabIndex = 3
		Me._SSTab1_TabPage3.Text = "Tab 3"
		'
		'fraMoreCom
		'
		Me.fraMoreCom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraMoreCom.BackColor = System.Drawing.SystemColors.Control
		Me.fraMoreCom.Controls.Add(Me.mskCA)
		Me.fraMoreCom.Controls.Add(Me.mskMoreCom)
		Me.fraMoreCom.Controls.Add(Me.mskMore)
		Me.fraMoreCom.Controls.Add(Me.lblMAlreadyEuro)
		Me.fraMoreCom.Controls.Add(Me.lblTotalMComEuro)
		Me.fraMoreCom.Controls.Add(Me.lblMAlready)
		Me.fraMoreCom.Controls.Add(Me.lblTotalMCom)
		Me.fraMoreCom.Controls.Add(Me.lblCACom)
		Me.fraMoreCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraMoreCom.ForeColor = System.Drawing.Color.Black
		Me.fraMoreCom.Location = New System.Drawing.Point(19, 16)
		Me.fraMoreCom.Name = "fraMoreCom"
		Me.fraMoreCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMoreCom.Size = New System.Drawing.Size(589, 136)
		Me.fraMoreCom.TabIndex = 16
		Me.fraMoreCom.TabStop = False
		Me.fraMoreCom.Text = "Commission complémentaire"
		'
		'mskCA
		'
		Me.mskCA.BackColor = System.Drawing.SystemColors.Window
		Me.mskCA.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskCA.FontSize = CType(10, Short)
		Me.mskCA.GAllowEmpty = False
		Me.mskCA.GEnabled = False
		Me.mskCA.Location = New System.Drawing.Point(204, 33)
		Me.mskCA.Name = "mskCA"
		Me.mskCA.Negative = False
		Me.mskCA.Size = New System.Drawing.Size(211, 23)
		Me.mskCA.TabIndex = 30
		Me.mskCA.ViewFormat = ""
		'
		'mskMoreCom
		'
		Me.mskMoreCom.BackColor = System.Drawing.SystemColors.Window
		Me.mskMoreCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskMoreCom.FontSize = CType(10, Short)
		Me.mskMoreCom.GAllowEmpty = False
		Me.mskMoreCom.GEnabled = False
		Me.mskMoreCom.Location = New System.Drawing.Point(204, 66)
		Me.mskMoreCom.Name = "mskMoreCom"
		Me.mskMoreCom.Negative = False
		Me.mskMoreCom.Size = New System.Drawing.Size(211, 23)
		Me.mskMoreCom.TabIndex = 31
		Me.mskMoreCom.ViewFormat = ""
		'
		'mskMore
		'
		Me.mskMore.BackColor = System.Drawing.SystemColors.Window
		Me.mskMore.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskMore.FontSize = CType(10, Short)
		Me.mskMore.GAllowEmpty = False
		Me.mskMore.GEnabled = False
		Me.mskMore.Location = New System.Drawing.Point(204, 99)
		Me.mskMore.Name = "mskMore"
		Me.mskMore.Negative = False
		Me.mskMore.Size = New System.Drawing.Size(211, 23)
		Me.mskMore.TabIndex = 32
		Me.mskMore.ViewFormat = ""
		'
		'lblMAlreadyEuro
		'
		Me.lblMAlreadyEuro.BackColor = System.Drawing.SystemColors.Control
		Me.lblMAlreadyEuro.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMAlreadyEuro.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMAlreadyEuro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMAlreadyEuro.Location = New System.Drawing.Point(429, 99)
		Me.lblMAlreadyEuro.Name = "lblMAlreadyEuro"
		Me.lblMAlreadyEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMAlreadyEuro.Size = New System.Drawing.Size(151, 16)
		Me.lblMAlreadyEuro.TabIndex = 27
		Me.lblMAlreadyEuro.Text = "(Eur)"
		Me.lblMAlreadyEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTotalMComEuro
		'
		Me.lblTotalMComEuro.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotalMComEuro.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTotalMComEuro.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotalMComEuro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotalMComEuro.Location = New System.Drawing.Point(429, 66)
		Me.lblTotalMComEuro.Name = "lblTotalMComEuro"
		Me.lblTotalMComEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTotalMComEuro.Size = New System.Drawing.Size(151, 16)
		Me.lblTotalMComEuro.TabIndex = 26
		Me.lblTotalMComEuro.Text = "(Eur)"
		Me.lblTotalMComEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblMAlready
		'
		Me.lblMAlready.AutoSize = True
		Me.lblMAlready.BackColor = System.Drawing.SystemColors.Control
		Me.lblMAlready.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMAlready.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMAlready.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMAlready.Location = New System.Drawing.Point(18, 99)
		Me.lblMAlready.Name = "lblMAlready"
		Me.lblMAlready.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMAlready.Size = New System.Drawing.Size(102, 16)
		Me.lblMAlready.TabIndex = 19
		Me.lblMAlready.Text = "Déjà appliquée :"
		'
		'lblTotalMCom
		'
		Me.lblTotalMCom.AutoSize = True
		Me.lblTotalMCom.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotalMCom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTotalMCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotalMCom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotalMCom.Location = New System.Drawing.Point(18, 66)
		Me.lblTotalMCom.Name = "lblTotalMCom"
		Me.lblTotalMCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTotalMCom.Size = New System.Drawing.Size(117, 16)
		Me.lblTotalMCom.TabIndex = 18
		Me.lblTotalMCom.Text = "Total commission :"
		'
		'lblCACom
		'
		Me.lblCACom.AutoSize = True
		Me.lblCACom.BackColor = System.Drawing.SystemColors.Control
		Me.lblCACom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCACom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCACom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCACom.Location = New System.Drawing.Point(18, 33)
		Me.lblCACom.Name = "lblCACom"
		Me.lblCACom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCACom.Size = New System.Drawing.Size(123, 16)
		Me.lblCACom.TabIndex = 17
		Me.lblCACom.Text = "C.A. / Commission :"
		'
		'fraMonthCom
		'
		Me.fraMonthCom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraMonthCom.BackColor = System.Drawing.SystemColors.Control
		Me.fraMonthCom.Controls.Add(Me.mskMonthCom)
		Me.fraMonthCom.Controls.Add(Me.mskMonth)
		Me.fraMonthCom.Controls.Add(Me.lblAlreadyEuro)
		Me.fraMonthCom.Controls.Add(Me.lblTotalComEuro)
		Me.fraMonthCom.Controls.Add(Me.lblValidate)
		Me.fraMonthCom.Controls.Add(Me.lblTotalCom)
		Me.fraMonthCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraMonthCom.ForeColor = System.Drawing.Color.Black
		Me.fraMonthCom.Location = New System.Drawing.Point(19, 158)
		Me.fraMonthCom.Name = "fraMonthCom"
		Me.fraMonthCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraMonthCom.Size = New System.Drawing.Size(589, 118)
		Me.fraMonthCom.TabIndex = 25
		Me.fraMonthCom.TabStop = False
		Me.fraMonthCom.Text = "Commission mensuelle"
		'
		'mskMonthCom
		'
		Me.mskMonthCom.BackColor = System.Drawing.SystemColors.Window
		Me.mskMonthCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskMonthCom.FontSize = CType(10, Short)
		Me.mskMonthCom.GAllowEmpty = False
		Me.mskMonthCom.GEnabled = False
		Me.mskMonthCom.Location = New System.Drawing.Point(204, 36)
		Me.mskMonthCom.Name = "mskMonthCom"
		Me.mskMonthCom.Negative = False
		Me.mskMonthCom.Size = New System.Drawing.Size(211, 23)
		Me.mskMonthCom.TabIndex = 33
		Me.mskMonthCom.ViewFormat = ""
		'
		'mskMonth
		'
		Me.mskMonth.BackColor = System.Drawing.SystemColors.Window
		Me.mskMonth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskMonth.FontSize = CType(10, Short)
		Me.mskMonth.GAllowEmpty = False
		Me.mskMonth.GEnabled = False
		Me.mskMonth.Location = New System.Drawing.Point(204, 72)
		Me.mskMonth.Name = "mskMonth"
		Me.mskMonth.Negative = False
		Me.mskMonth.Size = New System.Drawing.Size(211, 23)
		Me.mskMonth.TabIndex = 34
		Me.mskMonth.ViewFormat = ""
		'
		'lblAlreadyEuro
		'
		Me.lblAlreadyEuro.BackColor = System.Drawing.SystemColors.Control
		Me.lblAlreadyEuro.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAlreadyEuro.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAlreadyEuro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAlreadyEuro.Location = New System.Drawing.Point(427, 78)
		Me.lblAlreadyEuro.Name = "lblAlreadyEuro"
		Me.lblAlreadyEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAlreadyEuro.Size = New System.Drawing.Size(153, 16)
		Me.lblAlreadyEuro.TabIndex = 29
		Me.lblAlreadyEuro.Text = "(Eur)"
		Me.lblAlreadyEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTotalComEuro
		'
		Me.lblTotalComEuro.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotalComEuro.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTotalComEuro.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotalComEuro.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotalComEuro.Location = New System.Drawing.Point(427, 44)
		Me.lblTotalComEuro.Name = "lblTotalComEuro"
		Me.lblTotalComEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTotalComEuro.Size = New System.Drawing.Size(153, 16)
		Me.lblTotalComEuro.TabIndex = 28
		Me.lblTotalComEuro.Text = "(Eur)"
		Me.lblTotalComEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblValidate
		'
		Me.lblValidate.AutoSize = True
		Me.lblValidate.BackColor = System.Drawing.SystemColors.Control
		Me.lblValidate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblValidate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblValidate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblValidate.Location = New System.Drawing.Point(18, 77)
		Me.lblValidate.Name = "lblValidate"
		Me.lblValidate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblValidate.Size = New System.Drawing.Size(170, 16)
		Me.lblValidate.TabIndex = 21
		Me.lblValidate.Text = "Déjà présentée sur facture :"
		'
		'lblTotalCom
		'
		Me.lblTotalCom.AutoSize = True
		Me.lblTotalCom.BackColor = System.Drawing.SystemColors.Control
		Me.lblTotalCom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTotalCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTotalCom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTotalCom.Location = New System.Drawing.Point(18, 42)
		Me.lblTotalCom.Name = "lblTotalCom"
		Me.lblTotalCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTotalCom.Size = New System.Drawing.Size(117, 16)
		Me.lblTotalCom.TabIndex = 20
		Me.lblTotalCom.Text = "Total commission :"
		'
		'mdiCommContract
		'
		Me.AcceptButton = Me.cmdFac
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdClose
		Me.ClientSize = New System.Drawing.Size(653, 442)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.cmdFac)
		Me.Controls.Add(Me.fraFac)
		Me.Controls.Add(Me.SSTab1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Name = "mdiCommContract"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "mdiCommContract"
		Me.fraFac.ResumeLayout(False)
		Me.fraFac.PerformLayout()
		CType(Me.picControl, System.ComponentModel.ISupportInitialize).EndInit()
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
		Me.fraMoreCom.ResumeLayout(False)
		Me.fraMoreCom.PerformLayout()
		CType(Me.mskCA, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskMoreCom, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskMore, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraMonthCom.ResumeLayout(False)
		Me.fraMonthCom.PerformLayout()
		CType(Me.mskMonthCom, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskMonth, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
