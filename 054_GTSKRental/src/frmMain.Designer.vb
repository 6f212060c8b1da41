Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Class frmMain
#Region "Windows Form Designer generated code "
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lst As System.Windows.Forms.ListBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.lst = New System.Windows.Forms.ListBox
		Me.SuspendLayout()
		Me.lst.BackColor = System.Drawing.SystemColors.Window
		Me.lst.Cursor = System.Windows.Forms.Cursors.Default
		Me.lst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lst.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lst.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lst.IntegralHeight = False
		Me.lst.ItemHeight = 14
		Me.lst.Location = New System.Drawing.Point(0, 0)
		Me.lst.Name = "lst"
		Me.lst.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lst.Size = New System.Drawing.Size(450, 253)
		Me.lst.TabIndex = 0
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(450, 253)
		Me.Controls.Add(lst)
		Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.Name = "frmMain"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = " KeyTerminal Server"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
