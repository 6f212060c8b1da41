Partial Class frmPaymentList

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdEncash As System.Windows.Forms.Button
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Public WithEvents cmdNew As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdOpen As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmbAmount As System.Windows.Forms.ComboBox
    Public WithEvents cmbPeriod As System.Windows.Forms.ComboBox
    Public WithEvents cmbAmountComparison As System.Windows.Forms.ComboBox
    Public WithEvents mskPaymentCode As GXMask.GMask
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents cmdList As System.Windows.Forms.Button
    Public WithEvents GcmbPaymentType As GXCombo.GCombo
    Public WithEvents GComboCC As GXCombo.GCombo
    Public WithEvents mskStartDate As GXMask.GMask
    Public WithEvents mskAmount As GXNumeric.GNumeric
    Public WithEvents mskEndDate As GXMask.GMask
    Public WithEvents lblEndDate As System.Windows.Forms.Label
    Public WithEvents lblStartDate As System.Windows.Forms.Label
    Public WithEvents lblPaymentCode As System.Windows.Forms.Label
    Public WithEvents lblCust As System.Windows.Forms.Label
    Public WithEvents lblPaymentType As System.Windows.Forms.Label
    Public WithEvents FrameSelection As System.Windows.Forms.GroupBox
    Friend WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Vous pouvez la modifier à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPaymentList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdEncash = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdOpen = New System.Windows.Forms.Button()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.FrameSelection = New System.Windows.Forms.GroupBox()
        Me.cmbAmount = New System.Windows.Forms.ComboBox()
        Me.cmbPeriod = New System.Windows.Forms.ComboBox()
        Me.cmbAmountComparison = New System.Windows.Forms.ComboBox()
        Me.mskPaymentCode = New GXMask.GMask()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdList = New System.Windows.Forms.Button()
        Me.GcmbPaymentType = New GXCombo.GCombo()
        Me.GComboCC = New GXCombo.GCombo()
        Me.mskStartDate = New GXMask.GMask()
        Me.mskAmount = New GXNumeric.GNumeric()
        Me.mskEndDate = New GXMask.GMask()
        Me.lblEndDate = New System.Windows.Forms.Label()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblPaymentCode = New System.Windows.Forms.Label()
        Me.lblCust = New System.Windows.Forms.Label()
        Me.lblPaymentType = New System.Windows.Forms.Label()
        Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.FrameSelection.SuspendLayout()
        CType(Me.mskPaymentCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbPaymentType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdEncash
        '
        Me.cmdEncash.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEncash.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEncash.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEncash.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEncash.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEncash.Location = New System.Drawing.Point(509, 411)
        Me.cmdEncash.Name = "cmdEncash"
        Me.cmdEncash.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEncash.Size = New System.Drawing.Size(107, 27)
        Me.cmdEncash.TabIndex = 20
        Me.cmdEncash.Text = "cmdEncash"
        Me.cmdEncash.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(708, 411)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(80, 27)
        Me.cmdPrint.TabIndex = 21
        Me.cmdPrint.Text = "cmdPrint"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdNew
        '
        Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew.Location = New System.Drawing.Point(423, 411)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew.Size = New System.Drawing.Size(80, 27)
        Me.cmdNew.TabIndex = 18
        Me.cmdNew.Text = "&Nouveau"
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(794, 411)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(80, 27)
        Me.cmdClose.TabIndex = 22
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
        Me.cmdOpen.Location = New System.Drawing.Point(337, 411)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(80, 27)
        Me.cmdOpen.TabIndex = 17
        Me.cmdOpen.Text = "&Ouvrir"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(622, 411)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(80, 27)
        Me.cmdDelete.TabIndex = 19
        Me.cmdDelete.Text = "&Supprimer"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'FrameSelection
        '
        Me.FrameSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FrameSelection.BackColor = System.Drawing.SystemColors.Control
        Me.FrameSelection.Controls.Add(Me.cmbAmount)
        Me.FrameSelection.Controls.Add(Me.cmbPeriod)
        Me.FrameSelection.Controls.Add(Me.cmbAmountComparison)
        Me.FrameSelection.Controls.Add(Me.mskPaymentCode)
        Me.FrameSelection.Controls.Add(Me.cmdReset)
        Me.FrameSelection.Controls.Add(Me.cmdList)
        Me.FrameSelection.Controls.Add(Me.GcmbPaymentType)
        Me.FrameSelection.Controls.Add(Me.GComboCC)
        Me.FrameSelection.Controls.Add(Me.mskStartDate)
        Me.FrameSelection.Controls.Add(Me.mskAmount)
        Me.FrameSelection.Controls.Add(Me.mskEndDate)
        Me.FrameSelection.Controls.Add(Me.lblEndDate)
        Me.FrameSelection.Controls.Add(Me.lblStartDate)
        Me.FrameSelection.Controls.Add(Me.lblPaymentCode)
        Me.FrameSelection.Controls.Add(Me.lblCust)
        Me.FrameSelection.Controls.Add(Me.lblPaymentType)
        Me.FrameSelection.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameSelection.Location = New System.Drawing.Point(6, 0)
        Me.FrameSelection.Name = "FrameSelection"
        Me.FrameSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameSelection.Size = New System.Drawing.Size(869, 101)
        Me.FrameSelection.TabIndex = 0
        Me.FrameSelection.TabStop = False
        Me.FrameSelection.Text = "lblPaymentType"
        Me.FrameSelection.UseCompatibleTextRendering = True
        '
        'cmbAmount
        '
        Me.cmbAmount.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAmount.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAmount.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAmount.Location = New System.Drawing.Point(436, 71)
        Me.cmbAmount.Name = "cmbAmount"
        Me.cmbAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAmount.Size = New System.Drawing.Size(162, 24)
        Me.cmbAmount.TabIndex = 14
        '
        'cmbPeriod
        '
        Me.cmbPeriod.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPeriod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPeriod.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPeriod.Location = New System.Drawing.Point(8, 70)
        Me.cmbPeriod.Name = "cmbPeriod"
        Me.cmbPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPeriod.Size = New System.Drawing.Size(164, 24)
        Me.cmbPeriod.TabIndex = 9
        '
        'cmbAmountComparison
        '
        Me.cmbAmountComparison.BackColor = System.Drawing.SystemColors.Window
        Me.cmbAmountComparison.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbAmountComparison.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAmountComparison.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAmountComparison.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbAmountComparison.Location = New System.Drawing.Point(605, 70)
        Me.cmbAmountComparison.Name = "cmbAmountComparison"
        Me.cmbAmountComparison.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbAmountComparison.Size = New System.Drawing.Size(59, 24)
        Me.cmbAmountComparison.TabIndex = 15
        '
        'mskPaymentCode
        '
        Me.mskPaymentCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskPaymentCode.BackColor = System.Drawing.SystemColors.Window
        Me.mskPaymentCode.BorderStyle = CType(1, Short)
        Me.mskPaymentCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPaymentCode.FontBold = False
        Me.mskPaymentCode.FontSize = CType(10, Short)
        Me.mskPaymentCode.GEnabled = True
        Me.mskPaymentCode.Location = New System.Drawing.Point(670, 40)
        Me.mskPaymentCode.Mask = Nothing
        Me.mskPaymentCode.MaxLength = CType(0, Short)
        Me.mskPaymentCode.Name = "mskPaymentCode"
        Me.mskPaymentCode.PasswordChar = ""
        Me.mskPaymentCode.PromptInclude = False
        Me.mskPaymentCode.Size = New System.Drawing.Size(97, 23)
        Me.mskPaymentCode.TabIndex = 7
        Me.mskPaymentCode.UpperLower = False
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(774, 42)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(85, 25)
        Me.cmdReset.TabIndex = 8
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
        Me.cmdList.Location = New System.Drawing.Point(774, 15)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdList.Size = New System.Drawing.Size(85, 25)
        Me.cmdList.TabIndex = 3
        Me.cmdList.Text = "cmdList"
        Me.cmdList.UseVisualStyleBackColor = True
        '
        'GcmbPaymentType
        '
        Me.GcmbPaymentType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbPaymentType.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbPaymentType.BoundColumn = Nothing
        Me.GcmbPaymentType.BoundText = ""
        Me.GcmbPaymentType.DSN = Nothing
        Me.GcmbPaymentType.FontSize = CType(10, Short)
        Me.GcmbPaymentType.GEnabled = True
        Me.GcmbPaymentType.ListField = Nothing
        Me.GcmbPaymentType.Location = New System.Drawing.Point(133, 42)
        Me.GcmbPaymentType.Mask = Nothing
        Me.GcmbPaymentType.MaxLength = CType(5, Short)
        Me.GcmbPaymentType.Name = "GcmbPaymentType"
        Me.GcmbPaymentType.SelectedIndex = -1
        Me.GcmbPaymentType.Size = New System.Drawing.Size(402, 25)
        Me.GcmbPaymentType.SQL = Nothing
        Me.GcmbPaymentType.TabIndex = 5
        Me.GcmbPaymentType.Tabul = False
        Me.GcmbPaymentType.TextProportion = 0.2R
        Me.GcmbPaymentType.UpperLower = False
        Me.GcmbPaymentType.VisibleText = True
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
        Me.GComboCC.Location = New System.Drawing.Point(133, 16)
        Me.GComboCC.Mask = Nothing
        Me.GComboCC.MaxLength = CType(5, Short)
        Me.GComboCC.Name = "GComboCC"
        Me.GComboCC.SelectedIndex = -1
        Me.GComboCC.Size = New System.Drawing.Size(402, 29)
        Me.GComboCC.SQL = Nothing
        Me.GComboCC.TabIndex = 2
        Me.GComboCC.Tabul = False
        Me.GComboCC.TextProportion = 0.2R
        Me.GComboCC.UpperLower = False
        Me.GComboCC.VisibleText = True
        '
        'mskStartDate
        '
        Me.mskStartDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskStartDate.BorderStyle = CType(1, Short)
        Me.mskStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskStartDate.FontBold = False
        Me.mskStartDate.FontSize = CType(10, Short)
        Me.mskStartDate.GEnabled = True
        Me.mskStartDate.Location = New System.Drawing.Point(205, 70)
        Me.mskStartDate.Mask = "##/##/####"
        Me.mskStartDate.MaxLength = CType(0, Short)
        Me.mskStartDate.Name = "mskStartDate"
        Me.mskStartDate.PasswordChar = ""
        Me.mskStartDate.PromptInclude = True
        Me.mskStartDate.Size = New System.Drawing.Size(93, 23)
        Me.mskStartDate.TabIndex = 11
        Me.mskStartDate.UpperLower = True
        '
        'mskAmount
        '
        Me.mskAmount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.mskAmount.BackColor = System.Drawing.SystemColors.Window
        Me.mskAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAmount.FontSize = CType(10, Short)
        Me.mskAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mskAmount.GAllowEmpty = True
        Me.mskAmount.GEnabled = True
        Me.mskAmount.Location = New System.Drawing.Point(669, 71)
        Me.mskAmount.Name = "mskAmount"
        Me.mskAmount.Negative = True
        Me.mskAmount.Size = New System.Drawing.Size(190, 23)
        Me.mskAmount.TabIndex = 16
        Me.mskAmount.ViewFormat = ""
        '
        'mskEndDate
        '
        Me.mskEndDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskEndDate.BorderStyle = CType(1, Short)
        Me.mskEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskEndDate.FontBold = False
        Me.mskEndDate.FontSize = CType(10, Short)
        Me.mskEndDate.GEnabled = True
        Me.mskEndDate.Location = New System.Drawing.Point(337, 70)
        Me.mskEndDate.Mask = "##/##/####"
        Me.mskEndDate.MaxLength = CType(0, Short)
        Me.mskEndDate.Name = "mskEndDate"
        Me.mskEndDate.PasswordChar = ""
        Me.mskEndDate.PromptInclude = True
        Me.mskEndDate.Size = New System.Drawing.Size(93, 23)
        Me.mskEndDate.TabIndex = 13
        Me.mskEndDate.UpperLower = True
        '
        'lblEndDate
        '
        Me.lblEndDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblEndDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEndDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEndDate.Location = New System.Drawing.Point(302, 75)
        Me.lblEndDate.Name = "lblEndDate"
        Me.lblEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEndDate.Size = New System.Drawing.Size(29, 17)
        Me.lblEndDate.TabIndex = 12
        Me.lblEndDate.Text = "lblEndDate"
        '
        'lblStartDate
        '
        Me.lblStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStartDate.Location = New System.Drawing.Point(175, 75)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDate.Size = New System.Drawing.Size(27, 17)
        Me.lblStartDate.TabIndex = 10
        Me.lblStartDate.Text = "lblStartDate"
        '
        'lblPaymentCode
        '
        Me.lblPaymentCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPaymentCode.AutoSize = True
        Me.lblPaymentCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblPaymentCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPaymentCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaymentCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPaymentCode.Location = New System.Drawing.Point(543, 44)
        Me.lblPaymentCode.Name = "lblPaymentCode"
        Me.lblPaymentCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPaymentCode.Size = New System.Drawing.Size(99, 16)
        Me.lblPaymentCode.TabIndex = 6
        Me.lblPaymentCode.Text = "lblPaymentCode"
        '
        'lblCust
        '
        Me.lblCust.AutoSize = True
        Me.lblCust.BackColor = System.Drawing.SystemColors.Control
        Me.lblCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCust.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCust.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCust.Location = New System.Drawing.Point(8, 22)
        Me.lblCust.Name = "lblCust"
        Me.lblCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCust.Size = New System.Drawing.Size(46, 16)
        Me.lblCust.TabIndex = 1
        Me.lblCust.Text = "lblCust"
        '
        'lblPaymentType
        '
        Me.lblPaymentType.AutoSize = True
        Me.lblPaymentType.BackColor = System.Drawing.SystemColors.Control
        Me.lblPaymentType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPaymentType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaymentType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPaymentType.Location = New System.Drawing.Point(8, 46)
        Me.lblPaymentType.Name = "lblPaymentType"
        Me.lblPaymentType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPaymentType.Size = New System.Drawing.Size(98, 16)
        Me.lblPaymentType.TabIndex = 4
        Me.lblPaymentType.Text = "lblPaymentType"
        '
        'TDBGrid1
        '
        Me.TDBGrid1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TDBGrid1.CaptionHeight = 17
        Me.TDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.TDBGrid1.Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
        Me.TDBGrid1.Location = New System.Drawing.Point(6, 110)
        Me.TDBGrid1.Name = "TDBGrid1"
        Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid1.PreviewInfo.ZoomFactor = 75.0R
        Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid1.RowHeight = 15
        Me.TDBGrid1.Size = New System.Drawing.Size(868, 290)
        Me.TDBGrid1.TabIndex = 28
        Me.TDBGrid1.Text = "C1TrueDBGrid1"
        Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
        '
        'frmPaymentList
        '
        Me.AcceptButton = Me.cmdList
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(882, 448)
        Me.Controls.Add(Me.TDBGrid1)
        Me.Controls.Add(Me.cmdEncash)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdNew)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.FrameSelection)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPaymentList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmPaymentList"
        Me.FrameSelection.ResumeLayout(False)
        Me.FrameSelection.PerformLayout()
        CType(Me.mskPaymentCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbPaymentType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskStartDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAmount, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
