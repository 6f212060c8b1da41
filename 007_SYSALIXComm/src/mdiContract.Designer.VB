<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiContract
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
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
    Public WithEvents picContract As System.Windows.Forms.PictureBox
    Public WithEvents mskCode As GXMask.GMask
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents lblCodevalue As System.Windows.Forms.Label
    Public WithEvents fraId As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents lblPG As System.Windows.Forms.Label
    Public WithEvents lblPGCustomer As System.Windows.Forms.Label
    Public WithEvents cmdAddPG As System.Windows.Forms.Button
    Public WithEvents cmdDeletePG As System.Windows.Forms.Button
    Public WithEvents lstPG As System.Windows.Forms.ListBox
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents lstPGCustomer As System.Windows.Forms.CheckedListBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents lblStartAccountingDate As System.Windows.Forms.Label
    Public WithEvents lblPGISelected As System.Windows.Forms.Label
    Public WithEvents lblPGI As System.Windows.Forms.Label
    Public WithEvents mskDateDeb As GXMask.GMask
    Public WithEvents lstPGICustomer As System.Windows.Forms.ListBox
    Public WithEvents Picture2 As System.Windows.Forms.PictureBox
    Public WithEvents lstPGI As System.Windows.Forms.ListBox
    Public WithEvents cmdDeletePGI As System.Windows.Forms.Button
    Public WithEvents cmdAddPGI As System.Windows.Forms.Button
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents lblTG As System.Windows.Forms.Label
    Public WithEvents lblCal As System.Windows.Forms.Label
    Public WithEvents GComboCal As GXComboBox.GComboBox
    Public WithEvents GComboTG As GXComboBox.GComboBox
    Public WithEvents _SSTab1_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents lblDiscount As System.Windows.Forms.Label
    Public WithEvents lblTurnover As System.Windows.Forms.Label
    Public WithEvents lblMTG As System.Windows.Forms.Label
    Public WithEvents lblRate As System.Windows.Forms.Label
    Public WithEvents mskDiscount As GXNumeric.GNumeric
    Public WithEvents mskTurnover As GXNumeric.GNumeric
    Public WithEvents GComboMTG As GXComboBox.GComboBox
    Public WithEvents _SSTab1_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents mskLabel As GXMask.GMask
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents lblCompanyCodeValue As System.Windows.Forms.Label
    Public WithEvents lblCompanyCode As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ListComm As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiContract))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraId = New System.Windows.Forms.GroupBox()
        Me.lblCompanyCodeValue = New System.Windows.Forms.Label()
        Me.lblCompanyCode = New System.Windows.Forms.Label()
        Me.picContract = New System.Windows.Forms.PictureBox()
        Me.mskCode = New GXMask.GMask()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.lblCodevalue = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.SSTab1 = New System.Windows.Forms.TabControl()
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdAddPG = New System.Windows.Forms.Button()
        Me.cmdDeletePG = New System.Windows.Forms.Button()
        Me.lstPG = New System.Windows.Forms.ListBox()
        Me.lstPGCustomer = New System.Windows.Forms.CheckedListBox()
        Me.lblPG = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.lblPGCustomer = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdAddPGI = New System.Windows.Forms.Button()
        Me.cmdDeletePGI = New System.Windows.Forms.Button()
        Me.lstPGI = New System.Windows.Forms.ListBox()
        Me.mskDateDeb = New GXMask.GMask()
        Me.lstPGICustomer = New System.Windows.Forms.ListBox()
        Me.lblPGI = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Picture2 = New System.Windows.Forms.PictureBox()
        Me.lblPGISelected = New System.Windows.Forms.Label()
        Me.lblStartAccountingDate = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me._SSTab1_TabPage2 = New System.Windows.Forms.TabPage()
        Me.ListComm = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.lblTG = New System.Windows.Forms.Label()
        Me.lblCal = New System.Windows.Forms.Label()
        Me.GComboCal = New GXComboBox.GComboBox()
        Me.GComboTG = New GXComboBox.GComboBox()
        Me._SSTab1_TabPage3 = New System.Windows.Forms.TabPage()
        Me.mskTurnover = New GXNumeric.GNumeric()
        Me.lblDiscount = New System.Windows.Forms.Label()
        Me.lblTurnover = New System.Windows.Forms.Label()
        Me.lblMTG = New System.Windows.Forms.Label()
        Me.lblRate = New System.Windows.Forms.Label()
        Me.mskDiscount = New GXNumeric.GNumeric()
        Me.GComboMTG = New GXComboBox.GComboBox()
        Me.mskLabel = New GXMask.GMask()
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.fraId.SuspendLayout()
        CType(Me.picContract, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage2.SuspendLayout()
        CType(Me.ListComm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboTG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage3.SuspendLayout()
        CType(Me.mskTurnover, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDiscount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboMTG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout
        '
        'fraId
        '
        Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.fraId.BackColor = System.Drawing.SystemColors.Control
        Me.fraId.Controls.Add(Me.lblCompanyCodeValue)
        Me.fraId.Controls.Add(Me.lblCompanyCode)
        Me.fraId.Controls.Add(Me.picContract)
        Me.fraId.Controls.Add(Me.mskCode)
        Me.fraId.Controls.Add(Me.lblCode)
        Me.fraId.Controls.Add(Me.lblCodevalue)
        Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.fraId.Location = New System.Drawing.Point(8, 0)
        Me.fraId.Name = "fraId"
        Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraId.Size = New System.Drawing.Size(965, 61)
        Me.fraId.TabIndex = 0
        Me.fraId.TabStop = false
        Me.fraId.Text = "Identification"
        Me.fraId.UseCompatibleTextRendering = true
        '
        'lblCompanyCodeValue
        '
        Me.lblCompanyCodeValue.AutoSize = true
        Me.lblCompanyCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompanyCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompanyCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCompanyCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.lblCompanyCodeValue.Location = New System.Drawing.Point(495, 27)
        Me.lblCompanyCodeValue.Name = "lblCompanyCodeValue"
        Me.lblCompanyCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompanyCodeValue.Size = New System.Drawing.Size(135, 16)
        Me.lblCompanyCodeValue.TabIndex = 7
        Me.lblCompanyCodeValue.Text = "CompanyCodeValue"
        '
        'lblCompanyCode
        '
        Me.lblCompanyCode.AutoSize = true
        Me.lblCompanyCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompanyCode.Location = New System.Drawing.Point(390, 27)
        Me.lblCompanyCode.Name = "lblCompanyCode"
        Me.lblCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompanyCode.Size = New System.Drawing.Size(99, 16)
        Me.lblCompanyCode.TabIndex = 6
        Me.lblCompanyCode.Text = "CompanyCode :"
        '
        'picContract
        '
        Me.picContract.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.picContract.BackColor = System.Drawing.SystemColors.Control
        Me.picContract.Cursor = System.Windows.Forms.Cursors.Default
        Me.picContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picContract.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picContract.Image = CType(resources.GetObject("picContract.Image"),System.Drawing.Image)
        Me.picContract.Location = New System.Drawing.Point(924, 19)
        Me.picContract.Name = "picContract"
        Me.picContract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picContract.Size = New System.Drawing.Size(32, 32)
        Me.picContract.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picContract.TabIndex = 4
        Me.picContract.TabStop = false
        '
        'mskCode
        '
        Me.mskCode.BackColor = System.Drawing.SystemColors.Window
        Me.mskCode.BorderStyle = CType(1,Short)
        Me.mskCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskCode.FontBold = false
        Me.mskCode.FontSize = CType(10,Short)
        Me.mskCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.mskCode.GEnabled = true
        Me.mskCode.Location = New System.Drawing.Point(173, 22)
        Me.mskCode.Mask = "AAAAA"
        Me.mskCode.MaxLength = CType(0,Short)
        Me.mskCode.Name = "mskCode"
        Me.mskCode.PasswordChar = Nothing
        Me.mskCode.PromptInclude = false
        Me.mskCode.Size = New System.Drawing.Size(102, 23)
        Me.mskCode.TabIndex = 3
        Me.mskCode.UpperLower = false
        '
        'lblCode
        '
        Me.lblCode.AutoSize = true
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(13, 27)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(50, 16)
        Me.lblCode.TabIndex = 1
        Me.lblCode.Text = "lblCode"
        '
        'lblCodevalue
        '
        Me.lblCodevalue.AutoSize = true
        Me.lblCodevalue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodevalue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodevalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCodevalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.lblCodevalue.Location = New System.Drawing.Point(170, 27)
        Me.lblCodevalue.Name = "lblCodevalue"
        Me.lblCodevalue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodevalue.Size = New System.Drawing.Size(90, 16)
        Me.lblCodevalue.TabIndex = 2
        Me.lblCodevalue.Text = "CodeContrat"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Enabled = false
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(721, 639)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = true
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(807, 639)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = true
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(893, 639)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
        Me.cmdHelp.TabIndex = 6
        Me.cmdHelp.Text = "cmdHelp"
        Me.cmdHelp.UseVisualStyleBackColor = true
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage2)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage3)
        Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(9, 128)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(963, 504)
        Me.SSTab1.TabIndex = 3
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.TableLayoutPanel1)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(955, 478)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "&1- Vente"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 58!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lstPG, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lstPGCustomer, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblPG, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(952, 472)
        Me.TableLayoutPanel1.TabIndex = 28
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmdAddPG, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmdDeletePG, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(450, 25)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(52, 444)
        Me.TableLayoutPanel2.TabIndex = 29
        '
        'cmdAddPG
        '
        Me.cmdAddPG.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdAddPG.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddPG.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddPG.Enabled = false
        Me.cmdAddPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdAddPG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddPG.Location = New System.Drawing.Point(7, 190)
        Me.cmdAddPG.Name = "cmdAddPG"
        Me.cmdAddPG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddPG.Size = New System.Drawing.Size(37, 29)
        Me.cmdAddPG.TabIndex = 2
        Me.cmdAddPG.Text = ">"
        Me.cmdAddPG.UseVisualStyleBackColor = true
        '
        'cmdDeletePG
        '
        Me.cmdDeletePG.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdDeletePG.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeletePG.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeletePG.Enabled = false
        Me.cmdDeletePG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdDeletePG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeletePG.Location = New System.Drawing.Point(7, 225)
        Me.cmdDeletePG.Name = "cmdDeletePG"
        Me.cmdDeletePG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeletePG.Size = New System.Drawing.Size(37, 29)
        Me.cmdDeletePG.TabIndex = 3
        Me.cmdDeletePG.Text = "<"
        Me.cmdDeletePG.UseVisualStyleBackColor = true
        '
        'lstPG
        '
        Me.lstPG.BackColor = System.Drawing.SystemColors.Window
        Me.lstPG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPG.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lstPG.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPG.IntegralHeight = false
        Me.lstPG.ItemHeight = 16
        Me.lstPG.Location = New System.Drawing.Point(3, 25)
        Me.lstPG.Name = "lstPG"
        Me.lstPG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPG.Size = New System.Drawing.Size(441, 444)
        Me.lstPG.Sorted = true
        Me.lstPG.TabIndex = 1
        '
        'lstPGCustomer
        '
        Me.lstPGCustomer.BackColor = System.Drawing.SystemColors.Window
        Me.lstPGCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPGCustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPGCustomer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lstPGCustomer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPGCustomer.IntegralHeight = false
        Me.lstPGCustomer.Items.AddRange(New Object() {"lstPGCustomer"})
        Me.lstPGCustomer.Location = New System.Drawing.Point(508, 25)
        Me.lstPGCustomer.Name = "lstPGCustomer"
        Me.lstPGCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPGCustomer.Size = New System.Drawing.Size(441, 444)
        Me.lstPGCustomer.Sorted = true
        Me.lstPGCustomer.TabIndex = 5
        '
        'lblPG
        '
        Me.lblPG.AutoSize = true
        Me.lblPG.BackColor = System.Drawing.SystemColors.Control
        Me.lblPG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPG.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblPG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPG.Location = New System.Drawing.Point(3, 0)
        Me.lblPG.Name = "lblPG"
        Me.lblPG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPG.Size = New System.Drawing.Size(441, 22)
        Me.lblPG.TabIndex = 0
        Me.lblPG.Text = "lblPG :"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Picture1)
        Me.Panel1.Controls.Add(Me.lblPGCustomer)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(508, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(441, 16)
        Me.Panel1.TabIndex = 6
        '
        'Picture1
        '
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"),System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(3, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(16, 16)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 27
        Me.Picture1.TabStop = false
        '
        'lblPGCustomer
        '
        Me.lblPGCustomer.AutoSize = true
        Me.lblPGCustomer.BackColor = System.Drawing.SystemColors.Control
        Me.lblPGCustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPGCustomer.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblPGCustomer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPGCustomer.Location = New System.Drawing.Point(25, 0)
        Me.lblPGCustomer.Name = "lblPGCustomer"
        Me.lblPGCustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPGCustomer.Size = New System.Drawing.Size(109, 16)
        Me.lblPGCustomer.TabIndex = 4
        Me.lblPGCustomer.Text = "lblPGCustomer :"
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.TableLayoutPanel3)
        Me._SSTab1_TabPage1.Controls.Add(Me.Label1)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(706, 292)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "&2- Facturation "
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.ColumnCount = 3
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 52!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.lstPGI, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.mskDateDeb, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lstPGICustomer, 2, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.lblPGI, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel2, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lblStartAccountingDate, 0, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(10, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 26!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 24!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(693, 286)
        Me.TableLayoutPanel3.TabIndex = 33
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel4.Controls.Add(Me.cmdAddPGI, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.cmdDeletePGI, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(323, 53)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(46, 230)
        Me.TableLayoutPanel4.TabIndex = 34
        '
        'cmdAddPGI
        '
        Me.cmdAddPGI.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdAddPGI.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddPGI.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddPGI.Enabled = false
        Me.cmdAddPGI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdAddPGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddPGI.Location = New System.Drawing.Point(4, 83)
        Me.cmdAddPGI.Name = "cmdAddPGI"
        Me.cmdAddPGI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddPGI.Size = New System.Drawing.Size(37, 29)
        Me.cmdAddPGI.TabIndex = 4
        Me.cmdAddPGI.Text = ">"
        Me.cmdAddPGI.UseVisualStyleBackColor = true
        '
        'cmdDeletePGI
        '
        Me.cmdDeletePGI.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdDeletePGI.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeletePGI.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeletePGI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.cmdDeletePGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeletePGI.Location = New System.Drawing.Point(4, 118)
        Me.cmdDeletePGI.Name = "cmdDeletePGI"
        Me.cmdDeletePGI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeletePGI.Size = New System.Drawing.Size(37, 29)
        Me.cmdDeletePGI.TabIndex = 5
        Me.cmdDeletePGI.Text = "<"
        Me.cmdDeletePGI.UseVisualStyleBackColor = true
        '
        'lstPGI
        '
        Me.lstPGI.BackColor = System.Drawing.SystemColors.Window
        Me.lstPGI.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPGI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPGI.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lstPGI.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPGI.IntegralHeight = false
        Me.lstPGI.ItemHeight = 16
        Me.lstPGI.Location = New System.Drawing.Point(3, 53)
        Me.lstPGI.Name = "lstPGI"
        Me.lstPGI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPGI.Size = New System.Drawing.Size(314, 230)
        Me.lstPGI.Sorted = true
        Me.lstPGI.TabIndex = 3
        '
        'mskDateDeb
        '
        Me.mskDateDeb.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateDeb.BorderStyle = CType(1,Short)
        Me.mskDateDeb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskDateDeb.FontBold = false
        Me.mskDateDeb.FontSize = CType(10,Short)
        Me.mskDateDeb.GEnabled = true
        Me.mskDateDeb.Location = New System.Drawing.Point(375, 3)
        Me.mskDateDeb.Mask = "##/##/####"
        Me.mskDateDeb.MaxLength = CType(0,Short)
        Me.mskDateDeb.Name = "mskDateDeb"
        Me.mskDateDeb.PasswordChar = Nothing
        Me.mskDateDeb.PromptInclude = true
        Me.mskDateDeb.Size = New System.Drawing.Size(109, 23)
        Me.mskDateDeb.TabIndex = 1
        Me.mskDateDeb.UpperLower = true
        '
        'lstPGICustomer
        '
        Me.lstPGICustomer.BackColor = System.Drawing.SystemColors.Window
        Me.lstPGICustomer.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstPGICustomer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstPGICustomer.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lstPGICustomer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstPGICustomer.IntegralHeight = false
        Me.lstPGICustomer.ItemHeight = 16
        Me.lstPGICustomer.Location = New System.Drawing.Point(375, 53)
        Me.lstPGICustomer.Name = "lstPGICustomer"
        Me.lstPGICustomer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstPGICustomer.Size = New System.Drawing.Size(315, 230)
        Me.lstPGICustomer.Sorted = true
        Me.lstPGICustomer.TabIndex = 7
        '
        'lblPGI
        '
        Me.lblPGI.AutoSize = true
        Me.lblPGI.BackColor = System.Drawing.SystemColors.Control
        Me.lblPGI.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPGI.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblPGI.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblPGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPGI.Location = New System.Drawing.Point(3, 34)
        Me.lblPGI.Name = "lblPGI"
        Me.lblPGI.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPGI.Size = New System.Drawing.Size(314, 16)
        Me.lblPGI.TabIndex = 2
        Me.lblPGI.Text = "lblPGI :"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Picture2)
        Me.Panel2.Controls.Add(Me.lblPGISelected)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(375, 29)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(315, 18)
        Me.Panel2.TabIndex = 35
        '
        'Picture2
        '
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"),System.Drawing.Image)
        Me.Picture2.Location = New System.Drawing.Point(3, 1)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(16, 16)
        Me.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture2.TabIndex = 32
        Me.Picture2.TabStop = false
        '
        'lblPGISelected
        '
        Me.lblPGISelected.AutoSize = true
        Me.lblPGISelected.BackColor = System.Drawing.SystemColors.Control
        Me.lblPGISelected.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPGISelected.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblPGISelected.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPGISelected.Location = New System.Drawing.Point(25, 3)
        Me.lblPGISelected.Name = "lblPGISelected"
        Me.lblPGISelected.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPGISelected.Size = New System.Drawing.Size(108, 16)
        Me.lblPGISelected.TabIndex = 6
        Me.lblPGISelected.Text = "lblPGISelected :"
        '
        'lblStartAccountingDate
        '
        Me.lblStartAccountingDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartAccountingDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartAccountingDate.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblStartAccountingDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblStartAccountingDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartAccountingDate.Location = New System.Drawing.Point(3, 6)
        Me.lblStartAccountingDate.Name = "lblStartAccountingDate"
        Me.lblStartAccountingDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartAccountingDate.Size = New System.Drawing.Size(314, 20)
        Me.lblStartAccountingDate.TabIndex = 0
        Me.lblStartAccountingDate.Text = "&Date comptable de début de calcul des commissions :"
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(408, 408)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(22, 16)
        Me.Label1.TabIndex = 22
        Me.Label1.Text = "%"
        '
        '_SSTab1_TabPage2
        '
        Me._SSTab1_TabPage2.Controls.Add(Me.ListComm)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblTG)
        Me._SSTab1_TabPage2.Controls.Add(Me.lblCal)
        Me._SSTab1_TabPage2.Controls.Add(Me.GComboCal)
        Me._SSTab1_TabPage2.Controls.Add(Me.GComboTG)
        Me._SSTab1_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage2.Name = "_SSTab1_TabPage2"
        Me._SSTab1_TabPage2.Size = New System.Drawing.Size(955, 492)
        Me._SSTab1_TabPage2.TabIndex = 2
        Me._SSTab1_TabPage2.Text = "&3- Com. mensuelle"
        '
        'ListComm
        '
        Me.ListComm.AllowColMove = false
        Me.ListComm.AllowColSelect = false
        Me.ListComm.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.ListComm.AllowSort = false
        Me.ListComm.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.ListComm.CaptionHeight = 17
        Me.ListComm.ExtendRightColumn = true
        Me.ListComm.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.ListComm.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListComm.Images.Add(CType(resources.GetObject("ListComm.Images"),System.Drawing.Image))
        Me.ListComm.Location = New System.Drawing.Point(168, 133)
        Me.ListComm.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.ListComm.Name = "ListComm"
        Me.ListComm.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListComm.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListComm.PreviewInfo.ZoomFactor = 75.0R
        Me.ListComm.PrintInfo.PageSettings = CType(resources.GetObject("ListComm.PrintInfo.PageSettings"),System.Drawing.Printing.PageSettings)
        Me.ListComm.RecordSelectors = false
        Me.ListComm.RowHeight = 18
        Me.ListComm.Size = New System.Drawing.Size(758, 337)
        Me.ListComm.TabIndex = 4
        Me.ListComm.Text = "C1TrueDBGrid1"
        Me.ListComm.PropBag = resources.GetString("ListComm.PropBag")
        '
        'lblTG
        '
        Me.lblTG.AutoSize = true
        Me.lblTG.BackColor = System.Drawing.SystemColors.Control
        Me.lblTG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTG.Location = New System.Drawing.Point(8, 15)
        Me.lblTG.Name = "lblTG"
        Me.lblTG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTG.Size = New System.Drawing.Size(109, 16)
        Me.lblTG.TabIndex = 0
        Me.lblTG.Text = "&Groupe de titres :"
        '
        'lblCal
        '
        Me.lblCal.AutoSize = true
        Me.lblCal.BackColor = System.Drawing.SystemColors.Control
        Me.lblCal.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCal.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCal.Location = New System.Drawing.Point(8, 66)
        Me.lblCal.Name = "lblCal"
        Me.lblCal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCal.Size = New System.Drawing.Size(76, 16)
        Me.lblCal.TabIndex = 2
        Me.lblCal.Text = "&Calendrier :"
        '
        'GComboCal
        '
        Me.GComboCal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GComboCal.BackColor = System.Drawing.SystemColors.Window
        Me.GComboCal.FontSize = CType(10,Short)
        Me.GComboCal.GEnabled = true
        Me.GComboCal.Location = New System.Drawing.Point(168, 66)
        Me.GComboCal.Mask = Nothing
        Me.GComboCal.MaxLength = CType(0,Short)
        Me.GComboCal.Name = "GComboCal"
        Me.GComboCal.SelectedIndex = -1
        Me.GComboCal.SelectedItem = Nothing
        Me.GComboCal.Size = New System.Drawing.Size(758, 24)
        Me.GComboCal.TabIndex = 3
        Me.GComboCal.Tabul = true
        Me.GComboCal.TextProportion = 0.2R
        Me.GComboCal.UpperLower = false
        Me.GComboCal.VisibleText = true
        '
        'GComboTG
        '
        Me.GComboTG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GComboTG.BackColor = System.Drawing.SystemColors.Window
        Me.GComboTG.FontSize = CType(10,Short)
        Me.GComboTG.GEnabled = true
        Me.GComboTG.Location = New System.Drawing.Point(168, 15)
        Me.GComboTG.Mask = Nothing
        Me.GComboTG.MaxLength = CType(0,Short)
        Me.GComboTG.Name = "GComboTG"
        Me.GComboTG.SelectedIndex = -1
        Me.GComboTG.SelectedItem = Nothing
        Me.GComboTG.Size = New System.Drawing.Size(758, 24)
        Me.GComboTG.TabIndex = 1
        Me.GComboTG.Tabul = true
        Me.GComboTG.TextProportion = 0.2R
        Me.GComboTG.UpperLower = false
        Me.GComboTG.VisibleText = true
        '
        '_SSTab1_TabPage3
        '
        Me._SSTab1_TabPage3.Controls.Add(Me.mskTurnover)
        Me._SSTab1_TabPage3.Controls.Add(Me.lblDiscount)
        Me._SSTab1_TabPage3.Controls.Add(Me.lblTurnover)
        Me._SSTab1_TabPage3.Controls.Add(Me.lblMTG)
        Me._SSTab1_TabPage3.Controls.Add(Me.lblRate)
        Me._SSTab1_TabPage3.Controls.Add(Me.mskDiscount)
        Me._SSTab1_TabPage3.Controls.Add(Me.GComboMTG)
        Me._SSTab1_TabPage3.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage3.Name = "_SSTab1_TabPage3"
        Me._SSTab1_TabPage3.Size = New System.Drawing.Size(955, 492)
        Me._SSTab1_TabPage3.TabIndex = 3
        Me._SSTab1_TabPage3.Text = "&4-Com. compl."
        '
        'mskTurnover
        '
        Me.mskTurnover.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.mskTurnover.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskTurnover.FontSize = CType(10,Short)
        Me.mskTurnover.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.mskTurnover.GAllowEmpty = true
        Me.mskTurnover.GEnabled = true
        Me.mskTurnover.Location = New System.Drawing.Point(168, 81)
        Me.mskTurnover.Name = "mskTurnover"
        Me.mskTurnover.Negative = false
        Me.mskTurnover.Size = New System.Drawing.Size(102, 23)
        Me.mskTurnover.TabIndex = 3
        Me.mskTurnover.ViewFormat = "#####,##0.00 "
        '
        'lblDiscount
        '
        Me.lblDiscount.AutoSize = true
        Me.lblDiscount.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiscount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDiscount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblDiscount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiscount.Location = New System.Drawing.Point(8, 136)
        Me.lblDiscount.Name = "lblDiscount"
        Me.lblDiscount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDiscount.Size = New System.Drawing.Size(59, 16)
        Me.lblDiscount.TabIndex = 4
        Me.lblDiscount.Text = "Remise :"
        '
        'lblTurnover
        '
        Me.lblTurnover.AutoSize = true
        Me.lblTurnover.BackColor = System.Drawing.SystemColors.Control
        Me.lblTurnover.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTurnover.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTurnover.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTurnover.Location = New System.Drawing.Point(8, 83)
        Me.lblTurnover.Name = "lblTurnover"
        Me.lblTurnover.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTurnover.Size = New System.Drawing.Size(154, 16)
        Me.lblTurnover.TabIndex = 2
        Me.lblTurnover.Text = "Seuil de chiffre d'affaire :"
        '
        'lblMTG
        '
        Me.lblMTG.AutoSize = true
        Me.lblMTG.BackColor = System.Drawing.SystemColors.Control
        Me.lblMTG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMTG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblMTG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMTG.Location = New System.Drawing.Point(8, 30)
        Me.lblMTG.Name = "lblMTG"
        Me.lblMTG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMTG.Size = New System.Drawing.Size(105, 16)
        Me.lblMTG.TabIndex = 0
        Me.lblMTG.Text = "Groupe de titres:"
        '
        'lblRate
        '
        Me.lblRate.AutoSize = true
        Me.lblRate.BackColor = System.Drawing.SystemColors.Control
        Me.lblRate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblRate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRate.Location = New System.Drawing.Point(280, 135)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRate.Size = New System.Drawing.Size(22, 16)
        Me.lblRate.TabIndex = 6
        Me.lblRate.Text = "%"
        '
        'mskDiscount
        '
        Me.mskDiscount.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer))
        Me.mskDiscount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskDiscount.FontSize = CType(10,Short)
        Me.mskDiscount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer), CType(CType(0,Byte),Integer))
        Me.mskDiscount.GAllowEmpty = true
        Me.mskDiscount.GEnabled = true
        Me.mskDiscount.Location = New System.Drawing.Point(168, 131)
        Me.mskDiscount.Name = "mskDiscount"
        Me.mskDiscount.Negative = false
        Me.mskDiscount.Size = New System.Drawing.Size(102, 23)
        Me.mskDiscount.TabIndex = 5
        Me.mskDiscount.ViewFormat = "###,###,##0.00 "
        '
        'GComboMTG
        '
        Me.GComboMTG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.GComboMTG.BackColor = System.Drawing.SystemColors.Window
        Me.GComboMTG.FontSize = CType(10,Short)
        Me.GComboMTG.GEnabled = true
        Me.GComboMTG.Location = New System.Drawing.Point(168, 30)
        Me.GComboMTG.Mask = Nothing
        Me.GComboMTG.MaxLength = CType(0,Short)
        Me.GComboMTG.Name = "GComboMTG"
        Me.GComboMTG.SelectedIndex = -1
        Me.GComboMTG.SelectedItem = Nothing
        Me.GComboMTG.Size = New System.Drawing.Size(758, 24)
        Me.GComboMTG.TabIndex = 1
        Me.GComboMTG.Tabul = true
        Me.GComboMTG.TextProportion = 0.2R
        Me.GComboMTG.UpperLower = false
        Me.GComboMTG.VisibleText = true
        '
        'mskLabel
        '
        Me.mskLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.mskLabel.BackColor = System.Drawing.SystemColors.Window
        Me.mskLabel.BorderStyle = CType(1,Short)
        Me.mskLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskLabel.FontBold = false
        Me.mskLabel.FontSize = CType(10,Short)
        Me.mskLabel.GEnabled = true
        Me.mskLabel.Location = New System.Drawing.Point(181, 75)
        Me.mskLabel.Mask = Nothing
        Me.mskLabel.MaxLength = CType(32,Short)
        Me.mskLabel.Name = "mskLabel"
        Me.mskLabel.PasswordChar = Nothing
        Me.mskLabel.PromptInclude = false
        Me.mskLabel.Size = New System.Drawing.Size(758, 23)
        Me.mskLabel.TabIndex = 2
        Me.mskLabel.UpperLower = true
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = true
        Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.Location = New System.Drawing.Point(20, 78)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel.Size = New System.Drawing.Size(51, 16)
        Me.lblLabel.TabIndex = 1
        Me.lblLabel.Text = "lblLabel"
        '
        'mdiContract
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(983, 673)
        Me.Controls.Add(Me.fraId)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.mskLabel)
        Me.Controls.Add(Me.lblLabel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MinimumSize = New System.Drawing.Size(742, 500)
        Me.Name = "mdiContract"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = false
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiContract"
        Me.fraId.ResumeLayout(false)
        Me.fraId.PerformLayout
        CType(Me.picContract,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskCode,System.ComponentModel.ISupportInitialize).EndInit
        Me.SSTab1.ResumeLayout(false)
        Me._SSTab1_TabPage0.ResumeLayout(false)
        Me.TableLayoutPanel1.ResumeLayout(false)
        Me.TableLayoutPanel1.PerformLayout
        Me.TableLayoutPanel2.ResumeLayout(false)
        Me.Panel1.ResumeLayout(false)
        Me.Panel1.PerformLayout
        CType(Me.Picture1,System.ComponentModel.ISupportInitialize).EndInit
        Me._SSTab1_TabPage1.ResumeLayout(false)
        Me._SSTab1_TabPage1.PerformLayout
        Me.TableLayoutPanel3.ResumeLayout(false)
        Me.TableLayoutPanel3.PerformLayout
        Me.TableLayoutPanel4.ResumeLayout(false)
        CType(Me.mskDateDeb,System.ComponentModel.ISupportInitialize).EndInit
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        CType(Me.Picture2,System.ComponentModel.ISupportInitialize).EndInit
        Me._SSTab1_TabPage2.ResumeLayout(false)
        Me._SSTab1_TabPage2.PerformLayout
        CType(Me.ListComm,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.GComboCal,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.GComboTG,System.ComponentModel.ISupportInitialize).EndInit
        Me._SSTab1_TabPage3.ResumeLayout(false)
        Me._SSTab1_TabPage3.PerformLayout
        CType(Me.mskTurnover,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskDiscount,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.GComboMTG,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskLabel,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
End Class
