<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdjustmentList
#Region "Windows Form Designer generated code "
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
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents cmdOpen As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdNew As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdjustmentList))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdDelete = New System.Windows.Forms.Button
		Me.cmdOpen = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.cmdNew = New System.Windows.Forms.Button
		Me.FrameSelection = New System.Windows.Forms.GroupBox
		Me.CommandReset = New System.Windows.Forms.Button
		Me.GComboCLient = New GXCombo.GCombo
		Me.GComboGroup = New GXCombo.GCombo
		Me.GMaskCommand = New GXMask.GMask
		Me.GMaskDate = New GXMask.GMask
		Me.CmdList = New System.Windows.Forms.Button
		Me.LabelDate = New System.Windows.Forms.Label
		Me.LabelCommand = New System.Windows.Forms.Label
		Me.LabelGroupe = New System.Windows.Forms.Label
		Me.LabelClient = New System.Windows.Forms.Label
		Me.TDBGrid1 = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.FrameSelection.SuspendLayout()
		CType(Me.GComboCLient, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GComboGroup, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GMaskCommand, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GMaskDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdDelete
		'
		Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Location = New System.Drawing.Point(693, 415)
		Me.cmdDelete.Size = New System.Drawing.Size(80, 27)
		Me.cmdDelete.TabIndex = 15
		Me.cmdDelete.Text = "&Supprimer"
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.UseVisualStyleBackColor = True
		'
		'cmdOpen
		'
		Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOpen.Location = New System.Drawing.Point(521, 415)
		Me.cmdOpen.Size = New System.Drawing.Size(80, 27)
		Me.cmdOpen.TabIndex = 14
		Me.cmdOpen.Text = "&Ouvrir"
		Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOpen.Name = "cmdOpen"
		Me.cmdOpen.UseVisualStyleBackColor = True
		'
		'cmdClose
		'
		Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.Location = New System.Drawing.Point(779, 415)
		Me.cmdClose.Size = New System.Drawing.Size(80, 27)
		Me.cmdClose.TabIndex = 13
		Me.cmdClose.Text = "&Fermer"
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.UseVisualStyleBackColor = True
		'
		'cmdNew
		'
		Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNew.Location = New System.Drawing.Point(607, 415)
		Me.cmdNew.Size = New System.Drawing.Size(80, 27)
		Me.cmdNew.TabIndex = 12
		Me.cmdNew.Text = "&Nouveau"
		Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNew.Name = "cmdNew"
		Me.cmdNew.UseVisualStyleBackColor = True
		'
		'FrameSelection
		'
		Me.FrameSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FrameSelection.BackColor = System.Drawing.SystemColors.Control
		Me.FrameSelection.Controls.Add(CommandReset)
		Me.FrameSelection.Controls.Add(GComboCLient)
		Me.FrameSelection.Controls.Add(GComboGroup)
		Me.FrameSelection.Controls.Add(GMaskCommand)
		Me.FrameSelection.Controls.Add(GMaskDate)
		Me.FrameSelection.Controls.Add(CmdList)
		Me.FrameSelection.Controls.Add(LabelDate)
		Me.FrameSelection.Controls.Add(LabelCommand)
		Me.FrameSelection.Controls.Add(LabelGroupe)
		Me.FrameSelection.Controls.Add(LabelClient)
		Me.FrameSelection.Location = New System.Drawing.Point(8, 1)
		Me.FrameSelection.Size = New System.Drawing.Size(851, 77)
		Me.FrameSelection.TabIndex = 6
		Me.FrameSelection.Text = "FrameSelection"
		Me.FrameSelection.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrameSelection.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FrameSelection.UseCompatibleTextRendering = True
		Me.FrameSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameSelection.TabStop = False
		Me.FrameSelection.Name = "FrameSelection"
		'
		'CommandReset
		'
		Me.CommandReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.CommandReset.BackColor = System.Drawing.SystemColors.Control
		Me.CommandReset.Location = New System.Drawing.Point(771, 44)
		Me.CommandReset.Size = New System.Drawing.Size(73, 27)
		Me.CommandReset.TabIndex = 11
		Me.CommandReset.Text = "cmdReset"
		Me.CommandReset.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CommandReset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CommandReset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandReset.Name = "CommandReset"
		Me.CommandReset.UseVisualStyleBackColor = True
		'
		'GComboCLient
		'
		Me.GComboCLient.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboCLient.BackColor = System.Drawing.SystemColors.Window
		Me.GComboCLient.BoundColumn = Nothing
		Me.GComboCLient.BoundText = ""
		Me.GComboCLient.DSN = Nothing
		Me.GComboCLient.FontSize = 10
		Me.GComboCLient.GEnabled = True
		Me.GComboCLient.ListField = Nothing
		Me.GComboCLient.Location = New System.Drawing.Point(144, 16)
		Me.GComboCLient.Mask = Nothing
		Me.GComboCLient.MaxLength = 0
		Me.GComboCLient.Name = "GComboCLient"
		Me.GComboCLient.SelectedIndex = -1
		Me.GComboCLient.Size = New System.Drawing.Size(387, 25)
		Me.GComboCLient.SQL = Nothing
		Me.GComboCLient.TabIndex = 1
		Me.GComboCLient.Tabul = True
		Me.GComboCLient.TextProportion = 0.16
		Me.GComboCLient.UpperLower = True
		Me.GComboCLient.VisibleText = True
		'
		'GComboGroup
		'
		Me.GComboGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			  Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboGroup.BackColor = System.Drawing.SystemColors.Window
		Me.GComboGroup.BoundColumn = Nothing
		Me.GComboGroup.BoundText = ""
		Me.GComboGroup.DSN = Nothing
		Me.GComboGroup.FontSize = 10
		Me.GComboGroup.GEnabled = True
		Me.GComboGroup.ListField = Nothing
		Me.GComboGroup.Location = New System.Drawing.Point(144, 45)
		Me.GComboGroup.Mask = Nothing
		Me.GComboGroup.MaxLength = 0
		Me.GComboGroup.Name = "GComboGroup"
		Me.GComboGroup.SelectedIndex = -1
		Me.GComboGroup.Size = New System.Drawing.Size(387, 24)
		Me.GComboGroup.SQL = Nothing
		Me.GComboGroup.TabIndex = 2
		Me.GComboGroup.Tabul = True
		Me.GComboGroup.TextProportion = 0.16
		Me.GComboGroup.UpperLower = True
		Me.GComboGroup.VisibleText = True
		'
		'GMaskCommand
		'
		Me.GMaskCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GMaskCommand.BackColor = System.Drawing.SystemColors.Window
		Me.GMaskCommand.BorderStyle = 1
		Me.GMaskCommand.FontBold = False
		Me.GMaskCommand.FontSize = 10
		Me.GMaskCommand.GEnabled = True
		Me.GMaskCommand.Location = New System.Drawing.Point(666, 16)
		Me.GMaskCommand.Mask = Nothing
		Me.GMaskCommand.MaxLength = 0
		Me.GMaskCommand.Name = "GMaskCommand"
		Me.GMaskCommand.PasswordChar = Nothing
		Me.GMaskCommand.PromptInclude = False
		Me.GMaskCommand.Size = New System.Drawing.Size(97, 23)
		Me.GMaskCommand.TabIndex = 3
		Me.GMaskCommand.UpperLower = False
		Me.GMaskCommand.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		'
		'GMaskDate
		'
		Me.GMaskDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GMaskDate.BackColor = System.Drawing.SystemColors.Window
		Me.GMaskDate.BorderStyle = 1
		Me.GMaskDate.FontBold = False
		Me.GMaskDate.FontSize = 10
		Me.GMaskDate.GEnabled = True
		Me.GMaskDate.Location = New System.Drawing.Point(666, 46)
		Me.GMaskDate.Mask = "##/##/####"
		Me.GMaskDate.MaxLength = 0
		Me.GMaskDate.Name = "GMaskDate"
		Me.GMaskDate.PasswordChar = Nothing
		Me.GMaskDate.PromptInclude = True
		Me.GMaskDate.Size = New System.Drawing.Size(97, 23)
		Me.GMaskDate.TabIndex = 4
		Me.GMaskDate.UpperLower = True
		Me.GMaskDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		'
		'CmdList
		'
		Me.CmdList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.CmdList.BackColor = System.Drawing.SystemColors.Control
		Me.CmdList.Location = New System.Drawing.Point(771, 15)
		Me.CmdList.Size = New System.Drawing.Size(73, 27)
		Me.CmdList.TabIndex = 5
		Me.CmdList.Text = "cmdList"
		Me.CmdList.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdList.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdList.Name = "CmdList"
		Me.CmdList.UseVisualStyleBackColor = True
		'
		'LabelDate
		'
		Me.LabelDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LabelDate.BackColor = System.Drawing.SystemColors.Control
		Me.LabelDate.Location = New System.Drawing.Point(546, 49)
		Me.LabelDate.Size = New System.Drawing.Size(113, 17)
		Me.LabelDate.TabIndex = 10
		Me.LabelDate.Text = "LabelDate"
		Me.LabelDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelDate.Name = "LabelDate"
		'
		'LabelCommand
		'
		Me.LabelCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LabelCommand.BackColor = System.Drawing.SystemColors.Control
		Me.LabelCommand.Location = New System.Drawing.Point(546, 23)
		Me.LabelCommand.Size = New System.Drawing.Size(121, 17)
		Me.LabelCommand.TabIndex = 9
		Me.LabelCommand.Text = "LabelCommand"
		Me.LabelCommand.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelCommand.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelCommand.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelCommand.Name = "LabelCommand"
		'
		'LabelGroupe
		'
		Me.LabelGroupe.BackColor = System.Drawing.SystemColors.Control
		Me.LabelGroupe.Location = New System.Drawing.Point(8, 49)
		Me.LabelGroupe.Size = New System.Drawing.Size(129, 17)
		Me.LabelGroupe.TabIndex = 8
		Me.LabelGroupe.Text = "LabelGroupe"
		Me.LabelGroupe.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelGroupe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelGroupe.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelGroupe.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelGroupe.Name = "LabelGroupe"
		'
		'LabelClient
		'
		Me.LabelClient.BackColor = System.Drawing.SystemColors.Control
		Me.LabelClient.Location = New System.Drawing.Point(8, 23)
		Me.LabelClient.Size = New System.Drawing.Size(129, 17)
		Me.LabelClient.TabIndex = 7
		Me.LabelClient.Text = "LabelClient"
		Me.LabelClient.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelClient.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelClient.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelClient.Name = "LabelClient"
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
		Me.TDBGrid1.Location = New System.Drawing.Point(9, 86)
		Me.TDBGrid1.Name = "TDBGrid1"
		Me.TDBGrid1.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.TDBGrid1.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.TDBGrid1.PreviewInfo.ZoomFactor = 75
		Me.TDBGrid1.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid1.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.TDBGrid1.RowHeight = 15
		Me.TDBGrid1.Size = New System.Drawing.Size(849, 318)
		Me.TDBGrid1.TabIndex = 16
		Me.TDBGrid1.Text = "C1TrueDBGrid1"
		Me.TDBGrid1.PropBag = resources.GetString("TDBGrid1.PropBag")
		'
		'frmAdjustmentList
		'
		Me.AcceptButton = Me.cmdOpen
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdClose
		Me.ClientSize = New System.Drawing.Size(867, 452)
		Me.Controls.Add(TDBGrid1)
		Me.Controls.Add(cmdDelete)
		Me.Controls.Add(cmdOpen)
		Me.Controls.Add(cmdClose)
		Me.Controls.Add(cmdNew)
		Me.Controls.Add(FrameSelection)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmAdjustmentList"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmAdjustmentList"
		Me.FrameSelection.ResumeLayout(False)
		CType(Me.GComboCLient, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GComboGroup, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GMaskCommand, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GMaskDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.TDBGrid1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents CommandReset As System.Windows.Forms.Button
	Public WithEvents GComboCLient As GXCombo.GCombo
	Public WithEvents GComboGroup As GXCombo.GCombo
	Public WithEvents GMaskCommand As GXMask.GMask
	Public WithEvents GMaskDate As GXMask.GMask
	Public WithEvents CmdList As System.Windows.Forms.Button
	Public WithEvents LabelDate As System.Windows.Forms.Label
	Public WithEvents LabelCommand As System.Windows.Forms.Label
	Public WithEvents LabelGroupe As System.Windows.Forms.Label
	Public WithEvents LabelClient As System.Windows.Forms.Label
	Public WithEvents FrameSelection As System.Windows.Forms.GroupBox
	Friend WithEvents TDBGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region
End Class
