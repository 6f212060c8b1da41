Partial Class frmCreate
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
    Public WithEvents StatusBar1 As AxMSComctlLib.AxStatusBar
	Public WithEvents lstStatus As System.Windows.Forms.ListBox
	Public WithEvents cmdStart As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents picCreate As System.Windows.Forms.PictureBox
	Public WithEvents GNumNumberOfCard As GXNumeric.GNumeric
	Public WithEvents GNumLastNumber As GXNumeric.GNumeric
	Public WithEvents GNumFirstNumber As GXNumeric.GNumeric
	Public WithEvents lblFirstNumber As System.Windows.Forms.Label
	Public WithEvents lblLastNumber As System.Windows.Forms.Label
	Public WithEvents lblNumberOfCard As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreate))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.lstStatus = New System.Windows.Forms.ListBox
        Me.cmdStart = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.picCreate = New System.Windows.Forms.PictureBox
        Me.GNumNumberOfCard = New GXNumeric.GNumeric
        Me.GNumLastNumber = New GXNumeric.GNumeric
        Me.GNumFirstNumber = New GXNumeric.GNumeric
        Me.lblFirstNumber = New System.Windows.Forms.Label
        Me.lblLastNumber = New System.Windows.Forms.Label
        Me.lblNumberOfCard = New System.Windows.Forms.Label
        Me.StatusBar1 = New AxMSComctlLib.AxStatusBar
        CType(Me.picCreate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumNumberOfCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumLastNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumFirstNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstStatus
        '
        Me.lstStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lstStatus.BackColor = System.Drawing.SystemColors.Window
        Me.lstStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstStatus.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstStatus.ItemHeight = 16
        Me.lstStatus.Location = New System.Drawing.Point(20, 182)
        Me.lstStatus.Name = "lstStatus"
        Me.lstStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstStatus.Size = New System.Drawing.Size(368, 84)
        Me.lstStatus.TabIndex = 9
        '
        'cmdStart
        '
        Me.cmdStart.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStart.Location = New System.Drawing.Point(20, 138)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStart.Size = New System.Drawing.Size(80, 27)
        Me.cmdStart.TabIndex = 7
        Me.cmdStart.Text = "cmdStart"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(308, 138)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'picCreate
        '
        Me.picCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picCreate.Cursor = System.Windows.Forms.Cursors.Default
        Me.picCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picCreate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picCreate.Image = CType(resources.GetObject("picCreate.Image"), System.Drawing.Image)
        Me.picCreate.Location = New System.Drawing.Point(355, 13)
        Me.picCreate.Name = "picCreate"
        Me.picCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picCreate.Size = New System.Drawing.Size(32, 32)
        Me.picCreate.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picCreate.TabIndex = 2
        Me.picCreate.TabStop = False
        '
        'GNumNumberOfCard
        '
        Me.GNumNumberOfCard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GNumNumberOfCard.BackColor = System.Drawing.SystemColors.Window
        Me.GNumNumberOfCard.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumNumberOfCard.FontSize = CType(10, Short)
        Me.GNumNumberOfCard.GAllowEmpty = False
        Me.GNumNumberOfCard.GEnabled = True
        Me.GNumNumberOfCard.Location = New System.Drawing.Point(211, 86)
        Me.GNumNumberOfCard.Name = "GNumNumberOfCard"
        Me.GNumNumberOfCard.Negative = False
        Me.GNumNumberOfCard.Size = New System.Drawing.Size(113, 23)
        Me.GNumNumberOfCard.TabIndex = 6
        Me.GNumNumberOfCard.ViewFormat = ""
        '
        'GNumLastNumber
        '
        Me.GNumLastNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GNumLastNumber.BackColor = System.Drawing.SystemColors.Window
        Me.GNumLastNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumLastNumber.FontSize = CType(10, Short)
        Me.GNumLastNumber.GAllowEmpty = False
        Me.GNumLastNumber.GEnabled = True
        Me.GNumLastNumber.Location = New System.Drawing.Point(211, 49)
        Me.GNumLastNumber.Name = "GNumLastNumber"
        Me.GNumLastNumber.Negative = False
        Me.GNumLastNumber.Size = New System.Drawing.Size(113, 23)
        Me.GNumLastNumber.TabIndex = 4
        Me.GNumLastNumber.ViewFormat = ""
        '
        'GNumFirstNumber
        '
        Me.GNumFirstNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GNumFirstNumber.BackColor = System.Drawing.SystemColors.Window
        Me.GNumFirstNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumFirstNumber.FontSize = CType(10, Short)
        Me.GNumFirstNumber.GAllowEmpty = False
        Me.GNumFirstNumber.GEnabled = True
        Me.GNumFirstNumber.Location = New System.Drawing.Point(211, 13)
        Me.GNumFirstNumber.Name = "GNumFirstNumber"
        Me.GNumFirstNumber.Negative = False
        Me.GNumFirstNumber.Size = New System.Drawing.Size(113, 23)
        Me.GNumFirstNumber.TabIndex = 1
        Me.GNumFirstNumber.ViewFormat = ""
        '
        'lblFirstNumber
        '
        Me.lblFirstNumber.AutoSize = True
        Me.lblFirstNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirstNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstNumber.Location = New System.Drawing.Point(17, 16)
        Me.lblFirstNumber.Name = "lblFirstNumber"
        Me.lblFirstNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstNumber.Size = New System.Drawing.Size(100, 16)
        Me.lblFirstNumber.TabIndex = 0
        Me.lblFirstNumber.Text = "lblFirstNumber :"
        '
        'lblLastNumber
        '
        Me.lblLastNumber.AutoSize = True
        Me.lblLastNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastNumber.Location = New System.Drawing.Point(17, 52)
        Me.lblLastNumber.Name = "lblLastNumber"
        Me.lblLastNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastNumber.Size = New System.Drawing.Size(98, 16)
        Me.lblLastNumber.TabIndex = 3
        Me.lblLastNumber.Text = "lblLastNumber :"
        '
        'lblNumberOfCard
        '
        Me.lblNumberOfCard.AutoSize = True
        Me.lblNumberOfCard.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumberOfCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumberOfCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberOfCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCard.Location = New System.Drawing.Point(17, 89)
        Me.lblNumberOfCard.Name = "lblNumberOfCard"
        Me.lblNumberOfCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumberOfCard.Size = New System.Drawing.Size(106, 16)
        Me.lblNumberOfCard.TabIndex = 5
        Me.lblNumberOfCard.Text = "lblNumberOfCard"
        '
        'StatusBar1
        '
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar1.Location = New System.Drawing.Point(0, 286)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.OcxState = CType(resources.GetObject("StatusBar1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StatusBar1.Size = New System.Drawing.Size(407, 18)
        Me.StatusBar1.TabIndex = 10
        '
        'frmCreate
        '
        Me.AcceptButton = Me.cmdStart
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(407, 304)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.lstStatus)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.picCreate)
        Me.Controls.Add(Me.GNumNumberOfCard)
        Me.Controls.Add(Me.GNumLastNumber)
        Me.Controls.Add(Me.GNumFirstNumber)
        Me.Controls.Add(Me.lblFirstNumber)
        Me.Controls.Add(Me.lblLastNumber)
        Me.Controls.Add(Me.lblNumberOfCard)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(415, 338)
        Me.Name = "frmCreate"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCreate"
        CType(Me.picCreate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumNumberOfCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumLastNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumFirstNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
