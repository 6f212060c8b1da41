<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents chkPriceGroup As System.Windows.Forms.CheckBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Friend WithEvents grpAdj As System.Windows.Forms.GroupBox
	Friend WithEvents ListBlock As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Public WithEvents fraContractFollowup As System.Windows.Forms.GroupBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.fraContractFollowup = New System.Windows.Forms.GroupBox()
		Me.chkPriceGroup = New System.Windows.Forms.CheckBox()
		Me.grpAdj = New System.Windows.Forms.GroupBox()
		Me.ListBlock = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
		Me.fraContractFollowup.SuspendLayout()
		Me.grpAdj.SuspendLayout()
		CType(Me.ListBlock, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(288, 260)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(202, 260)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'fraContractFollowup
		'
		Me.fraContractFollowup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraContractFollowup.BackColor = System.Drawing.SystemColors.Control
		Me.fraContractFollowup.Controls.Add(Me.chkPriceGroup)
		Me.fraContractFollowup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraContractFollowup.Location = New System.Drawing.Point(10, 3)
		Me.fraContractFollowup.Name = "fraContractFollowup"
		Me.fraContractFollowup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraContractFollowup.Size = New System.Drawing.Size(358, 67)
		Me.fraContractFollowup.TabIndex = 0
		Me.fraContractFollowup.TabStop = False
		Me.fraContractFollowup.Text = "fraContractFollowup"
		Me.fraContractFollowup.UseCompatibleTextRendering = True
		'
		'chkPriceGroup
		'
		Me.chkPriceGroup.BackColor = System.Drawing.SystemColors.Control
		Me.chkPriceGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPriceGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPriceGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPriceGroup.Location = New System.Drawing.Point(18, 33)
		Me.chkPriceGroup.Name = "chkPriceGroup"
		Me.chkPriceGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPriceGroup.Size = New System.Drawing.Size(317, 20)
		Me.chkPriceGroup.TabIndex = 1
		Me.chkPriceGroup.Text = "chkPriceGroup"
		Me.chkPriceGroup.UseVisualStyleBackColor = False
		'
		'grpAdj
		'
		Me.grpAdj.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.grpAdj.Controls.Add(Me.ListBlock)
		Me.grpAdj.Location = New System.Drawing.Point(12, 76)
		Me.grpAdj.Name = "grpAdj"
		Me.grpAdj.Size = New System.Drawing.Size(354, 178)
		Me.grpAdj.TabIndex = 4
		Me.grpAdj.TabStop = False
		Me.grpAdj.Text = "GroupBox1"
		'
		'ListBlock
		'
		Me.ListBlock.AllowColMove = False
		Me.ListBlock.AllowColSelect = False
		Me.ListBlock.AllowRowSelect = False
		Me.ListBlock.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.ListBlock.CaptionHeight = 17
		Me.ListBlock.ExtendRightColumn = True
		Me.ListBlock.FetchRowStyles = True
		Me.ListBlock.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListBlock.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListBlock.Images.Add(CType(resources.GetObject("ListBlock.Images"), System.Drawing.Image))
		Me.ListBlock.Location = New System.Drawing.Point(6, 22)
		Me.ListBlock.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.ListBlock.Name = "ListBlock"
		Me.ListBlock.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListBlock.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListBlock.PreviewInfo.ZoomFactor = 75.0R
		Me.ListBlock.PrintInfo.PageSettings = CType(resources.GetObject("ListCom.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListBlock.RecordSelectors = False
		Me.ListBlock.RowHeight = 15
		Me.ListBlock.Size = New System.Drawing.Size(342, 150)
		Me.ListBlock.TabIndex = 10
		Me.ListBlock.Text = "C1TrueDBGrid1"
		Me.ListBlock.PropBag = resources.GetString("ListBlock.PropBag")
		'
		'frmConfig
		'
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(378, 301)
		Me.Controls.Add(Me.grpAdj)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.fraContractFollowup)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmConfig"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmConfig"
		Me.fraContractFollowup.ResumeLayout(False)
		Me.grpAdj.ResumeLayout(False)
		CType(Me.ListBlock, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
