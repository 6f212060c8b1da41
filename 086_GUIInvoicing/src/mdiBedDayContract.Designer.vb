<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiBedDayContract
#Region "Windows Form Designer generated code "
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
    Public WithEvents picControl As System.Windows.Forms.PictureBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdFac As System.Windows.Forms.Button
    Public WithEvents lblFac As System.Windows.Forms.Label
    Public WithEvents fraFac As System.Windows.Forms.GroupBox
    Public WithEvents lblTOEURD As System.Windows.Forms.Label
    Public WithEvents lblTOMainD As System.Windows.Forms.Label
    Public WithEvents FratoD As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents lblTOEUR As System.Windows.Forms.Label
    Public WithEvents lblTOMain As System.Windows.Forms.Label
    Public WithEvents Frato As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblSPEUR As System.Windows.Forms.Label
    Public WithEvents lblSPMain As System.Windows.Forms.Label
    Public WithEvents Frasp As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents lblTerm As System.Windows.Forms.Label
    Public WithEvents lblTermEuro As System.Windows.Forms.Label
    Public WithEvents fraTerm As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Friend WithEvents ListSP As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ListTerm As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ListTO As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents ListTOD As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiBedDayContract))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picControl = New System.Windows.Forms.PictureBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdFac = New System.Windows.Forms.Button
        Me.fraFac = New System.Windows.Forms.GroupBox
        Me.lblFac = New System.Windows.Forms.Label
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.ListTOD = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.FratoD = New System.Windows.Forms.GroupBox
        Me.lblTOEURD = New System.Windows.Forms.Label
        Me.lblTOMainD = New System.Windows.Forms.Label
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.ListTO = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.Frato = New System.Windows.Forms.GroupBox
        Me.lblTOEUR = New System.Windows.Forms.Label
        Me.lblTOMain = New System.Windows.Forms.Label
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
        Me.ListSP = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.Frasp = New System.Windows.Forms.GroupBox
        Me.lblSPEUR = New System.Windows.Forms.Label
        Me.lblSPMain = New System.Windows.Forms.Label
        Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage
        Me.ListTerm = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.fraTerm = New System.Windows.Forms.GroupBox
        Me.lblTerm = New System.Windows.Forms.Label
        Me.lblTermEuro = New System.Windows.Forms.Label
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFac.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        CType(Me.ListTOD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FratoD.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        CType(Me.ListTO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frato.SuspendLayout()
        Me._SSTab1_TabPage2.SuspendLayout()
        CType(Me.ListSP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frasp.SuspendLayout()
        Me._SSTab1_TabPage3.SuspendLayout()
        CType(Me.ListTerm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTerm.SuspendLayout()
        Me.SuspendLayout()
        '
        'picControl
        '
        Me.picControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.picControl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picControl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picControl.Image = CType(resources.GetObject("picControl.Image"), System.Drawing.Image)
        Me.picControl.Location = New System.Drawing.Point(585, 16)
        Me.picControl.Name = "picControl"
        Me.picControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picControl.Size = New System.Drawing.Size(32, 32)
        Me.picControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picControl.TabIndex = 22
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
        Me.cmdClose.Location = New System.Drawing.Point(556, 411)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(80, 27)
        Me.cmdClose.TabIndex = 4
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
        Me.cmdFac.Location = New System.Drawing.Point(443, 411)
        Me.cmdFac.Name = "cmdFac"
        Me.cmdFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFac.Size = New System.Drawing.Size(107, 27)
        Me.cmdFac.TabIndex = 2
        Me.cmdFac.Text = "&Facturer"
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
        Me.fraFac.Location = New System.Drawing.Point(8, 1)
        Me.fraFac.Name = "fraFac"
        Me.fraFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFac.Size = New System.Drawing.Size(624, 56)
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
        Me.lblFac.Location = New System.Drawing.Point(255, 20)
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
        Me.SSTab1.Location = New System.Drawing.Point(8, 63)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(628, 339)
        Me.SSTab1.TabIndex = 5
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.ListTOD)
        Me._SSTab1_TabPage0.Controls.Add(Me.FratoD)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(620, 313)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Tab 0"
        '
        'ListTOD
        '
        Me.ListTOD.AllowColMove = False
        Me.ListTOD.AllowSort = False
        Me.ListTOD.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListTOD.ExtendRightColumn = True
        Me.ListTOD.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListTOD.Images.Add(CType(resources.GetObject("ListTOD.Images"), System.Drawing.Image))
        Me.ListTOD.Location = New System.Drawing.Point(11, 12)
        Me.ListTOD.MarqueeStyle = CType(6, C1.Win.C1TrueDBGrid.MarqueeEnum)
        Me.ListTOD.Name = "ListTOD"
        Me.ListTOD.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListTOD.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListTOD.PreviewInfo.ZoomFactor = 75
        Me.ListTOD.PrintInfo.PageSettings = CType(resources.GetObject("ListTOD.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListTOD.RowHeight = 15
        Me.ListTOD.Size = New System.Drawing.Size(598, 225)
        Me.ListTOD.TabIndex = 16
        Me.ListTOD.Text = "C1TrueDBGrid1"
        Me.ListTOD.PropBag = resources.GetString("ListTOD.PropBag")
        '
        'FratoD
        '
        Me.FratoD.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FratoD.BackColor = System.Drawing.SystemColors.Control
        Me.FratoD.Controls.Add(Me.lblTOEURD)
        Me.FratoD.Controls.Add(Me.lblTOMainD)
        Me.FratoD.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FratoD.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FratoD.Location = New System.Drawing.Point(326, 243)
        Me.FratoD.Name = "FratoD"
        Me.FratoD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FratoD.Size = New System.Drawing.Size(283, 65)
        Me.FratoD.TabIndex = 6
        Me.FratoD.TabStop = False
        Me.FratoD.Text = "Chiffre d'affaire total"
        '
        'lblTOEURD
        '
        Me.lblTOEURD.BackColor = System.Drawing.SystemColors.Control
        Me.lblTOEURD.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTOEURD.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOEURD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTOEURD.Location = New System.Drawing.Point(71, 41)
        Me.lblTOEURD.Name = "lblTOEURD"
        Me.lblTOEURD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTOEURD.Size = New System.Drawing.Size(201, 18)
        Me.lblTOEURD.TabIndex = 8
        Me.lblTOEURD.Text = "lblTOEURD"
        Me.lblTOEURD.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTOMainD
        '
        Me.lblTOMainD.BackColor = System.Drawing.SystemColors.Control
        Me.lblTOMainD.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTOMainD.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOMainD.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTOMainD.Location = New System.Drawing.Point(56, 16)
        Me.lblTOMainD.Name = "lblTOMainD"
        Me.lblTOMainD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTOMainD.Size = New System.Drawing.Size(216, 18)
        Me.lblTOMainD.TabIndex = 7
        Me.lblTOMainD.Text = "lblTOMainD"
        Me.lblTOMainD.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.ListTO)
        Me._SSTab1_TabPage1.Controls.Add(Me.Frato)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(620, 313)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Tab 1"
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
        Me.ListTO.MarqueeStyle = CType(6, C1.Win.C1TrueDBGrid.MarqueeEnum)
        Me.ListTO.Name = "ListTO"
        Me.ListTO.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListTO.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListTO.PreviewInfo.ZoomFactor = 75
        Me.ListTO.PrintInfo.PageSettings = CType(resources.GetObject("ListTO.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListTO.RowHeight = 15
        Me.ListTO.Size = New System.Drawing.Size(592, 225)
        Me.ListTO.TabIndex = 16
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
        Me.Frato.Location = New System.Drawing.Point(323, 243)
        Me.Frato.Name = "Frato"
        Me.Frato.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frato.Size = New System.Drawing.Size(283, 65)
        Me.Frato.TabIndex = 14
        Me.Frato.TabStop = False
        Me.Frato.Text = "Chiffre d'affaire total"
        '
        'lblTOEUR
        '
        Me.lblTOEUR.BackColor = System.Drawing.SystemColors.Control
        Me.lblTOEUR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTOEUR.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOEUR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTOEUR.Location = New System.Drawing.Point(11, 40)
        Me.lblTOEUR.Name = "lblTOEUR"
        Me.lblTOEUR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTOEUR.Size = New System.Drawing.Size(262, 18)
        Me.lblTOEUR.TabIndex = 16
        Me.lblTOEUR.Text = "lblTOEUR"
        Me.lblTOEUR.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTOMain
        '
        Me.lblTOMain.BackColor = System.Drawing.SystemColors.Control
        Me.lblTOMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTOMain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTOMain.Location = New System.Drawing.Point(44, 16)
        Me.lblTOMain.Name = "lblTOMain"
        Me.lblTOMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTOMain.Size = New System.Drawing.Size(229, 18)
        Me.lblTOMain.TabIndex = 15
        Me.lblTOMain.Text = "lblTOMain"
        Me.lblTOMain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.ListSP)
        Me._SSTab1_TabPage2.Controls.Add(Me.Frasp)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(620, 313)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "Tab 2"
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
        Me.ListSP.MarqueeStyle = CType(6, C1.Win.C1TrueDBGrid.MarqueeEnum)
        Me.ListSP.Name = "ListSP"
        Me.ListSP.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListSP.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListSP.PreviewInfo.ZoomFactor = 75
        Me.ListSP.PrintInfo.PageSettings = CType(resources.GetObject("ListSP.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListSP.RowHeight = 15
        Me.ListSP.Size = New System.Drawing.Size(592, 225)
        Me.ListSP.TabIndex = 19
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
        Me.Frasp.Location = New System.Drawing.Point(323, 243)
        Me.Frasp.Name = "Frasp"
        Me.Frasp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frasp.Size = New System.Drawing.Size(283, 65)
        Me.Frasp.TabIndex = 18
        Me.Frasp.TabStop = False
        Me.Frasp.Text = "Total déjà réglé"
        '
        'lblSPEUR
        '
        Me.lblSPEUR.BackColor = System.Drawing.SystemColors.Control
        Me.lblSPEUR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSPEUR.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSPEUR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSPEUR.Location = New System.Drawing.Point(12, 36)
        Me.lblSPEUR.Name = "lblSPEUR"
        Me.lblSPEUR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSPEUR.Size = New System.Drawing.Size(248, 18)
        Me.lblSPEUR.TabIndex = 20
        Me.lblSPEUR.Text = "lblSPEUR"
        Me.lblSPEUR.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSPMain
        '
        Me.lblSPMain.BackColor = System.Drawing.SystemColors.Control
        Me.lblSPMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSPMain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSPMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSPMain.Location = New System.Drawing.Point(12, 15)
        Me.lblSPMain.Name = "lblSPMain"
        Me.lblSPMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSPMain.Size = New System.Drawing.Size(248, 18)
        Me.lblSPMain.TabIndex = 19
        Me.lblSPMain.Text = "lblSPMain"
        Me.lblSPMain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab1_TabPage3
        '
        Me._SSTab1_TabPage3.Controls.Add(Me.ListTerm)
        Me._SSTab1_TabPage3.Controls.Add(Me.fraTerm)
        Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Size = New System.Drawing.Size(620, 313)
        Me._SSTab1_TabPage3.TabIndex = 3
        Me._SSTab1_TabPage3.Text = "Tab 3"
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
        Me.ListTerm.MarqueeStyle = CType(6, C1.Win.C1TrueDBGrid.MarqueeEnum)
        Me.ListTerm.Name = "ListTerm"
        Me.ListTerm.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListTerm.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListTerm.PreviewInfo.ZoomFactor = 75
        Me.ListTerm.PrintInfo.PageSettings = CType(resources.GetObject("ListTerm.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListTerm.RowHeight = 15
        Me.ListTerm.Size = New System.Drawing.Size(592, 225)
        Me.ListTerm.TabIndex = 20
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
        Me.fraTerm.Location = New System.Drawing.Point(323, 243)
        Me.fraTerm.Name = "fraTerm"
        Me.fraTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTerm.Size = New System.Drawing.Size(283, 65)
        Me.fraTerm.TabIndex = 10
        Me.fraTerm.TabStop = False
        Me.fraTerm.Text = "Total déjà réglé"
        '
        'lblTerm
        '
        Me.lblTerm.BackColor = System.Drawing.SystemColors.Control
        Me.lblTerm.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTerm.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTerm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTerm.Location = New System.Drawing.Point(28, 15)
        Me.lblTerm.Name = "lblTerm"
        Me.lblTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTerm.Size = New System.Drawing.Size(238, 18)
        Me.lblTerm.TabIndex = 12
        Me.lblTerm.Text = "lblTerm"
        Me.lblTerm.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTermEuro
        '
        Me.lblTermEuro.BackColor = System.Drawing.SystemColors.Control
        Me.lblTermEuro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTermEuro.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTermEuro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTermEuro.Location = New System.Drawing.Point(28, 35)
        Me.lblTermEuro.Name = "lblTermEuro"
        Me.lblTermEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTermEuro.Size = New System.Drawing.Size(238, 18)
        Me.lblTermEuro.TabIndex = 11
        Me.lblTermEuro.Text = "lblTermEuro"
        Me.lblTermEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mdiBedDayContract
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(642, 449)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdFac)
        Me.Controls.Add(Me.fraFac)
        Me.Controls.Add(Me.SSTab1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.Name = "mdiBedDayContract"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiBedDayContract"
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFac.ResumeLayout(False)
        Me.fraFac.PerformLayout()
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.ListTOD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FratoD.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.ListTO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frato.ResumeLayout(False)
        Me._SSTab1_TabPage2.ResumeLayout(False)
        CType(Me.ListSP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frasp.ResumeLayout(False)
        Me._SSTab1_TabPage3.ResumeLayout(False)
        CType(Me.ListTerm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTerm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
