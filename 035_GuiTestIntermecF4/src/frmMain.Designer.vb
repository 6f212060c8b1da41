<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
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
	Public WithEvents cmdClear As System.Windows.Forms.Button
	Public WithEvents chkTerminal As System.Windows.Forms.CheckBox
	Public WithEvents txtDisplay As System.Windows.Forms.TextBox
	Public WithEvents chkViewImage As System.Windows.Forms.CheckBox
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents cmdLoad As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.chkTerminal = New System.Windows.Forms.CheckBox()
        Me.txtDisplay = New System.Windows.Forms.TextBox()
        Me.chkViewImage = New System.Windows.Forms.CheckBox()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.cmdLoad = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        'cmdClear
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Location = New System.Drawing.Point(10, 400)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(121, 33)
        Me.cmdClear.TabIndex = 5
        Me.cmdClear.Text = "Effacer l'écran"
        Me.cmdClear.UseVisualStyleBackColor = False
        'chkTerminal
        Me.chkTerminal.BackColor = System.Drawing.SystemColors.Control
        Me.chkTerminal.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTerminal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTerminal.Location = New System.Drawing.Point(275, 370)
        Me.chkTerminal.Name = "chkTerminal"
        Me.chkTerminal.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTerminal.Size = New System.Drawing.Size(191, 21)
        Me.chkTerminal.TabIndex = 4
        Me.chkTerminal.Text = "Mode terminal"
        Me.chkTerminal.UseVisualStyleBackColor = False
        'txtDisplay
        Me.txtDisplay.AcceptsReturn = True
        Me.txtDisplay.BackColor = System.Drawing.SystemColors.Window
        Me.txtDisplay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDisplay.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisplay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDisplay.Location = New System.Drawing.Point(5, 5)
        Me.txtDisplay.MaxLength = 0
        Me.txtDisplay.Multiline = True
        Me.txtDisplay.Name = "txtDisplay"
        Me.txtDisplay.ReadOnly = True
        Me.txtDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDisplay.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDisplay.Size = New System.Drawing.Size(566, 351)
        Me.txtDisplay.TabIndex = 3
        'chkViewImage
        Me.chkViewImage.BackColor = System.Drawing.SystemColors.Control
        Me.chkViewImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkViewImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkViewImage.Location = New System.Drawing.Point(30, 370)
        Me.chkViewImage.Name = "chkViewImage"
        Me.chkViewImage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkViewImage.Size = New System.Drawing.Size(211, 16)
        Me.chkViewImage.TabIndex = 2
        Me.chkViewImage.Text = "Voir les images seulement"
        Me.chkViewImage.UseVisualStyleBackColor = False
        'cmdQuit
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(480, 400)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(89, 33)
        Me.cmdQuit.TabIndex = 1
        Me.cmdQuit.Text = "Quitter"
        Me.cmdQuit.UseVisualStyleBackColor = False
        'cmdLoad
        Me.cmdLoad.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoad.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoad.Location = New System.Drawing.Point(211, 400)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoad.Size = New System.Drawing.Size(147, 33)
        Me.cmdLoad.TabIndex = 0
        Me.cmdLoad.Text = "Charger fichier"
        Me.cmdLoad.UseVisualStyleBackColor = False
        'frmMain
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(579, 441)
        Me.Controls.Add(Me.cmdClear)
        Me.Controls.Add(Me.chkTerminal)
        Me.Controls.Add(Me.txtDisplay)
        Me.Controls.Add(Me.chkViewImage)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdLoad)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Utilitaire Intermec F4 V1.1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
