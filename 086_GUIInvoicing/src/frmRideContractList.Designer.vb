Partial Class frmRideContractList
#Region "Windows Form Designer generated code "
	Inherits GGlobal.GAbstractContractList
	Public Sub New()
		MyBase.New(GetType(mdiRideContract))
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		TL = List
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
	Public WithEvents cmdList As System.Windows.Forms.Button
	Public WithEvents cmdReset As System.Windows.Forms.Button
	Public WithEvents GMaskFacture As GXMask.GMask
	Public WithEvents GComboContrat As GXCombo.GCombo
	Public WithEvents GComboClient As GXCombo.GCombo
	Public WithEvents lblClient As System.Windows.Forms.Label
	Public WithEvents lblContract As System.Windows.Forms.Label
	Public WithEvents lblInvoice As System.Windows.Forms.Label
	Public WithEvents fraFilter As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRideContractList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraFilter = New System.Windows.Forms.GroupBox
        Me.cmdList = New System.Windows.Forms.Button
        Me.cmdReset = New System.Windows.Forms.Button
        Me.GMaskFacture = New GXMask.GMask
        Me.GComboContrat = New GXCombo.GCombo
        Me.GComboClient = New GXCombo.GCombo
        Me.lblClient = New System.Windows.Forms.Label
        Me.lblContract = New System.Windows.Forms.Label
        Me.lblInvoice = New System.Windows.Forms.Label
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.cmdFac = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsprbBar = New System.Windows.Forms.ToolStripProgressBar
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.fraFilter.SuspendLayout()
        CType(Me.GMaskFacture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboContrat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraFilter
        '
        Me.fraFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraFilter.BackColor = System.Drawing.SystemColors.Control
        Me.fraFilter.Controls.Add(Me.cmdList)
        Me.fraFilter.Controls.Add(Me.cmdReset)
        Me.fraFilter.Controls.Add(Me.GMaskFacture)
        Me.fraFilter.Controls.Add(Me.GComboContrat)
        Me.fraFilter.Controls.Add(Me.GComboClient)
        Me.fraFilter.Controls.Add(Me.lblClient)
        Me.fraFilter.Controls.Add(Me.lblContract)
        Me.fraFilter.Controls.Add(Me.lblInvoice)
        Me.fraFilter.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraFilter.Location = New System.Drawing.Point(7, 1)
        Me.fraFilter.Name = "fraFilter"
        Me.fraFilter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraFilter.Size = New System.Drawing.Size(756, 73)
        Me.fraFilter.TabIndex = 4
        Me.fraFilter.TabStop = False
        Me.fraFilter.Text = "fraFilter"
        Me.fraFilter.UseCompatibleTextRendering = True
        '
        'cmdList
        '
        Me.cmdList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdList.Location = New System.Drawing.Point(660, 16)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdList.Size = New System.Drawing.Size(89, 25)
        Me.cmdList.TabIndex = 8
        Me.cmdList.Text = "cmdList"
        Me.cmdList.UseVisualStyleBackColor = True
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(660, 43)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(89, 25)
        Me.cmdReset.TabIndex = 5
        Me.cmdReset.Text = "cmdReset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'GMaskFacture
        '
        Me.GMaskFacture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskFacture.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskFacture.BorderStyle = CType(1, Short)
        Me.GMaskFacture.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskFacture.FontBold = False
        Me.GMaskFacture.FontSize = CType(10, Short)
        Me.GMaskFacture.GEnabled = True
        Me.GMaskFacture.Location = New System.Drawing.Point(540, 45)
        Me.GMaskFacture.Mask = Nothing
        Me.GMaskFacture.MaxLength = CType(0, Short)
        Me.GMaskFacture.Name = "GMaskFacture"
        Me.GMaskFacture.PasswordChar = ""
        Me.GMaskFacture.PromptInclude = False
        Me.GMaskFacture.Size = New System.Drawing.Size(105, 23)
        Me.GMaskFacture.TabIndex = 7
        Me.GMaskFacture.UpperLower = False
        '
        'GComboContrat
        '
        Me.GComboContrat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboContrat.BackColor = System.Drawing.SystemColors.Window
        Me.GComboContrat.BoundColumn = Nothing
        Me.GComboContrat.BoundText = ""
        Me.GComboContrat.DSN = Nothing
        Me.GComboContrat.FontSize = CType(10, Short)
        Me.GComboContrat.GEnabled = True
        Me.GComboContrat.ListField = Nothing
        Me.GComboContrat.Location = New System.Drawing.Point(152, 43)
        Me.GComboContrat.Mask = Nothing
        Me.GComboContrat.MaxLength = CType(5, Short)
        Me.GComboContrat.Name = "GComboContrat"
        Me.GComboContrat.SelectedIndex = -1
        Me.GComboContrat.Size = New System.Drawing.Size(382, 24)
        Me.GComboContrat.SQL = Nothing
        Me.GComboContrat.TabIndex = 9
        Me.GComboContrat.Tabul = True
        Me.GComboContrat.TextProportion = 0.16
        Me.GComboContrat.UpperLower = False
        Me.GComboContrat.VisibleText = True
        '
        'GComboClient
        '
        Me.GComboClient.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboClient.BackColor = System.Drawing.SystemColors.Window
        Me.GComboClient.BoundColumn = Nothing
        Me.GComboClient.BoundText = ""
        Me.GComboClient.DSN = Nothing
        Me.GComboClient.FontSize = CType(10, Short)
        Me.GComboClient.GEnabled = True
        Me.GComboClient.ListField = Nothing
        Me.GComboClient.Location = New System.Drawing.Point(152, 16)
        Me.GComboClient.Mask = Nothing
        Me.GComboClient.MaxLength = CType(5, Short)
        Me.GComboClient.Name = "GComboClient"
        Me.GComboClient.SelectedIndex = -1
        Me.GComboClient.Size = New System.Drawing.Size(382, 24)
        Me.GComboClient.SQL = Nothing
        Me.GComboClient.TabIndex = 10
        Me.GComboClient.Tabul = True
        Me.GComboClient.TextProportion = 0.16
        Me.GComboClient.UpperLower = False
        Me.GComboClient.VisibleText = True
        '
        'lblClient
        '
        Me.lblClient.AutoSize = True
        Me.lblClient.BackColor = System.Drawing.SystemColors.Control
        Me.lblClient.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClient.Location = New System.Drawing.Point(8, 20)
        Me.lblClient.Name = "lblClient"
        Me.lblClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClient.Size = New System.Drawing.Size(53, 16)
        Me.lblClient.TabIndex = 13
        Me.lblClient.Text = "lblClient"
        '
        'lblContract
        '
        Me.lblContract.AutoSize = True
        Me.lblContract.BackColor = System.Drawing.SystemColors.Control
        Me.lblContract.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContract.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContract.Location = New System.Drawing.Point(8, 47)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContract.Size = New System.Drawing.Size(69, 16)
        Me.lblContract.TabIndex = 12
        Me.lblContract.Text = "lblContract"
        '
        'lblInvoice
        '
        Me.lblInvoice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInvoice.BackColor = System.Drawing.SystemColors.Control
        Me.lblInvoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInvoice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvoice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInvoice.Location = New System.Drawing.Point(540, 20)
        Me.lblInvoice.Name = "lblInvoice"
        Me.lblInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInvoice.Size = New System.Drawing.Size(105, 17)
        Me.lblInvoice.TabIndex = 11
        Me.lblInvoice.Text = "lblInvoice"
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpen.Location = New System.Drawing.Point(396, 428)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(80, 27)
        Me.cmdOpen.TabIndex = 0
        Me.cmdOpen.Text = "cmdOpen"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'cmdFac
        '
        Me.cmdFac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFac.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFac.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFac.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFac.Location = New System.Drawing.Point(482, 428)
        Me.cmdFac.Name = "cmdFac"
        Me.cmdFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFac.Size = New System.Drawing.Size(107, 27)
        Me.cmdFac.TabIndex = 1
        Me.cmdFac.Text = "cmdFac"
        Me.cmdFac.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(681, 428)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(80, 27)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(595, 428)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(80, 27)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.Text = "cmdPrint"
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
        Me.List.Location = New System.Drawing.Point(8, 80)
        Me.List.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.List.Name = "List"
        Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.List.PreviewInfo.ZoomFactor = 75.0R
        Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.List.RowHeight = 15
        Me.List.Size = New System.Drawing.Size(753, 337)
        Me.List.TabIndex = 5
        Me.List.Text = "C1TrueDBGrid1"
        Me.List.PropBag = resources.GetString("List.PropBag")
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(651, 17)
        Me.ToolStripStatusLabel1.Spring = True
        Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsprbBar
        '
        Me.tsprbBar.Name = "tsprbBar"
        Me.tsprbBar.Size = New System.Drawing.Size(100, 16)
        Me.tsprbBar.Step = 1
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsprbBar})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 475)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(768, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 11
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'frmRideContractList
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(768, 497)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.List)
        Me.Controls.Add(Me.fraFilter)
        Me.Controls.Add(Me.cmdOpen)
        Me.Controls.Add(Me.cmdFac)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdPrint)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRideContractList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRideContractList"
        Me.fraFilter.ResumeLayout(False)
        Me.fraFilter.PerformLayout()
        CType(Me.GMaskFacture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboContrat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents cmdOpen As System.Windows.Forms.Button
	Public WithEvents cmdFac As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsprbBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region 
End Class
