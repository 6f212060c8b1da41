<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContingent
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContingent))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.GcmbPriceGroup = New GXCombo.GCombo()
        Me.GcmbB2B = New GXCombo.GCombo()
        Me.GcmbGroup = New GXCombo.GCombo()
        Me.GcmbCalendar = New GXCombo.GCombo()
        Me.GcmbPeriodType = New GXCombo.GCombo()
        Me.fraIdentification = New System.Windows.Forms.GroupBox()
        Me.picExe = New System.Windows.Forms.PictureBox()
        Me.mskCode = New GXMask.GMask()
        Me.lblCodeValue = New System.Windows.Forms.Label()
        Me.lblCode = New System.Windows.Forms.Label()
        Me.txtLabel = New System.Windows.Forms.TextBox()
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblPriceGroup = New System.Windows.Forms.Label()
        Me.lblB2B = New System.Windows.Forms.Label()
        Me.lblCalendar = New System.Windows.Forms.Label()
        Me.lblPeriod = New System.Windows.Forms.Label()
        Me.mskQty = New System.Windows.Forms.MaskedTextBox()
        Me.lblQty = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.grpValid = New System.Windows.Forms.GroupBox()
        Me.BtnPerformance = New System.Windows.Forms.RadioButton()
        Me.BtnPeriod = New System.Windows.Forms.RadioButton()
        Me.BtnDay = New System.Windows.Forms.RadioButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CmdDelete = New System.Windows.Forms.Button()
        Me.TdbGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        CType(Me.GcmbPriceGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbB2B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbCalendar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbPeriodType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraIdentification.SuspendLayout()
        CType(Me.picExe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpValid.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.TdbGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(657, 439)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(87, 28)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(564, 439)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(87, 28)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'GcmbPriceGroup
        '
        Me.GcmbPriceGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbPriceGroup.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbPriceGroup.BoundColumn = Nothing
        Me.GcmbPriceGroup.BoundText = ""
        Me.GcmbPriceGroup.DSN = Nothing
        Me.GcmbPriceGroup.FontSize = CType(10, Short)
        Me.GcmbPriceGroup.GEnabled = True
        Me.GcmbPriceGroup.ListField = Nothing
        Me.GcmbPriceGroup.Location = New System.Drawing.Point(140, 85)
        Me.GcmbPriceGroup.Mask = Nothing
        Me.GcmbPriceGroup.MaxLength = CType(0, Short)
        Me.GcmbPriceGroup.Name = "GcmbPriceGroup"
        Me.GcmbPriceGroup.SelectedIndex = -1
        Me.GcmbPriceGroup.Size = New System.Drawing.Size(458, 26)
        Me.GcmbPriceGroup.SQL = Nothing
        Me.GcmbPriceGroup.TabIndex = 2
        Me.GcmbPriceGroup.Tabul = True
        Me.GcmbPriceGroup.TextProportion = 0.2R
        Me.GcmbPriceGroup.UpperLower = False
        Me.GcmbPriceGroup.VisibleText = True
        '
        'GcmbB2B
        '
        Me.GcmbB2B.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbB2B.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbB2B.BoundColumn = Nothing
        Me.GcmbB2B.BoundText = ""
        Me.GcmbB2B.DSN = Nothing
        Me.GcmbB2B.FontSize = CType(10, Short)
        Me.GcmbB2B.GEnabled = True
        Me.GcmbB2B.ListField = Nothing
        Me.GcmbB2B.Location = New System.Drawing.Point(140, 53)
        Me.GcmbB2B.Mask = Nothing
        Me.GcmbB2B.MaxLength = CType(0, Short)
        Me.GcmbB2B.Name = "GcmbB2B"
        Me.GcmbB2B.SelectedIndex = -1
        Me.GcmbB2B.Size = New System.Drawing.Size(458, 26)
        Me.GcmbB2B.SQL = Nothing
        Me.GcmbB2B.TabIndex = 1
        Me.GcmbB2B.Tabul = True
        Me.GcmbB2B.TextProportion = 0.2R
        Me.GcmbB2B.UpperLower = False
        Me.GcmbB2B.VisibleText = True
        '
        'GcmbGroup
        '
        Me.GcmbGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbGroup.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbGroup.BoundColumn = Nothing
        Me.GcmbGroup.BoundText = ""
        Me.GcmbGroup.DSN = Nothing
        Me.GcmbGroup.FontSize = CType(10, Short)
        Me.GcmbGroup.GEnabled = True
        Me.GcmbGroup.ListField = Nothing
        Me.GcmbGroup.Location = New System.Drawing.Point(140, 21)
        Me.GcmbGroup.Mask = Nothing
        Me.GcmbGroup.MaxLength = CType(0, Short)
        Me.GcmbGroup.Name = "GcmbGroup"
        Me.GcmbGroup.SelectedIndex = -1
        Me.GcmbGroup.Size = New System.Drawing.Size(458, 26)
        Me.GcmbGroup.SQL = Nothing
        Me.GcmbGroup.TabIndex = 0
        Me.GcmbGroup.Tabul = True
        Me.GcmbGroup.TextProportion = 0.2R
        Me.GcmbGroup.UpperLower = False
        Me.GcmbGroup.VisibleText = True
        '
        'GcmbCalendar
        '
        Me.GcmbCalendar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbCalendar.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbCalendar.BoundColumn = Nothing
        Me.GcmbCalendar.BoundText = ""
        Me.GcmbCalendar.DSN = Nothing
        Me.GcmbCalendar.FontSize = CType(10, Short)
        Me.GcmbCalendar.GEnabled = True
        Me.GcmbCalendar.ListField = Nothing
        Me.GcmbCalendar.Location = New System.Drawing.Point(132, 50)
        Me.GcmbCalendar.Mask = Nothing
        Me.GcmbCalendar.MaxLength = CType(0, Short)
        Me.GcmbCalendar.Name = "GcmbCalendar"
        Me.GcmbCalendar.SelectedIndex = -1
        Me.GcmbCalendar.Size = New System.Drawing.Size(458, 26)
        Me.GcmbCalendar.SQL = Nothing
        Me.GcmbCalendar.TabIndex = 0
        Me.GcmbCalendar.Tabul = True
        Me.GcmbCalendar.TextProportion = 0.2R
        Me.GcmbCalendar.UpperLower = False
        Me.GcmbCalendar.VisibleText = True
        '
        'GcmbPeriodType
        '
        Me.GcmbPeriodType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbPeriodType.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbPeriodType.BoundColumn = Nothing
        Me.GcmbPeriodType.BoundText = ""
        Me.GcmbPeriodType.DSN = Nothing
        Me.GcmbPeriodType.FontSize = CType(10, Short)
        Me.GcmbPeriodType.GEnabled = True
        Me.GcmbPeriodType.ListField = Nothing
        Me.GcmbPeriodType.Location = New System.Drawing.Point(132, 82)
        Me.GcmbPeriodType.Mask = Nothing
        Me.GcmbPeriodType.MaxLength = CType(0, Short)
        Me.GcmbPeriodType.Name = "GcmbPeriodType"
        Me.GcmbPeriodType.SelectedIndex = -1
        Me.GcmbPeriodType.Size = New System.Drawing.Size(458, 26)
        Me.GcmbPeriodType.SQL = Nothing
        Me.GcmbPeriodType.TabIndex = 1
        Me.GcmbPeriodType.Tabul = True
        Me.GcmbPeriodType.TextProportion = 0.2R
        Me.GcmbPeriodType.UpperLower = False
        Me.GcmbPeriodType.VisibleText = True
        '
        'fraIdentification
        '
        Me.fraIdentification.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraIdentification.BackColor = System.Drawing.SystemColors.Control
        Me.fraIdentification.Controls.Add(Me.picExe)
        Me.fraIdentification.Controls.Add(Me.mskCode)
        Me.fraIdentification.Controls.Add(Me.lblCodeValue)
        Me.fraIdentification.Controls.Add(Me.lblCode)
        Me.fraIdentification.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraIdentification.Location = New System.Drawing.Point(12, 12)
        Me.fraIdentification.Name = "fraIdentification"
        Me.fraIdentification.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraIdentification.Size = New System.Drawing.Size(732, 58)
        Me.fraIdentification.TabIndex = 10
        Me.fraIdentification.TabStop = False
        Me.fraIdentification.Text = "fraIdentification"
        Me.fraIdentification.UseCompatibleTextRendering = True
        '
        'picExe
        '
        Me.picExe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picExe.BackColor = System.Drawing.SystemColors.Control
        Me.picExe.Cursor = System.Windows.Forms.Cursors.Default
        Me.picExe.ErrorImage = Nothing
        Me.picExe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picExe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picExe.Image = CType(resources.GetObject("picExe.Image"), System.Drawing.Image)
        Me.picExe.Location = New System.Drawing.Point(691, 17)
        Me.picExe.Name = "picExe"
        Me.picExe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picExe.Size = New System.Drawing.Size(33, 34)
        Me.picExe.TabIndex = 6
        Me.picExe.TabStop = False
        '
        'mskCode
        '
        Me.mskCode.BackColor = System.Drawing.SystemColors.Window
        Me.mskCode.BorderStyle = CType(1, Short)
        Me.mskCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCode.FontBold = False
        Me.mskCode.FontSize = CType(10, Short)
        Me.mskCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.mskCode.GEnabled = True
        Me.mskCode.Location = New System.Drawing.Point(144, 18)
        Me.mskCode.Mask = "AAAAA"
        Me.mskCode.MaxLength = CType(10, Short)
        Me.mskCode.Name = "mskCode"
        Me.mskCode.PasswordChar = ""
        Me.mskCode.PromptInclude = False
        Me.mskCode.Size = New System.Drawing.Size(65, 23)
        Me.mskCode.TabIndex = 1
        Me.mskCode.UpperLower = False
        '
        'lblCodeValue
        '
        Me.lblCodeValue.AutoSize = True
        Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCodeValue.Location = New System.Drawing.Point(141, 25)
        Me.lblCodeValue.Name = "lblCodeValue"
        Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodeValue.Size = New System.Drawing.Size(90, 16)
        Me.lblCodeValue.TabIndex = 2
        Me.lblCodeValue.Text = "lblCodeValue"
        '
        'lblCode
        '
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(20, 25)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(113, 23)
        Me.lblCode.TabIndex = 0
        Me.lblCode.Text = "lblCode :"
        '
        'txtLabel
        '
        Me.txtLabel.AcceptsReturn = True
        Me.txtLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLabel.BackColor = System.Drawing.SystemColors.Window
        Me.txtLabel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLabel.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabel.Location = New System.Drawing.Point(156, 92)
        Me.txtLabel.MaxLength = 80
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLabel.Size = New System.Drawing.Size(458, 22)
        Me.txtLabel.TabIndex = 0
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.Location = New System.Drawing.Point(32, 94)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel.Size = New System.Drawing.Size(60, 16)
        Me.lblLabel.TabIndex = 12
        Me.lblLabel.Text = "lblLabel :"
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.lblGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroup.Location = New System.Drawing.Point(16, 26)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup.Size = New System.Drawing.Size(51, 16)
        Me.lblGroup.TabIndex = 13
        Me.lblGroup.Text = "Group :"
        '
        'lblPriceGroup
        '
        Me.lblPriceGroup.AutoSize = True
        Me.lblPriceGroup.Location = New System.Drawing.Point(16, 90)
        Me.lblPriceGroup.Name = "lblPriceGroup"
        Me.lblPriceGroup.Size = New System.Drawing.Size(75, 16)
        Me.lblPriceGroup.TabIndex = 14
        Me.lblPriceGroup.Text = "PriceGroup:"
        '
        'lblB2B
        '
        Me.lblB2B.AutoSize = True
        Me.lblB2B.Location = New System.Drawing.Point(16, 58)
        Me.lblB2B.Name = "lblB2B"
        Me.lblB2B.Size = New System.Drawing.Size(34, 16)
        Me.lblB2B.TabIndex = 15
        Me.lblB2B.Text = "B2B:"
        '
        'lblCalendar
        '
        Me.lblCalendar.AutoSize = True
        Me.lblCalendar.Location = New System.Drawing.Point(8, 55)
        Me.lblCalendar.Name = "lblCalendar"
        Me.lblCalendar.Size = New System.Drawing.Size(64, 16)
        Me.lblCalendar.TabIndex = 16
        Me.lblCalendar.Text = "Calendar:"
        '
        'lblPeriod
        '
        Me.lblPeriod.AutoSize = True
        Me.lblPeriod.Location = New System.Drawing.Point(8, 87)
        Me.lblPeriod.Name = "lblPeriod"
        Me.lblPeriod.Size = New System.Drawing.Size(49, 16)
        Me.lblPeriod.TabIndex = 17
        Me.lblPeriod.Text = "Period:"
        '
        'mskQty
        '
        Me.mskQty.Location = New System.Drawing.Point(140, 235)
        Me.mskQty.Mask = "999999"
        Me.mskQty.Name = "mskQty"
        Me.mskQty.PromptChar = Global.Microsoft.VisualBasic.ChrW(32)
        Me.mskQty.Size = New System.Drawing.Size(48, 23)
        Me.mskQty.TabIndex = 3
        '
        'lblQty
        '
        Me.lblQty.AutoSize = True
        Me.lblQty.Location = New System.Drawing.Point(16, 238)
        Me.lblQty.Name = "lblQty"
        Me.lblQty.Size = New System.Drawing.Size(60, 16)
        Me.lblQty.TabIndex = 19
        Me.lblQty.Text = "Quantity:"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 131)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(732, 302)
        Me.TabControl1.TabIndex = 20
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.grpValid)
        Me.TabPage1.Controls.Add(Me.lblGroup)
        Me.TabPage1.Controls.Add(Me.lblQty)
        Me.TabPage1.Controls.Add(Me.GcmbPriceGroup)
        Me.TabPage1.Controls.Add(Me.mskQty)
        Me.TabPage1.Controls.Add(Me.GcmbB2B)
        Me.TabPage1.Controls.Add(Me.GcmbGroup)
        Me.TabPage1.Controls.Add(Me.lblB2B)
        Me.TabPage1.Controls.Add(Me.lblPriceGroup)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(724, 273)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        '
        'grpValid
        '
        Me.grpValid.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpValid.Controls.Add(Me.BtnPerformance)
        Me.grpValid.Controls.Add(Me.BtnPeriod)
        Me.grpValid.Controls.Add(Me.BtnDay)
        Me.grpValid.Controls.Add(Me.lblPeriod)
        Me.grpValid.Controls.Add(Me.lblCalendar)
        Me.grpValid.Controls.Add(Me.GcmbCalendar)
        Me.grpValid.Controls.Add(Me.GcmbPeriodType)
        Me.grpValid.Location = New System.Drawing.Point(8, 109)
        Me.grpValid.Name = "grpValid"
        Me.grpValid.Size = New System.Drawing.Size(700, 120)
        Me.grpValid.TabIndex = 20
        Me.grpValid.TabStop = False
        Me.grpValid.Text = "Valid On"
        '
        'BtnPerformance
        '
        Me.BtnPerformance.AutoSize = True
        Me.BtnPerformance.Location = New System.Drawing.Point(410, 22)
        Me.BtnPerformance.Name = "BtnPerformance"
        Me.BtnPerformance.Size = New System.Drawing.Size(119, 20)
        Me.BtnPerformance.TabIndex = 20
        Me.BtnPerformance.TabStop = True
        Me.BtnPerformance.Text = "On Performance"
        Me.BtnPerformance.UseVisualStyleBackColor = True
        '
        'BtnPeriod
        '
        Me.BtnPeriod.AutoSize = True
        Me.BtnPeriod.Location = New System.Drawing.Point(195, 22)
        Me.BtnPeriod.Name = "BtnPeriod"
        Me.BtnPeriod.Size = New System.Drawing.Size(82, 20)
        Me.BtnPeriod.TabIndex = 19
        Me.BtnPeriod.TabStop = True
        Me.BtnPeriod.Text = "On period"
        Me.BtnPeriod.UseVisualStyleBackColor = True
        '
        'BtnDay
        '
        Me.BtnDay.AutoSize = True
        Me.BtnDay.Location = New System.Drawing.Point(11, 22)
        Me.BtnDay.Name = "BtnDay"
        Me.BtnDay.Size = New System.Drawing.Size(84, 20)
        Me.BtnDay.TabIndex = 18
        Me.BtnDay.TabStop = True
        Me.BtnDay.Text = "Each Days"
        Me.BtnDay.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.CmdDelete)
        Me.TabPage2.Controls.Add(Me.TdbGrid1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(724, 273)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        '
        'CmdDelete
        '
        Me.CmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmdDelete.Location = New System.Drawing.Point(631, 122)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Size = New System.Drawing.Size(87, 28)
        Me.CmdDelete.TabIndex = 21
        Me.CmdDelete.Text = "RAZ Flows"
        Me.CmdDelete.UseVisualStyleBackColor = True
        '
        'TdbGrid1
        '
        Me.TdbGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TdbGrid1.CaptionHeight = 17
        Me.TdbGrid1.ExtendRightColumn = True
        Me.TdbGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.TdbGrid1.Images.Add(CType(resources.GetObject("TdbGrid1.Images"), System.Drawing.Image))
        Me.TdbGrid1.Location = New System.Drawing.Point(-4, 0)
        Me.TdbGrid1.Name = "TdbGrid1"
        Me.TdbGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TdbGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TdbGrid1.PreviewInfo.ZoomFactor = 75
        Me.TdbGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TdbGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TdbGrid1.RowHeight = 15
        Me.TdbGrid1.Size = New System.Drawing.Size(629, 273)
        Me.TdbGrid1.TabIndex = 0
        Me.TdbGrid1.Text = "C1TrueDBGrid1"
        Me.TdbGrid1.PropBag = resources.GetString("TdbGrid1.PropBag")
        '
        'frmContingent
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(756, 479)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblLabel)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.fraIdentification)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmContingent"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmContingent"
        CType(Me.GcmbPriceGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbB2B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbCalendar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbPeriodType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraIdentification.ResumeLayout(False)
        Me.fraIdentification.PerformLayout()
        CType(Me.picExe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.grpValid.ResumeLayout(False)
        Me.grpValid.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.TdbGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents GcmbPriceGroup As GXCombo.GCombo
    Public WithEvents GcmbB2B As GXCombo.GCombo
    Public WithEvents GcmbGroup As GXCombo.GCombo
    Public WithEvents GcmbCalendar As GXCombo.GCombo
    Public WithEvents GcmbPeriodType As GXCombo.GCombo
    Public WithEvents fraIdentification As System.Windows.Forms.GroupBox
    Public WithEvents picExe As System.Windows.Forms.PictureBox
    Public WithEvents mskCode As GXMask.GMask
    Public WithEvents lblCodeValue As System.Windows.Forms.Label
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents txtLabel As System.Windows.Forms.TextBox
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblPriceGroup As System.Windows.Forms.Label
    Friend WithEvents lblB2B As System.Windows.Forms.Label
    Friend WithEvents lblCalendar As System.Windows.Forms.Label
    Friend WithEvents lblPeriod As System.Windows.Forms.Label
    Friend WithEvents mskQty As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblQty As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TdbGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Friend WithEvents grpValid As System.Windows.Forms.GroupBox
    Friend WithEvents BtnPeriod As System.Windows.Forms.RadioButton
    Friend WithEvents BtnDay As System.Windows.Forms.RadioButton
    Friend WithEvents BtnPerformance As System.Windows.Forms.RadioButton
    Friend WithEvents CmdDelete As System.Windows.Forms.Button
End Class
