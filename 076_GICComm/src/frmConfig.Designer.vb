Partial Class frmConfig
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.fraAdjAccount = New System.Windows.Forms.GroupBox
		Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
		Me.ListCom = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.lblTicketCom = New System.Windows.Forms.Label
		Me.ListSurCom = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.lblTicketSurCom = New System.Windows.Forms.Label
		Me.fraContractFollowup = New System.Windows.Forms.GroupBox
		Me.chkPriceGroup = New System.Windows.Forms.CheckBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.fraAdjAccount.SuspendLayout()
		Me.TableLayoutPanel7.SuspendLayout()
		CType(Me.ListCom, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ListSurCom, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraContractFollowup.SuspendLayout()
		Me.SuspendLayout()
		'
		'fraAdjAccount
		'
		Me.fraAdjAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraAdjAccount.BackColor = System.Drawing.SystemColors.Control
		Me.fraAdjAccount.Controls.Add(Me.TableLayoutPanel7)
		Me.fraAdjAccount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraAdjAccount.Location = New System.Drawing.Point(12, 94)
		Me.fraAdjAccount.Name = "fraAdjAccount"
		Me.fraAdjAccount.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraAdjAccount.Size = New System.Drawing.Size(727, 169)
		Me.fraAdjAccount.TabIndex = 4
		Me.fraAdjAccount.TabStop = False
		Me.fraAdjAccount.Text = "fraAdjAccount"
		Me.fraAdjAccount.UseCompatibleTextRendering = True
		'
		'TableLayoutPanel7
		'
		Me.TableLayoutPanel7.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TableLayoutPanel7.ColumnCount = 3
		Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
		Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel7.Controls.Add(Me.ListCom, 0, 1)
		Me.TableLayoutPanel7.Controls.Add(Me.lblTicketCom, 0, 0)
		Me.TableLayoutPanel7.Controls.Add(Me.ListSurCom, 2, 1)
		Me.TableLayoutPanel7.Controls.Add(Me.lblTicketSurCom, 2, 0)
		Me.TableLayoutPanel7.Location = New System.Drawing.Point(6, 22)
		Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
		Me.TableLayoutPanel7.RowCount = 2
		Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel7.Size = New System.Drawing.Size(715, 141)
		Me.TableLayoutPanel7.TabIndex = 10
		'
		'ListCom
		'
		Me.ListCom.AllowColMove = False
		Me.ListCom.AllowColSelect = False
		Me.ListCom.AllowRowSelect = False
		Me.ListCom.CaptionHeight = 17
		Me.ListCom.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ListCom.ExtendRightColumn = True
		Me.ListCom.FetchRowStyles = True
		Me.ListCom.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListCom.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListCom.Images.Add(CType(resources.GetObject("ListCom.Images"), System.Drawing.Image))
		Me.ListCom.Location = New System.Drawing.Point(3, 23)
		Me.ListCom.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.ListCom.Name = "ListCom"
		Me.ListCom.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListCom.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListCom.PreviewInfo.ZoomFactor = 75
		Me.ListCom.PrintInfo.PageSettings = CType(resources.GetObject("ListCom.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListCom.RecordSelectors = False
		Me.ListCom.RowHeight = 15
		Me.ListCom.Size = New System.Drawing.Size(326, 115)
		Me.ListCom.TabIndex = 9
		Me.ListCom.Text = "C1TrueDBGrid1"
		Me.ListCom.PropBag = resources.GetString("ListCom.PropBag")
		'
		'lblTicketCom
		'
		Me.lblTicketCom.AutoSize = True
		Me.lblTicketCom.BackColor = System.Drawing.SystemColors.Control
		Me.lblTicketCom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTicketCom.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblTicketCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTicketCom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTicketCom.Location = New System.Drawing.Point(3, 0)
		Me.lblTicketCom.Name = "lblTicketCom"
		Me.lblTicketCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTicketCom.Size = New System.Drawing.Size(326, 20)
		Me.lblTicketCom.TabIndex = 8
		Me.lblTicketCom.Text = "lblTicketCom :"
		'
		'ListSurCom
		'
		Me.ListSurCom.AllowColMove = False
		Me.ListSurCom.AllowColSelect = False
		Me.ListSurCom.AllowRowSelect = False
		Me.ListSurCom.CaptionHeight = 17
		Me.ListSurCom.Dock = System.Windows.Forms.DockStyle.Fill
		Me.ListSurCom.ExtendRightColumn = True
		Me.ListSurCom.FetchRowStyles = True
		Me.ListSurCom.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ListSurCom.GroupByCaption = "Drag a column header here to group by that column"
		Me.ListSurCom.Images.Add(CType(resources.GetObject("ListSurCom.Images"), System.Drawing.Image))
		Me.ListSurCom.Location = New System.Drawing.Point(385, 23)
		Me.ListSurCom.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.ListSurCom.Name = "ListSurCom"
		Me.ListSurCom.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.ListSurCom.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.ListSurCom.PreviewInfo.ZoomFactor = 75
		Me.ListSurCom.PrintInfo.PageSettings = CType(resources.GetObject("ListSurCom.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.ListSurCom.RecordSelectors = False
		Me.ListSurCom.RowHeight = 15
		Me.ListSurCom.Size = New System.Drawing.Size(327, 115)
		Me.ListSurCom.TabIndex = 9
		Me.ListSurCom.Text = "C1TrueDBGrid1"
		Me.ListSurCom.PropBag = resources.GetString("ListSurCom.PropBag")
		'
		'lblTicketSurCom
		'
		Me.lblTicketSurCom.AutoSize = True
		Me.lblTicketSurCom.BackColor = System.Drawing.SystemColors.Control
		Me.lblTicketSurCom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTicketSurCom.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblTicketSurCom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTicketSurCom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTicketSurCom.Location = New System.Drawing.Point(385, 0)
		Me.lblTicketSurCom.Name = "lblTicketSurCom"
		Me.lblTicketSurCom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTicketSurCom.Size = New System.Drawing.Size(327, 20)
		Me.lblTicketSurCom.TabIndex = 7
		Me.lblTicketSurCom.Text = "lblTicketSurCom :"
		'
		'fraContractFollowup
		'
		Me.fraContractFollowup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraContractFollowup.BackColor = System.Drawing.SystemColors.Control
		Me.fraContractFollowup.Controls.Add(Me.chkPriceGroup)
		Me.fraContractFollowup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraContractFollowup.Location = New System.Drawing.Point(12, 14)
		Me.fraContractFollowup.Name = "fraContractFollowup"
		Me.fraContractFollowup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraContractFollowup.Size = New System.Drawing.Size(726, 67)
		Me.fraContractFollowup.TabIndex = 2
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
		Me.chkPriceGroup.Size = New System.Drawing.Size(346, 20)
		Me.chkPriceGroup.TabIndex = 3
		Me.chkPriceGroup.Text = "chkPriceGroup"
		Me.chkPriceGroup.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(573, 277)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 1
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
		Me.cmdCancel.Location = New System.Drawing.Point(659, 277)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 0
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'frmConfig
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(751, 318)
		Me.Controls.Add(Me.fraAdjAccount)
		Me.Controls.Add(Me.fraContractFollowup)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmConfig"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmConfig"
		Me.fraAdjAccount.ResumeLayout(False)
		Me.TableLayoutPanel7.ResumeLayout(False)
		Me.TableLayoutPanel7.PerformLayout()
		CType(Me.ListCom, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ListSurCom, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraContractFollowup.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lblTicketCom As System.Windows.Forms.Label
	Public WithEvents lblTicketSurCom As System.Windows.Forms.Label
	Public WithEvents fraAdjAccount As System.Windows.Forms.GroupBox
	Public WithEvents chkPriceGroup As System.Windows.Forms.CheckBox
	Public WithEvents fraContractFollowup As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents ListCom As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents ListSurCom As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region
End Class
