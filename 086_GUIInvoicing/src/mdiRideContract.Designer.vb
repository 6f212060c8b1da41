Imports C1.Win.C1TrueDBGrid
Partial Class mdiRideContract
	Inherits GGlobal.GAbstractContractMDI
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	
	Friend WithEvents ListTO As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents ListTerm As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents ListRide As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents ListSP As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Private components As System.ComponentModel.IContainer

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiRideContract))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picControl = New System.Windows.Forms.PictureBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdFac = New System.Windows.Forms.Button
        Me.fraFac = New System.Windows.Forms.GroupBox
        Me.lblFac = New System.Windows.Forms.Label
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.ListRide = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.fraRide = New System.Windows.Forms.GroupBox
        Me.lblRideTO = New System.Windows.Forms.Label
        Me.lblRideTOSecond = New System.Windows.Forms.Label
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.ListTO = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.fraTotal = New System.Windows.Forms.GroupBox
        Me.lblTOMain = New System.Windows.Forms.Label
        Me.lblTOEUR = New System.Windows.Forms.Label
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
        Me.ListSP = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.fraSP = New System.Windows.Forms.GroupBox
        Me.lblSPMain = New System.Windows.Forms.Label
        Me.lblSPEUR = New System.Windows.Forms.Label
        Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage
        Me.ListTerm = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.fraTerm = New System.Windows.Forms.GroupBox
        Me.lblTermEuro = New System.Windows.Forms.Label
        Me.lblTerm = New System.Windows.Forms.Label
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraFac.SuspendLayout()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        CType(Me.ListRide, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraRide.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        CType(Me.ListTO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraTotal.SuspendLayout()
        Me._SSTab1_TabPage2.SuspendLayout()
        CType(Me.ListSP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraSP.SuspendLayout()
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
        Me.picControl.Location = New System.Drawing.Point(-68, 16)
        Me.picControl.Name = "picControl"
        Me.picControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picControl.Size = New System.Drawing.Size(32, 32)
        Me.picControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picControl.TabIndex = 6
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
        Me.cmdClose.Location = New System.Drawing.Point(553, 412)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(80, 27)
        Me.cmdClose.TabIndex = 4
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
        Me.cmdFac.Location = New System.Drawing.Point(440, 412)
        Me.cmdFac.Name = "cmdFac"
        Me.cmdFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFac.Size = New System.Drawing.Size(107, 27)
        Me.cmdFac.TabIndex = 2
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
        Me.fraFac.Location = New System.Drawing.Point(5, 0)
        Me.fraFac.Name = "fraFac"
        Me.fraFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFac.Size = New System.Drawing.Size(628, 56)
        Me.fraFac.TabIndex = 0
        Me.fraFac.TabStop = False
        Me.fraFac.Text = "fraFac"
        '
        'lblFac
        '
        Me.lblFac.AutoSize = True
        Me.lblFac.BackColor = System.Drawing.SystemColors.Control
        Me.lblFac.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFac.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblFac.Location = New System.Drawing.Point(259, 20)
        Me.lblFac.Name = "lblFac"
        Me.lblFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFac.Size = New System.Drawing.Size(43, 16)
        Me.lblFac.TabIndex = 1
        Me.lblFac.Text = "lblFac"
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
        Me.SSTab1.Location = New System.Drawing.Point(5, 66)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(628, 335)
        Me.SSTab1.TabIndex = 5
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.ListRide)
        Me._SSTab1_TabPage0.Controls.Add(Me.fraRide)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(620, 309)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Tab 0"
        '
        'ListRide
        '
        Me.ListRide.AllowColMove = False
        Me.ListRide.AllowSort = False
        Me.ListRide.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListRide.ExtendRightColumn = True
        Me.ListRide.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListRide.Images.Add(CType(resources.GetObject("ListRide.Images"), System.Drawing.Image))
        Me.ListRide.Location = New System.Drawing.Point(14, 12)
        Me.ListRide.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.ListRide.Name = "ListRide"
        Me.ListRide.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListRide.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListRide.PreviewInfo.ZoomFactor = 75
        Me.ListRide.PrintInfo.PageSettings = CType(resources.GetObject("ListRide.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListRide.RowHeight = 15
        Me.ListRide.Size = New System.Drawing.Size(592, 213)
        Me.ListRide.TabIndex = 21
        Me.ListRide.Text = "C1TrueDBGrid1"
        Me.ListRide.PropBag = resources.GetString("ListRide.PropBag")
        '
        'fraRide
        '
        Me.fraRide.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraRide.BackColor = System.Drawing.SystemColors.Control
        Me.fraRide.Controls.Add(Me.lblRideTO)
        Me.fraRide.Controls.Add(Me.lblRideTOSecond)
        Me.fraRide.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraRide.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fraRide.Location = New System.Drawing.Point(325, 231)
        Me.fraRide.Name = "fraRide"
        Me.fraRide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraRide.Size = New System.Drawing.Size(281, 65)
        Me.fraRide.TabIndex = 19
        Me.fraRide.TabStop = False
        Me.fraRide.Text = "fraRide"
        '
        'lblRideTO
        '
        Me.lblRideTO.BackColor = System.Drawing.SystemColors.Control
        Me.lblRideTO.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRideTO.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRideTO.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRideTO.Location = New System.Drawing.Point(22, 16)
        Me.lblRideTO.Name = "lblRideTO"
        Me.lblRideTO.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRideTO.Size = New System.Drawing.Size(250, 18)
        Me.lblRideTO.TabIndex = 21
        Me.lblRideTO.Text = "lblRideTO"
        Me.lblRideTO.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRideTOSecond
        '
        Me.lblRideTOSecond.BackColor = System.Drawing.SystemColors.Control
        Me.lblRideTOSecond.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRideTOSecond.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRideTOSecond.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRideTOSecond.Location = New System.Drawing.Point(16, 40)
        Me.lblRideTOSecond.Name = "lblRideTOSecond"
        Me.lblRideTOSecond.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRideTOSecond.Size = New System.Drawing.Size(255, 18)
        Me.lblRideTOSecond.TabIndex = 20
        Me.lblRideTOSecond.Text = "lblRideTOSecond"
        Me.lblRideTOSecond.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.ListTO)
        Me._SSTab1_TabPage1.Controls.Add(Me.fraTotal)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(620, 309)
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
        Me.ListTO.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.ListTO.Name = "ListTO"
        Me.ListTO.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListTO.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListTO.PreviewInfo.ZoomFactor = 75
        Me.ListTO.PrintInfo.PageSettings = CType(resources.GetObject("ListTO.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListTO.RowHeight = 15
        Me.ListTO.Size = New System.Drawing.Size(592, 212)
        Me.ListTO.TabIndex = 29
        Me.ListTO.Text = "C1TrueDBGrid1"
        Me.ListTO.PropBag = resources.GetString("ListTO.PropBag")
        '
        'fraTotal
        '
        Me.fraTotal.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraTotal.BackColor = System.Drawing.SystemColors.Control
        Me.fraTotal.Controls.Add(Me.lblTOMain)
        Me.fraTotal.Controls.Add(Me.lblTOEUR)
        Me.fraTotal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTotal.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fraTotal.Location = New System.Drawing.Point(325, 230)
        Me.fraTotal.Name = "fraTotal"
        Me.fraTotal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTotal.Size = New System.Drawing.Size(281, 65)
        Me.fraTotal.TabIndex = 15
        Me.fraTotal.TabStop = False
        Me.fraTotal.Text = "fraTotal"
        '
        'lblTOMain
        '
        Me.lblTOMain.BackColor = System.Drawing.SystemColors.Control
        Me.lblTOMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTOMain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTOMain.Location = New System.Drawing.Point(50, 16)
        Me.lblTOMain.Name = "lblTOMain"
        Me.lblTOMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTOMain.Size = New System.Drawing.Size(222, 18)
        Me.lblTOMain.TabIndex = 17
        Me.lblTOMain.Text = "lblTOMain"
        Me.lblTOMain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTOEUR
        '
        Me.lblTOEUR.BackColor = System.Drawing.SystemColors.Control
        Me.lblTOEUR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTOEUR.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTOEUR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTOEUR.Location = New System.Drawing.Point(37, 40)
        Me.lblTOEUR.Name = "lblTOEUR"
        Me.lblTOEUR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTOEUR.Size = New System.Drawing.Size(236, 18)
        Me.lblTOEUR.TabIndex = 16
        Me.lblTOEUR.Text = "lblTOEUR"
        Me.lblTOEUR.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.ListSP)
        Me._SSTab1_TabPage2.Controls.Add(Me.fraSP)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(620, 309)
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
        Me.ListSP.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.ListSP.Name = "ListSP"
        Me.ListSP.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListSP.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListSP.PreviewInfo.ZoomFactor = 75
        Me.ListSP.PrintInfo.PageSettings = CType(resources.GetObject("ListSP.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListSP.RowHeight = 15
        Me.ListSP.Size = New System.Drawing.Size(592, 212)
        Me.ListSP.TabIndex = 22
        Me.ListSP.Text = "C1TrueDBGrid1"
        Me.ListSP.PropBag = resources.GetString("ListSP.PropBag")
        '
        'fraSP
        '
        Me.fraSP.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraSP.BackColor = System.Drawing.SystemColors.Control
        Me.fraSP.Controls.Add(Me.lblSPMain)
        Me.fraSP.Controls.Add(Me.lblSPEUR)
        Me.fraSP.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fraSP.Location = New System.Drawing.Point(337, 230)
        Me.fraSP.Name = "fraSP"
        Me.fraSP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSP.Size = New System.Drawing.Size(269, 61)
        Me.fraSP.TabIndex = 11
        Me.fraSP.TabStop = False
        Me.fraSP.Text = "fraSP"
        '
        'lblSPMain
        '
        Me.lblSPMain.BackColor = System.Drawing.SystemColors.Control
        Me.lblSPMain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSPMain.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSPMain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSPMain.Location = New System.Drawing.Point(56, 12)
        Me.lblSPMain.Name = "lblSPMain"
        Me.lblSPMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSPMain.Size = New System.Drawing.Size(204, 18)
        Me.lblSPMain.TabIndex = 13
        Me.lblSPMain.Text = "lblSPMain"
        Me.lblSPMain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSPEUR
        '
        Me.lblSPEUR.BackColor = System.Drawing.SystemColors.Control
        Me.lblSPEUR.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSPEUR.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSPEUR.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSPEUR.Location = New System.Drawing.Point(53, 37)
        Me.lblSPEUR.Name = "lblSPEUR"
        Me.lblSPEUR.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSPEUR.Size = New System.Drawing.Size(207, 18)
        Me.lblSPEUR.TabIndex = 12
        Me.lblSPEUR.Text = "lblSPEUR"
        Me.lblSPEUR.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        '_SSTab1_TabPage3
        '
        Me._SSTab1_TabPage3.Controls.Add(Me.ListTerm)
        Me._SSTab1_TabPage3.Controls.Add(Me.fraTerm)
        Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Size = New System.Drawing.Size(620, 309)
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
        Me.ListTerm.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.ListTerm.Name = "ListTerm"
        Me.ListTerm.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListTerm.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListTerm.PreviewInfo.ZoomFactor = 75
        Me.ListTerm.PrintInfo.PageSettings = CType(resources.GetObject("ListTerm.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListTerm.RowHeight = 15
        Me.ListTerm.Size = New System.Drawing.Size(592, 212)
        Me.ListTerm.TabIndex = 21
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
        Me.fraTerm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.fraTerm.Location = New System.Drawing.Point(337, 230)
        Me.fraTerm.Name = "fraTerm"
        Me.fraTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTerm.Size = New System.Drawing.Size(269, 67)
        Me.fraTerm.TabIndex = 7
        Me.fraTerm.TabStop = False
        Me.fraTerm.Text = "fraTerm"
        '
        'lblTermEuro
        '
        Me.lblTermEuro.BackColor = System.Drawing.SystemColors.Control
        Me.lblTermEuro.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTermEuro.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTermEuro.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTermEuro.Location = New System.Drawing.Point(71, 41)
        Me.lblTermEuro.Name = "lblTermEuro"
        Me.lblTermEuro.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTermEuro.Size = New System.Drawing.Size(192, 18)
        Me.lblTermEuro.TabIndex = 9
        Me.lblTermEuro.Text = "lblTermEuro"
        Me.lblTermEuro.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTerm
        '
        Me.lblTerm.BackColor = System.Drawing.SystemColors.Control
        Me.lblTerm.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTerm.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTerm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTerm.Location = New System.Drawing.Point(70, 16)
        Me.lblTerm.Name = "lblTerm"
        Me.lblTerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTerm.Size = New System.Drawing.Size(193, 18)
        Me.lblTerm.TabIndex = 8
        Me.lblTerm.Text = "lblTerm"
        Me.lblTerm.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'mdiRideContract
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(639, 451)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdFac)
        Me.Controls.Add(Me.fraFac)
        Me.Controls.Add(Me.SSTab1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Name = "mdiRideContract"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiRideContract"
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraFac.ResumeLayout(False)
        Me.fraFac.PerformLayout()
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        CType(Me.ListRide, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraRide.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.ListTO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTotal.ResumeLayout(False)
        Me._SSTab1_TabPage2.ResumeLayout(False)
        CType(Me.ListSP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraSP.ResumeLayout(False)
        Me._SSTab1_TabPage3.ResumeLayout(False)
        CType(Me.ListTerm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraTerm.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents picControl As System.Windows.Forms.PictureBox
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdFac As System.Windows.Forms.Button
	Public WithEvents lblFac As System.Windows.Forms.Label
	Public WithEvents fraFac As System.Windows.Forms.GroupBox
	Public WithEvents lblRideTO As System.Windows.Forms.Label
	Public WithEvents lblRideTOSecond As System.Windows.Forms.Label
	Public WithEvents fraRide As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents lblTOMain As System.Windows.Forms.Label
	Public WithEvents lblTOEUR As System.Windows.Forms.Label
	Public WithEvents fraTotal As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents lblSPMain As System.Windows.Forms.Label
	Public WithEvents lblSPEUR As System.Windows.Forms.Label
	Public WithEvents fraSP As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents lblTermEuro As System.Windows.Forms.Label
	Public WithEvents lblTerm As System.Windows.Forms.Label
	Public WithEvents fraTerm As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
End Class
