Partial Class frmInvoiceList
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
            If Not components Is Nothing Then components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmbIAmountComparison As System.Windows.Forms.ComboBox
	Public WithEvents cmbInvoicePeriod As System.Windows.Forms.ComboBox
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents cmdList As System.Windows.Forms.Button
    Public WithEvents GComboCC As GXCombo.GCombo
    Public WithEvents GMaskInvoice As GXMask.GMask
    Public WithEvents GComboGroup As GXCombo.GCombo
    Public WithEvents GMaskTo As GXMask.GMask
    Public WithEvents mskIAmount As GXNumeric.GNumeric
    Public WithEvents lblIAmount As System.Windows.Forms.Label
	Public WithEvents LabelPeriode1 As System.Windows.Forms.Label
	Public WithEvents LabelPeriode2 As System.Windows.Forms.Label
    Public WithEvents lblInvoiceCode As System.Windows.Forms.Label
    Public WithEvents lblCC As System.Windows.Forms.Label
    Public WithEvents lblGroup As System.Windows.Forms.Label
	Public WithEvents FrameSelection As System.Windows.Forms.GroupBox
    Public WithEvents cmdcontrol As System.Windows.Forms.Button
    Public WithEvents cmdrefresh As System.Windows.Forms.Button
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdvalid As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents chkInvoiceTypeList As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmbMail As System.Windows.Forms.ComboBox
    Friend WithEvents lblMail As System.Windows.Forms.Label
    Public WithEvents GMaskFrom As GXMask.GMask
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInvoiceList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FrameSelection = New System.Windows.Forms.GroupBox()
        Me.cmbMail = New System.Windows.Forms.ComboBox()
        Me.lblMail = New System.Windows.Forms.Label()
        Me.lblType = New System.Windows.Forms.Label()
        Me.chkInvoiceTypeList = New System.Windows.Forms.CheckedListBox()
        Me.cmbIAmountComparison = New System.Windows.Forms.ComboBox()
        Me.cmbInvoicePeriod = New System.Windows.Forms.ComboBox()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdList = New System.Windows.Forms.Button()
        Me.GComboCC = New GXCombo.GCombo()
        Me.GMaskInvoice = New GXMask.GMask()
        Me.GComboGroup = New GXCombo.GCombo()
        Me.GMaskTo = New GXMask.GMask()
        Me.mskIAmount = New GXNumeric.GNumeric()
        Me.lblIAmount = New System.Windows.Forms.Label()
        Me.LabelPeriode1 = New System.Windows.Forms.Label()
        Me.LabelPeriode2 = New System.Windows.Forms.Label()
        Me.lblInvoiceCode = New System.Windows.Forms.Label()
        Me.lblCC = New System.Windows.Forms.Label()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.GMaskFrom = New GXMask.GMask()
        Me.cmdcontrol = New System.Windows.Forms.Button()
        Me.cmdrefresh = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.cmdvalid = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.FrameSelection.SuspendLayout()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FrameSelection
        '
        Me.FrameSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameSelection.BackColor = System.Drawing.SystemColors.Control
        Me.FrameSelection.Controls.Add(Me.cmbMail)
        Me.FrameSelection.Controls.Add(Me.lblMail)
        Me.FrameSelection.Controls.Add(Me.lblType)
        Me.FrameSelection.Controls.Add(Me.chkInvoiceTypeList)
        Me.FrameSelection.Controls.Add(Me.cmbIAmountComparison)
        Me.FrameSelection.Controls.Add(Me.cmbInvoicePeriod)
        Me.FrameSelection.Controls.Add(Me.cmdReset)
        Me.FrameSelection.Controls.Add(Me.cmdList)
        Me.FrameSelection.Controls.Add(Me.GComboCC)
        Me.FrameSelection.Controls.Add(Me.GMaskInvoice)
        Me.FrameSelection.Controls.Add(Me.GComboGroup)
        Me.FrameSelection.Controls.Add(Me.GMaskTo)
        Me.FrameSelection.Controls.Add(Me.mskIAmount)
        Me.FrameSelection.Controls.Add(Me.lblIAmount)
        Me.FrameSelection.Controls.Add(Me.LabelPeriode1)
        Me.FrameSelection.Controls.Add(Me.LabelPeriode2)
        Me.FrameSelection.Controls.Add(Me.lblInvoiceCode)
        Me.FrameSelection.Controls.Add(Me.lblCC)
        Me.FrameSelection.Controls.Add(Me.lblGroup)
        Me.FrameSelection.Controls.Add(Me.GMaskFrom)
        Me.FrameSelection.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameSelection.Location = New System.Drawing.Point(7, 0)
        Me.FrameSelection.Name = "FrameSelection"
        Me.FrameSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameSelection.Size = New System.Drawing.Size(854, 125)
        Me.FrameSelection.TabIndex = 0
        Me.FrameSelection.TabStop = False
        Me.FrameSelection.Text = "FrameSelection"
        Me.FrameSelection.UseCompatibleTextRendering = True
        '
        'cmbMail
        '
        Me.cmbMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMail.FormattingEnabled = True
        Me.cmbMail.Location = New System.Drawing.Point(691, 64)
        Me.cmbMail.Name = "cmbMail"
        Me.cmbMail.Size = New System.Drawing.Size(157, 24)
        Me.cmbMail.TabIndex = 29
        '
        'lblMail
        '
        Me.lblMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMail.AutoSize = True
        Me.lblMail.Location = New System.Drawing.Point(599, 71)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(68, 16)
        Me.lblMail.TabIndex = 28
        Me.lblMail.Text = "e-mailable"
        '
        'lblType
        '
        Me.lblType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(599, 15)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(45, 16)
        Me.lblType.TabIndex = 27
        Me.lblType.Text = "Type :"
        '
        'chkInvoiceTypeList
        '
        Me.chkInvoiceTypeList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInvoiceTypeList.CheckOnClick = True
        Me.chkInvoiceTypeList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInvoiceTypeList.FormattingEnabled = True
        Me.chkInvoiceTypeList.Location = New System.Drawing.Point(691, 13)
        Me.chkInvoiceTypeList.Name = "chkInvoiceTypeList"
        Me.chkInvoiceTypeList.Size = New System.Drawing.Size(157, 20)
        Me.chkInvoiceTypeList.TabIndex = 26
        '
        'cmbIAmountComparison
        '
        Me.cmbIAmountComparison.BackColor = System.Drawing.SystemColors.Window
        Me.cmbIAmountComparison.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbIAmountComparison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIAmountComparison.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIAmountComparison.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbIAmountComparison.Location = New System.Drawing.Point(123, 98)
        Me.cmbIAmountComparison.Name = "cmbIAmountComparison"
        Me.cmbIAmountComparison.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbIAmountComparison.Size = New System.Drawing.Size(54, 24)
        Me.cmbIAmountComparison.TabIndex = 14
        '
        'cmbInvoicePeriod
        '
        Me.cmbInvoicePeriod.BackColor = System.Drawing.SystemColors.Window
        Me.cmbInvoicePeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbInvoicePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInvoicePeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbInvoicePeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbInvoicePeriod.Location = New System.Drawing.Point(8, 68)
        Me.cmbInvoicePeriod.Name = "cmbInvoicePeriod"
        Me.cmbInvoicePeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbInvoicePeriod.Size = New System.Drawing.Size(169, 24)
        Me.cmbInvoicePeriod.TabIndex = 8
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(777, 94)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(71, 25)
        Me.cmdReset.TabIndex = 18
        Me.cmdReset.Text = "cmdReset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdList
        '
        Me.cmdList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdList.Location = New System.Drawing.Point(700, 94)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdList.Size = New System.Drawing.Size(71, 25)
        Me.cmdList.TabIndex = 17
        Me.cmdList.Text = "cmdList"
        Me.cmdList.UseVisualStyleBackColor = True
        '
        'GComboCC
        '
        Me.GComboCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboCC.BackColor = System.Drawing.SystemColors.Window
        Me.GComboCC.BoundColumn = Nothing
        Me.GComboCC.BoundText = ""
        Me.GComboCC.DSN = Nothing
        Me.GComboCC.FontSize = CType(10, Short)
        Me.GComboCC.GEnabled = True
        Me.GComboCC.ListField = Nothing
        Me.GComboCC.Location = New System.Drawing.Point(126, 13)
        Me.GComboCC.Mask = Nothing
        Me.GComboCC.MaxLength = CType(5, Short)
        Me.GComboCC.Name = "GComboCC"
        Me.GComboCC.SelectedIndex = -1
        Me.GComboCC.Size = New System.Drawing.Size(458, 25)
        Me.GComboCC.SQL = Nothing
        Me.GComboCC.TabIndex = 2
        Me.GComboCC.Tabul = True
        Me.GComboCC.TextProportion = 0.2R
        Me.GComboCC.UpperLower = False
        Me.GComboCC.VisibleText = True
        '
        'GMaskInvoice
        '
        Me.GMaskInvoice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskInvoice.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskInvoice.BorderStyle = CType(1, Short)
        Me.GMaskInvoice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskInvoice.FontBold = False
        Me.GMaskInvoice.FontSize = CType(10, Short)
        Me.GMaskInvoice.GEnabled = True
        Me.GMaskInvoice.Location = New System.Drawing.Point(691, 36)
        Me.GMaskInvoice.Mask = Nothing
        Me.GMaskInvoice.MaxLength = CType(0, Short)
        Me.GMaskInvoice.Name = "GMaskInvoice"
        Me.GMaskInvoice.PasswordChar = ""
        Me.GMaskInvoice.PromptInclude = False
        Me.GMaskInvoice.Size = New System.Drawing.Size(157, 23)
        Me.GMaskInvoice.TabIndex = 7
        Me.GMaskInvoice.UpperLower = False
        '
        'GComboGroup
        '
        Me.GComboGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboGroup.BackColor = System.Drawing.SystemColors.Window
        Me.GComboGroup.BoundColumn = Nothing
        Me.GComboGroup.BoundText = ""
        Me.GComboGroup.DSN = Nothing
        Me.GComboGroup.FontSize = CType(10, Short)
        Me.GComboGroup.GEnabled = True
        Me.GComboGroup.ListField = Nothing
        Me.GComboGroup.Location = New System.Drawing.Point(126, 40)
        Me.GComboGroup.Mask = Nothing
        Me.GComboGroup.MaxLength = CType(5, Short)
        Me.GComboGroup.Name = "GComboGroup"
        Me.GComboGroup.SelectedIndex = -1
        Me.GComboGroup.Size = New System.Drawing.Size(458, 25)
        Me.GComboGroup.SQL = Nothing
        Me.GComboGroup.TabIndex = 5
        Me.GComboGroup.Tabul = True
        Me.GComboGroup.TextProportion = 0.2R
        Me.GComboGroup.UpperLower = False
        Me.GComboGroup.VisibleText = True
        '
        'GMaskTo
        '
        Me.GMaskTo.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskTo.BorderStyle = CType(1, Short)
        Me.GMaskTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskTo.FontBold = False
        Me.GMaskTo.FontSize = CType(10, Short)
        Me.GMaskTo.GEnabled = True
        Me.GMaskTo.Location = New System.Drawing.Point(365, 68)
        Me.GMaskTo.Mask = "##/##/####"
        Me.GMaskTo.MaxLength = CType(0, Short)
        Me.GMaskTo.Name = "GMaskTo"
        Me.GMaskTo.PasswordChar = ""
        Me.GMaskTo.PromptInclude = True
        Me.GMaskTo.Size = New System.Drawing.Size(93, 23)
        Me.GMaskTo.TabIndex = 12
        Me.GMaskTo.UpperLower = True
        '
        'mskIAmount
        '
        Me.mskIAmount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskIAmount.BackColor = System.Drawing.SystemColors.Window
        Me.mskIAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIAmount.FontSize = CType(10, Short)
        Me.mskIAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mskIAmount.GAllowEmpty = True
        Me.mskIAmount.GEnabled = True
        Me.mskIAmount.Location = New System.Drawing.Point(201, 98)
        Me.mskIAmount.Name = "mskIAmount"
        Me.mskIAmount.Negative = True
        Me.mskIAmount.Size = New System.Drawing.Size(243, 23)
        Me.mskIAmount.TabIndex = 15
        Me.mskIAmount.ViewFormat = ""
        '
        'lblIAmount
        '
        Me.lblIAmount.AutoSize = True
        Me.lblIAmount.BackColor = System.Drawing.SystemColors.Control
        Me.lblIAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIAmount.Location = New System.Drawing.Point(8, 101)
        Me.lblIAmount.Name = "lblIAmount"
        Me.lblIAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIAmount.Size = New System.Drawing.Size(105, 16)
        Me.lblIAmount.TabIndex = 13
        Me.lblIAmount.Text = "lblInvoiceAmount"
        '
        'LabelPeriode1
        '
        Me.LabelPeriode1.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPeriode1.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelPeriode1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPeriode1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPeriode1.Location = New System.Drawing.Point(192, 74)
        Me.LabelPeriode1.Name = "LabelPeriode1"
        Me.LabelPeriode1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelPeriode1.Size = New System.Drawing.Size(33, 17)
        Me.LabelPeriode1.TabIndex = 9
        Me.LabelPeriode1.Text = "Du"
        '
        'LabelPeriode2
        '
        Me.LabelPeriode2.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPeriode2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelPeriode2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPeriode2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPeriode2.Location = New System.Drawing.Point(325, 73)
        Me.LabelPeriode2.Name = "LabelPeriode2"
        Me.LabelPeriode2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelPeriode2.Size = New System.Drawing.Size(33, 17)
        Me.LabelPeriode2.TabIndex = 11
        Me.LabelPeriode2.Text = "au"
        '
        'lblInvoiceCode
        '
        Me.lblInvoiceCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInvoiceCode.AutoSize = True
        Me.lblInvoiceCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblInvoiceCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInvoiceCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvoiceCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInvoiceCode.Location = New System.Drawing.Point(595, 40)
        Me.lblInvoiceCode.Name = "lblInvoiceCode"
        Me.lblInvoiceCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInvoiceCode.Size = New System.Drawing.Size(90, 16)
        Me.lblInvoiceCode.TabIndex = 6
        Me.lblInvoiceCode.Text = "lblInvoiceCode"
        '
        'lblCC
        '
        Me.lblCC.BackColor = System.Drawing.SystemColors.Control
        Me.lblCC.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCC.Location = New System.Drawing.Point(8, 20)
        Me.lblCC.Name = "lblCC"
        Me.lblCC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCC.Size = New System.Drawing.Size(137, 17)
        Me.lblCC.TabIndex = 1
        Me.lblCC.Text = "lblCC"
        '
        'lblGroup
        '
        Me.lblGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroup.Location = New System.Drawing.Point(8, 43)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup.Size = New System.Drawing.Size(145, 17)
        Me.lblGroup.TabIndex = 4
        Me.lblGroup.Text = "lblGroup"
        '
        'GMaskFrom
        '
        Me.GMaskFrom.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskFrom.BorderStyle = CType(1, Short)
        Me.GMaskFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskFrom.FontBold = False
        Me.GMaskFrom.FontSize = CType(10, Short)
        Me.GMaskFrom.GEnabled = True
        Me.GMaskFrom.Location = New System.Drawing.Point(225, 67)
        Me.GMaskFrom.Mask = "##/##/####"
        Me.GMaskFrom.MaxLength = CType(0, Short)
        Me.GMaskFrom.Name = "GMaskFrom"
        Me.GMaskFrom.PasswordChar = ""
        Me.GMaskFrom.PromptInclude = True
        Me.GMaskFrom.Size = New System.Drawing.Size(93, 23)
        Me.GMaskFrom.TabIndex = 10
        Me.GMaskFrom.UpperLower = True
        '
        'cmdcontrol
        '
        Me.cmdcontrol.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdcontrol.BackColor = System.Drawing.SystemColors.Control
        Me.cmdcontrol.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdcontrol.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdcontrol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdcontrol.Location = New System.Drawing.Point(623, 419)
        Me.cmdcontrol.Name = "cmdcontrol"
        Me.cmdcontrol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdcontrol.Size = New System.Drawing.Size(153, 27)
        Me.cmdcontrol.TabIndex = 24
        Me.cmdcontrol.Text = "&Afficher état de contrôle"
        Me.cmdcontrol.UseVisualStyleBackColor = True
        '
        'cmdrefresh
        '
        Me.cmdrefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdrefresh.BackColor = System.Drawing.SystemColors.Control
        Me.cmdrefresh.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdrefresh.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdrefresh.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdrefresh.Location = New System.Drawing.Point(451, 419)
        Me.cmdrefresh.Name = "cmdrefresh"
        Me.cmdrefresh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdrefresh.Size = New System.Drawing.Size(80, 27)
        Me.cmdrefresh.TabIndex = 22
        Me.cmdrefresh.Text = "&Recalculer"
        Me.cmdrefresh.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(537, 419)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(80, 27)
        Me.cmdPrint.TabIndex = 23
        Me.cmdPrint.Text = "&Imprimer"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(366, 419)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(80, 27)
        Me.cmdDelete.TabIndex = 21
        Me.cmdDelete.Text = "&Supprimer"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdvalid
        '
        Me.cmdvalid.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdvalid.BackColor = System.Drawing.SystemColors.Control
        Me.cmdvalid.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdvalid.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdvalid.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdvalid.Image = CType(resources.GetObject("cmdvalid.Image"), System.Drawing.Image)
        Me.cmdvalid.Location = New System.Drawing.Point(280, 419)
        Me.cmdvalid.Name = "cmdvalid"
        Me.cmdvalid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdvalid.Size = New System.Drawing.Size(80, 27)
        Me.cmdvalid.TabIndex = 20
        Me.cmdvalid.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdvalid.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(782, 419)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(80, 27)
        Me.cmdClose.TabIndex = 25
        Me.cmdClose.Text = "&Fermer"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpen.Location = New System.Drawing.Point(194, 419)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(80, 27)
        Me.cmdOpen.TabIndex = 19
        Me.cmdOpen.Text = "&Ouvrir"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'TDBGrid1
        '
        Me.TDBGrid1.AllowColMove = False
        Me.TDBGrid1.AllowColSelect = False
        Me.TDBGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TDBGrid1.CaptionHeight = 17
        Me.TDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.TDBGrid1.Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
        Me.TDBGrid1.Location = New System.Drawing.Point(7, 131)
        Me.TDBGrid1.Name = "TDBGrid1"
        Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid1.PreviewInfo.ZoomFactor = 75.0R
        Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid1.RowHeight = 15
        Me.TDBGrid1.Size = New System.Drawing.Size(854, 275)
        Me.TDBGrid1.TabIndex = 29
        Me.TDBGrid1.Text = "C1TrueDBGrid1"
        Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
        '
        'frmInvoiceList
        '
        Me.AcceptButton = Me.cmdOpen
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(870, 458)
        Me.Controls.Add(Me.FrameSelection)
        Me.Controls.Add(Me.cmdcontrol)
        Me.Controls.Add(Me.cmdrefresh)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdvalid)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.TDBGrid1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInvoiceList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmInvoiceList"
        Me.FrameSelection.ResumeLayout(False)
        Me.FrameSelection.PerformLayout()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
