Partial Class frmBedDayContractList
    Inherits GGlobal.GAbstractContractList
    
    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Public WithEvents cmdOpen As System.Windows.Forms.Button
    Public WithEvents cmdFac As System.Windows.Forms.Button
    Public WithEvents cmdclose As System.Windows.Forms.Button
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Public WithEvents CommandList As System.Windows.Forms.Button
    Public WithEvents CommandReset As System.Windows.Forms.Button
    Public WithEvents GMaskFacture As GXMask.GMask
    Public WithEvents GComboContract As GXCombo.GCombo
    Public WithEvents GComboClient As GXCombo.GCombo
    Public WithEvents LabelFacture As System.Windows.Forms.Label
    Public WithEvents LabelContract As System.Windows.Forms.Label
    Public WithEvents LabelClient As System.Windows.Forms.Label
    Public WithEvents FrameSelection As System.Windows.Forms.GroupBox
#Region "Windows Form Designer generated code"
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBedDayContractList))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdOpen = New System.Windows.Forms.Button
		Me.cmdFac = New System.Windows.Forms.Button
		Me.cmdclose = New System.Windows.Forms.Button
		Me.cmdPrint = New System.Windows.Forms.Button
		Me.FrameSelection = New System.Windows.Forms.GroupBox
		Me.CommandList = New System.Windows.Forms.Button
		Me.CommandReset = New System.Windows.Forms.Button
		Me.GMaskFacture = New GXMask.GMask
		Me.GComboContract = New GXCombo.GCombo
		Me.GComboClient = New GXCombo.GCombo
		Me.LabelFacture = New System.Windows.Forms.Label
		Me.LabelContract = New System.Windows.Forms.Label
		Me.LabelClient = New System.Windows.Forms.Label
		Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.FrameSelection.SuspendLayout()
		CType(Me.GMaskFacture, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GComboContract, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GComboClient, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdOpen
		'
		Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOpen.Location = New System.Drawing.Point(387, 427)
		Me.cmdOpen.Name = "cmdOpen"
		Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOpen.Size = New System.Drawing.Size(80, 27)
		Me.cmdOpen.TabIndex = 10
		Me.cmdOpen.Text = "&Ouvrir"
		Me.cmdOpen.UseVisualStyleBackColor = True
		'
		'cmdFac
		'
		Me.cmdFac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdFac.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFac.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdFac.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFac.Location = New System.Drawing.Point(473, 427)
		Me.cmdFac.Name = "cmdFac"
		Me.cmdFac.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFac.Size = New System.Drawing.Size(107, 27)
		Me.cmdFac.TabIndex = 11
		Me.cmdFac.Text = "&Facturer"
		Me.cmdFac.UseVisualStyleBackColor = True
		'
		'cmdclose
		'
		Me.cmdclose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdclose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdclose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdclose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdclose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdclose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdclose.Location = New System.Drawing.Point(672, 427)
		Me.cmdclose.Name = "cmdclose"
		Me.cmdclose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdclose.Size = New System.Drawing.Size(80, 27)
		Me.cmdclose.TabIndex = 13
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
		Me.cmdPrint.Location = New System.Drawing.Point(586, 427)
		Me.cmdPrint.Name = "cmdPrint"
		Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrint.Size = New System.Drawing.Size(80, 27)
		Me.cmdPrint.TabIndex = 12
		Me.cmdPrint.Text = "&Print"
		Me.cmdPrint.UseVisualStyleBackColor = True
		'
		'FrameSelection
		'
		Me.FrameSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.FrameSelection.BackColor = System.Drawing.SystemColors.Control
		Me.FrameSelection.Controls.Add(Me.CommandList)
		Me.FrameSelection.Controls.Add(Me.CommandReset)
		Me.FrameSelection.Controls.Add(Me.GMaskFacture)
		Me.FrameSelection.Controls.Add(Me.GComboContract)
		Me.FrameSelection.Controls.Add(Me.GComboClient)
		Me.FrameSelection.Controls.Add(Me.LabelFacture)
		Me.FrameSelection.Controls.Add(Me.LabelContract)
		Me.FrameSelection.Controls.Add(Me.LabelClient)
		Me.FrameSelection.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FrameSelection.Location = New System.Drawing.Point(7, 3)
		Me.FrameSelection.Name = "FrameSelection"
		Me.FrameSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FrameSelection.Size = New System.Drawing.Size(746, 82)
		Me.FrameSelection.TabIndex = 0
		Me.FrameSelection.TabStop = False
		Me.FrameSelection.Text = "FrameSelection"
		Me.FrameSelection.UseCompatibleTextRendering = True
		'
		'CommandList
		'
		Me.CommandList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.CommandList.BackColor = System.Drawing.SystemColors.Control
		Me.CommandList.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CommandList.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CommandList.Location = New System.Drawing.Point(650, 15)
		Me.CommandList.Name = "CommandList"
		Me.CommandList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandList.Size = New System.Drawing.Size(89, 27)
		Me.CommandList.TabIndex = 7
		Me.CommandList.Text = "cmdList"
		Me.CommandList.UseVisualStyleBackColor = True
		'
		'CommandReset
		'
		Me.CommandReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.CommandReset.BackColor = System.Drawing.SystemColors.Control
		Me.CommandReset.Cursor = System.Windows.Forms.Cursors.Default
		Me.CommandReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CommandReset.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CommandReset.Location = New System.Drawing.Point(649, 46)
		Me.CommandReset.Name = "CommandReset"
		Me.CommandReset.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CommandReset.Size = New System.Drawing.Size(89, 27)
		Me.CommandReset.TabIndex = 8
		Me.CommandReset.Text = "cmdReset"
		Me.CommandReset.UseVisualStyleBackColor = True
		'
		'GMaskFacture
		'
		Me.GMaskFacture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GMaskFacture.BackColor = System.Drawing.SystemColors.Window
		Me.GMaskFacture.BorderStyle = 1
		Me.GMaskFacture.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GMaskFacture.FontBold = False
		Me.GMaskFacture.FontSize = 10
		Me.GMaskFacture.GEnabled = True
		Me.GMaskFacture.Location = New System.Drawing.Point(525, 48)
		Me.GMaskFacture.Mask = Nothing
		Me.GMaskFacture.MaxLength = 0
		Me.GMaskFacture.Name = "GMaskFacture"
		Me.GMaskFacture.PasswordChar = Nothing
		Me.GMaskFacture.PromptInclude = False
		Me.GMaskFacture.Size = New System.Drawing.Size(105, 23)
		Me.GMaskFacture.TabIndex = 6
		Me.GMaskFacture.UpperLower = False
		'
		'GComboContract
		'
		Me.GComboContract.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboContract.BackColor = System.Drawing.SystemColors.Window
		Me.GComboContract.BoundColumn = Nothing
		Me.GComboContract.BoundText = ""
		Me.GComboContract.DSN = Nothing
		Me.GComboContract.FontSize = 10
		Me.GComboContract.GEnabled = True
		Me.GComboContract.ListField = Nothing
		Me.GComboContract.Location = New System.Drawing.Point(125, 47)
		Me.GComboContract.Mask = Nothing
		Me.GComboContract.MaxLength = 5
		Me.GComboContract.Name = "GComboContract"
		Me.GComboContract.SelectedIndex = -1
		Me.GComboContract.Size = New System.Drawing.Size(393, 24)
		Me.GComboContract.SQL = Nothing
		Me.GComboContract.TabIndex = 4
		Me.GComboContract.Tabul = True
		Me.GComboContract.TextProportion = 0.16
		Me.GComboContract.UpperLower = False
		Me.GComboContract.VisibleText = True
		'
		'GComboClient
		'
		Me.GComboClient.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboClient.BackColor = System.Drawing.SystemColors.Window
		Me.GComboClient.BoundColumn = Nothing
		Me.GComboClient.BoundText = ""
		Me.GComboClient.DSN = Nothing
		Me.GComboClient.FontSize = 10
		Me.GComboClient.GEnabled = True
		Me.GComboClient.ListField = Nothing
		Me.GComboClient.Location = New System.Drawing.Point(125, 16)
		Me.GComboClient.Mask = Nothing
		Me.GComboClient.MaxLength = 5
		Me.GComboClient.Name = "GComboClient"
		Me.GComboClient.SelectedIndex = -1
		Me.GComboClient.Size = New System.Drawing.Size(393, 24)
		Me.GComboClient.SQL = Nothing
		Me.GComboClient.TabIndex = 2
		Me.GComboClient.Tabul = True
		Me.GComboClient.TextProportion = 0.16
		Me.GComboClient.UpperLower = False
		Me.GComboClient.VisibleText = True
		'
		'LabelFacture
		'
		Me.LabelFacture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.LabelFacture.AutoSize = True
		Me.LabelFacture.BackColor = System.Drawing.SystemColors.Control
		Me.LabelFacture.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelFacture.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelFacture.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelFacture.Location = New System.Drawing.Point(525, 20)
		Me.LabelFacture.Name = "LabelFacture"
		Me.LabelFacture.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelFacture.Size = New System.Drawing.Size(81, 16)
		Me.LabelFacture.TabIndex = 5
		Me.LabelFacture.Text = "LabelFacture"
		'
		'LabelContract
		'
		Me.LabelContract.BackColor = System.Drawing.SystemColors.Control
		Me.LabelContract.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelContract.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelContract.Location = New System.Drawing.Point(8, 51)
		Me.LabelContract.Name = "LabelContract"
		Me.LabelContract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelContract.Size = New System.Drawing.Size(113, 17)
		Me.LabelContract.TabIndex = 3
		Me.LabelContract.Text = "LabelContract"
		'
		'LabelClient
		'
		Me.LabelClient.AutoSize = True
		Me.LabelClient.BackColor = System.Drawing.SystemColors.Control
		Me.LabelClient.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabelClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabelClient.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelClient.Location = New System.Drawing.Point(8, 20)
		Me.LabelClient.Name = "LabelClient"
		Me.LabelClient.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabelClient.Size = New System.Drawing.Size(70, 16)
		Me.LabelClient.TabIndex = 1
		Me.LabelClient.Text = "LabelClient"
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
		Me.List.Location = New System.Drawing.Point(7, 91)
		Me.List.MarqueeStyle = CType(6, C1.Win.C1TrueDBGrid.MarqueeEnum)
		Me.List.Name = "List"
		Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.List.PreviewInfo.ZoomFactor = 75
		Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.List.RowHeight = 15
		Me.List.Size = New System.Drawing.Size(745, 329)
		Me.List.TabIndex = 15
		Me.List.Text = "C1TrueDBGrid1"
		Me.List.PropBag = resources.GetString("List.PropBag")
		'
		'frmBedDayContractList
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdclose
		Me.ClientSize = New System.Drawing.Size(760, 462)
		Me.Controls.Add(Me.List)
		Me.Controls.Add(Me.cmdOpen)
		Me.Controls.Add(Me.cmdFac)
		Me.Controls.Add(Me.cmdclose)
		Me.Controls.Add(Me.cmdPrint)
		Me.Controls.Add(Me.FrameSelection)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmBedDayContractList"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmBedDayContractList"
		Me.FrameSelection.ResumeLayout(False)
		Me.FrameSelection.PerformLayout()
		CType(Me.GMaskFacture, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GComboContract, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GComboClient, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
    Friend WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region 
End Class
