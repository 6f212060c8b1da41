Imports C1.Win.C1TrueDBGrid
Imports GBasic
Imports GGCardSystem
Partial Class mdiCardSystem
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents txtLabel As System.Windows.Forms.TextBox
    Public WithEvents picBoy As System.Windows.Forms.PictureBox
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents fraId As System.Windows.Forms.GroupBox
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public WithEvents GcmbPrintingFormatCode As GXCombo.GCombo
    Public WithEvents GcmbViewSupportCode As GXCombo.GCombo
    Public WithEvents chkWriteClientId As System.Windows.Forms.CheckBox
    Public WithEvents cboDefaultCardType As System.Windows.Forms.ComboBox
    Public WithEvents mskDefaultEndValidity As GXMask.GMask
    Public WithEvents lblDefaultEndValidity As System.Windows.Forms.Label
    Public WithEvents lblDefaultCardType As System.Windows.Forms.Label
    Public WithEvents fraLoyalty As System.Windows.Forms.Panel
    Public WithEvents lblViewSupportCode As System.Windows.Forms.Label
    Public WithEvents lblPrintingFormatCode As System.Windows.Forms.Label
    Public WithEvents lblCardTypes As System.Windows.Forms.Label
    'REMARQUE : la procédure suivante est requise par le concepteur Windows Form
    'Peut être modifiée à l'aide du concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiCardSystem))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraId = New System.Windows.Forms.GroupBox()
        Me.txtLabel = New System.Windows.Forms.TextBox()
        Me.picBoy = New System.Windows.Forms.PictureBox()
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.GcmbPrintingFormatCode = New GXCombo.GCombo()
        Me.GcmbViewSupportCode = New GXCombo.GCombo()
        Me.fraLoyalty = New System.Windows.Forms.Panel()
        Me.chkWriteClientId = New System.Windows.Forms.CheckBox()
        Me.cboDefaultCardType = New System.Windows.Forms.ComboBox()
        Me.mskDefaultEndValidity = New GXMask.GMask()
        Me.lblDefaultEndValidity = New System.Windows.Forms.Label()
        Me.lblDefaultCardType = New System.Windows.Forms.Label()
        Me.lblViewSupportCode = New System.Windows.Forms.Label()
        Me.lblPrintingFormatCode = New System.Windows.Forms.Label()
        Me.lblCardTypes = New System.Windows.Forms.Label()
        Me.fraId.SuspendLayout()
        CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbPrintingFormatCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbViewSupportCode, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraLoyalty.SuspendLayout()
        CType(Me.mskDefaultEndValidity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraId
        '
        Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraId.BackColor = System.Drawing.SystemColors.Control
        Me.fraId.Controls.Add(Me.txtLabel)
        Me.fraId.Controls.Add(Me.picBoy)
        Me.fraId.Controls.Add(Me.lblLabel)
        Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraId.Location = New System.Drawing.Point(11, 6)
        Me.fraId.Name = "fraId"
        Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraId.Size = New System.Drawing.Size(508, 58)
        Me.fraId.TabIndex = 0
        Me.fraId.TabStop = False
        Me.fraId.Text = "fraId"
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
        Me.txtLabel.Location = New System.Drawing.Point(130, 20)
        Me.txtLabel.MaxLength = 0
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLabel.Size = New System.Drawing.Size(320, 22)
        Me.txtLabel.TabIndex = 2
        '
        'picBoy
        '
        Me.picBoy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBoy.Cursor = System.Windows.Forms.Cursors.Default
        Me.picBoy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picBoy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picBoy.Image = CType(resources.GetObject("picBoy.Image"), System.Drawing.Image)
        Me.picBoy.Location = New System.Drawing.Point(469, 16)
        Me.picBoy.Name = "picBoy"
        Me.picBoy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picBoy.Size = New System.Drawing.Size(32, 32)
        Me.picBoy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picBoy.TabIndex = 3
        Me.picBoy.TabStop = False
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.Location = New System.Drawing.Point(12, 24)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel.Size = New System.Drawing.Size(51, 16)
        Me.lblLabel.TabIndex = 1
        Me.lblLabel.Text = "lblLabel"
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(440, 411)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(80, 27)
        Me.cmdClose.TabIndex = 13
        Me.cmdClose.Text = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(354, 411)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'TDBGrid1
        '
        Me.TDBGrid1.AllowColMove = False
        Me.TDBGrid1.AllowColSelect = False
        Me.TDBGrid1.AllowFilter = False
        Me.TDBGrid1.AllowRowSelect = False
        Me.TDBGrid1.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.TDBGrid1.AllowSort = False
        Me.TDBGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TDBGrid1.CaptionHeight = 17
        Me.TDBGrid1.ExtendRightColumn = True
        Me.TDBGrid1.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.TDBGrid1.Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
        Me.TDBGrid1.Location = New System.Drawing.Point(11, 166)
        Me.TDBGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.NoMarquee
        Me.TDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
        Me.TDBGrid1.Name = "TDBGrid1"
        Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid1.PreviewInfo.ZoomFactor = 75.0R
        Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid1.RowHeight = 15
        Me.TDBGrid1.Size = New System.Drawing.Size(508, 109)
        Me.TDBGrid1.TabIndex = 5
        Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
        '
        'GcmbPrintingFormatCode
        '
        Me.GcmbPrintingFormatCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbPrintingFormatCode.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbPrintingFormatCode.BoundColumn = Nothing
        Me.GcmbPrintingFormatCode.BoundText = ""
        Me.GcmbPrintingFormatCode.DSN = Nothing
        Me.GcmbPrintingFormatCode.FontSize = CType(10, Short)
        Me.GcmbPrintingFormatCode.GEnabled = True
        Me.GcmbPrintingFormatCode.ListField = Nothing
        Me.GcmbPrintingFormatCode.Location = New System.Drawing.Point(141, 109)
        Me.GcmbPrintingFormatCode.Mask = Nothing
        Me.GcmbPrintingFormatCode.MaxLength = CType(5, Short)
        Me.GcmbPrintingFormatCode.Name = "GcmbPrintingFormatCode"
        Me.GcmbPrintingFormatCode.SelectedIndex = -1
        Me.GcmbPrintingFormatCode.Size = New System.Drawing.Size(379, 24)
        Me.GcmbPrintingFormatCode.SQL = Nothing
        Me.GcmbPrintingFormatCode.TabIndex = 14
        Me.GcmbPrintingFormatCode.Tabul = True
        Me.GcmbPrintingFormatCode.TextProportion = 0.18R
        Me.GcmbPrintingFormatCode.UpperLower = False
        Me.GcmbPrintingFormatCode.VisibleText = True
        '
        'GcmbViewSupportCode
        '
        Me.GcmbViewSupportCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbViewSupportCode.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbViewSupportCode.BoundColumn = Nothing
        Me.GcmbViewSupportCode.BoundText = ""
        Me.GcmbViewSupportCode.DSN = Nothing
        Me.GcmbViewSupportCode.FontSize = CType(10, Short)
        Me.GcmbViewSupportCode.GEnabled = True
        Me.GcmbViewSupportCode.ListField = Nothing
        Me.GcmbViewSupportCode.Location = New System.Drawing.Point(141, 76)
        Me.GcmbViewSupportCode.Mask = Nothing
        Me.GcmbViewSupportCode.MaxLength = CType(5, Short)
        Me.GcmbViewSupportCode.Name = "GcmbViewSupportCode"
        Me.GcmbViewSupportCode.SelectedIndex = -1
        Me.GcmbViewSupportCode.Size = New System.Drawing.Size(378, 24)
        Me.GcmbViewSupportCode.SQL = Nothing
        Me.GcmbViewSupportCode.TabIndex = 16
        Me.GcmbViewSupportCode.Tabul = True
        Me.GcmbViewSupportCode.TextProportion = 0.18R
        Me.GcmbViewSupportCode.UpperLower = False
        Me.GcmbViewSupportCode.VisibleText = True
        '
        'fraLoyalty
        '
        Me.fraLoyalty.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraLoyalty.BackColor = System.Drawing.SystemColors.Control
        Me.fraLoyalty.Controls.Add(Me.chkWriteClientId)
        Me.fraLoyalty.Controls.Add(Me.cboDefaultCardType)
        Me.fraLoyalty.Controls.Add(Me.mskDefaultEndValidity)
        Me.fraLoyalty.Controls.Add(Me.lblDefaultEndValidity)
        Me.fraLoyalty.Controls.Add(Me.lblDefaultCardType)
        Me.fraLoyalty.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraLoyalty.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraLoyalty.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraLoyalty.Location = New System.Drawing.Point(11, 281)
        Me.fraLoyalty.Name = "fraLoyalty"
        Me.fraLoyalty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraLoyalty.Size = New System.Drawing.Size(509, 113)
        Me.fraLoyalty.TabIndex = 6
        '
        'chkWriteClientId
        '
        Me.chkWriteClientId.AutoSize = True
        Me.chkWriteClientId.BackColor = System.Drawing.SystemColors.Control
        Me.chkWriteClientId.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWriteClientId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWriteClientId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWriteClientId.Location = New System.Drawing.Point(8, 81)
        Me.chkWriteClientId.Name = "chkWriteClientId"
        Me.chkWriteClientId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWriteClientId.Size = New System.Drawing.Size(120, 20)
        Me.chkWriteClientId.TabIndex = 11
        Me.chkWriteClientId.Text = "chkWriteClientId"
        Me.chkWriteClientId.UseVisualStyleBackColor = False
        '
        'cboDefaultCardType
        '
        Me.cboDefaultCardType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboDefaultCardType.BackColor = System.Drawing.SystemColors.Window
        Me.cboDefaultCardType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboDefaultCardType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultCardType.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDefaultCardType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboDefaultCardType.Location = New System.Drawing.Point(240, 16)
        Me.cboDefaultCardType.Name = "cboDefaultCardType"
        Me.cboDefaultCardType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboDefaultCardType.Size = New System.Drawing.Size(257, 24)
        Me.cboDefaultCardType.TabIndex = 8
        '
        'mskDefaultEndValidity
        '
        Me.mskDefaultEndValidity.BackColor = System.Drawing.SystemColors.Window
        Me.mskDefaultEndValidity.BorderStyle = CType(1, Short)
        Me.mskDefaultEndValidity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDefaultEndValidity.FontBold = False
        Me.mskDefaultEndValidity.FontSize = CType(10, Short)
        Me.mskDefaultEndValidity.GEnabled = True
        Me.mskDefaultEndValidity.Location = New System.Drawing.Point(240, 48)
        Me.mskDefaultEndValidity.Mask = "##/##/####"
        Me.mskDefaultEndValidity.MaxLength = CType(0, Short)
        Me.mskDefaultEndValidity.Name = "mskDefaultEndValidity"
        Me.mskDefaultEndValidity.PasswordChar = Nothing
        Me.mskDefaultEndValidity.PromptInclude = True
        Me.mskDefaultEndValidity.Size = New System.Drawing.Size(90, 23)
        Me.mskDefaultEndValidity.TabIndex = 10
        Me.mskDefaultEndValidity.UpperLower = True
        '
        'lblDefaultEndValidity
        '
        Me.lblDefaultEndValidity.AutoSize = True
        Me.lblDefaultEndValidity.BackColor = System.Drawing.SystemColors.Control
        Me.lblDefaultEndValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefaultEndValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultEndValidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefaultEndValidity.Location = New System.Drawing.Point(8, 51)
        Me.lblDefaultEndValidity.Name = "lblDefaultEndValidity"
        Me.lblDefaultEndValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefaultEndValidity.Size = New System.Drawing.Size(123, 16)
        Me.lblDefaultEndValidity.TabIndex = 9
        Me.lblDefaultEndValidity.Text = "lblDefaultEndValidity"
        '
        'lblDefaultCardType
        '
        Me.lblDefaultCardType.AutoSize = True
        Me.lblDefaultCardType.BackColor = System.Drawing.SystemColors.Control
        Me.lblDefaultCardType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefaultCardType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultCardType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefaultCardType.Location = New System.Drawing.Point(8, 20)
        Me.lblDefaultCardType.Name = "lblDefaultCardType"
        Me.lblDefaultCardType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefaultCardType.Size = New System.Drawing.Size(116, 16)
        Me.lblDefaultCardType.TabIndex = 7
        Me.lblDefaultCardType.Text = "lblDefaultCardType"
        '
        'lblViewSupportCode
        '
        Me.lblViewSupportCode.AutoSize = True
        Me.lblViewSupportCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblViewSupportCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblViewSupportCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblViewSupportCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblViewSupportCode.Location = New System.Drawing.Point(8, 80)
        Me.lblViewSupportCode.Name = "lblViewSupportCode"
        Me.lblViewSupportCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblViewSupportCode.Size = New System.Drawing.Size(132, 16)
        Me.lblViewSupportCode.TabIndex = 17
        Me.lblViewSupportCode.Text = "lblViewSupportCode :"
        '
        'lblPrintingFormatCode
        '
        Me.lblPrintingFormatCode.AutoSize = True
        Me.lblPrintingFormatCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrintingFormatCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrintingFormatCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintingFormatCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrintingFormatCode.Location = New System.Drawing.Point(8, 113)
        Me.lblPrintingFormatCode.Name = "lblPrintingFormatCode"
        Me.lblPrintingFormatCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrintingFormatCode.Size = New System.Drawing.Size(139, 16)
        Me.lblPrintingFormatCode.TabIndex = 15
        Me.lblPrintingFormatCode.Text = "lblPrintingFormatCode:"
        '
        'lblCardTypes
        '
        Me.lblCardTypes.AutoSize = True
        Me.lblCardTypes.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardTypes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardTypes.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardTypes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCardTypes.Location = New System.Drawing.Point(8, 147)
        Me.lblCardTypes.Name = "lblCardTypes"
        Me.lblCardTypes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardTypes.Size = New System.Drawing.Size(87, 16)
        Me.lblCardTypes.TabIndex = 4
        Me.lblCardTypes.Text = "lblCardTypes:"
        '
        'mdiCardSystem
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(528, 445)
        Me.Controls.Add(Me.fraId)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.TDBGrid1)
        Me.Controls.Add(Me.GcmbPrintingFormatCode)
        Me.Controls.Add(Me.GcmbViewSupportCode)
        Me.Controls.Add(Me.fraLoyalty)
        Me.Controls.Add(Me.lblViewSupportCode)
        Me.Controls.Add(Me.lblPrintingFormatCode)
        Me.Controls.Add(Me.lblCardTypes)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(536, 479)
        Me.Name = "mdiCardSystem"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiCardSystem"
        Me.fraId.ResumeLayout(False)
        Me.fraId.PerformLayout()
        CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbPrintingFormatCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbViewSupportCode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraLoyalty.ResumeLayout(False)
        Me.fraLoyalty.PerformLayout()
        CType(Me.mskDefaultEndValidity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
