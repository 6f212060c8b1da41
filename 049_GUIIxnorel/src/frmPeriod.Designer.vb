<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPeriod
#Region "Windows Form Designer generated code "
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents lstCalendars As System.Windows.Forms.ListBox
	Public WithEvents lstPeriods As System.Windows.Forms.ListBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents fpCalendar As AxCalObjXLib.AxfpCalendar
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPeriod))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.lstCalendars = New System.Windows.Forms.ListBox
		Me.lstPeriods = New System.Windows.Forms.ListBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.fpCalendar = New AxCalObjXLib.AxfpCalendar
		CType(Me.fpCalendar, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'lstCalendars
		'
		Me.lstCalendars.BackColor = System.Drawing.SystemColors.Window
		Me.lstCalendars.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstCalendars.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstCalendars.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstCalendars.ItemHeight = 16
		Me.lstCalendars.Location = New System.Drawing.Point(11, 13)
		Me.lstCalendars.Name = "lstCalendars"
		Me.lstCalendars.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstCalendars.Size = New System.Drawing.Size(153, 228)
		Me.lstCalendars.TabIndex = 3
		'
		'lstPeriods
		'
		Me.lstPeriods.BackColor = System.Drawing.SystemColors.Window
		Me.lstPeriods.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstPeriods.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstPeriods.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstPeriods.ItemHeight = 16
		Me.lstPeriods.Location = New System.Drawing.Point(179, 13)
		Me.lstPeriods.Name = "lstPeriods"
		Me.lstPeriods.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstPeriods.Size = New System.Drawing.Size(385, 228)
		Me.lstPeriods.TabIndex = 2
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(483, 258)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(397, 258)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(80, 27)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'fpCalendar
		'
		Me.fpCalendar.Location = New System.Drawing.Point(179, 13)
		Me.fpCalendar.Name = "fpCalendar"
		Me.fpCalendar.OcxState = CType(resources.GetObject("fpCalendar.OcxState"), System.Windows.Forms.AxHost.State)
		Me.fpCalendar.Size = New System.Drawing.Size(385, 228)
		Me.fpCalendar.TabIndex = 4
		'
		'frmPeriod
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(575, 297)
		Me.Controls.Add(Me.fpCalendar)
		Me.Controls.Add(Me.lstCalendars)
		Me.Controls.Add(Me.lstPeriods)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPeriod"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmPeriod"
		CType(Me.fpCalendar, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
