Partial Class frmInvoiceValidList
#Region "Windows Form Designer generated code "
    ' Libère les ressources utilisées par la fenêtre
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInvoiceValidList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdUnvalidate = New System.Windows.Forms.Button
        Me.FrameSelection = New System.Windows.Forms.GroupBox
        Me.cmbMail = New System.Windows.Forms.ComboBox
        Me.lblMail = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.chkInvoiceTypeList = New System.Windows.Forms.CheckedListBox
        Me.GComboGroup = New GXCombo.GCombo
        Me.cmbIAmountComparison = New System.Windows.Forms.ComboBox
        Me.cmbInvoicePeriod = New System.Windows.Forms.ComboBox
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmdList = New System.Windows.Forms.Button
        Me.GMaskInvoice = New GXMask.GMask
        Me.GComboCC = New GXCombo.GCombo
        Me.GMaskFrom = New GXMask.GMask
        Me.GMaskTo = New GXMask.GMask
        Me.mskIAmount = New GXNumeric.GNumeric
        Me.lblIAmount = New System.Windows.Forms.Label
        Me.lblCust = New System.Windows.Forms.Label
        Me.lblGroup = New System.Windows.Forms.Label
        Me.lblInvoiceCode = New System.Windows.Forms.Label
        Me.LabelFrom = New System.Windows.Forms.Label
        Me.LabelTo = New System.Windows.Forms.Label
        Me.cmdControl = New System.Windows.Forms.Button
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.FrameSelection.SuspendLayout()
        CType(Me.GComboGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUnvalidate
        '
        Me.cmdUnvalidate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUnvalidate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnvalidate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUnvalidate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUnvalidate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUnvalidate.Location = New System.Drawing.Point(315, 422)
        Me.cmdUnvalidate.Name = "cmdUnvalidate"
        Me.cmdUnvalidate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUnvalidate.Size = New System.Drawing.Size(110, 27)
        Me.cmdUnvalidate.TabIndex = 26
        Me.cmdUnvalidate.Text = "Unvalidate"
        Me.cmdUnvalidate.UseVisualStyleBackColor = True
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
        Me.FrameSelection.Controls.Add(Me.GComboGroup)
        Me.FrameSelection.Controls.Add(Me.cmbIAmountComparison)
        Me.FrameSelection.Controls.Add(Me.cmbInvoicePeriod)
        Me.FrameSelection.Controls.Add(Me.cmdReset)
        Me.FrameSelection.Controls.Add(Me.cmdList)
        Me.FrameSelection.Controls.Add(Me.GMaskInvoice)
        Me.FrameSelection.Controls.Add(Me.GComboCC)
        Me.FrameSelection.Controls.Add(Me.GMaskFrom)
        Me.FrameSelection.Controls.Add(Me.GMaskTo)
        Me.FrameSelection.Controls.Add(Me.mskIAmount)
        Me.FrameSelection.Controls.Add(Me.lblIAmount)
        Me.FrameSelection.Controls.Add(Me.lblCust)
        Me.FrameSelection.Controls.Add(Me.lblGroup)
        Me.FrameSelection.Controls.Add(Me.lblInvoiceCode)
        Me.FrameSelection.Controls.Add(Me.LabelFrom)
        Me.FrameSelection.Controls.Add(Me.LabelTo)
        Me.FrameSelection.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameSelection.Location = New System.Drawing.Point(8, -1)
        Me.FrameSelection.Name = "FrameSelection"
        Me.FrameSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameSelection.Size = New System.Drawing.Size(851, 129)
        Me.FrameSelection.TabIndex = 5
        Me.FrameSelection.TabStop = False
        Me.FrameSelection.Text = "FrameSelection"
        Me.FrameSelection.UseCompatibleTextRendering = True
        '
        'cmbMail
        '
        Me.cmbMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMail.FormattingEnabled = True
        Me.cmbMail.Location = New System.Drawing.Point(685, 72)
        Me.cmbMail.Name = "cmbMail"
        Me.cmbMail.Size = New System.Drawing.Size(155, 24)
        Me.cmbMail.TabIndex = 28
        '
        'lblMail
        '
        Me.lblMail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMail.AutoSize = True
        Me.lblMail.Location = New System.Drawing.Point(594, 75)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(68, 16)
        Me.lblMail.TabIndex = 27
        Me.lblMail.Text = "e-mailable"
        '
        'lblType
        '
        Me.lblType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(594, 20)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(45, 16)
        Me.lblType.TabIndex = 26
        Me.lblType.Text = "Type :"
        '
        'chkInvoiceTypeList
        '
        Me.chkInvoiceTypeList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkInvoiceTypeList.CheckOnClick = True
        Me.chkInvoiceTypeList.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInvoiceTypeList.FormattingEnabled = True
        Me.chkInvoiceTypeList.Location = New System.Drawing.Point(685, 17)
        Me.chkInvoiceTypeList.Name = "chkInvoiceTypeList"
        Me.chkInvoiceTypeList.Size = New System.Drawing.Size(155, 20)
        Me.chkInvoiceTypeList.TabIndex = 25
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
        Me.GComboGroup.Location = New System.Drawing.Point(134, 45)
        Me.GComboGroup.Mask = Nothing
        Me.GComboGroup.MaxLength = CType(0, Short)
        Me.GComboGroup.Name = "GComboGroup"
        Me.GComboGroup.SelectedIndex = -1
        Me.GComboGroup.Size = New System.Drawing.Size(454, 24)
        Me.GComboGroup.SQL = Nothing
        Me.GComboGroup.TabIndex = 24
        Me.GComboGroup.Tabul = True
        Me.GComboGroup.TextProportion = 0.16
        Me.GComboGroup.UpperLower = True
        Me.GComboGroup.VisibleText = True
        '
        'cmbIAmountComparison
        '
        Me.cmbIAmountComparison.BackColor = System.Drawing.SystemColors.Window
        Me.cmbIAmountComparison.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbIAmountComparison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIAmountComparison.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIAmountComparison.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbIAmountComparison.Location = New System.Drawing.Point(123, 99)
        Me.cmbIAmountComparison.Name = "cmbIAmountComparison"
        Me.cmbIAmountComparison.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbIAmountComparison.Size = New System.Drawing.Size(70, 24)
        Me.cmbIAmountComparison.TabIndex = 19
        '
        'cmbInvoicePeriod
        '
        Me.cmbInvoicePeriod.BackColor = System.Drawing.SystemColors.Window
        Me.cmbInvoicePeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbInvoicePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInvoicePeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbInvoicePeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbInvoicePeriod.Location = New System.Drawing.Point(8, 72)
        Me.cmbInvoicePeriod.Name = "cmbInvoicePeriod"
        Me.cmbInvoicePeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbInvoicePeriod.Size = New System.Drawing.Size(185, 24)
        Me.cmbInvoicePeriod.TabIndex = 13
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(772, 98)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(70, 25)
        Me.cmdReset.TabIndex = 22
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
        Me.cmdList.Location = New System.Drawing.Point(696, 98)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdList.Size = New System.Drawing.Size(70, 25)
        Me.cmdList.TabIndex = 21
        Me.cmdList.Text = "cmdList"
        Me.cmdList.UseVisualStyleBackColor = True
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
        Me.GMaskInvoice.Location = New System.Drawing.Point(685, 46)
        Me.GMaskInvoice.Mask = Nothing
        Me.GMaskInvoice.MaxLength = CType(0, Short)
        Me.GMaskInvoice.Name = "GMaskInvoice"
        Me.GMaskInvoice.PasswordChar = ""
        Me.GMaskInvoice.PromptInclude = False
        Me.GMaskInvoice.Size = New System.Drawing.Size(155, 23)
        Me.GMaskInvoice.TabIndex = 12
        Me.GMaskInvoice.UpperLower = False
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
        Me.GComboCC.Location = New System.Drawing.Point(134, 17)
        Me.GComboCC.Mask = Nothing
        Me.GComboCC.MaxLength = CType(0, Short)
        Me.GComboCC.Name = "GComboCC"
        Me.GComboCC.SelectedIndex = -1
        Me.GComboCC.Size = New System.Drawing.Size(454, 29)
        Me.GComboCC.SQL = Nothing
        Me.GComboCC.TabIndex = 7
        Me.GComboCC.Tabul = True
        Me.GComboCC.TextProportion = 0.16
        Me.GComboCC.UpperLower = False
        Me.GComboCC.VisibleText = True
        '
        'GMaskFrom
        '
        Me.GMaskFrom.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskFrom.BorderStyle = CType(1, Short)
        Me.GMaskFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskFrom.FontBold = False
        Me.GMaskFrom.FontSize = CType(10, Short)
        Me.GMaskFrom.GEnabled = True
        Me.GMaskFrom.Location = New System.Drawing.Point(230, 72)
        Me.GMaskFrom.Mask = "##/##/####"
        Me.GMaskFrom.MaxLength = CType(0, Short)
        Me.GMaskFrom.Name = "GMaskFrom"
        Me.GMaskFrom.PasswordChar = ""
        Me.GMaskFrom.PromptInclude = True
        Me.GMaskFrom.Size = New System.Drawing.Size(93, 23)
        Me.GMaskFrom.TabIndex = 15
        Me.GMaskFrom.UpperLower = True
        '
        'GMaskTo
        '
        Me.GMaskTo.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskTo.BorderStyle = CType(1, Short)
        Me.GMaskTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskTo.FontBold = False
        Me.GMaskTo.FontSize = CType(10, Short)
        Me.GMaskTo.GEnabled = True
        Me.GMaskTo.Location = New System.Drawing.Point(372, 72)
        Me.GMaskTo.Mask = "##/##/####"
        Me.GMaskTo.MaxLength = CType(0, Short)
        Me.GMaskTo.Name = "GMaskTo"
        Me.GMaskTo.PasswordChar = ""
        Me.GMaskTo.PromptInclude = True
        Me.GMaskTo.Size = New System.Drawing.Size(93, 23)
        Me.GMaskTo.TabIndex = 17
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
        Me.mskIAmount.Location = New System.Drawing.Point(225, 100)
        Me.mskIAmount.Name = "mskIAmount"
        Me.mskIAmount.Negative = True
        Me.mskIAmount.Size = New System.Drawing.Size(220, 23)
        Me.mskIAmount.TabIndex = 20
        Me.mskIAmount.ViewFormat = ""
        '
        'lblIAmount
        '
        Me.lblIAmount.AutoSize = True
        Me.lblIAmount.BackColor = System.Drawing.SystemColors.Control
        Me.lblIAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblIAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblIAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIAmount.Location = New System.Drawing.Point(6, 106)
        Me.lblIAmount.Name = "lblIAmount"
        Me.lblIAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblIAmount.Size = New System.Drawing.Size(105, 16)
        Me.lblIAmount.TabIndex = 18
        Me.lblIAmount.Text = "lblInvoiceAmount"
        '
        'lblCust
        '
        Me.lblCust.AutoSize = True
        Me.lblCust.BackColor = System.Drawing.SystemColors.Control
        Me.lblCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCust.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCust.Location = New System.Drawing.Point(6, 21)
        Me.lblCust.Name = "lblCust"
        Me.lblCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCust.Size = New System.Drawing.Size(46, 16)
        Me.lblCust.TabIndex = 6
        Me.lblCust.Text = "lblCust"
        '
        'lblGroup
        '
        Me.lblGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroup.Location = New System.Drawing.Point(6, 48)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup.Size = New System.Drawing.Size(121, 17)
        Me.lblGroup.TabIndex = 9
        Me.lblGroup.Text = "lblGroup"
        '
        'lblInvoiceCode
        '
        Me.lblInvoiceCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInvoiceCode.AutoSize = True
        Me.lblInvoiceCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblInvoiceCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInvoiceCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvoiceCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInvoiceCode.Location = New System.Drawing.Point(594, 48)
        Me.lblInvoiceCode.Name = "lblInvoiceCode"
        Me.lblInvoiceCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInvoiceCode.Size = New System.Drawing.Size(90, 16)
        Me.lblInvoiceCode.TabIndex = 11
        Me.lblInvoiceCode.Text = "lblInvoiceCode"
        '
        'LabelFrom
        '
        Me.LabelFrom.BackColor = System.Drawing.SystemColors.Control
        Me.LabelFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelFrom.Location = New System.Drawing.Point(200, 77)
        Me.LabelFrom.Name = "LabelFrom"
        Me.LabelFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelFrom.Size = New System.Drawing.Size(27, 17)
        Me.LabelFrom.TabIndex = 14
        Me.LabelFrom.Text = "LabelFrom"
        '
        'LabelTo
        '
        Me.LabelTo.BackColor = System.Drawing.SystemColors.Control
        Me.LabelTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelTo.Location = New System.Drawing.Point(334, 77)
        Me.LabelTo.Name = "LabelTo"
        Me.LabelTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelTo.Size = New System.Drawing.Size(24, 17)
        Me.LabelTo.TabIndex = 16
        Me.LabelTo.Text = "LabelTo"
        '
        'cmdControl
        '
        Me.cmdControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdControl.BackColor = System.Drawing.SystemColors.Control
        Me.cmdControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdControl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdControl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdControl.Location = New System.Drawing.Point(517, 422)
        Me.cmdControl.Name = "cmdControl"
        Me.cmdControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdControl.Size = New System.Drawing.Size(170, 27)
        Me.cmdControl.TabIndex = 3
        Me.cmdControl.Text = "&Afficher état de contrôle"
        Me.cmdControl.UseVisualStyleBackColor = True
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpen.Location = New System.Drawing.Point(431, 422)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(80, 27)
        Me.cmdOpen.TabIndex = 1
        Me.cmdOpen.Text = "&Ouvrir"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(779, 422)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(80, 27)
        Me.cmdClose.TabIndex = 4
        Me.cmdClose.Text = "&Fermer"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(693, 422)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(80, 27)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.Text = "&Imprimer"
        Me.cmdPrint.UseVisualStyleBackColor = True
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
        Me.TDBGrid1.Location = New System.Drawing.Point(8, 134)
        Me.TDBGrid1.Name = "TDBGrid1"
        Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid1.PreviewInfo.ZoomFactor = 75
        Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid1.RowHeight = 15
        Me.TDBGrid1.Size = New System.Drawing.Size(851, 274)
        Me.TDBGrid1.TabIndex = 31
        Me.TDBGrid1.Text = "C1TrueDBGrid1"
        Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
        '
        'frmInvoiceValidList
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(866, 458)
        Me.Controls.Add(Me.TDBGrid1)
        Me.Controls.Add(Me.cmdUnvalidate)
        Me.Controls.Add(Me.FrameSelection)
        Me.Controls.Add(Me.cmdControl)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdPrint)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInvoiceValidList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmInvoiceValidList"
        Me.FrameSelection.ResumeLayout(False)
        Me.FrameSelection.PerformLayout()
        CType(Me.GComboGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdUnvalidate As System.Windows.Forms.Button
    Public WithEvents cmbIAmountComparison As System.Windows.Forms.ComboBox
    Public WithEvents cmbInvoicePeriod As System.Windows.Forms.ComboBox
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents cmdList As System.Windows.Forms.Button
    Public WithEvents GMaskInvoice As GXMask.GMask
    Public WithEvents GComboCC As GXCombo.GCombo
    Public WithEvents GMaskFrom As GXMask.GMask
    Public WithEvents GMaskTo As GXMask.GMask
    Public WithEvents mskIAmount As GXNumeric.GNumeric
    Public WithEvents lblIAmount As System.Windows.Forms.Label
    Public WithEvents lblCust As System.Windows.Forms.Label
    Public WithEvents lblGroup As System.Windows.Forms.Label
    Public WithEvents lblInvoiceCode As System.Windows.Forms.Label
    Public WithEvents LabelFrom As System.Windows.Forms.Label
    Public WithEvents LabelTo As System.Windows.Forms.Label
    Public WithEvents FrameSelection As System.Windows.Forms.GroupBox
    Public WithEvents cmdControl As System.Windows.Forms.Button
    Public WithEvents cmdOpen As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public WithEvents GComboGroup As GXCombo.GCombo
    Friend WithEvents chkInvoiceTypeList As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblMail As System.Windows.Forms.Label
    Friend WithEvents cmbMail As System.Windows.Forms.ComboBox
    Friend WithEvents lblType As System.Windows.Forms.Label
#End Region
End Class
