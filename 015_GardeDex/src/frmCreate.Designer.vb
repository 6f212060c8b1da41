<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCreate
#Region "Windows Form Designer generated code "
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

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreate))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkCreate = New System.Windows.Forms.CheckBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdShow = New System.Windows.Forms.Button
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.picCreate = New System.Windows.Forms.PictureBox
        Me.cmdStart = New System.Windows.Forms.Button
        Me.fraCreate = New System.Windows.Forms.GroupBox
        Me.chkPrintCard = New System.Windows.Forms.CheckBox
        Me.fraNumbering = New System.Windows.Forms.Panel
        Me.GNumLastNumber = New GXNumeric.GNumeric
        Me.GNumFirstNumber = New GXNumeric.GNumeric
        Me.lblFirstNumber = New System.Windows.Forms.Label
        Me.lblLastNumber = New System.Windows.Forms.Label
        Me.fraEndValidity = New System.Windows.Forms.Panel
        Me.updnYear = New System.Windows.Forms.NumericUpDown
        Me.cmbMonth = New System.Windows.Forms.ComboBox
        Me.chkEndValidity = New System.Windows.Forms.CheckBox
        Me.GMaskOwnerCompany = New GXMask.GMask
        Me.txtDisabledOwnerCompany = New System.Windows.Forms.TextBox
        Me.chkReset = New System.Windows.Forms.CheckBox
        Me.lblCompany = New System.Windows.Forms.Label
        Me.lblEndValidity = New System.Windows.Forms.Label
        Me.GNumNumberOfCard = New GXNumeric.GNumeric
        Me.lblNumberOfCard = New System.Windows.Forms.Label
        Me.StatusBar1 = New AxMSComctlLib.AxStatusBar
        Me.ImageList1 = New AxMSComctlLib.AxImageList
        CType(Me.picCreate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraCreate.SuspendLayout()
        Me.fraNumbering.SuspendLayout()
        CType(Me.GNumLastNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumFirstNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEndValidity.SuspendLayout()
        CType(Me.updnYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskOwnerCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumNumberOfCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkCreate
        '
        Me.chkCreate.AutoSize = True
        Me.chkCreate.BackColor = System.Drawing.SystemColors.Control
        Me.chkCreate.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCreate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCreate.Location = New System.Drawing.Point(6, 0)
        Me.chkCreate.Name = "chkCreate"
        Me.chkCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCreate.Size = New System.Drawing.Size(84, 20)
        Me.chkCreate.TabIndex = 1
        Me.chkCreate.Text = "chkCreate"
        Me.chkCreate.UseVisualStyleBackColor = False
        Me.chkCreate.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(393, 253)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdShow
        '
        Me.cmdShow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdShow.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdShow.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdShow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdShow.Location = New System.Drawing.Point(307, 253)
        Me.cmdShow.Name = "cmdShow"
        Me.cmdShow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdShow.Size = New System.Drawing.Size(80, 27)
        Me.cmdShow.TabIndex = 20
        Me.cmdShow.Text = "cmdShow"
        Me.cmdShow.UseVisualStyleBackColor = True
        '
        'lstStatus
        '
        Me.lstStatus.BackColor = System.Drawing.SystemColors.Window
        Me.lstStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstStatus.ItemHeight = 16
        Me.lstStatus.Location = New System.Drawing.Point(17, 286)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstStatus.Size = New System.Drawing.Size(456, 84)
        Me.lstStatus.TabIndex = 22
        '
        'picCreate
        '
        Me.picCreate.Cursor = System.Windows.Forms.Cursors.Default
        Me.picCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCreate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picCreate.Image = CType(resources.GetObject("picCreate.Image"), System.Drawing.Image)
        Me.picCreate.Location = New System.Drawing.Point(418, 15)
        Me.picCreate.Name = "picCreate"
        Me.picCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picCreate.Size = New System.Drawing.Size(32, 32)
        Me.picCreate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picCreate.TabIndex = 10
        Me.picCreate.TabStop = False
        '
        'cmdStart
        '
        Me.cmdStart.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStart.Location = New System.Drawing.Point(221, 253)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStart.Size = New System.Drawing.Size(80, 27)
        Me.cmdStart.TabIndex = 19
        Me.cmdStart.Text = "cmdStart"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'fraCreate
        '
        Me.fraCreate.BackColor = System.Drawing.SystemColors.Control
        Me.fraCreate.Controls.Add(Me.chkCreate)
        Me.fraCreate.Controls.Add(Me.chkPrintCard)
        Me.fraCreate.Controls.Add(Me.fraNumbering)
        Me.fraCreate.Controls.Add(Me.fraEndValidity)
        Me.fraCreate.Controls.Add(Me.chkEndValidity)
        Me.fraCreate.Controls.Add(Me.picCreate)
        Me.fraCreate.Controls.Add(Me.GMaskOwnerCompany)
        Me.fraCreate.Controls.Add(Me.txtDisabledOwnerCompany)
        Me.fraCreate.Controls.Add(Me.chkReset)
        Me.fraCreate.Controls.Add(Me.lblCompany)
        Me.fraCreate.Controls.Add(Me.lblEndValidity)
        Me.fraCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCreate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCreate.Location = New System.Drawing.Point(17, 0)
        Me.fraCreate.Name = "fraCreate"
        Me.fraCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCreate.Size = New System.Drawing.Size(456, 200)
        Me.fraCreate.TabIndex = 0
        Me.fraCreate.TabStop = False
        Me.fraCreate.Text = "fraCreate"
        '
        'chkPrintCard
        '
        Me.chkPrintCard.AutoSize = True
        Me.chkPrintCard.BackColor = System.Drawing.SystemColors.Control
        Me.chkPrintCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkPrintCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkPrintCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPrintCard.Location = New System.Drawing.Point(18, 93)
        Me.chkPrintCard.Name = "chkPrintCard"
        Me.chkPrintCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkPrintCard.Size = New System.Drawing.Size(99, 20)
        Me.chkPrintCard.TabIndex = 11
        Me.chkPrintCard.Text = "chkPrintCard"
        Me.chkPrintCard.UseVisualStyleBackColor = False
        '
        'fraNumbering
        '
        Me.fraNumbering.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraNumbering.BackColor = System.Drawing.SystemColors.Control
        Me.fraNumbering.Controls.Add(Me.GNumLastNumber)
        Me.fraNumbering.Controls.Add(Me.GNumFirstNumber)
        Me.fraNumbering.Controls.Add(Me.lblFirstNumber)
        Me.fraNumbering.Controls.Add(Me.lblLastNumber)
        Me.fraNumbering.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraNumbering.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraNumbering.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraNumbering.Location = New System.Drawing.Point(16, 132)
        Me.fraNumbering.Name = "fraNumbering"
        Me.fraNumbering.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraNumbering.Size = New System.Drawing.Size(312, 59)
        Me.fraNumbering.TabIndex = 24
        Me.fraNumbering.Text = "Frame1"
        '
        'GNumLastNumber
        '
        Me.GNumLastNumber.BackColor = System.Drawing.SystemColors.Window
        Me.GNumLastNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumLastNumber.FontSize = CType(10, Short)
        Me.GNumLastNumber.GAllowEmpty = False
        Me.GNumLastNumber.GEnabled = True
        Me.GNumLastNumber.Location = New System.Drawing.Point(183, 31)
        Me.GNumLastNumber.Name = "GNumLastNumber"
        Me.GNumLastNumber.Negative = False
        Me.GNumLastNumber.Size = New System.Drawing.Size(115, 23)
        Me.GNumLastNumber.TabIndex = 15
        Me.GNumLastNumber.ViewFormat = ""
        '
        'GNumFirstNumber
        '
        Me.GNumFirstNumber.BackColor = System.Drawing.SystemColors.Window
        Me.GNumFirstNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumFirstNumber.FontSize = CType(10, Short)
        Me.GNumFirstNumber.GAllowEmpty = False
        Me.GNumFirstNumber.GEnabled = True
        Me.GNumFirstNumber.Location = New System.Drawing.Point(183, 3)
        Me.GNumFirstNumber.Name = "GNumFirstNumber"
        Me.GNumFirstNumber.Negative = False
        Me.GNumFirstNumber.Size = New System.Drawing.Size(115, 23)
        Me.GNumFirstNumber.TabIndex = 13
        Me.GNumFirstNumber.ViewFormat = ""
        '
        'lblFirstNumber
        '
        Me.lblFirstNumber.AutoSize = True
        Me.lblFirstNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirstNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstNumber.Location = New System.Drawing.Point(3, 6)
        Me.lblFirstNumber.Name = "lblFirstNumber"
        Me.lblFirstNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstNumber.Size = New System.Drawing.Size(100, 16)
        Me.lblFirstNumber.TabIndex = 12
        Me.lblFirstNumber.Text = "lblFirstNumber :"
        '
        'lblLastNumber
        '
        Me.lblLastNumber.AutoSize = True
        Me.lblLastNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastNumber.Location = New System.Drawing.Point(2, 34)
        Me.lblLastNumber.Name = "lblLastNumber"
        Me.lblLastNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastNumber.Size = New System.Drawing.Size(98, 16)
        Me.lblLastNumber.TabIndex = 14
        Me.lblLastNumber.Text = "lblLastNumber :"
        '
        'fraEndValidity
        '
        Me.fraEndValidity.BackColor = System.Drawing.SystemColors.Control
        Me.fraEndValidity.Controls.Add(Me.updnYear)
        Me.fraEndValidity.Controls.Add(Me.cmbMonth)
        Me.fraEndValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraEndValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEndValidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEndValidity.Location = New System.Drawing.Point(189, 52)
        Me.fraEndValidity.Name = "fraEndValidity"
        Me.fraEndValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraEndValidity.Size = New System.Drawing.Size(204, 33)
        Me.fraEndValidity.TabIndex = 6
        '
        'updnYear
        '
        Me.updnYear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.updnYear.Location = New System.Drawing.Point(140, 4)
        Me.updnYear.Maximum = New Decimal(New Integer() {2049, 0, 0, 0})
        Me.updnYear.Minimum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.updnYear.Name = "updnYear"
        Me.updnYear.Size = New System.Drawing.Size(56, 23)
        Me.updnYear.TabIndex = 8
        Me.updnYear.Value = New Decimal(New Integer() {2000, 0, 0, 0})
        '
        'cmbMonth
        '
        Me.cmbMonth.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMonth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMonth.Location = New System.Drawing.Point(10, 4)
        Me.cmbMonth.Name = "cmbMonth"
        Me.cmbMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMonth.Size = New System.Drawing.Size(117, 24)
        Me.cmbMonth.TabIndex = 7
        '
        'chkEndValidity
        '
        Me.chkEndValidity.AutoSize = True
        Me.chkEndValidity.BackColor = System.Drawing.SystemColors.Control
        Me.chkEndValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkEndValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkEndValidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkEndValidity.Location = New System.Drawing.Point(18, 58)
        Me.chkEndValidity.Name = "chkEndValidity"
        Me.chkEndValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkEndValidity.Size = New System.Drawing.Size(117, 20)
        Me.chkEndValidity.TabIndex = 4
        Me.chkEndValidity.Text = "chkEndValidity :"
        Me.chkEndValidity.UseVisualStyleBackColor = False
        '
        'GMaskOwnerCompany
        '
        Me.GMaskOwnerCompany.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GMaskOwnerCompany.BorderStyle = CType(1, Short)
        Me.GMaskOwnerCompany.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskOwnerCompany.FontBold = False
        Me.GMaskOwnerCompany.FontSize = CType(10, Short)
        Me.GMaskOwnerCompany.GEnabled = True
        Me.GMaskOwnerCompany.Location = New System.Drawing.Point(199, 23)
        Me.GMaskOwnerCompany.Mask = "###"
        Me.GMaskOwnerCompany.MaxLength = CType(3, Short)
        Me.GMaskOwnerCompany.Name = "GMaskOwnerCompany"
        Me.GMaskOwnerCompany.PasswordChar = Nothing
        Me.GMaskOwnerCompany.PromptInclude = False
        Me.GMaskOwnerCompany.Size = New System.Drawing.Size(46, 23)
        Me.GMaskOwnerCompany.TabIndex = 3
        Me.GMaskOwnerCompany.UpperLower = True
        '
        'txtDisabledOwnerCompany
        '
        Me.txtDisabledOwnerCompany.AcceptsReturn = True
        Me.txtDisabledOwnerCompany.BackColor = System.Drawing.SystemColors.Control
        Me.txtDisabledOwnerCompany.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDisabledOwnerCompany.Enabled = False
        Me.txtDisabledOwnerCompany.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisabledOwnerCompany.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDisabledOwnerCompany.Location = New System.Drawing.Point(199, 23)
        Me.txtDisabledOwnerCompany.MaxLength = 0
        Me.txtDisabledOwnerCompany.Name = "txtDisabledOwnerCompany"
        Me.txtDisabledOwnerCompany.ReadOnly = True
        Me.txtDisabledOwnerCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDisabledOwnerCompany.Size = New System.Drawing.Size(46, 22)
        Me.txtDisabledOwnerCompany.TabIndex = 25
        '
        'chkReset
        '
        Me.chkReset.AutoSize = True
        Me.chkReset.BackColor = System.Drawing.SystemColors.Control
        Me.chkReset.Checked = True
        Me.chkReset.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReset.Location = New System.Drawing.Point(18, 112)
        Me.chkReset.Name = "chkReset"
        Me.chkReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReset.Size = New System.Drawing.Size(78, 20)
        Me.chkReset.TabIndex = 16
        Me.chkReset.Text = "chkReset"
        Me.chkReset.UseVisualStyleBackColor = False
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompany.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompany.Location = New System.Drawing.Point(18, 26)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompany.Size = New System.Drawing.Size(105, 16)
        Me.lblCompany.TabIndex = 2
        Me.lblCompany.Text = "Code exploitant :"
        '
        'lblEndValidity
        '
        Me.lblEndValidity.BackColor = System.Drawing.SystemColors.Control
        Me.lblEndValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEndValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndValidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEndValidity.Location = New System.Drawing.Point(18, 62)
        Me.lblEndValidity.Name = "lblEndValidity"
        Me.lblEndValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEndValidity.Size = New System.Drawing.Size(163, 17)
        Me.lblEndValidity.TabIndex = 5
        Me.lblEndValidity.Text = "lblEndValidity :"
        '
        'GNumNumberOfCard
        '
        Me.GNumNumberOfCard.BackColor = System.Drawing.SystemColors.Window
        Me.GNumNumberOfCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumNumberOfCard.FontSize = CType(10, Short)
        Me.GNumNumberOfCard.GAllowEmpty = False
        Me.GNumNumberOfCard.GEnabled = True
        Me.GNumNumberOfCard.Location = New System.Drawing.Point(216, 210)
        Me.GNumNumberOfCard.Name = "GNumNumberOfCard"
        Me.GNumNumberOfCard.Negative = False
        Me.GNumNumberOfCard.Size = New System.Drawing.Size(115, 23)
        Me.GNumNumberOfCard.TabIndex = 18
        Me.GNumNumberOfCard.ViewFormat = ""
        '
        'lblNumberOfCard
        '
        Me.lblNumberOfCard.AutoSize = True
        Me.lblNumberOfCard.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumberOfCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumberOfCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberOfCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCard.Location = New System.Drawing.Point(35, 213)
        Me.lblNumberOfCard.Name = "lblNumberOfCard"
        Me.lblNumberOfCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumberOfCard.Size = New System.Drawing.Size(106, 16)
        Me.lblNumberOfCard.TabIndex = 17
        Me.lblNumberOfCard.Text = "lblNumberOfCard"
        '
        'StatusBar1
        '
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar1.Location = New System.Drawing.Point(0, 382)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.OcxState = CType(resources.GetObject("StatusBar1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StatusBar1.Size = New System.Drawing.Size(488, 18)
        Me.StatusBar1.TabIndex = 23
        '
        'ImageList1
        '
        Me.ImageList1.Enabled = True
        Me.ImageList1.Location = New System.Drawing.Point(5, 66)
        Me.ImageList1.Name = "ImageList1"
        Me.ImageList1.OcxState = CType(resources.GetObject("ImageList1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ImageList1.Size = New System.Drawing.Size(38, 38)
        Me.ImageList1.TabIndex = 24
        '
        'frmCreate
        '
        Me.AcceptButton = Me.cmdStart
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(488, 400)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdShow)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.fraCreate)
        Me.Controls.Add(Me.GNumNumberOfCard)
        Me.Controls.Add(Me.ImageList1)
        Me.Controls.Add(Me.lblNumberOfCard)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCreate"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCreate"
        CType(Me.picCreate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraCreate.ResumeLayout(False)
        Me.fraCreate.PerformLayout()
        Me.fraNumbering.ResumeLayout(False)
        Me.fraNumbering.PerformLayout()
        CType(Me.GNumLastNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumFirstNumber, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEndValidity.ResumeLayout(False)
        CType(Me.updnYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskOwnerCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumNumberOfCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageList1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents updnYear As System.Windows.Forms.NumericUpDown
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents chkCreate As System.Windows.Forms.CheckBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdShow As System.Windows.Forms.Button
    Public WithEvents lstStatus As System.Windows.Forms.ListBox
    Public WithEvents picCreate As System.Windows.Forms.PictureBox
    Public WithEvents StatusBar1 As AxMSComctlLib.AxStatusBar
    Public WithEvents cmdStart As System.Windows.Forms.Button
    Public WithEvents chkPrintCard As System.Windows.Forms.CheckBox
    Public WithEvents GNumLastNumber As GXNumeric.GNumeric
    Public WithEvents GNumFirstNumber As GXNumeric.GNumeric
    Public WithEvents lblFirstNumber As System.Windows.Forms.Label
    Public WithEvents lblLastNumber As System.Windows.Forms.Label
    Public WithEvents fraNumbering As System.Windows.Forms.Panel
    Public WithEvents cmbMonth As System.Windows.Forms.ComboBox
    Public WithEvents fraEndValidity As System.Windows.Forms.Panel
    Public WithEvents chkEndValidity As System.Windows.Forms.CheckBox
    Public WithEvents GMaskOwnerCompany As GXMask.GMask
    Public WithEvents txtDisabledOwnerCompany As System.Windows.Forms.TextBox
    Public WithEvents chkReset As System.Windows.Forms.CheckBox
    Public WithEvents lblCompany As System.Windows.Forms.Label
    Public WithEvents lblEndValidity As System.Windows.Forms.Label
    Public WithEvents fraCreate As System.Windows.Forms.GroupBox
    Public WithEvents GNumNumberOfCard As GXNumeric.GNumeric
    Public WithEvents ImageList1 As AxMSComctlLib.AxImageList
    Public WithEvents lblNumberOfCard As System.Windows.Forms.Label
#End Region
End Class
