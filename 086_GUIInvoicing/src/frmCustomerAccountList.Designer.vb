<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCustomerAccountList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents cmbContract As System.Windows.Forms.ComboBox
    Public WithEvents cmdList As System.Windows.Forms.Button
    Public WithEvents GComboClient As GXCombo.GCombo
    Public WithEvents GEcboCType As GXECombo.GECombo
    Public WithEvents GcmbCustomerType As GXCombo.GCombo
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents lblCType As System.Windows.Forms.Label
    Public WithEvents lblCustomerType As System.Windows.Forms.Label
    Public WithEvents lblContract As System.Windows.Forms.Label
    Public WithEvents FrameSelection As System.Windows.Forms.GroupBox
    Public WithEvents cmdclose As System.Windows.Forms.Button
    Public WithEvents cmdPrint As System.Windows.Forms.Button

    ' NOTE: The following procedure is required by the Windows Form Designer
    ' It can be modified using the Windows Form Designer.  
    ' Do not modify it using the code editor.
    Public WithEvents cmbIAmountComparison As System.Windows.Forms.ComboBox
    Public WithEvents mskIAmount As GXNumeric.GNumeric
    Public WithEvents cmbPaymentPeriod As System.Windows.Forms.ComboBox
    Public WithEvents GMaskPayFrom As GXMask.GMask
    Public WithEvents GMaskPayTo As GXMask.GMask
    Public WithEvents LabelPayFrom As System.Windows.Forms.Label
    Public WithEvents LabelPayTo As System.Windows.Forms.Label
    Public WithEvents cmbInvoicePeriod As System.Windows.Forms.ComboBox
    Public WithEvents GMaskInvFrom As GXMask.GMask
    Public WithEvents GMaskInvTo As GXMask.GMask
    Public WithEvents LabelInvFrom As System.Windows.Forms.Label
    Public WithEvents LabelInvTo As System.Windows.Forms.Label
    Friend WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public WithEvents cmbAmountCaption As System.Windows.Forms.ComboBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCustomerAccountList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FrameSelection = New System.Windows.Forms.GroupBox
        Me.cmbPaymentPeriod = New System.Windows.Forms.ComboBox
        Me.GMaskPayFrom = New GXMask.GMask
        Me.GMaskPayTo = New GXMask.GMask
        Me.LabelPayFrom = New System.Windows.Forms.Label
        Me.LabelPayTo = New System.Windows.Forms.Label
        Me.cmbInvoicePeriod = New System.Windows.Forms.ComboBox
        Me.GMaskInvFrom = New GXMask.GMask
        Me.cmbIAmountComparison = New System.Windows.Forms.ComboBox
        Me.GMaskInvTo = New GXMask.GMask
        Me.mskIAmount = New GXNumeric.GNumeric
        Me.LabelInvFrom = New System.Windows.Forms.Label
        Me.cmdClear = New System.Windows.Forms.Button
        Me.LabelInvTo = New System.Windows.Forms.Label
        Me.cmbContract = New System.Windows.Forms.ComboBox
        Me.cmdList = New System.Windows.Forms.Button
        Me.GComboClient = New GXCombo.GCombo
        Me.GEcboCType = New GXECombo.GECombo
        Me.GcmbCustomerType = New GXCombo.GCombo
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblCType = New System.Windows.Forms.Label
        Me.lblCustomerType = New System.Windows.Forms.Label
        Me.lblContract = New System.Windows.Forms.Label
        Me.cmbAmountCaption = New System.Windows.Forms.ComboBox
        Me.cmdclose = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.FrameSelection.SuspendLayout()
        CType(Me.GMaskPayFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskPayTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskInvFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskInvTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskIAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GEcboCType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbCustomerType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FrameSelection
        '
        Me.FrameSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameSelection.BackColor = System.Drawing.SystemColors.Control
        Me.FrameSelection.Controls.Add(Me.cmbPaymentPeriod)
        Me.FrameSelection.Controls.Add(Me.GMaskPayFrom)
        Me.FrameSelection.Controls.Add(Me.GMaskPayTo)
        Me.FrameSelection.Controls.Add(Me.LabelPayFrom)
        Me.FrameSelection.Controls.Add(Me.LabelPayTo)
        Me.FrameSelection.Controls.Add(Me.cmbInvoicePeriod)
        Me.FrameSelection.Controls.Add(Me.GMaskInvFrom)
        Me.FrameSelection.Controls.Add(Me.cmbIAmountComparison)
        Me.FrameSelection.Controls.Add(Me.GMaskInvTo)
        Me.FrameSelection.Controls.Add(Me.mskIAmount)
        Me.FrameSelection.Controls.Add(Me.LabelInvFrom)
        Me.FrameSelection.Controls.Add(Me.cmdClear)
        Me.FrameSelection.Controls.Add(Me.LabelInvTo)
        Me.FrameSelection.Controls.Add(Me.cmbContract)
        Me.FrameSelection.Controls.Add(Me.cmdList)
        Me.FrameSelection.Controls.Add(Me.GComboClient)
        Me.FrameSelection.Controls.Add(Me.GEcboCType)
        Me.FrameSelection.Controls.Add(Me.GcmbCustomerType)
        Me.FrameSelection.Controls.Add(Me.lblCode)
        Me.FrameSelection.Controls.Add(Me.lblCType)
        Me.FrameSelection.Controls.Add(Me.lblCustomerType)
        Me.FrameSelection.Controls.Add(Me.lblContract)
        Me.FrameSelection.Controls.Add(Me.cmbAmountCaption)
        Me.FrameSelection.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameSelection.Location = New System.Drawing.Point(3, 0)
        Me.FrameSelection.Name = "FrameSelection"
        Me.FrameSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameSelection.Size = New System.Drawing.Size(868, 139)
        Me.FrameSelection.TabIndex = 5
        Me.FrameSelection.TabStop = False
        Me.FrameSelection.Text = "FrameSelection"
        Me.FrameSelection.UseCompatibleTextRendering = True
        '
        'cmbPaymentPeriod
        '
        Me.cmbPaymentPeriod.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPaymentPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPaymentPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaymentPeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPaymentPeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPaymentPeriod.Location = New System.Drawing.Point(13, 106)
        Me.cmbPaymentPeriod.Name = "cmbPaymentPeriod"
        Me.cmbPaymentPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPaymentPeriod.Size = New System.Drawing.Size(185, 24)
        Me.cmbPaymentPeriod.TabIndex = 23
        '
        'GMaskPayFrom
        '
        Me.GMaskPayFrom.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskPayFrom.BorderStyle = CType(1, Short)
        Me.GMaskPayFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskPayFrom.FontBold = False
        Me.GMaskPayFrom.FontSize = CType(9, Short)
        Me.GMaskPayFrom.GEnabled = True
        Me.GMaskPayFrom.Location = New System.Drawing.Point(249, 108)
        Me.GMaskPayFrom.Mask = "##/##/####"
        Me.GMaskPayFrom.MaxLength = CType(0, Short)
        Me.GMaskPayFrom.Name = "GMaskPayFrom"
        Me.GMaskPayFrom.PasswordChar = ""
        Me.GMaskPayFrom.PromptInclude = True
        Me.GMaskPayFrom.Size = New System.Drawing.Size(80, 21)
        Me.GMaskPayFrom.TabIndex = 25
        Me.GMaskPayFrom.UpperLower = True
        '
        'GMaskPayTo
        '
        Me.GMaskPayTo.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskPayTo.BorderStyle = CType(1, Short)
        Me.GMaskPayTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskPayTo.FontBold = False
        Me.GMaskPayTo.FontSize = CType(9, Short)
        Me.GMaskPayTo.GEnabled = True
        Me.GMaskPayTo.Location = New System.Drawing.Point(381, 108)
        Me.GMaskPayTo.Mask = "##/##/####"
        Me.GMaskPayTo.MaxLength = CType(0, Short)
        Me.GMaskPayTo.Name = "GMaskPayTo"
        Me.GMaskPayTo.PasswordChar = ""
        Me.GMaskPayTo.PromptInclude = True
        Me.GMaskPayTo.Size = New System.Drawing.Size(80, 21)
        Me.GMaskPayTo.TabIndex = 27
        Me.GMaskPayTo.UpperLower = True
        '
        'LabelPayFrom
        '
        Me.LabelPayFrom.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPayFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelPayFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPayFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPayFrom.Location = New System.Drawing.Point(201, 110)
        Me.LabelPayFrom.Name = "LabelPayFrom"
        Me.LabelPayFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelPayFrom.Size = New System.Drawing.Size(43, 17)
        Me.LabelPayFrom.TabIndex = 24
        Me.LabelPayFrom.Text = "Label1"
        '
        'LabelPayTo
        '
        Me.LabelPayTo.BackColor = System.Drawing.SystemColors.Control
        Me.LabelPayTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelPayTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelPayTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelPayTo.Location = New System.Drawing.Point(335, 110)
        Me.LabelPayTo.Name = "LabelPayTo"
        Me.LabelPayTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelPayTo.Size = New System.Drawing.Size(40, 17)
        Me.LabelPayTo.TabIndex = 26
        Me.LabelPayTo.Text = "Label2"
        '
        'cmbInvoicePeriod
        '
        Me.cmbInvoicePeriod.BackColor = System.Drawing.SystemColors.Window
        Me.cmbInvoicePeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbInvoicePeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbInvoicePeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbInvoicePeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbInvoicePeriod.Location = New System.Drawing.Point(13, 76)
        Me.cmbInvoicePeriod.Name = "cmbInvoicePeriod"
        Me.cmbInvoicePeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbInvoicePeriod.Size = New System.Drawing.Size(185, 24)
        Me.cmbInvoicePeriod.TabIndex = 18
        '
        'GMaskInvFrom
        '
        Me.GMaskInvFrom.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskInvFrom.BorderStyle = CType(1, Short)
        Me.GMaskInvFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskInvFrom.FontBold = False
        Me.GMaskInvFrom.FontSize = CType(9, Short)
        Me.GMaskInvFrom.GEnabled = True
        Me.GMaskInvFrom.Location = New System.Drawing.Point(249, 78)
        Me.GMaskInvFrom.Mask = "##/##/####"
        Me.GMaskInvFrom.MaxLength = CType(0, Short)
        Me.GMaskInvFrom.Name = "GMaskInvFrom"
        Me.GMaskInvFrom.PasswordChar = ""
        Me.GMaskInvFrom.PromptInclude = True
        Me.GMaskInvFrom.Size = New System.Drawing.Size(80, 21)
        Me.GMaskInvFrom.TabIndex = 20
        Me.GMaskInvFrom.UpperLower = True
        '
        'cmbIAmountComparison
        '
        Me.cmbIAmountComparison.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbIAmountComparison.BackColor = System.Drawing.SystemColors.Window
        Me.cmbIAmountComparison.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbIAmountComparison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIAmountComparison.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbIAmountComparison.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbIAmountComparison.Location = New System.Drawing.Point(666, 76)
        Me.cmbIAmountComparison.Name = "cmbIAmountComparison"
        Me.cmbIAmountComparison.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbIAmountComparison.Size = New System.Drawing.Size(55, 24)
        Me.cmbIAmountComparison.TabIndex = 21
        '
        'GMaskInvTo
        '
        Me.GMaskInvTo.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskInvTo.BorderStyle = CType(1, Short)
        Me.GMaskInvTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskInvTo.FontBold = False
        Me.GMaskInvTo.FontSize = CType(9, Short)
        Me.GMaskInvTo.GEnabled = True
        Me.GMaskInvTo.Location = New System.Drawing.Point(381, 78)
        Me.GMaskInvTo.Mask = "##/##/####"
        Me.GMaskInvTo.MaxLength = CType(0, Short)
        Me.GMaskInvTo.Name = "GMaskInvTo"
        Me.GMaskInvTo.PasswordChar = ""
        Me.GMaskInvTo.PromptInclude = True
        Me.GMaskInvTo.Size = New System.Drawing.Size(80, 21)
        Me.GMaskInvTo.TabIndex = 22
        Me.GMaskInvTo.TabStop = False
        Me.GMaskInvTo.UpperLower = True
        '
        'mskIAmount
        '
        Me.mskIAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskIAmount.BackColor = System.Drawing.SystemColors.Window
        Me.mskIAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskIAmount.FontSize = CType(10, Short)
        Me.mskIAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mskIAmount.GAllowEmpty = True
        Me.mskIAmount.GEnabled = True
        Me.mskIAmount.Location = New System.Drawing.Point(732, 77)
        Me.mskIAmount.Name = "mskIAmount"
        Me.mskIAmount.Negative = True
        Me.mskIAmount.Size = New System.Drawing.Size(79, 23)
        Me.mskIAmount.TabIndex = 22
        Me.mskIAmount.ViewFormat = ""
        '
        'LabelInvFrom
        '
        Me.LabelInvFrom.BackColor = System.Drawing.SystemColors.Control
        Me.LabelInvFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelInvFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInvFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelInvFrom.Location = New System.Drawing.Point(201, 80)
        Me.LabelInvFrom.Name = "LabelInvFrom"
        Me.LabelInvFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelInvFrom.Size = New System.Drawing.Size(42, 17)
        Me.LabelInvFrom.TabIndex = 19
        Me.LabelInvFrom.Text = "LabelFrom"
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(778, 46)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(78, 27)
        Me.cmdClear.TabIndex = 2
        Me.cmdClear.Text = "cmdClear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'LabelInvTo
        '
        Me.LabelInvTo.BackColor = System.Drawing.SystemColors.Control
        Me.LabelInvTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelInvTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelInvTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelInvTo.Location = New System.Drawing.Point(335, 80)
        Me.LabelInvTo.Name = "LabelInvTo"
        Me.LabelInvTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelInvTo.Size = New System.Drawing.Size(40, 17)
        Me.LabelInvTo.TabIndex = 21
        Me.LabelInvTo.Text = "LabelTo"
        '
        'cmbContract
        '
        Me.cmbContract.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbContract.BackColor = System.Drawing.SystemColors.Window
        Me.cmbContract.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbContract.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbContract.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbContract.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbContract.Location = New System.Drawing.Point(470, 47)
        Me.cmbContract.Name = "cmbContract"
        Me.cmbContract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbContract.Size = New System.Drawing.Size(297, 24)
        Me.cmbContract.Sorted = True
        Me.cmbContract.TabIndex = 6
        '
        'cmdList
        '
        Me.cmdList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdList.Location = New System.Drawing.Point(778, 18)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdList.Size = New System.Drawing.Size(78, 27)
        Me.cmdList.TabIndex = 1
        Me.cmdList.Text = "cmdList"
        Me.cmdList.UseVisualStyleBackColor = True
        '
        'GComboClient
        '
        Me.GComboClient.BackColor = System.Drawing.SystemColors.Window
        Me.GComboClient.BoundColumn = Nothing
        Me.GComboClient.BoundText = ""
        Me.GComboClient.DSN = Nothing
        Me.GComboClient.FontSize = CType(10, Short)
        Me.GComboClient.GEnabled = True
        Me.GComboClient.ListField = Nothing
        Me.GComboClient.Location = New System.Drawing.Point(62, 19)
        Me.GComboClient.Mask = Nothing
        Me.GComboClient.MaxLength = CType(5, Short)
        Me.GComboClient.Name = "GComboClient"
        Me.GComboClient.SelectedIndex = -1
        Me.GComboClient.Size = New System.Drawing.Size(295, 24)
        Me.GComboClient.SQL = Nothing
        Me.GComboClient.TabIndex = 7
        Me.GComboClient.Tabul = True
        Me.GComboClient.TextProportion = 0.18R
        Me.GComboClient.UpperLower = False
        Me.GComboClient.VisibleText = True
        '
        'GEcboCType
        '
        Me.GEcboCType.BoundText = ""
        Me.GEcboCType.DatabaseName = Nothing
        Me.GEcboCType.Domain = "0"
        Me.GEcboCType.EmptyAllowed = True
        Me.GEcboCType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GEcboCType.FontSize = 10
        Me.GEcboCType.GEnabled = True
        Me.GEcboCType.Language = Nothing
        Me.GEcboCType.Location = New System.Drawing.Point(118, 47)
        Me.GEcboCType.Name = "GEcboCType"
        Me.GEcboCType.Size = New System.Drawing.Size(239, 24)
        Me.GEcboCType.TabIndex = 8
        '
        'GcmbCustomerType
        '
        Me.GcmbCustomerType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbCustomerType.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbCustomerType.BoundColumn = Nothing
        Me.GcmbCustomerType.BoundText = ""
        Me.GcmbCustomerType.DSN = Nothing
        Me.GcmbCustomerType.FontSize = CType(10, Short)
        Me.GcmbCustomerType.GEnabled = True
        Me.GcmbCustomerType.ListField = Nothing
        Me.GcmbCustomerType.Location = New System.Drawing.Point(470, 19)
        Me.GcmbCustomerType.Mask = Nothing
        Me.GcmbCustomerType.MaxLength = CType(5, Short)
        Me.GcmbCustomerType.Name = "GcmbCustomerType"
        Me.GcmbCustomerType.SelectedIndex = -1
        Me.GcmbCustomerType.Size = New System.Drawing.Size(297, 24)
        Me.GcmbCustomerType.SQL = Nothing
        Me.GcmbCustomerType.TabIndex = 9
        Me.GcmbCustomerType.Tabul = True
        Me.GcmbCustomerType.TextProportion = 0.22R
        Me.GcmbCustomerType.UpperLower = False
        Me.GcmbCustomerType.VisibleText = True
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(10, 23)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(50, 16)
        Me.lblCode.TabIndex = 13
        Me.lblCode.Text = "lblCode"
        '
        'lblCType
        '
        Me.lblCType.AutoSize = True
        Me.lblCType.BackColor = System.Drawing.SystemColors.Control
        Me.lblCType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCType.Location = New System.Drawing.Point(10, 51)
        Me.lblCType.Name = "lblCType"
        Me.lblCType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCType.Size = New System.Drawing.Size(66, 16)
        Me.lblCType.TabIndex = 12
        Me.lblCType.Text = "lblCType :"
        '
        'lblCustomerType
        '
        Me.lblCustomerType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCustomerType.AutoSize = True
        Me.lblCustomerType.BackColor = System.Drawing.SystemColors.Control
        Me.lblCustomerType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCustomerType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustomerType.Location = New System.Drawing.Point(386, 23)
        Me.lblCustomerType.Name = "lblCustomerType"
        Me.lblCustomerType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCustomerType.Size = New System.Drawing.Size(113, 16)
        Me.lblCustomerType.TabIndex = 11
        Me.lblCustomerType.Text = "lblCustomerType :"
        '
        'lblContract
        '
        Me.lblContract.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblContract.AutoSize = True
        Me.lblContract.BackColor = System.Drawing.SystemColors.Control
        Me.lblContract.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContract.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContract.Location = New System.Drawing.Point(386, 51)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContract.Size = New System.Drawing.Size(78, 16)
        Me.lblContract.TabIndex = 10
        Me.lblContract.Text = "lblContract :"
        '
        'cmbAmountCaption
        '
        Me.cmbAmountCaption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAmountCaption.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAmountCaption.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAmountCaption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmountCaption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAmountCaption.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAmountCaption.Location = New System.Drawing.Point(470, 76)
        Me.cmbAmountCaption.Name = "cmbAmountCaption"
        Me.cmbAmountCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAmountCaption.Size = New System.Drawing.Size(185, 24)
        Me.cmbAmountCaption.TabIndex = 21
        '
        'cmdclose
        '
        Me.cmdclose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdclose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdclose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdclose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdclose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdclose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdclose.Location = New System.Drawing.Point(793, 421)
        Me.cmdclose.Name = "cmdclose"
        Me.cmdclose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdclose.Size = New System.Drawing.Size(80, 27)
        Me.cmdclose.TabIndex = 4
        Me.cmdclose.Text = "&Annuler"
        Me.cmdclose.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(707, 421)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(80, 27)
        Me.cmdPrint.TabIndex = 3
        Me.cmdPrint.Text = "&Print"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'List
        '
        Me.List.AllowColMove = False
        Me.List.AllowColSelect = False
        Me.List.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.List.ExtendRightColumn = True
        Me.List.GroupByCaption = "Drag a column header here to group by that column"
        Me.List.Images.Add(CType(resources.GetObject("List.Images"), System.Drawing.Image))
        Me.List.Location = New System.Drawing.Point(3, 145)
        Me.List.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.List.Name = "List"
        Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.List.PreviewInfo.ZoomFactor = 75
        Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.List.RowHeight = 15
        Me.List.Size = New System.Drawing.Size(870, 260)
        Me.List.TabIndex = 17
        Me.List.Text = "C1TrueDBGrid1"
        Me.List.PropBag = resources.GetString("List.PropBag")
        '
        'frmCustomerAccountList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdclose
        Me.ClientSize = New System.Drawing.Size(878, 458)
        Me.Controls.Add(Me.List)
        Me.Controls.Add(Me.FrameSelection)
        Me.Controls.Add(Me.cmdclose)
        Me.Controls.Add(Me.cmdPrint)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCustomerAccountList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCustomerAccountList"
        Me.FrameSelection.ResumeLayout(False)
        Me.FrameSelection.PerformLayout()
        CType(Me.GMaskPayFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskPayTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskInvFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskInvTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskIAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GEcboCType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbCustomerType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
