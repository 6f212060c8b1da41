<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelDate
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOk As System.Windows.Forms.Button
	Public WithEvents mskDate As GXMask.GMask
	Public WithEvents mskhour As GXMask.GMask
	Public WithEvents lblHour As System.Windows.Forms.Label
	Public WithEvents lblDate As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSelDate))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.mskDate = New GXMask.GMask
        Me.mskhour = New GXMask.GMask
        Me.lblHour = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        CType(Me.mskDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskhour, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(152, 80)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(97, 33)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Annuler"
        '
        'cmdOk
        '
        Me.cmdOk.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOk.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOk.Location = New System.Drawing.Point(16, 80)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOk.Size = New System.Drawing.Size(97, 33)
        Me.cmdOk.TabIndex = 0
        Me.cmdOk.Text = "OK"
        '
        'mskDate
        '
        Me.mskDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskDate.BorderStyle = 1
        Me.mskDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDate.FontSize = 10
        Me.mskDate.GEnabled = True
        Me.mskDate.Location = New System.Drawing.Point(152, 8)
        Me.mskDate.Mask = "##/##/####"
        Me.mskDate.MaxLength = 0
        Me.mskDate.Name = "mskDate"
        Me.mskDate.PasswordChar = Nothing
        Me.mskDate.PromptInclude = True
        Me.mskDate.Size = New System.Drawing.Size(109, 22)
        Me.mskDate.TabIndex = 3
        Me.mskDate.UpperLower = True
        '
        'mskhour
        '
        Me.mskhour.BackColor = System.Drawing.SystemColors.Window
        Me.mskhour.BorderStyle = 1
        Me.mskhour.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskhour.FontSize = 10
        Me.mskhour.GEnabled = True
        Me.mskhour.Location = New System.Drawing.Point(152, 40)
        Me.mskhour.Mask = "##:##"
        Me.mskhour.MaxLength = 0
        Me.mskhour.Name = "mskhour"
        Me.mskhour.PasswordChar = Nothing
        Me.mskhour.PromptInclude = True
        Me.mskhour.Size = New System.Drawing.Size(109, 22)
        Me.mskhour.TabIndex = 5
        Me.mskhour.UpperLower = True
        '
        'lblHour
        '
        Me.lblHour.BackColor = System.Drawing.SystemColors.Control
        Me.lblHour.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblHour.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHour.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHour.Location = New System.Drawing.Point(16, 48)
        Me.lblHour.Name = "lblHour"
        Me.lblHour.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHour.Size = New System.Drawing.Size(129, 17)
        Me.lblHour.TabIndex = 4
        Me.lblHour.Text = "heure"
        '
        'lblDate
        '
        Me.lblDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDate.Location = New System.Drawing.Point(16, 16)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(137, 17)
        Me.lblDate.TabIndex = 2
        Me.lblDate.Text = "date"
        '
        'frmSelDate
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(271, 127)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.mskDate)
        Me.Controls.Add(Me.mskhour)
        Me.Controls.Add(Me.lblHour)
        Me.Controls.Add(Me.lblDate)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelDate"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Selection date Heure"
        CType(Me.mskDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskhour, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
