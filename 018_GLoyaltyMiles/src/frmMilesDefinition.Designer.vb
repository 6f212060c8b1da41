<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMilesDefinition
#Region "Windows Form Designer generated code "
  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMilesDefinition))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
    Me.fraId = New System.Windows.Forms.GroupBox
    Me.lblcboReservedValue = New System.Windows.Forms.Label
    Me.lblLabelValue = New System.Windows.Forms.Label
    Me.lblcboReserved = New System.Windows.Forms.Label
    Me.lblLabel = New System.Windows.Forms.Label
    Me.lblCompanyCode = New System.Windows.Forms.Label
    Me.lblCompany = New System.Windows.Forms.Label
    Me.picMiles = New System.Windows.Forms.PictureBox
    Me.lblCalendar = New System.Windows.Forms.Label
    Me.lblGroup = New System.Windows.Forms.Label
    Me.lblCalvalue = New System.Windows.Forms.Label
    Me.lblGroupValue = New System.Windows.Forms.Label
    Me.lblCodeValue = New System.Windows.Forms.Label
    Me.lblCode = New System.Windows.Forms.Label
    Me.cmdClear = New System.Windows.Forms.Button
    Me.cmdOk = New System.Windows.Forms.Button
    Me.cmdCancel = New System.Windows.Forms.Button
    Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Me.panelFirstColumn = New System.Windows.Forms.Panel
    Me.chkExclusive = New System.Windows.Forms.CheckBox
    Me.cmdSearchTicket = New System.Windows.Forms.Button
    Me.chkMoreMiles = New System.Windows.Forms.CheckBox
    Me.cmdCalcul = New System.Windows.Forms.Button
    Me.mskSearchTicket = New GXMask.GMask
    Me.fraId.SuspendLayout()
    CType(Me.picMiles, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.panelFirstColumn.SuspendLayout()
    CType(Me.mskSearchTicket, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'fraId
    '
    Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.fraId.BackColor = System.Drawing.SystemColors.Control
    Me.fraId.Controls.Add(Me.lblcboReservedValue)
    Me.fraId.Controls.Add(Me.lblLabelValue)
    Me.fraId.Controls.Add(Me.lblcboReserved)
    Me.fraId.Controls.Add(Me.lblLabel)
    Me.fraId.Controls.Add(Me.lblCompanyCode)
    Me.fraId.Controls.Add(Me.lblCompany)
    Me.fraId.Controls.Add(Me.picMiles)
    Me.fraId.Controls.Add(Me.lblCalendar)
    Me.fraId.Controls.Add(Me.lblGroup)
    Me.fraId.Controls.Add(Me.lblCalvalue)
    Me.fraId.Controls.Add(Me.lblGroupValue)
    Me.fraId.Controls.Add(Me.lblCodeValue)
    Me.fraId.Controls.Add(Me.lblCode)
    Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.fraId.Location = New System.Drawing.Point(6, 7)
    Me.fraId.Name = "fraId"
    Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.fraId.Size = New System.Drawing.Size(837, 80)
    Me.fraId.TabIndex = 0
    Me.fraId.TabStop = False
    Me.fraId.Text = "Identification"
    Me.fraId.UseCompatibleTextRendering = True
    '
    'lblcboReservedValue
    '
    Me.lblcboReservedValue.BackColor = System.Drawing.SystemColors.Control
    Me.lblcboReservedValue.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblcboReservedValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblcboReservedValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.lblcboReservedValue.Location = New System.Drawing.Point(476, 53)
    Me.lblcboReservedValue.Name = "lblcboReservedValue"
    Me.lblcboReservedValue.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblcboReservedValue.Size = New System.Drawing.Size(266, 16)
    Me.lblcboReservedValue.TabIndex = 11
    Me.lblcboReservedValue.Text = "ZZZZZZZZZZZZZZZZ"
    '
    'lblLabelValue
    '
    Me.lblLabelValue.BackColor = System.Drawing.SystemColors.Control
    Me.lblLabelValue.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLabelValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLabelValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.lblLabelValue.Location = New System.Drawing.Point(96, 53)
    Me.lblLabelValue.Name = "lblLabelValue"
    Me.lblLabelValue.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLabelValue.Size = New System.Drawing.Size(266, 16)
    Me.lblLabelValue.TabIndex = 9
    Me.lblLabelValue.Text = "ZZZZZZZZZZZZZZ"
    '
    'lblcboReserved
    '
    Me.lblcboReserved.AutoSize = True
    Me.lblcboReserved.BackColor = System.Drawing.SystemColors.Control
    Me.lblcboReserved.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblcboReserved.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblcboReserved.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblcboReserved.Location = New System.Drawing.Point(370, 53)
    Me.lblcboReserved.Name = "lblcboReserved"
    Me.lblcboReserved.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblcboReserved.Size = New System.Drawing.Size(94, 16)
    Me.lblcboReserved.TabIndex = 10
    Me.lblcboReserved.Text = "lblcboReserved"
    '
    'lblLabel
    '
    Me.lblLabel.AutoSize = True
    Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
    Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblLabel.Location = New System.Drawing.Point(30, 53)
    Me.lblLabel.Name = "lblLabel"
    Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblLabel.Size = New System.Drawing.Size(60, 16)
    Me.lblLabel.TabIndex = 8
    Me.lblLabel.Text = "lblLabel :"
    '
    'lblCompanyCode
    '
    Me.lblCompanyCode.AutoSize = True
    Me.lblCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCompanyCode.ForeColor = System.Drawing.Color.Navy
    Me.lblCompanyCode.Location = New System.Drawing.Point(681, 25)
    Me.lblCompanyCode.Name = "lblCompanyCode"
    Me.lblCompanyCode.Size = New System.Drawing.Size(26, 16)
    Me.lblCompanyCode.TabIndex = 7
    Me.lblCompanyCode.Text = "XX"
    '
    'lblCompany
    '
    Me.lblCompany.AutoSize = True
    Me.lblCompany.Location = New System.Drawing.Point(585, 25)
    Me.lblCompany.Name = "lblCompany"
    Me.lblCompany.Size = New System.Drawing.Size(99, 16)
    Me.lblCompany.TabIndex = 6
    Me.lblCompany.Text = "CompanyCode :"
    '
    'picMiles
    '
    Me.picMiles.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.picMiles.Cursor = System.Windows.Forms.Cursors.Default
    Me.picMiles.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.picMiles.ForeColor = System.Drawing.SystemColors.WindowText
    Me.picMiles.Image = CType(resources.GetObject("picMiles.Image"), System.Drawing.Image)
    Me.picMiles.Location = New System.Drawing.Point(797, 17)
    Me.picMiles.Name = "picMiles"
    Me.picMiles.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.picMiles.Size = New System.Drawing.Size(32, 32)
    Me.picMiles.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.picMiles.TabIndex = 3
    Me.picMiles.TabStop = False
    '
    'lblCalendar
    '
    Me.lblCalendar.BackColor = System.Drawing.SystemColors.Control
    Me.lblCalendar.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblCalendar.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCalendar.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblCalendar.Location = New System.Drawing.Point(181, 25)
    Me.lblCalendar.Name = "lblCalendar"
    Me.lblCalendar.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblCalendar.Size = New System.Drawing.Size(81, 17)
    Me.lblCalendar.TabIndex = 2
    Me.lblCalendar.Text = "Calendrier :"
    '
    'lblGroup
    '
    Me.lblGroup.AutoSize = True
    Me.lblGroup.BackColor = System.Drawing.SystemColors.Control
    Me.lblGroup.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblGroup.Location = New System.Drawing.Point(370, 25)
    Me.lblGroup.Name = "lblGroup"
    Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblGroup.Size = New System.Drawing.Size(103, 16)
    Me.lblGroup.TabIndex = 4
    Me.lblGroup.Text = "Groupe de titre :"
    '
    'lblCalvalue
    '
    Me.lblCalvalue.BackColor = System.Drawing.SystemColors.Control
    Me.lblCalvalue.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblCalvalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCalvalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.lblCalvalue.Location = New System.Drawing.Point(263, 25)
    Me.lblCalvalue.Name = "lblCalvalue"
    Me.lblCalvalue.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblCalvalue.Size = New System.Drawing.Size(77, 16)
    Me.lblCalvalue.TabIndex = 3
    Me.lblCalvalue.Text = "WWWWW"
    '
    'lblGroupValue
    '
    Me.lblGroupValue.BackColor = System.Drawing.SystemColors.Control
    Me.lblGroupValue.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblGroupValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblGroupValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.lblGroupValue.Location = New System.Drawing.Point(476, 25)
    Me.lblGroupValue.Name = "lblGroupValue"
    Me.lblGroupValue.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblGroupValue.Size = New System.Drawing.Size(77, 16)
    Me.lblGroupValue.TabIndex = 5
    Me.lblGroupValue.Text = "WWWWW"
    '
    'lblCodeValue
    '
    Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
    Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
    Me.lblCodeValue.Location = New System.Drawing.Point(86, 25)
    Me.lblCodeValue.Name = "lblCodeValue"
    Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblCodeValue.Size = New System.Drawing.Size(77, 16)
    Me.lblCodeValue.TabIndex = 1
    Me.lblCodeValue.Text = "WWWWW"
    '
    'lblCode
    '
    Me.lblCode.AutoSize = True
    Me.lblCode.BackColor = System.Drawing.SystemColors.Control
    Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblCode.Location = New System.Drawing.Point(30, 25)
    Me.lblCode.Name = "lblCode"
    Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblCode.Size = New System.Drawing.Size(46, 16)
    Me.lblCode.TabIndex = 0
    Me.lblCode.Text = "Code :"
    '
    'cmdClear
    '
    Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
    Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdClear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdClear.Location = New System.Drawing.Point(619, 419)
    Me.cmdClear.Name = "cmdClear"
    Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdClear.Size = New System.Drawing.Size(217, 27)
    Me.cmdClear.TabIndex = 5
    Me.cmdClear.Text = "Vider les miles"
    Me.cmdClear.UseVisualStyleBackColor = True
    '
    'cmdOk
    '
    Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
    Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdOk.Enabled = False
    Me.cmdOk.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdOk.Location = New System.Drawing.Point(445, 419)
    Me.cmdOk.Name = "cmdOk"
    Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdOk.Size = New System.Drawing.Size(80, 27)
    Me.cmdOk.TabIndex = 3
    Me.cmdOk.Text = "&OK"
    Me.cmdOk.UseVisualStyleBackColor = True
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancel.Location = New System.Drawing.Point(532, 419)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
    Me.cmdCancel.TabIndex = 4
    Me.cmdCancel.Text = "&Annuler"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'List
    '
    Me.List.AllowColMove = False
    Me.List.AllowColSelect = False
    Me.List.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.List.CaptionHeight = 17
    Me.List.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.List.GroupByCaption = "Drag a column header here to group by that column"
    Me.List.Images.Add(CType(resources.GetObject("List.Images"), System.Drawing.Image))
    Me.List.Location = New System.Drawing.Point(10, 133)
    Me.List.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
    Me.List.Name = "List"
    Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
    Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
    Me.List.PreviewInfo.ZoomFactor = 75
    Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
    Me.List.RowHeight = 15
    Me.List.Size = New System.Drawing.Size(826, 280)
    Me.List.TabIndex = 2
    Me.List.Text = "C1TrueDBGrid1"
    Me.List.PropBag = resources.GetString("List.PropBag")
    '
    'panelFirstColumn
    '
    Me.panelFirstColumn.Controls.Add(Me.chkExclusive)
    Me.panelFirstColumn.Controls.Add(Me.cmdSearchTicket)
    Me.panelFirstColumn.Controls.Add(Me.chkMoreMiles)
    Me.panelFirstColumn.Controls.Add(Me.cmdCalcul)
    Me.panelFirstColumn.Controls.Add(Me.mskSearchTicket)
    Me.panelFirstColumn.Location = New System.Drawing.Point(6, 93)
    Me.panelFirstColumn.Name = "panelFirstColumn"
    Me.panelFirstColumn.Size = New System.Drawing.Size(837, 34)
    Me.panelFirstColumn.TabIndex = 1
    '
    'chkExclusive
    '
    Me.chkExclusive.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.chkExclusive.BackColor = System.Drawing.SystemColors.Control
    Me.chkExclusive.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkExclusive.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkExclusive.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkExclusive.Location = New System.Drawing.Point(373, 5)
    Me.chkExclusive.Name = "chkExclusive"
    Me.chkExclusive.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkExclusive.Size = New System.Drawing.Size(456, 25)
    Me.chkExclusive.TabIndex = 4
    Me.chkExclusive.Text = "Utiliser le groupe de base"
    Me.chkExclusive.UseVisualStyleBackColor = False
    '
    'cmdSearchTicket
    '
    Me.cmdSearchTicket.BackColor = System.Drawing.SystemColors.Control
    Me.cmdSearchTicket.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdSearchTicket.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdSearchTicket.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdSearchTicket.Image = CType(resources.GetObject("cmdSearchTicket.Image"), System.Drawing.Image)
    Me.cmdSearchTicket.Location = New System.Drawing.Point(104, 2)
    Me.cmdSearchTicket.Name = "cmdSearchTicket"
    Me.cmdSearchTicket.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdSearchTicket.Size = New System.Drawing.Size(32, 26)
    Me.cmdSearchTicket.TabIndex = 1
    Me.cmdSearchTicket.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdSearchTicket.UseVisualStyleBackColor = True
    '
    'chkMoreMiles
    '
    Me.chkMoreMiles.Appearance = System.Windows.Forms.Appearance.Button
    Me.chkMoreMiles.BackColor = System.Drawing.SystemColors.Control
    Me.chkMoreMiles.Cursor = System.Windows.Forms.Cursors.Default
    Me.chkMoreMiles.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.chkMoreMiles.ForeColor = System.Drawing.SystemColors.ControlText
    Me.chkMoreMiles.Location = New System.Drawing.Point(202, 3)
    Me.chkMoreMiles.Name = "chkMoreMiles"
    Me.chkMoreMiles.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.chkMoreMiles.Size = New System.Drawing.Size(160, 27)
    Me.chkMoreMiles.TabIndex = 3
    Me.chkMoreMiles.Text = "Poids de la prolongation"
    Me.chkMoreMiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    Me.chkMoreMiles.UseVisualStyleBackColor = True
    '
    'cmdCalcul
    '
    Me.cmdCalcul.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCalcul.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdCalcul.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCalcul.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCalcul.Image = CType(resources.GetObject("cmdCalcul.Image"), System.Drawing.Image)
    Me.cmdCalcul.Location = New System.Drawing.Point(151, 2)
    Me.cmdCalcul.Name = "cmdCalcul"
    Me.cmdCalcul.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdCalcul.Size = New System.Drawing.Size(32, 26)
    Me.cmdCalcul.TabIndex = 2
    Me.cmdCalcul.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdCalcul.UseVisualStyleBackColor = True
    '
    'mskSearchTicket
    '
    Me.mskSearchTicket.BackColor = System.Drawing.SystemColors.Window
    Me.mskSearchTicket.BorderStyle = CType(1, Short)
    Me.mskSearchTicket.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskSearchTicket.FontBold = False
    Me.mskSearchTicket.FontSize = CType(10, Short)
    Me.mskSearchTicket.GEnabled = True
    Me.mskSearchTicket.Location = New System.Drawing.Point(33, 3)
    Me.mskSearchTicket.Mask = Nothing
    Me.mskSearchTicket.MaxLength = CType(7, Short)
    Me.mskSearchTicket.Name = "mskSearchTicket"
    Me.mskSearchTicket.PasswordChar = ""
    Me.mskSearchTicket.PromptInclude = False
    Me.mskSearchTicket.Size = New System.Drawing.Size(65, 23)
    Me.mskSearchTicket.TabIndex = 0
    Me.mskSearchTicket.UpperLower = False
    '
    'frmMilesDefinition
    '
    Me.AcceptButton = Me.cmdOk
    Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.CancelButton = Me.cmdCancel
    Me.ClientSize = New System.Drawing.Size(848, 458)
    Me.Controls.Add(Me.panelFirstColumn)
    Me.Controls.Add(Me.List)
    Me.Controls.Add(Me.fraId)
    Me.Controls.Add(Me.cmdClear)
    Me.Controls.Add(Me.cmdOk)
    Me.Controls.Add(Me.cmdCancel)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(3, 22)
    Me.MinimumSize = New System.Drawing.Size(856, 492)
    Me.Name = "frmMilesDefinition"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Groupe tarifaire "
    Me.fraId.ResumeLayout(False)
    Me.fraId.PerformLayout()
    CType(Me.picMiles, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
    Me.panelFirstColumn.ResumeLayout(False)
    CType(Me.mskSearchTicket, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public ToolTip1 As System.Windows.Forms.ToolTip
  Public WithEvents picMiles As System.Windows.Forms.PictureBox
  Public WithEvents lblCalendar As System.Windows.Forms.Label
  Public WithEvents lblGroup As System.Windows.Forms.Label
  Public WithEvents lblCalvalue As System.Windows.Forms.Label
  Public WithEvents lblGroupValue As System.Windows.Forms.Label
  Public WithEvents lblCodeValue As System.Windows.Forms.Label
  Public WithEvents lblCode As System.Windows.Forms.Label
  Public WithEvents fraId As System.Windows.Forms.GroupBox
  Public WithEvents cmdClear As System.Windows.Forms.Button
  Public WithEvents cmdOk As System.Windows.Forms.Button
  Public WithEvents cmdCancel As System.Windows.Forms.Button
  Public WithEvents lblLabel As System.Windows.Forms.Label
  Public WithEvents lblcboReserved As System.Windows.Forms.Label
  Friend WithEvents lblCompanyCode As System.Windows.Forms.Label
  Friend WithEvents lblCompany As System.Windows.Forms.Label
  Friend WithEvents panelFirstColumn As System.Windows.Forms.Panel
  Public WithEvents chkExclusive As System.Windows.Forms.CheckBox
  Public WithEvents cmdSearchTicket As System.Windows.Forms.Button
  Public WithEvents chkMoreMiles As System.Windows.Forms.CheckBox
  Public WithEvents cmdCalcul As System.Windows.Forms.Button
  Public WithEvents mskSearchTicket As GXMask.GMask
  Public WithEvents lblcboReservedValue As System.Windows.Forms.Label
  Public WithEvents lblLabelValue As System.Windows.Forms.Label
  Friend WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region
End Class
