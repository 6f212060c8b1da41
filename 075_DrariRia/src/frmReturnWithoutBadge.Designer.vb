<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmReturnWithoutBadge
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReturnWithoutBadge))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
Me.picArticle = New System.Windows.Forms.PictureBox
Me.cmdCancel = New System.Windows.Forms.Button
Me.cmdOK = New System.Windows.Forms.Button
Me.GmskCode = New GXMask.GMask
Me.lblCode = New System.Windows.Forms.Label
CType(Me.picArticle, System.ComponentModel.ISupportInitialize).BeginInit()
CType(Me.GmskCode, System.ComponentModel.ISupportInitialize).BeginInit()
Me.SuspendLayout()
'
'picArticle
'
Me.picArticle.BackColor = System.Drawing.SystemColors.Control
Me.picArticle.Cursor = System.Windows.Forms.Cursors.Default
Me.picArticle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.picArticle.ForeColor = System.Drawing.SystemColors.WindowText
Me.picArticle.Image = CType(resources.GetObject("picArticle.Image"), System.Drawing.Image)
Me.picArticle.Location = New System.Drawing.Point(234, 19)
Me.picArticle.Name = "picArticle"
Me.picArticle.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.picArticle.Size = New System.Drawing.Size(32, 32)
Me.picArticle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
Me.picArticle.TabIndex = 2
Me.picArticle.TabStop = False
'
'cmdCancel
'
Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdCancel.Location = New System.Drawing.Point(180, 85)
Me.cmdCancel.Name = "cmdCancel"
Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdCancel.Size = New System.Drawing.Size(90, 33)
Me.cmdCancel.TabIndex = 4
Me.cmdCancel.Text = "cmdCancel"
Me.cmdCancel.UseVisualStyleBackColor = False
'
'cmdOK
'
Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdOK.Location = New System.Drawing.Point(24, 85)
Me.cmdOK.Name = "cmdOK"
Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdOK.Size = New System.Drawing.Size(89, 33)
Me.cmdOK.TabIndex = 3
Me.cmdOK.Text = "cmdOK"
Me.cmdOK.UseVisualStyleBackColor = False
'
'GmskCode
'
Me.GmskCode.BackColor = System.Drawing.SystemColors.Window
Me.GmskCode.BorderStyle = CType(1, Short)
Me.GmskCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.GmskCode.FontBold = False
Me.GmskCode.FontSize = CType(10, Short)
Me.GmskCode.GEnabled = True
Me.GmskCode.Location = New System.Drawing.Point(145, 25)
Me.GmskCode.Mask = "######"
Me.GmskCode.MaxLength = CType(9, Short)
Me.GmskCode.Name = "GmskCode"
Me.GmskCode.PasswordChar = ""
Me.GmskCode.PromptInclude = False
Me.GmskCode.Size = New System.Drawing.Size(63, 23)
Me.GmskCode.TabIndex = 1
Me.GmskCode.UpperLower = True
'
'lblCode
'
Me.lblCode.BackColor = System.Drawing.SystemColors.Control
Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
Me.lblCode.Location = New System.Drawing.Point(26, 27)
Me.lblCode.Name = "lblCode"
Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblCode.Size = New System.Drawing.Size(116, 20)
Me.lblCode.TabIndex = 0
Me.lblCode.Text = "lblCode :"
'
'frmReturnWithoutBadge
'
Me.AcceptButton = Me.cmdOK
Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
Me.BackColor = System.Drawing.SystemColors.Control
Me.CancelButton = Me.cmdCancel
Me.ClientSize = New System.Drawing.Size(293, 136)
Me.Controls.Add(picArticle)
Me.Controls.Add(cmdCancel)
Me.Controls.Add(cmdOK)
Me.Controls.Add(GmskCode)
Me.Controls.Add(lblCode)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Location = New System.Drawing.Point(3, 23)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "frmReturnWithoutBadge"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = False
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "frmReturnWithoutBadge"
CType(Me.picArticle, System.ComponentModel.ISupportInitialize).EndInit()
CType(Me.GmskCode, System.ComponentModel.ISupportInitialize).EndInit()
Me.ResumeLayout(False)
Me.PerformLayout()

	End Sub
       Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents picArticle As System.Windows.Forms.PictureBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents GmskCode As GXMask.GMask
	Public WithEvents lblCode As System.Windows.Forms.Label
#End Region 
End Class
