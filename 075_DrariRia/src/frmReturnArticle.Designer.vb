<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReturnArticle
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmReturnArticle))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.fraPrice = New System.Windows.Forms.GroupBox
		Me.GnumPrice = New GXNumeric.GNumeric
		Me.optParamPrice = New System.Windows.Forms.RadioButton
		Me.optRealPrice = New System.Windows.Forms.RadioButton
		Me.optEstimatePrice = New System.Windows.Forms.RadioButton
		Me.lblDiffPriceValue = New System.Windows.Forms.Label
		Me.lblDiffPrice = New System.Windows.Forms.Label
		Me.lblEstimatePrice = New System.Windows.Forms.Label
		Me.lblRealPrice = New System.Windows.Forms.Label
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.lblStart = New System.Windows.Forms.Label
		Me.lblStartTime = New System.Windows.Forms.Label
		Me.lblStartDate = New System.Windows.Forms.Label
		Me.fraPrice.SuspendLayout()
		CType(Me.GnumPrice, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.fraPrice.BackColor = System.Drawing.SystemColors.Control
		Me.fraPrice.Controls.Add(Me.GnumPrice)
		Me.fraPrice.Controls.Add(Me.optParamPrice)
		Me.fraPrice.Controls.Add(Me.optRealPrice)
		Me.fraPrice.Controls.Add(Me.optEstimatePrice)
		Me.fraPrice.Controls.Add(Me.lblDiffPriceValue)
		Me.fraPrice.Controls.Add(Me.lblDiffPrice)
		Me.fraPrice.Controls.Add(Me.lblEstimatePrice)
		Me.fraPrice.Controls.Add(Me.lblRealPrice)
		Me.fraPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPrice.Location = New System.Drawing.Point(11, 61)
		Me.fraPrice.Name = "fraPrice"
		Me.fraPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraPrice.Size = New System.Drawing.Size(386, 155)
		Me.fraPrice.TabIndex = 5
		Me.fraPrice.TabStop = False
		Me.fraPrice.Text = "fraPrice"
		'GnumPrice
		Me.GnumPrice.BackColor = System.Drawing.SystemColors.Window
		Me.GnumPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GnumPrice.FontSize = CType(10, Short)
		Me.GnumPrice.ForeColor = System.Drawing.Color.FromARGB(0, 0, 0)
		Me.GnumPrice.GAllowEmpty = False
		Me.GnumPrice.GEnabled = True
		Me.GnumPrice.Location = New System.Drawing.Point(248, 83)
		Me.GnumPrice.Name = "GnumPrice"
		Me.GnumPrice.Negative = False
		Me.GnumPrice.Size = New System.Drawing.Size(111, 23)
		Me.GnumPrice.TabIndex = 10
		Me.GnumPrice.ViewFormat = ""
		'optParamPrice
		Me.optParamPrice.BackColor = System.Drawing.SystemColors.Control
		Me.optParamPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.optParamPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optParamPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optParamPrice.Location = New System.Drawing.Point(26, 81)
		Me.optParamPrice.Name = "optParamPrice"
		Me.optParamPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optParamPrice.Size = New System.Drawing.Size(224, 28)
		Me.optParamPrice.TabIndex = 8
		Me.optParamPrice.TabStop = True
		Me.optParamPrice.Text = "optParamPrice"
		'optRealPrice
		Me.optRealPrice.BackColor = System.Drawing.SystemColors.Control
		Me.optRealPrice.Checked = True
		Me.optRealPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.optRealPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optRealPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optRealPrice.Location = New System.Drawing.Point(26, 25)
		Me.optRealPrice.Name = "optRealPrice"
		Me.optRealPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optRealPrice.Size = New System.Drawing.Size(171, 28)
		Me.optRealPrice.TabIndex = 6
		Me.optRealPrice.TabStop = True
		Me.optRealPrice.Text = "optRealPrice"
		'optEstimatePrice
		Me.optEstimatePrice.BackColor = System.Drawing.SystemColors.Control
		Me.optEstimatePrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.optEstimatePrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optEstimatePrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optEstimatePrice.Location = New System.Drawing.Point(26, 53)
		Me.optEstimatePrice.Name = "optEstimatePrice"
		Me.optEstimatePrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optEstimatePrice.Size = New System.Drawing.Size(171, 28)
		Me.optEstimatePrice.TabIndex = 7
		Me.optEstimatePrice.TabStop = True
		Me.optEstimatePrice.Text = "optEstimatePrice"
		'lblDiffPriceValue
		Me.lblDiffPriceValue.BackColor = System.Drawing.SystemColors.Control
		Me.lblDiffPriceValue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDiffPriceValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDiffPriceValue.ForeColor = System.Drawing.Color.FromARGB(128, 0, 128)
		Me.lblDiffPriceValue.Location = New System.Drawing.Point(242, 121)
		Me.lblDiffPriceValue.Name = "lblDiffPriceValue"
		Me.lblDiffPriceValue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDiffPriceValue.Size = New System.Drawing.Size(115, 23)
		Me.lblDiffPriceValue.TabIndex = 13
		Me.lblDiffPriceValue.Text = "lblDiffPriceValue"
		Me.lblDiffPriceValue.TextAlign = System.Drawing.ContentAlignment.TopRight
		'lblDiffPrice
		Me.lblDiffPrice.BackColor = System.Drawing.SystemColors.Control
		Me.lblDiffPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDiffPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDiffPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDiffPrice.Location = New System.Drawing.Point(147, 121)
		Me.lblDiffPrice.Name = "lblDiffPrice"
		Me.lblDiffPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDiffPrice.Size = New System.Drawing.Size(103, 24)
		Me.lblDiffPrice.TabIndex = 12
		Me.lblDiffPrice.Text = "lblDiffPrice :"
		'lblEstimatePrice
		Me.lblEstimatePrice.BackColor = System.Drawing.SystemColors.Control
		Me.lblEstimatePrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEstimatePrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEstimatePrice.ForeColor = System.Drawing.Color.Black
		Me.lblEstimatePrice.Location = New System.Drawing.Point(250, 55)
		Me.lblEstimatePrice.Name = "lblEstimatePrice"
		Me.lblEstimatePrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEstimatePrice.Size = New System.Drawing.Size(109, 23)
		Me.lblEstimatePrice.TabIndex = 11
		Me.lblEstimatePrice.Text = "lblEstimatePrice"
		Me.lblEstimatePrice.TextAlign = System.Drawing.ContentAlignment.TopRight
		'lblRealPrice
		Me.lblRealPrice.BackColor = System.Drawing.SystemColors.Control
		Me.lblRealPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRealPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRealPrice.ForeColor = System.Drawing.Color.Black
		Me.lblRealPrice.Location = New System.Drawing.Point(257, 30)
		Me.lblRealPrice.Name = "lblRealPrice"
		Me.lblRealPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRealPrice.Size = New System.Drawing.Size(102, 23)
		Me.lblRealPrice.TabIndex = 9
		Me.lblRealPrice.Text = "lblRealPrice"
		Me.lblRealPrice.TextAlign = System.Drawing.ContentAlignment.TopRight
		'cmdCancel
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(268, 229)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "cmdCancel"
		'cmdOK
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(71, 230)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 33)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "cmdOK"
		'lblStart
		Me.lblStart.BackColor = System.Drawing.SystemColors.Control
		Me.lblStart.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStart.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStart.Location = New System.Drawing.Point(19, 26)
		Me.lblStart.Name = "lblStart"
		Me.lblStart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStart.Size = New System.Drawing.Size(136, 24)
		Me.lblStart.TabIndex = 2
		Me.lblStart.Text = "lblStart :"
		Me.lblStart.Visible = False
		'lblStartTime
		Me.lblStartTime.BackColor = System.Drawing.SystemColors.Control
		Me.lblStartTime.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStartTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStartTime.ForeColor = System.Drawing.Color.FromARGB(0, 0, 192)
		Me.lblStartTime.Location = New System.Drawing.Point(280, 26)
		Me.lblStartTime.Name = "lblStartTime"
		Me.lblStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStartTime.Size = New System.Drawing.Size(91, 23)
		Me.lblStartTime.TabIndex = 1
		Me.lblStartTime.Text = "lblStartTime"
		Me.lblStartTime.Visible = False
		'lblStartDate
		Me.lblStartDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStartDate.ForeColor = System.Drawing.Color.FromARGB(0, 0, 192)
		Me.lblStartDate.Location = New System.Drawing.Point(158, 26)
		Me.lblStartDate.Name = "lblStartDate"
		Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStartDate.Size = New System.Drawing.Size(105, 23)
		Me.lblStartDate.TabIndex = 0
		Me.lblStartDate.Text = "lblStartDate"
		Me.lblStartDate.Visible = False
		'frmReturnArticle
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(413, 273)
		Me.Controls.Add(fraPrice)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(lblStart)
		Me.Controls.Add(lblStartTime)
		Me.Controls.Add(lblStartDate)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(320, 299)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmReturnArticle"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmReturnArticle"
		Me.fraPrice.ResumeLayout(False)
		CType(Me.GnumPrice, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents GnumPrice As GXNumeric.GNumeric
	Public WithEvents optParamPrice As System.Windows.Forms.RadioButton
	Public WithEvents optRealPrice As System.Windows.Forms.RadioButton
	Public WithEvents optEstimatePrice As System.Windows.Forms.RadioButton
	Public WithEvents lblDiffPriceValue As System.Windows.Forms.Label
	Public WithEvents lblDiffPrice As System.Windows.Forms.Label
	Public WithEvents lblEstimatePrice As System.Windows.Forms.Label
	Public WithEvents lblRealPrice As System.Windows.Forms.Label
	Public WithEvents fraPrice As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblStart As System.Windows.Forms.Label
	Public WithEvents lblStartTime As System.Windows.Forms.Label
	Public WithEvents lblStartDate As System.Windows.Forms.Label
#End Region 
End Class
