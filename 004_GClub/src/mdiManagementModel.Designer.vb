<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mdiManagementModel
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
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
    Public WithEvents lblCC As System.Windows.Forms.Label
    Public WithEvents GComboCC As GXCombo.GCombo
    Public WithEvents GComboPG As GXCombo.GCombo
    Public WithEvents chkMaxQuantity As System.Windows.Forms.CheckBox
    Public WithEvents chkMinPerOperation As System.Windows.Forms.CheckBox
    Public WithEvents chkMaxPerDay As System.Windows.Forms.CheckBox
    Public WithEvents mskMinPerOperation As GXMask.GMask
    Public WithEvents mskMaxPerDay As GXMask.GMask
    Public WithEvents mskMaxQuantity As GXMask.GMask
    Public WithEvents LblMaxQuantity As System.Windows.Forms.Label
    Public WithEvents LblMaxPerDay As System.Windows.Forms.Label
    Public WithEvents lblMinPerOperation As System.Windows.Forms.Label
    Public WithEvents fraQuantity As System.Windows.Forms.GroupBox
    Public WithEvents CheckSwallingCard As System.Windows.Forms.CheckBox
    Public WithEvents fraValidity As System.Windows.Forms.GroupBox
    Public WithEvents optDuration As System.Windows.Forms.RadioButton
    Public WithEvents optQuantity As System.Windows.Forms.RadioButton
    Public WithEvents fraConsumption As System.Windows.Forms.GroupBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents cmdAppend As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents picBoy As System.Windows.Forms.PictureBox
    Public WithEvents mskCode As GXMask.GMask
    Public WithEvents mskLabel As GXMask.GMask
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents lblCodeValue As System.Windows.Forms.Label
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents fraId As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiManagementModel))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.lblPG = New System.Windows.Forms.Label
        Me.lblCC = New System.Windows.Forms.Label
        Me.GComboCC = New GXCombo.GCombo
        Me.GComboPG = New GXCombo.GCombo
        Me.fraQuantity = New System.Windows.Forms.GroupBox
        Me.chkMaxQuantity = New System.Windows.Forms.CheckBox
        Me.chkMinPerOperation = New System.Windows.Forms.CheckBox
        Me.chkMaxPerDay = New System.Windows.Forms.CheckBox
        Me.mskMinPerOperation = New GXMask.GMask
        Me.mskMaxPerDay = New GXMask.GMask
        Me.mskMaxQuantity = New GXMask.GMask
        Me.LblMaxQuantity = New System.Windows.Forms.Label
        Me.LblMaxPerDay = New System.Windows.Forms.Label
        Me.lblMinPerOperation = New System.Windows.Forms.Label
        Me.fraValidity = New System.Windows.Forms.GroupBox
        Me.CheckSwallingCard = New System.Windows.Forms.CheckBox
        Me.fraConsumption = New System.Windows.Forms.GroupBox
        Me.optDuration = New System.Windows.Forms.RadioButton
        Me.optQuantity = New System.Windows.Forms.RadioButton
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.cmdAppend = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.fraId = New System.Windows.Forms.GroupBox
        Me.picBoy = New System.Windows.Forms.PictureBox
        Me.mskCode = New GXMask.GMask
        Me.mskLabel = New GXMask.GMask
        Me.lblLabel = New System.Windows.Forms.Label
        Me.lblCodeValue = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboPG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraQuantity.SuspendLayout()
        CType(Me.mskMinPerOperation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMaxPerDay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskMaxQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraValidity.SuspendLayout()
        Me.fraConsumption.SuspendLayout()
        Me._SSTab1_TabPage1.SuspendLayout()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraId.SuspendLayout()
        CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(11, 74)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(569, 322)
        Me.SSTab1.TabIndex = 7
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.lblPG)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblCC)
        Me._SSTab1_TabPage0.Controls.Add(Me.GComboCC)
        Me._SSTab1_TabPage0.Controls.Add(Me.GComboPG)
        Me._SSTab1_TabPage0.Controls.Add(Me.fraQuantity)
        Me._SSTab1_TabPage0.Controls.Add(Me.fraValidity)
        Me._SSTab1_TabPage0.Controls.Add(Me.fraConsumption)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(561, 296)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Caractéristiques"
        '
        'lblPG
        '
        Me.lblPG.AutoSize = True
        Me.lblPG.BackColor = System.Drawing.SystemColors.Control
        Me.lblPG.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPG.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPG.Location = New System.Drawing.Point(15, 56)
        Me.lblPG.Name = "lblPG"
        Me.lblPG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPG.Size = New System.Drawing.Size(107, 16)
        Me.lblPG.TabIndex = 10
        Me.lblPG.Text = "Groupe tarifaire :"
        '
        'lblCC
        '
        Me.lblCC.AutoSize = True
        Me.lblCC.BackColor = System.Drawing.SystemColors.Control
        Me.lblCC.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCC.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCC.Location = New System.Drawing.Point(15, 20)
        Me.lblCC.Name = "lblCC"
        Me.lblCC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCC.Size = New System.Drawing.Size(113, 16)
        Me.lblCC.TabIndex = 8
        Me.lblCC.Text = "Client en compte :"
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
        Me.GComboCC.Location = New System.Drawing.Point(128, 16)
        Me.GComboCC.Mask = Nothing
        Me.GComboCC.MaxLength = CType(5, Short)
        Me.GComboCC.Name = "GComboCC"
        Me.GComboCC.SelectedIndex = -1
        Me.GComboCC.Size = New System.Drawing.Size(424, 25)
        Me.GComboCC.SQL = Nothing
        Me.GComboCC.TabIndex = 9
        Me.GComboCC.Tabul = True
        Me.GComboCC.TextProportion = 0.2
        Me.GComboCC.UpperLower = False
        Me.GComboCC.VisibleText = True
        '
        'GComboPG
        '
        Me.GComboPG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboPG.BackColor = System.Drawing.SystemColors.Window
        Me.GComboPG.BoundColumn = Nothing
        Me.GComboPG.BoundText = ""
        Me.GComboPG.DSN = Nothing
        Me.GComboPG.FontSize = CType(10, Short)
        Me.GComboPG.GEnabled = True
        Me.GComboPG.ListField = Nothing
        Me.GComboPG.Location = New System.Drawing.Point(128, 48)
        Me.GComboPG.Mask = Nothing
        Me.GComboPG.MaxLength = CType(5, Short)
        Me.GComboPG.Name = "GComboPG"
        Me.GComboPG.SelectedIndex = -1
        Me.GComboPG.Size = New System.Drawing.Size(424, 25)
        Me.GComboPG.SQL = Nothing
        Me.GComboPG.TabIndex = 11
        Me.GComboPG.Tabul = True
        Me.GComboPG.TextProportion = 0.2
        Me.GComboPG.UpperLower = False
        Me.GComboPG.VisibleText = True
        '
        'fraQuantity
        '
        Me.fraQuantity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraQuantity.BackColor = System.Drawing.SystemColors.Control
        Me.fraQuantity.Controls.Add(Me.chkMaxQuantity)
        Me.fraQuantity.Controls.Add(Me.chkMinPerOperation)
        Me.fraQuantity.Controls.Add(Me.chkMaxPerDay)
        Me.fraQuantity.Controls.Add(Me.mskMinPerOperation)
        Me.fraQuantity.Controls.Add(Me.mskMaxPerDay)
        Me.fraQuantity.Controls.Add(Me.mskMaxQuantity)
        Me.fraQuantity.Controls.Add(Me.LblMaxQuantity)
        Me.fraQuantity.Controls.Add(Me.LblMaxPerDay)
        Me.fraQuantity.Controls.Add(Me.lblMinPerOperation)
        Me.fraQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraQuantity.Location = New System.Drawing.Point(176, 96)
        Me.fraQuantity.Name = "fraQuantity"
        Me.fraQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraQuantity.Size = New System.Drawing.Size(377, 118)
        Me.fraQuantity.TabIndex = 15
        Me.fraQuantity.TabStop = False
        Me.fraQuantity.Text = "Quantité"
        Me.fraQuantity.UseCompatibleTextRendering = True
        '
        'chkMaxQuantity
        '
        Me.chkMaxQuantity.BackColor = System.Drawing.SystemColors.Control
        Me.chkMaxQuantity.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMaxQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMaxQuantity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMaxQuantity.Location = New System.Drawing.Point(193, 21)
        Me.chkMaxQuantity.Name = "chkMaxQuantity"
        Me.chkMaxQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMaxQuantity.Size = New System.Drawing.Size(80, 20)
        Me.chkMaxQuantity.TabIndex = 17
        Me.chkMaxQuantity.Text = "Illimité"
        Me.chkMaxQuantity.UseVisualStyleBackColor = False
        '
        'chkMinPerOperation
        '
        Me.chkMinPerOperation.BackColor = System.Drawing.SystemColors.Control
        Me.chkMinPerOperation.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMinPerOperation.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMinPerOperation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMinPerOperation.Location = New System.Drawing.Point(193, 55)
        Me.chkMinPerOperation.Name = "chkMinPerOperation"
        Me.chkMinPerOperation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMinPerOperation.Size = New System.Drawing.Size(80, 20)
        Me.chkMinPerOperation.TabIndex = 20
        Me.chkMinPerOperation.Text = "Illimité"
        Me.chkMinPerOperation.UseVisualStyleBackColor = False
        '
        'chkMaxPerDay
        '
        Me.chkMaxPerDay.BackColor = System.Drawing.SystemColors.Control
        Me.chkMaxPerDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMaxPerDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMaxPerDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMaxPerDay.Location = New System.Drawing.Point(193, 91)
        Me.chkMaxPerDay.Name = "chkMaxPerDay"
        Me.chkMaxPerDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMaxPerDay.Size = New System.Drawing.Size(80, 20)
        Me.chkMaxPerDay.TabIndex = 23
        Me.chkMaxPerDay.Text = "Illimité"
        Me.chkMaxPerDay.UseVisualStyleBackColor = False
        '
        'mskMinPerOperation
        '
        Me.mskMinPerOperation.BackColor = System.Drawing.SystemColors.Window
        Me.mskMinPerOperation.BorderStyle = CType(1, Short)
        Me.mskMinPerOperation.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMinPerOperation.FontBold = False
        Me.mskMinPerOperation.FontSize = CType(10, Short)
        Me.mskMinPerOperation.GEnabled = True
        Me.mskMinPerOperation.Location = New System.Drawing.Point(280, 53)
        Me.mskMinPerOperation.Mask = Nothing
        Me.mskMinPerOperation.MaxLength = CType(3, Short)
        Me.mskMinPerOperation.Name = "mskMinPerOperation"
        Me.mskMinPerOperation.PasswordChar = Nothing
        Me.mskMinPerOperation.PromptInclude = False
        Me.mskMinPerOperation.Size = New System.Drawing.Size(81, 23)
        Me.mskMinPerOperation.TabIndex = 21
        Me.mskMinPerOperation.UpperLower = True
        '
        'mskMaxPerDay
        '
        Me.mskMaxPerDay.BackColor = System.Drawing.SystemColors.Window
        Me.mskMaxPerDay.BorderStyle = CType(1, Short)
        Me.mskMaxPerDay.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMaxPerDay.FontBold = False
        Me.mskMaxPerDay.FontSize = CType(10, Short)
        Me.mskMaxPerDay.GEnabled = True
        Me.mskMaxPerDay.Location = New System.Drawing.Point(280, 87)
        Me.mskMaxPerDay.Mask = Nothing
        Me.mskMaxPerDay.MaxLength = CType(3, Short)
        Me.mskMaxPerDay.Name = "mskMaxPerDay"
        Me.mskMaxPerDay.PasswordChar = Nothing
        Me.mskMaxPerDay.PromptInclude = False
        Me.mskMaxPerDay.Size = New System.Drawing.Size(81, 23)
        Me.mskMaxPerDay.TabIndex = 24
        Me.mskMaxPerDay.UpperLower = True
        '
        'mskMaxQuantity
        '
        Me.mskMaxQuantity.BackColor = System.Drawing.SystemColors.Window
        Me.mskMaxQuantity.BorderStyle = CType(1, Short)
        Me.mskMaxQuantity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskMaxQuantity.FontBold = False
        Me.mskMaxQuantity.FontSize = CType(10, Short)
        Me.mskMaxQuantity.GEnabled = True
        Me.mskMaxQuantity.Location = New System.Drawing.Point(280, 20)
        Me.mskMaxQuantity.Mask = Nothing
        Me.mskMaxQuantity.MaxLength = CType(3, Short)
        Me.mskMaxQuantity.Name = "mskMaxQuantity"
        Me.mskMaxQuantity.PasswordChar = Nothing
        Me.mskMaxQuantity.PromptInclude = False
        Me.mskMaxQuantity.Size = New System.Drawing.Size(81, 23)
        Me.mskMaxQuantity.TabIndex = 18
        Me.mskMaxQuantity.UpperLower = True
        '
        'LblMaxQuantity
        '
        Me.LblMaxQuantity.AutoSize = True
        Me.LblMaxQuantity.BackColor = System.Drawing.SystemColors.Control
        Me.LblMaxQuantity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMaxQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxQuantity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblMaxQuantity.Location = New System.Drawing.Point(7, 24)
        Me.LblMaxQuantity.Name = "LblMaxQuantity"
        Me.LblMaxQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMaxQuantity.Size = New System.Drawing.Size(108, 16)
        Me.LblMaxQuantity.TabIndex = 16
        Me.LblMaxQuantity.Text = "Maximum totale :"
        '
        'LblMaxPerDay
        '
        Me.LblMaxPerDay.AutoSize = True
        Me.LblMaxPerDay.BackColor = System.Drawing.SystemColors.Control
        Me.LblMaxPerDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMaxPerDay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMaxPerDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblMaxPerDay.Location = New System.Drawing.Point(7, 91)
        Me.LblMaxPerDay.Name = "LblMaxPerDay"
        Me.LblMaxPerDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMaxPerDay.Size = New System.Drawing.Size(122, 16)
        Me.LblMaxPerDay.TabIndex = 22
        Me.LblMaxPerDay.Text = "Maximum par jour :"
        '
        'lblMinPerOperation
        '
        Me.lblMinPerOperation.AutoSize = True
        Me.lblMinPerOperation.BackColor = System.Drawing.SystemColors.Control
        Me.lblMinPerOperation.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMinPerOperation.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinPerOperation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMinPerOperation.Location = New System.Drawing.Point(8, 57)
        Me.lblMinPerOperation.Name = "lblMinPerOperation"
        Me.lblMinPerOperation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMinPerOperation.Size = New System.Drawing.Size(150, 16)
        Me.lblMinPerOperation.TabIndex = 19
        Me.lblMinPerOperation.Text = "Minimum par opération :"
        '
        'fraValidity
        '
        Me.fraValidity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraValidity.BackColor = System.Drawing.SystemColors.Control
        Me.fraValidity.Controls.Add(Me.CheckSwallingCard)
        Me.fraValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraValidity.Location = New System.Drawing.Point(17, 224)
        Me.fraValidity.Name = "fraValidity"
        Me.fraValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraValidity.Size = New System.Drawing.Size(537, 49)
        Me.fraValidity.TabIndex = 25
        Me.fraValidity.TabStop = False
        Me.fraValidity.Text = "Validité"
        Me.fraValidity.UseCompatibleTextRendering = True
        '
        'CheckSwallingCard
        '
        Me.CheckSwallingCard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckSwallingCard.BackColor = System.Drawing.SystemColors.Control
        Me.CheckSwallingCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.CheckSwallingCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CheckSwallingCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckSwallingCard.Location = New System.Drawing.Point(15, 16)
        Me.CheckSwallingCard.Name = "CheckSwallingCard"
        Me.CheckSwallingCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CheckSwallingCard.Size = New System.Drawing.Size(332, 25)
        Me.CheckSwallingCard.TabIndex = 26
        Me.CheckSwallingCard.Text = "Avalement d'une carte périmée"
        Me.CheckSwallingCard.UseVisualStyleBackColor = False
        '
        'fraConsumption
        '
        Me.fraConsumption.BackColor = System.Drawing.SystemColors.Control
        Me.fraConsumption.Controls.Add(Me.optDuration)
        Me.fraConsumption.Controls.Add(Me.optQuantity)
        Me.fraConsumption.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraConsumption.Location = New System.Drawing.Point(16, 96)
        Me.fraConsumption.Name = "fraConsumption"
        Me.fraConsumption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraConsumption.Size = New System.Drawing.Size(153, 118)
        Me.fraConsumption.TabIndex = 12
        Me.fraConsumption.TabStop = False
        Me.fraConsumption.Text = "Consommation"
        Me.fraConsumption.UseCompatibleTextRendering = True
        '
        'optDuration
        '
        Me.optDuration.BackColor = System.Drawing.SystemColors.Control
        Me.optDuration.Cursor = System.Windows.Forms.Cursors.Default
        Me.optDuration.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDuration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDuration.Location = New System.Drawing.Point(16, 72)
        Me.optDuration.Name = "optDuration"
        Me.optDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optDuration.Size = New System.Drawing.Size(121, 25)
        Me.optDuration.TabIndex = 14
        Me.optDuration.TabStop = True
        Me.optDuration.Text = "A la durée"
        Me.optDuration.UseVisualStyleBackColor = False
        '
        'optQuantity
        '
        Me.optQuantity.BackColor = System.Drawing.SystemColors.Control
        Me.optQuantity.Checked = True
        Me.optQuantity.Cursor = System.Windows.Forms.Cursors.Default
        Me.optQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optQuantity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optQuantity.Location = New System.Drawing.Point(16, 32)
        Me.optQuantity.Name = "optQuantity"
        Me.optQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optQuantity.Size = New System.Drawing.Size(121, 25)
        Me.optQuantity.TabIndex = 13
        Me.optQuantity.TabStop = True
        Me.optQuantity.Text = "A la quantité"
        Me.optQuantity.UseVisualStyleBackColor = False
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.cmdAppend)
        Me._SSTab1_TabPage1.Controls.Add(Me.cmdDelete)
        Me._SSTab1_TabPage1.Controls.Add(Me.TDBGrid1)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(561, 296)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Remises"
        '
        'cmdAppend
        '
        Me.cmdAppend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAppend.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAppend.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAppend.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAppend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAppend.Location = New System.Drawing.Point(375, 254)
        Me.cmdAppend.Name = "cmdAppend"
        Me.cmdAppend.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAppend.Size = New System.Drawing.Size(80, 27)
        Me.cmdAppend.TabIndex = 31
        Me.cmdAppend.Text = "Ajouter"
        Me.cmdAppend.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(461, 254)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(80, 27)
        Me.cmdDelete.TabIndex = 32
        Me.cmdDelete.Text = "Supprimer"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'TDBGrid1
        '
        Me.TDBGrid1.AllowColMove = False
        Me.TDBGrid1.AllowFilter = False
        Me.TDBGrid1.AllowSort = False
        Me.TDBGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TDBGrid1.ExtendRightColumn = True
        Me.TDBGrid1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.TDBGrid1.Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
        Me.TDBGrid1.Location = New System.Drawing.Point(24, 24)
        Me.TDBGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.TDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
        Me.TDBGrid1.Name = "TDBGrid1"
        Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid1.PreviewInfo.ZoomFactor = 75
        Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid1.RowHeight = 15
        Me.TDBGrid1.Size = New System.Drawing.Size(517, 220)
        Me.TDBGrid1.TabIndex = 30
        Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(500, 408)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(80, 27)
        Me.cmdHelp.TabIndex = 29
        Me.cmdHelp.Text = "cmdHelp"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'fraId
        '
        Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraId.BackColor = System.Drawing.SystemColors.Control
        Me.fraId.Controls.Add(Me.picBoy)
        Me.fraId.Controls.Add(Me.mskCode)
        Me.fraId.Controls.Add(Me.mskLabel)
        Me.fraId.Controls.Add(Me.lblLabel)
        Me.fraId.Controls.Add(Me.lblCodeValue)
        Me.fraId.Controls.Add(Me.lblCode)
        Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraId.Location = New System.Drawing.Point(12, 6)
        Me.fraId.Name = "fraId"
        Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraId.Size = New System.Drawing.Size(564, 57)
        Me.fraId.TabIndex = 0
        Me.fraId.TabStop = False
        Me.fraId.Text = "Identification"
        Me.fraId.UseCompatibleTextRendering = True
        '
        'picBoy
        '
        Me.picBoy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBoy.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBoy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBoy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picBoy.Image = CType(resources.GetObject("picBoy.Image"), System.Drawing.Image)
        Me.picBoy.Location = New System.Drawing.Point(514, 16)
        Me.picBoy.Name = "picBoy"
        Me.picBoy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBoy.Size = New System.Drawing.Size(32, 32)
        Me.picBoy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBoy.TabIndex = 6
        Me.picBoy.TabStop = False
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
        Me.mskCode.Location = New System.Drawing.Point(62, 21)
        Me.mskCode.Mask = Nothing
        Me.mskCode.MaxLength = CType(5, Short)
        Me.mskCode.Name = "mskCode"
        Me.mskCode.PasswordChar = Nothing
        Me.mskCode.PromptInclude = False
        Me.mskCode.Size = New System.Drawing.Size(73, 23)
        Me.mskCode.TabIndex = 3
        Me.mskCode.UpperLower = False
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
        Me.mskLabel.Location = New System.Drawing.Point(212, 20)
        Me.mskLabel.Mask = Nothing
        Me.mskLabel.MaxLength = CType(32, Short)
        Me.mskLabel.Name = "mskLabel"
        Me.mskLabel.PasswordChar = Nothing
        Me.mskLabel.PromptInclude = False
        Me.mskLabel.Size = New System.Drawing.Size(285, 23)
        Me.mskLabel.TabIndex = 5
        Me.mskLabel.UpperLower = True
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.Location = New System.Drawing.Point(156, 25)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel.Size = New System.Drawing.Size(53, 16)
        Me.lblLabel.TabIndex = 4
        Me.lblLabel.Text = "&Libellé :"
        '
        'lblCodeValue
        '
        Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCodeValue.Location = New System.Drawing.Point(55, 26)
        Me.lblCodeValue.Name = "lblCodeValue"
        Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodeValue.Size = New System.Drawing.Size(77, 21)
        Me.lblCodeValue.TabIndex = 2
        Me.lblCodeValue.Text = "code"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(12, 26)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(46, 16)
        Me.lblCode.TabIndex = 1
        Me.lblCode.Text = "&Code :"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(328, 408)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 27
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
        Me.cmdCancel.Location = New System.Drawing.Point(414, 408)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 28
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'mdiManagementModel
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(588, 445)
        Me.Controls.Add(Me.SSTab1)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.fraId)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(596, 479)
        Me.Name = "mdiManagementModel"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiManagementModel"
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._SSTab1_TabPage0.PerformLayout()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboPG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraQuantity.ResumeLayout(False)
        Me.fraQuantity.PerformLayout()
        CType(Me.mskMinPerOperation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMaxPerDay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskMaxQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraValidity.ResumeLayout(False)
        Me.fraConsumption.ResumeLayout(False)
        Me._SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraId.ResumeLayout(False)
        Me.fraId.PerformLayout()
        CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLabel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
#Region "Upgrade Support "
    Private Shared m_vb6FormDefInstance As mdiManagementModel
    Private Shared m_InitializingDefInstance As Boolean
    Public Shared Property DefInstance() As mdiManagementModel
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New mdiManagementModel()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As mdiManagementModel)
            m_vb6FormDefInstance = Value
        End Set
    End Property
#End Region
End Class
