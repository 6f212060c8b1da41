Option Strict Off
Option Explicit On
Partial Class frmNewTicketTempo
#Region "Windows Form Designer generated code"
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewTicketTempo))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.fraId = New System.Windows.Forms.GroupBox
		Me.picBoy = New System.Windows.Forms.PictureBox
		Me.lblModelvalue = New System.Windows.Forms.Label
		Me.lblCode = New System.Windows.Forms.Label
		Me.GComboTicket = New GXCombo.GCombo
		Me.lblTicket = New System.Windows.Forms.Label
		Me.fraId.SuspendLayout()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GComboTicket, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(235, 151)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(98, 27)
		Me.cmdOK.TabIndex = 7
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(339, 151)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(98, 27)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.fraId.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraId.BackColor = System.Drawing.SystemColors.Control
		Me.fraId.Controls.Add(Me.picBoy)
		Me.fraId.Controls.Add(Me.lblModelvalue)
		Me.fraId.Controls.Add(Me.lblCode)
		Me.fraId.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraId.Location = New System.Drawing.Point(8, 8)
		Me.fraId.Name = "fraId"
		Me.fraId.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraId.Size = New System.Drawing.Size(434, 57)
		Me.fraId.TabIndex = 0
		Me.fraId.TabStop = False
		Me.fraId.Text = "Identification"
		Me.fraId.UseCompatibleTextRendering = True
		Me.picBoy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picBoy.BackColor = System.Drawing.SystemColors.Control
		Me.picBoy.Cursor = System.Windows.Forms.Cursors.Default
		Me.picBoy.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picBoy.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picBoy.Image = CType(resources.GetObject("picBoy.Image"), System.Drawing.Image)
		Me.picBoy.Location = New System.Drawing.Point(392, 18)
		Me.picBoy.Name = "picBoy"
		Me.picBoy.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picBoy.Size = New System.Drawing.Size(32, 32)
		Me.picBoy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
		Me.picBoy.TabIndex = 5
		Me.picBoy.TabStop = False
		Me.lblModelvalue.AutoSize = True
		Me.lblModelvalue.BackColor = System.Drawing.SystemColors.Control
		Me.lblModelvalue.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblModelvalue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblModelvalue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
		Me.lblModelvalue.Location = New System.Drawing.Point(86, 25)
		Me.lblModelvalue.Name = "lblModelvalue"
		Me.lblModelvalue.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblModelvalue.Size = New System.Drawing.Size(40, 16)
		Me.lblModelvalue.TabIndex = 2
		Me.lblModelvalue.Text = "Code"
		Me.lblCode.AutoSize = True
		Me.lblCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCode.Location = New System.Drawing.Point(10, 25)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(59, 16)
		Me.lblCode.TabIndex = 1
		Me.lblCode.Text = "lblCode :"
		Me.GComboTicket.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GComboTicket.BackColor = System.Drawing.SystemColors.Window
		Me.GComboTicket.BoundColumn = Nothing
		Me.GComboTicket.BoundText = ""
		Me.GComboTicket.DSN = Nothing
		Me.GComboTicket.FontSize = CType(10, Short)
		Me.GComboTicket.GEnabled = True
		Me.GComboTicket.ListField = Nothing
		Me.GComboTicket.Location = New System.Drawing.Point(66, 90)
		Me.GComboTicket.Mask = Nothing
		Me.GComboTicket.MaxLength = CType(0, Short)
		Me.GComboTicket.Name = "GComboTicket"
		Me.GComboTicket.SelectedIndex = -1
		Me.GComboTicket.Size = New System.Drawing.Size(371, 26)
		Me.GComboTicket.SQL = Nothing
		Me.GComboTicket.TabIndex = 4
		Me.GComboTicket.Tabul = False
		Me.GComboTicket.TextProportion = 0.2
		Me.GComboTicket.UpperLower = False
		Me.GComboTicket.VisibleText = True
		Me.lblTicket.AutoSize = True
		Me.lblTicket.BackColor = System.Drawing.SystemColors.Control
		Me.lblTicket.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTicket.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTicket.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTicket.Location = New System.Drawing.Point(14, 93)
		Me.lblTicket.Name = "lblTicket"
		Me.lblTicket.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTicket.Size = New System.Drawing.Size(44, 16)
		Me.lblTicket.TabIndex = 3
		Me.lblTicket.Text = "Titre :"
		Me.AcceptButton = Me.cmdOK
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(451, 188)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.fraId)
		Me.Controls.Add(Me.GComboTicket)
		Me.Controls.Add(Me.lblTicket)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(459, 222)
		Me.Name = "frmNewTicketTempo"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmNewTicketTempo"
		Me.fraId.ResumeLayout(False)
		Me.fraId.PerformLayout()
		CType(Me.picBoy, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GComboTicket, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents picBoy As System.Windows.Forms.PictureBox
	Public WithEvents lblModelvalue As System.Windows.Forms.Label
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents fraId As System.Windows.Forms.GroupBox
	Public WithEvents GComboTicket As GXCombo.GCombo
	Public WithEvents lblTicket As System.Windows.Forms.Label
#End Region 
End Class
