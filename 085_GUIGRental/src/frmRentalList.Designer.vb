<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRentalList
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents cmdFind As System.Windows.Forms.Button
    Public WithEvents GMaskArticleCode As GXMask.GMask
    Public WithEvents GMaskBadgeNumber As GXMask.GMask
    Public WithEvents GMaskCliCode As GXMask.GMask
    Public WithEvents GMaskArticleType As GXMask.GMask
    Public WithEvents GEComboState As GXECombo.GECombo
    Public WithEvents lblArticleCode As System.Windows.Forms.Label
    Public WithEvents lblBadgeNumber As System.Windows.Forms.Label
    Public WithEvents lblCliCode As System.Windows.Forms.Label
    Public WithEvents lblArticleType As System.Windows.Forms.Label
    Public WithEvents lblState As System.Windows.Forms.Label
    Public WithEvents framSelect As System.Windows.Forms.GroupBox
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdOpen As System.Windows.Forms.Button
    Public WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRentalList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.framSelect = New System.Windows.Forms.GroupBox
        Me.cmdReset = New System.Windows.Forms.Button
        Me.cmdFind = New System.Windows.Forms.Button
        Me.GMaskArticleCode = New GXMask.GMask
        Me.GMaskBadgeNumber = New GXMask.GMask
        Me.GMaskCliCode = New GXMask.GMask
        Me.GMaskArticleType = New GXMask.GMask
        Me.GEComboState = New GXECombo.GECombo
        Me.lblArticleCode = New System.Windows.Forms.Label
        Me.lblBadgeNumber = New System.Windows.Forms.Label
        Me.lblCliCode = New System.Windows.Forms.Label
        Me.lblArticleType = New System.Windows.Forms.Label
        Me.lblState = New System.Windows.Forms.Label
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.framSelect.SuspendLayout()
        CType(Me.GMaskArticleCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskBadgeNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskCliCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskArticleType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GEComboState, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'framSelect
        '
        Me.framSelect.BackColor = System.Drawing.SystemColors.Control
        Me.framSelect.Controls.Add(Me.cmdReset)
        Me.framSelect.Controls.Add(Me.cmdFind)
        Me.framSelect.Controls.Add(Me.GMaskArticleCode)
        Me.framSelect.Controls.Add(Me.GMaskBadgeNumber)
        Me.framSelect.Controls.Add(Me.GMaskCliCode)
        Me.framSelect.Controls.Add(Me.GMaskArticleType)
        Me.framSelect.Controls.Add(Me.GEComboState)
        Me.framSelect.Controls.Add(Me.lblArticleCode)
        Me.framSelect.Controls.Add(Me.lblBadgeNumber)
        Me.framSelect.Controls.Add(Me.lblCliCode)
        Me.framSelect.Controls.Add(Me.lblArticleType)
        Me.framSelect.Controls.Add(Me.lblState)
        Me.framSelect.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.framSelect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.framSelect.Location = New System.Drawing.Point(8, 0)
        Me.framSelect.Name = "framSelect"
        Me.framSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.framSelect.Size = New System.Drawing.Size(710, 73)
        Me.framSelect.TabIndex = 16
        Me.framSelect.TabStop = False
        Me.framSelect.Text = "Selection"
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(604, 42)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(97, 25)
        Me.cmdReset.TabIndex = 7
        Me.cmdReset.Text = "cmdReset"
        Me.cmdReset.UseVisualStyleBackColor = False
        '
        'cmdFind
        '
        Me.cmdFind.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFind.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFind.Location = New System.Drawing.Point(604, 15)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFind.Size = New System.Drawing.Size(97, 25)
        Me.cmdFind.TabIndex = 6
        Me.cmdFind.Text = "cmdFind"
        Me.cmdFind.UseVisualStyleBackColor = False
        '
        'GMaskArticleCode
        '
        Me.GMaskArticleCode.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskArticleCode.BorderStyle = CType(1, Short)
        Me.GMaskArticleCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskArticleCode.FontBold = False
        Me.GMaskArticleCode.FontSize = 10
        Me.GMaskArticleCode.GEnabled = True
        Me.GMaskArticleCode.Location = New System.Drawing.Point(304, 44)
        Me.GMaskArticleCode.Mask = Nothing
        Me.GMaskArticleCode.MaxLength = 0
        Me.GMaskArticleCode.Name = "GMaskArticleCode"
        Me.GMaskArticleCode.PasswordChar = Nothing
        Me.GMaskArticleCode.PromptInclude = False
        Me.GMaskArticleCode.Size = New System.Drawing.Size(105, 23)
        Me.GMaskArticleCode.TabIndex = 4
        Me.GMaskArticleCode.UpperLower = True
        '
        'GMaskBadgeNumber
        '
        Me.GMaskBadgeNumber.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskBadgeNumber.BorderStyle = CType(1, Short)
        Me.GMaskBadgeNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskBadgeNumber.FontBold = False
        Me.GMaskBadgeNumber.FontSize = 10
        Me.GMaskBadgeNumber.GEnabled = True
        Me.GMaskBadgeNumber.Location = New System.Drawing.Point(304, 16)
        Me.GMaskBadgeNumber.Mask = Nothing
        Me.GMaskBadgeNumber.MaxLength = 0
        Me.GMaskBadgeNumber.Name = "GMaskBadgeNumber"
        Me.GMaskBadgeNumber.PasswordChar = Nothing
        Me.GMaskBadgeNumber.PromptInclude = False
        Me.GMaskBadgeNumber.Size = New System.Drawing.Size(289, 23)
        Me.GMaskBadgeNumber.TabIndex = 2
        Me.GMaskBadgeNumber.UpperLower = True
        '
        'GMaskCliCode
        '
        Me.GMaskCliCode.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskCliCode.BorderStyle = CType(1, Short)
        Me.GMaskCliCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskCliCode.FontBold = False
        Me.GMaskCliCode.FontSize = 10
        Me.GMaskCliCode.GEnabled = True
        Me.GMaskCliCode.Location = New System.Drawing.Point(100, 16)
        Me.GMaskCliCode.Mask = Nothing
        Me.GMaskCliCode.MaxLength = 9
        Me.GMaskCliCode.Name = "GMaskCliCode"
        Me.GMaskCliCode.PasswordChar = Nothing
        Me.GMaskCliCode.PromptInclude = False
        Me.GMaskCliCode.Size = New System.Drawing.Size(89, 23)
        Me.GMaskCliCode.TabIndex = 1
        Me.GMaskCliCode.UpperLower = True
        '
        'GMaskArticleType
        '
        Me.GMaskArticleType.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskArticleType.BorderStyle = CType(1, Short)
        Me.GMaskArticleType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskArticleType.FontBold = False
        Me.GMaskArticleType.FontSize = 10
        Me.GMaskArticleType.GEnabled = True
        Me.GMaskArticleType.Location = New System.Drawing.Point(100, 44)
        Me.GMaskArticleType.Mask = Nothing
        Me.GMaskArticleType.MaxLength = 10
        Me.GMaskArticleType.Name = "GMaskArticleType"
        Me.GMaskArticleType.PasswordChar = Nothing
        Me.GMaskArticleType.PromptInclude = False
        Me.GMaskArticleType.Size = New System.Drawing.Size(89, 23)
        Me.GMaskArticleType.TabIndex = 3
        Me.GMaskArticleType.UpperLower = True
        '
        'GEComboState
        '
        Me.GEComboState.BoundText = ""
        Me.GEComboState.DatabaseName = Nothing
        Me.GEComboState.Domain = "0"
        Me.GEComboState.EmptyAllowed = False
        Me.GEComboState.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GEComboState.FontSize = 10
        Me.GEComboState.GEnabled = True
        Me.GEComboState.Language = Nothing
        Me.GEComboState.Location = New System.Drawing.Point(472, 44)
        Me.GEComboState.Name = "GEComboState"
        Me.GEComboState.Size = New System.Drawing.Size(121, 23)
        Me.GEComboState.TabIndex = 5
        '
        'lblArticleCode
        '
        Me.lblArticleCode.AutoSize = True
        Me.lblArticleCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblArticleCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArticleCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticleCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArticleCode.Location = New System.Drawing.Point(192, 47)
        Me.lblArticleCode.Name = "lblArticleCode"
        Me.lblArticleCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArticleCode.Size = New System.Drawing.Size(90, 16)
        Me.lblArticleCode.TabIndex = 14
        Me.lblArticleCode.Text = "Code Article : "
        '
        'lblBadgeNumber
        '
        Me.lblBadgeNumber.AutoSize = True
        Me.lblBadgeNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblBadgeNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBadgeNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBadgeNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBadgeNumber.Location = New System.Drawing.Point(192, 20)
        Me.lblBadgeNumber.Name = "lblBadgeNumber"
        Me.lblBadgeNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBadgeNumber.Size = New System.Drawing.Size(101, 16)
        Me.lblBadgeNumber.TabIndex = 12
        Me.lblBadgeNumber.Text = "Numéro Badge :"
        '
        'lblCliCode
        '
        Me.lblCliCode.AutoSize = True
        Me.lblCliCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCliCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCliCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCliCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCliCode.Location = New System.Drawing.Point(4, 20)
        Me.lblCliCode.Name = "lblCliCode"
        Me.lblCliCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCliCode.Size = New System.Drawing.Size(73, 16)
        Me.lblCliCode.TabIndex = 0
        Me.lblCliCode.Text = "Code Client"
        '
        'lblArticleType
        '
        Me.lblArticleType.AutoSize = True
        Me.lblArticleType.BackColor = System.Drawing.SystemColors.Control
        Me.lblArticleType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArticleType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticleType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArticleType.Location = New System.Drawing.Point(4, 47)
        Me.lblArticleType.Name = "lblArticleType"
        Me.lblArticleType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArticleType.Size = New System.Drawing.Size(85, 16)
        Me.lblArticleType.TabIndex = 13
        Me.lblArticleType.Text = "Type Article :"
        '
        'lblState
        '
        Me.lblState.AutoSize = True
        Me.lblState.BackColor = System.Drawing.SystemColors.Control
        Me.lblState.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblState.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblState.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblState.Location = New System.Drawing.Point(420, 47)
        Me.lblState.Name = "lblState"
        Me.lblState.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblState.Size = New System.Drawing.Size(59, 16)
        Me.lblState.TabIndex = 15
        Me.lblState.Text = "Statut  : "
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(288, 404)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(145, 33)
        Me.cmdDelete.TabIndex = 10
        Me.cmdDelete.Text = "cmdDelete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdClose
        '
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(573, 404)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(145, 33)
        Me.cmdClose.TabIndex = 11
        Me.cmdClose.Text = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = False
        '
        'cmdOpen
        '
        Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpen.Location = New System.Drawing.Point(9, 404)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(145, 33)
        Me.cmdOpen.TabIndex = 9
        Me.cmdOpen.Text = "cmdOpen"
        Me.cmdOpen.UseVisualStyleBackColor = False
        '
        'TDBGrid1
        '
        Me.TDBGrid1.AllowColMove = False
        Me.TDBGrid1.AllowFilter = False
        Me.TDBGrid1.AllowSort = False
        Me.TDBGrid1.CaptionHeight = 17
        Me.TDBGrid1.GroupByCaption = "Drag a column header here to group by that column"
        Me.TDBGrid1.Images.Add(CType(resources.GetObject("TDBGrid1.Images"), System.Drawing.Image))
        Me.TDBGrid1.Location = New System.Drawing.Point(8, 77)
        Me.TDBGrid1.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.TDBGrid1.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
        Me.TDBGrid1.Name = "TDBGrid1"
        Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid1.PreviewInfo.ZoomFactor = 75
        Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid1.RowHeight = 15
        Me.TDBGrid1.Size = New System.Drawing.Size(710, 321)
        Me.TDBGrid1.TabIndex = 8
        Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
        '
        'frmRentalList
        '
        Me.AcceptButton = Me.cmdOpen
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(725, 444)
        Me.Controls.Add(Me.framSelect)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.TDBGrid1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRentalList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRentalList"
        Me.framSelect.ResumeLayout(False)
        Me.framSelect.PerformLayout()
        CType(Me.GMaskArticleCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskBadgeNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskCliCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskArticleType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GEComboState, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
