Partial Class mdiContract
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
    Public WithEvents lblPGCustomer As System.Windows.Forms.Label
    Public WithEvents cmdAddPG As System.Windows.Forms.Button
    Public WithEvents cmdDeletePG As System.Windows.Forms.Button
    Public WithEvents lstPG As System.Windows.Forms.ListBox
    Public WithEvents Picture2 As System.Windows.Forms.PictureBox
    Public WithEvents lstPGCustomer As System.Windows.Forms.CheckedListBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents lblCurrency As System.Windows.Forms.Label
    Public WithEvents GComboCurrency As GXCombo.GCombo
    Public WithEvents cmdNew As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblPGI As System.Windows.Forms.Label
    Public WithEvents lblPGISelected As System.Windows.Forms.Label
    Public WithEvents lblCalendar As System.Windows.Forms.Label
    Public WithEvents lblTicketGroup As System.Windows.Forms.Label
    Public WithEvents GcmbTicketGroup As GXComboBox.GComboBox
    Public WithEvents GcmbCalendar As GXComboBox.GComboBox
    Public WithEvents cmdAddPGI As System.Windows.Forms.Button
    Public WithEvents cmdDeletePGI As System.Windows.Forms.Button
    Public WithEvents lstPGI As System.Windows.Forms.ListBox
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents lstPGICustomer As System.Windows.Forms.ListBox
    Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents picContract As System.Windows.Forms.PictureBox
    Public WithEvents mskCode As GXMask.GMask
    Public WithEvents lblCodevalue As System.Windows.Forms.Label
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents fraId As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents mskLabel As GXMask.GMask
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents lblCompanyCodeValue As System.Windows.Forms.Label
    Public WithEvents lblCompanyCode As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiContract))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdAddPG = New System.Windows.Forms.Button
        Me.cmdDeletePG = New System.Windows.Forms.Button
        Me.lblPG = New System.Windows.Forms.Label
        Me.lstPG = New System.Windows.Forms.ListBox
        Me.lstPGCustomer = New System.Windows.Forms.CheckedListBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Picture2 = New System.Windows.Forms.PictureBox
        Me.lblPGCustomer = New System.Windows.Forms.Label
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.GComboCurrency = New GXCombo.GCombo
        Me.cmdNew = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.cmdAddPGI = New System.Windows.Forms.Button
        Me.cmdDeletePGI = New System.Windows.Forms.Button
        Me.lstPGI = New System.Windows.Forms.ListBox
        Me.lblPGI = New System.Windows.Forms.Label
        Me.lstPGICustomer = New System.Windows.Forms.ListBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.lblPGISelected = New System.Windows.Forms.Label
        Me.lblCalendar = New System.Windows.Forms.Label
        Me.lblTicketGroup = New System.Windows.Forms.Label
        Me.GcmbTicketGroup = New GXComboBox.GComboBox
        Me.GcmbCalendar = New GXComboBox.GComboBox
        Me.fraId = New System.Windows.Forms.GroupBox
        Me.lblCompanyCodeValue = New System.Windows.Forms.Label
        Me.lblCompanyCode = New System.Windows.Forms.Label
        Me.picContract = New System.Windows.Forms.PictureBox
        Me.mskCode = New GXMask.GMask
        Me.lblCodevalue = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.mskLabel = New GXMask.GMask
        Me.lblLabel = New System.Windows.Forms.Label
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage1.SuspendLayout()
        CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCurrency, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbTicketGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbCalendar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraId.SuspendLayout()
        CType(Me.picContract, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(9, 109)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(885, 417)
        Me.SSTab1.TabIndex = 3
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.TableLayoutPanel1)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(747, 321)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Tab 0"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 61.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPG, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lstPG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lstPGCustomer, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(741, 315)
        Me.TableLayoutPanel1.TabIndex = 28
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAddPG, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdDeletePG, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(343, 25)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(55, 287)
        Me.TableLayoutPanel2.TabIndex = 29
        '
        'cmdAddPG
        '
        Me.cmdAddPG.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdAddPG.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddPG.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddPG.Enabled = False
        Me.cmdAddPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddPG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddPG.Location = New System.Drawing.Point(9, 111)
        Me.cmdAddPG.Name = "cmdAddPG"
        Me.cmdAddPG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddPG.Size = New System.Drawing.Size(37, 29)
        Me.cmdAddPG.TabIndex = 2
        Me.cmdAddPG.Text = ">"
        Me.cmdAddPG.UseVisualStyleBackColor = True
        '
        'cmdDeletePG
        '
        Me.cmdDeletePG.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdDeletePG.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeletePG.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeletePG.Enabled = False
        Me.cmdDeletePG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeletePG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeletePG.Location = New System.Drawing.Point(9, 146)
        Me.cmdDeletePG.Name = "cmdDeletePG"
        Me.cmdDeletePG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeletePG.Size = New System.Drawing.Size(37, 29)
        Me.cmdDeletePG.TabIndex = 3
        Me.cmdDeletePG.Text = "<"
        Me.cmdDeletePG.UseVisualStyleBackColor = True
        '
        'lblPG
        '
        Me.lblPG.AutoSize = True
        Me.lblPG.BackColor = System.Drawing.SystemColors.Control
        Me.lblPG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPG.Location = New System.Drawing.Point(3, 0)
        Me.lblPG.Name = "lblPG"
        Me.lblPG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPG.Size = New System.Drawing.Size(334, 22)
        Me.lblPG.TabIndex = 0
        Me.lblPG.Text = "lblPG :"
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
        Me.lstPG.Location = New System.Drawing.Point(3, 25)
        Me.lstPG.Name = "lstPG"
        Me.lstPG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPG.Size = New System.Drawing.Size(334, 287)
        Me.lstPG.Sorted = True
        Me.lstPG.TabIndex = 1
        '
        'lstPGCustomer
        '
        Me.lstPGCustomer.BackColor = System.Drawing.SystemColors.Window
        Me.lstPGCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPGCustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPGCustomer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPGCustomer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPGCustomer.IntegralHeight = False
        Me.lstPGCustomer.Items.AddRange(New Object() {"lstPGCustomer"})
        Me.lstPGCustomer.Location = New System.Drawing.Point(404, 25)
        Me.lstPGCustomer.Name = "lstPGCustomer"
        Me.lstPGCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPGCustomer.Size = New System.Drawing.Size(334, 287)
        Me.lstPGCustomer.Sorted = True
        Me.lstPGCustomer.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Picture2)
        Me.Panel1.Controls.Add(Me.lblPGCustomer)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(404, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(334, 16)
        Me.Panel1.TabIndex = 30
        '
        'Picture2
        '
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"), System.Drawing.Image)
        Me.Picture2.Location = New System.Drawing.Point(2, -1)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(16, 16)
        Me.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture2.TabIndex = 27
        Me.Picture2.TabStop = False
        '
        'lblPGCustomer
        '
        Me.lblPGCustomer.AutoSize = True
        Me.lblPGCustomer.BackColor = System.Drawing.SystemColors.Control
        Me.lblPGCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPGCustomer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPGCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPGCustomer.Location = New System.Drawing.Point(24, -1)
        Me.lblPGCustomer.Name = "lblPGCustomer"
        Me.lblPGCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPGCustomer.Size = New System.Drawing.Size(109, 16)
        Me.lblPGCustomer.TabIndex = 4
        Me.lblPGCustomer.Text = "lblPGCustomer :"
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.List)
        Me._SSTab1_TabPage1.Controls.Add(Me.lblCurrency)
        Me._SSTab1_TabPage1.Controls.Add(Me.GComboCurrency)
        Me._SSTab1_TabPage1.Controls.Add(Me.cmdNew)
        Me._SSTab1_TabPage1.Controls.Add(Me.cmdDelete)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(877, 391)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Tab 1"
        '
        'List
        '
        Me.List.AllowColMove = False
        Me.List.AllowColSelect = False
        Me.List.AllowRowSelect = False
        Me.List.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.List.AllowSort = False
        Me.List.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.List.CaptionHeight = 17
        Me.List.ExtendRightColumn = True
        Me.List.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.List.GroupByCaption = "Drag a column header here to group by that column"
        Me.List.Images.Add(CType(resources.GetObject("List.Images"), System.Drawing.Image))
        Me.List.Location = New System.Drawing.Point(9, 60)
        Me.List.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.List.Name = "List"
        Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.List.PreviewInfo.ZoomFactor = 75
        Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.List.RowHeight = 18
        Me.List.Size = New System.Drawing.Size(702, 318)
        Me.List.TabIndex = 2
        Me.List.Text = "C1TrueDBGrid1"
        Me.List.PropBag = resources.GetString("List.PropBag")
        '
        'lblCurrency
        '
        Me.lblCurrency.AutoSize = True
        Me.lblCurrency.BackColor = System.Drawing.SystemColors.Control
        Me.lblCurrency.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCurrency.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrency.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCurrency.Location = New System.Drawing.Point(6, 21)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCurrency.Size = New System.Drawing.Size(81, 16)
        Me.lblCurrency.TabIndex = 0
        Me.lblCurrency.Text = "lblCurrency :"
        '
        'GComboCurrency
        '
        Me.GComboCurrency.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboCurrency.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GComboCurrency.BoundColumn = Nothing
        Me.GComboCurrency.BoundText = ""
        Me.GComboCurrency.DSN = Nothing
        Me.GComboCurrency.FontSize = CType(10, Short)
        Me.GComboCurrency.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GComboCurrency.GEnabled = True
        Me.GComboCurrency.ListField = Nothing
        Me.GComboCurrency.Location = New System.Drawing.Point(145, 19)
        Me.GComboCurrency.Mask = Nothing
        Me.GComboCurrency.MaxLength = CType(0, Short)
        Me.GComboCurrency.Name = "GComboCurrency"
        Me.GComboCurrency.SelectedIndex = -1
        Me.GComboCurrency.Size = New System.Drawing.Size(564, 25)
        Me.GComboCurrency.SQL = Nothing
        Me.GComboCurrency.TabIndex = 1
        Me.GComboCurrency.Tabul = True
        Me.GComboCurrency.TextProportion = 0.16R
        Me.GComboCurrency.UpperLower = True
        Me.GComboCurrency.VisibleText = False
        '
        'cmdNew
        '
        Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew.Location = New System.Drawing.Point(755, 60)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew.Size = New System.Drawing.Size(88, 27)
        Me.cmdNew.TabIndex = 3
        Me.cmdNew.Text = "cmdNew"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(755, 93)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(88, 27)
        Me.cmdDelete.TabIndex = 4
        Me.cmdDelete.Text = "cmdDelete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.TableLayoutPanel3)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblCalendar)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblTicketGroup)
        Me._SSTab1_TabPage2.Controls.Add(Me.GcmbTicketGroup)
        Me._SSTab1_TabPage2.Controls.Add(Me.GcmbCalendar)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(877, 391)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "Tab 2"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lstPGI, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblPGI, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lstPGICustomer, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel2, 2, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 79)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(860, 309)
        Me.TableLayoutPanel3.TabIndex = 24
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.cmdAddPGI, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cmdDeletePGI, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(403, 25)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(54, 281)
        Me.TableLayoutPanel4.TabIndex = 25
        '
        'cmdAddPGI
        '
        Me.cmdAddPGI.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdAddPGI.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddPGI.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddPGI.Enabled = False
        Me.cmdAddPGI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddPGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddPGI.Location = New System.Drawing.Point(8, 108)
        Me.cmdAddPGI.Name = "cmdAddPGI"
        Me.cmdAddPGI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddPGI.Size = New System.Drawing.Size(37, 29)
        Me.cmdAddPGI.TabIndex = 6
        Me.cmdAddPGI.Text = ">"
        Me.cmdAddPGI.UseVisualStyleBackColor = True
        '
        'cmdDeletePGI
        '
        Me.cmdDeletePGI.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdDeletePGI.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeletePGI.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeletePGI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeletePGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeletePGI.Location = New System.Drawing.Point(8, 143)
        Me.cmdDeletePGI.Name = "cmdDeletePGI"
        Me.cmdDeletePGI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeletePGI.Size = New System.Drawing.Size(37, 29)
        Me.cmdDeletePGI.TabIndex = 7
        Me.cmdDeletePGI.Text = "<"
        Me.cmdDeletePGI.UseVisualStyleBackColor = True
        '
        'lstPGI
        '
        Me.lstPGI.BackColor = System.Drawing.SystemColors.Window
        Me.lstPGI.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPGI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPGI.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPGI.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPGI.IntegralHeight = False
        Me.lstPGI.ItemHeight = 16
        Me.lstPGI.Location = New System.Drawing.Point(3, 25)
        Me.lstPGI.Name = "lstPGI"
        Me.lstPGI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPGI.Size = New System.Drawing.Size(394, 281)
        Me.lstPGI.Sorted = True
        Me.lstPGI.TabIndex = 5
        '
        'lblPGI
        '
        Me.lblPGI.AutoSize = True
        Me.lblPGI.BackColor = System.Drawing.SystemColors.Control
        Me.lblPGI.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPGI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPGI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPGI.Location = New System.Drawing.Point(3, 0)
        Me.lblPGI.Name = "lblPGI"
        Me.lblPGI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPGI.Size = New System.Drawing.Size(394, 22)
        Me.lblPGI.TabIndex = 4
        Me.lblPGI.Text = "lblPGI :"
        '
        'lstPGICustomer
        '
        Me.lstPGICustomer.BackColor = System.Drawing.SystemColors.Window
        Me.lstPGICustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPGICustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPGICustomer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPGICustomer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPGICustomer.IntegralHeight = False
        Me.lstPGICustomer.ItemHeight = 16
        Me.lstPGICustomer.Location = New System.Drawing.Point(463, 25)
        Me.lstPGICustomer.Name = "lstPGICustomer"
        Me.lstPGICustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPGICustomer.Size = New System.Drawing.Size(394, 281)
        Me.lstPGICustomer.Sorted = True
        Me.lstPGICustomer.TabIndex = 9
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Picture1)
        Me.Panel2.Controls.Add(Me.lblPGISelected)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(463, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(394, 16)
        Me.Panel2.TabIndex = 10
        '
        'Picture1
        '
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(3, -1)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(16, 16)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 23
        Me.Picture1.TabStop = False
        '
        'lblPGISelected
        '
        Me.lblPGISelected.AutoSize = True
        Me.lblPGISelected.BackColor = System.Drawing.SystemColors.Control
        Me.lblPGISelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPGISelected.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPGISelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPGISelected.Location = New System.Drawing.Point(25, 0)
        Me.lblPGISelected.Name = "lblPGISelected"
        Me.lblPGISelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPGISelected.Size = New System.Drawing.Size(108, 16)
        Me.lblPGISelected.TabIndex = 8
        Me.lblPGISelected.Text = "lblPGISelected :"
        '
        'lblCalendar
        '
        Me.lblCalendar.AutoSize = True
        Me.lblCalendar.BackColor = System.Drawing.SystemColors.Control
        Me.lblCalendar.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCalendar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalendar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCalendar.Location = New System.Drawing.Point(6, 16)
        Me.lblCalendar.Name = "lblCalendar"
        Me.lblCalendar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCalendar.Size = New System.Drawing.Size(81, 16)
        Me.lblCalendar.TabIndex = 0
        Me.lblCalendar.Text = "lblCalendar :"
        '
        'lblTicketGroup
        '
        Me.lblTicketGroup.AutoSize = True
        Me.lblTicketGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblTicketGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTicketGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTicketGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTicketGroup.Location = New System.Drawing.Point(6, 47)
        Me.lblTicketGroup.Name = "lblTicketGroup"
        Me.lblTicketGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTicketGroup.Size = New System.Drawing.Size(98, 16)
        Me.lblTicketGroup.TabIndex = 2
        Me.lblTicketGroup.Text = "lblTicketGroup :"
        '
        'GcmbTicketGroup
        '
        Me.GcmbTicketGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbTicketGroup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GcmbTicketGroup.FontSize = CType(10, Short)
        Me.GcmbTicketGroup.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GcmbTicketGroup.GEnabled = True
        Me.GcmbTicketGroup.Location = New System.Drawing.Point(145, 47)
        Me.GcmbTicketGroup.Mask = Nothing
        Me.GcmbTicketGroup.MaxLength = CType(0, Short)
        Me.GcmbTicketGroup.Name = "GcmbTicketGroup"
        Me.GcmbTicketGroup.SelectedIndex = -1
        Me.GcmbTicketGroup.SelectedItem = Nothing
        Me.GcmbTicketGroup.Size = New System.Drawing.Size(718, 25)
        Me.GcmbTicketGroup.TabIndex = 3
        Me.GcmbTicketGroup.Tabul = True
        Me.GcmbTicketGroup.TextProportion = 0.16R
        Me.GcmbTicketGroup.UpperLower = True
        Me.GcmbTicketGroup.VisibleText = True
        '
        'GcmbCalendar
        '
        Me.GcmbCalendar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbCalendar.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GcmbCalendar.FontSize = CType(10, Short)
        Me.GcmbCalendar.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GcmbCalendar.GEnabled = True
        Me.GcmbCalendar.Location = New System.Drawing.Point(145, 16)
        Me.GcmbCalendar.Mask = Nothing
        Me.GcmbCalendar.MaxLength = CType(0, Short)
        Me.GcmbCalendar.Name = "GcmbCalendar"
        Me.GcmbCalendar.SelectedIndex = -1
        Me.GcmbCalendar.SelectedItem = Nothing
        Me.GcmbCalendar.Size = New System.Drawing.Size(718, 25)
        Me.GcmbCalendar.TabIndex = 1
        Me.GcmbCalendar.Tabul = True
        Me.GcmbCalendar.TextProportion = 0.16R
        Me.GcmbCalendar.UpperLower = True
        Me.GcmbCalendar.VisibleText = True
        '
        'fraId
        '
        Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraId.BackColor = System.Drawing.SystemColors.Control
        Me.fraId.Controls.Add(Me.lblCompanyCodeValue)
        Me.fraId.Controls.Add(Me.lblCompanyCode)
        Me.fraId.Controls.Add(Me.picContract)
        Me.fraId.Controls.Add(Me.mskCode)
        Me.fraId.Controls.Add(Me.lblCodevalue)
        Me.fraId.Controls.Add(Me.lblCode)
        Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraId.Location = New System.Drawing.Point(9, 0)
        Me.fraId.Name = "fraId"
        Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraId.Size = New System.Drawing.Size(885, 58)
        Me.fraId.TabIndex = 0
        Me.fraId.TabStop = False
        Me.fraId.Text = "Identification"
        Me.fraId.UseCompatibleTextRendering = True
        '
        'lblCompanyCodeValue
        '
        Me.lblCompanyCodeValue.AutoSize = True
        Me.lblCompanyCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompanyCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompanyCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCompanyCodeValue.Location = New System.Drawing.Point(377, 26)
        Me.lblCompanyCodeValue.Name = "lblCompanyCodeValue"
        Me.lblCompanyCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompanyCodeValue.Size = New System.Drawing.Size(135, 16)
        Me.lblCompanyCodeValue.TabIndex = 3
        Me.lblCompanyCodeValue.Text = "CompanyCodeValue"
        '
        'lblCompanyCode
        '
        Me.lblCompanyCode.AutoSize = True
        Me.lblCompanyCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompanyCode.Location = New System.Drawing.Point(272, 26)
        Me.lblCompanyCode.Name = "lblCompanyCode"
        Me.lblCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompanyCode.Size = New System.Drawing.Size(99, 16)
        Me.lblCompanyCode.TabIndex = 2
        Me.lblCompanyCode.Text = "CompanyCode :"
        '
        'picContract
        '
        Me.picContract.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picContract.BackColor = System.Drawing.SystemColors.Control
        Me.picContract.Cursor = System.Windows.Forms.Cursors.Default
        Me.picContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picContract.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picContract.Image = CType(resources.GetObject("picContract.Image"), System.Drawing.Image)
        Me.picContract.Location = New System.Drawing.Point(842, 14)
        Me.picContract.Name = "picContract"
        Me.picContract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picContract.Size = New System.Drawing.Size(32, 32)
        Me.picContract.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picContract.TabIndex = 4
        Me.picContract.TabStop = False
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
        Me.mskCode.Location = New System.Drawing.Point(149, 23)
        Me.mskCode.Mask = "AAAAA"
        Me.mskCode.MaxLength = CType(0, Short)
        Me.mskCode.Name = "mskCode"
        Me.mskCode.PasswordChar = Nothing
        Me.mskCode.PromptInclude = False
        Me.mskCode.Size = New System.Drawing.Size(69, 23)
        Me.mskCode.TabIndex = 1
        Me.mskCode.UpperLower = False
        '
        'lblCodevalue
        '
        Me.lblCodevalue.AutoSize = True
        Me.lblCodevalue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodevalue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodevalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodevalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCodevalue.Location = New System.Drawing.Point(146, 26)
        Me.lblCodevalue.Name = "lblCodevalue"
        Me.lblCodevalue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodevalue.Size = New System.Drawing.Size(40, 16)
        Me.lblCodevalue.TabIndex = 3
        Me.lblCodevalue.Text = "Code"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(10, 26)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(46, 16)
        Me.lblCode.TabIndex = 0
        Me.lblCode.Text = "Code :"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Enabled = False
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(642, 534)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 4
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
        Me.cmdCancel.Location = New System.Drawing.Point(728, 534)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 5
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
        Me.cmdHelp.Location = New System.Drawing.Point(814, 534)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
        Me.cmdHelp.TabIndex = 6
        Me.cmdHelp.Text = "cmdHelp"
        Me.cmdHelp.UseVisualStyleBackColor = True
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
        Me.mskLabel.Location = New System.Drawing.Point(158, 72)
        Me.mskLabel.Mask = Nothing
        Me.mskLabel.MaxLength = CType(32, Short)
        Me.mskLabel.Name = "mskLabel"
        Me.mskLabel.PasswordChar = Nothing
        Me.mskLabel.PromptInclude = False
        Me.mskLabel.Size = New System.Drawing.Size(718, 23)
        Me.mskLabel.TabIndex = 2
        Me.mskLabel.UpperLower = True
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.Location = New System.Drawing.Point(19, 72)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel.Size = New System.Drawing.Size(53, 16)
        Me.lblLabel.TabIndex = 1
        Me.lblLabel.Text = "&Libellé :"
        '
        'mdiContract
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(903, 567)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.fraId)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.mskLabel)
        Me.Controls.Add(Me.lblLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 32)
        Me.MinimumSize = New System.Drawing.Size(748, 483)
        Me.Name = "mdiContract"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiBlockContract"
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        Me._SSTab1_TabPage1.PerformLayout()
        CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboCurrency, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab1_TabPage2.ResumeLayout(False)
        Me._SSTab1_TabPage2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbTicketGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbCalendar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraId.ResumeLayout(False)
        Me.fraId.PerformLayout()
        CType(Me.picContract, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
