Option Strict Off
Option Explicit On
Partial Class frmNewPayment
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewPayment))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.Fra = New System.Windows.Forms.GroupBox
		Me.GComboCC = New GXCombo.GCombo
		Me.GComboI = New GXCombo.GCombo
		Me.lblInvoice = New System.Windows.Forms.Label
		Me.lblCust = New System.Windows.Forms.Label
		Me.cmdcancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.GEComboType = New GXECombo.GECombo
		Me.lblType = New System.Windows.Forms.Label
		Me.Fra.SuspendLayout()
		CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GComboI, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GEComboType, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Fra
		'
		Me.Fra.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.Fra.BackColor = System.Drawing.SystemColors.Control
		Me.Fra.Controls.Add(Me.GComboCC)
		Me.Fra.Controls.Add(Me.GComboI)
		Me.Fra.Controls.Add(Me.lblInvoice)
		Me.Fra.Controls.Add(Me.lblCust)
		Me.Fra.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Fra.Location = New System.Drawing.Point(10, 4)
		Me.Fra.Name = "Fra"
		Me.Fra.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Fra.Size = New System.Drawing.Size(517, 101)
		Me.Fra.TabIndex = 8
		Me.Fra.TabStop = False
		Me.Fra.Text = "Fra"
		Me.Fra.UseCompatibleTextRendering = True
		'
		'GComboCC
		'
		Me.GComboCC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboCC.BackColor = System.Drawing.SystemColors.Window
		Me.GComboCC.BoundColumn = Nothing
		Me.GComboCC.BoundText = ""
		Me.GComboCC.DSN = Nothing
		Me.GComboCC.FontSize = CType(10, Short)
		Me.GComboCC.GEnabled = True
		Me.GComboCC.ListField = Nothing
		Me.GComboCC.Location = New System.Drawing.Point(144, 23)
		Me.GComboCC.Mask = Nothing
		Me.GComboCC.MaxLength = CType(5, Short)
		Me.GComboCC.Name = "GComboCC"
		Me.GComboCC.SelectedIndex = -1
		Me.GComboCC.Size = New System.Drawing.Size(365, 24)
		Me.GComboCC.SQL = Nothing
		Me.GComboCC.TabIndex = 1
		Me.GComboCC.Tabul = True
		Me.GComboCC.TextProportion = 0.16
		Me.GComboCC.UpperLower = False
		Me.GComboCC.VisibleText = True
		'
		'GComboI
		'
		Me.GComboI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboI.BackColor = System.Drawing.SystemColors.Window
		Me.GComboI.BoundColumn = Nothing
		Me.GComboI.BoundText = ""
		Me.GComboI.DSN = Nothing
		Me.GComboI.FontSize = CType(10, Short)
		Me.GComboI.GEnabled = True
		Me.GComboI.ListField = Nothing
		Me.GComboI.Location = New System.Drawing.Point(144, 60)
		Me.GComboI.Mask = Nothing
		Me.GComboI.MaxLength = CType(0, Short)
		Me.GComboI.Name = "GComboI"
		Me.GComboI.SelectedIndex = -1
		Me.GComboI.Size = New System.Drawing.Size(365, 24)
		Me.GComboI.SQL = Nothing
		Me.GComboI.TabIndex = 3
		Me.GComboI.Tabul = True
		Me.GComboI.TextProportion = 0.16
		Me.GComboI.UpperLower = False
		Me.GComboI.VisibleText = True
		'
		'lblInvoice
		'
		Me.lblInvoice.AutoSize = True
		Me.lblInvoice.BackColor = System.Drawing.SystemColors.Control
		Me.lblInvoice.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInvoice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInvoice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInvoice.Location = New System.Drawing.Point(12, 64)
		Me.lblInvoice.Name = "lblInvoice"
		Me.lblInvoice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInvoice.Size = New System.Drawing.Size(61, 16)
		Me.lblInvoice.TabIndex = 2
		Me.lblInvoice.Text = "lblInvoice"
		'
		'lblCust
		'
		Me.lblCust.AutoSize = True
		Me.lblCust.BackColor = System.Drawing.SystemColors.Control
		Me.lblCust.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCust.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCust.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCust.Location = New System.Drawing.Point(12, 27)
		Me.lblCust.Name = "lblCust"
		Me.lblCust.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCust.Size = New System.Drawing.Size(46, 16)
		Me.lblCust.TabIndex = 0
		Me.lblCust.Text = "lblCust"
		'
		'cmdcancel
		'
		Me.cmdcancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdcancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdcancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdcancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdcancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdcancel.Location = New System.Drawing.Point(447, 168)
		Me.cmdcancel.Name = "cmdcancel"
		Me.cmdcancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdcancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdcancel.TabIndex = 7
		Me.cmdcancel.Text = "&Annuler"
		Me.cmdcancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(361, 168)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'GEComboType
		'
		Me.GEComboType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GEComboType.BoundText = ""
		Me.GEComboType.DatabaseName = Nothing
		Me.GEComboType.Domain = "0"
		Me.GEComboType.EmptyAllowed = False
		Me.GEComboType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GEComboType.FontSize = 10
		Me.GEComboType.GEnabled = True
		Me.GEComboType.Language = Nothing
		Me.GEComboType.Location = New System.Drawing.Point(154, 120)
		Me.GEComboType.Name = "GEComboType"
		Me.GEComboType.Size = New System.Drawing.Size(365, 24)
		Me.GEComboType.TabIndex = 5
		'
		'lblType
		'
		Me.lblType.AutoSize = True
		Me.lblType.BackColor = System.Drawing.SystemColors.Control
		Me.lblType.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblType.Location = New System.Drawing.Point(22, 124)
		Me.lblType.Name = "lblType"
		Me.lblType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblType.Size = New System.Drawing.Size(49, 16)
		Me.lblType.TabIndex = 4
		Me.lblType.Text = "lblType"
		'
		'frmNewPayment
		'
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdcancel
		Me.ClientSize = New System.Drawing.Size(537, 207)
		Me.Controls.Add(Me.Fra)
		Me.Controls.Add(Me.cmdcancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.GEComboType)
		Me.Controls.Add(Me.lblType)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmNewPayment"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmNewPayment"
		Me.Fra.ResumeLayout(False)
		Me.Fra.PerformLayout()
		CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GComboI, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GEComboType, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents GComboCC As GXCombo.GCombo
	Public WithEvents GComboI As GXCombo.GCombo
	Public WithEvents lblInvoice As System.Windows.Forms.Label
	Public WithEvents lblCust As System.Windows.Forms.Label
	Public WithEvents Fra As System.Windows.Forms.GroupBox
	Public WithEvents cmdcancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents GEComboType As GXECombo.GECombo
	Public WithEvents lblType As System.Windows.Forms.Label
#End Region 
End Class
