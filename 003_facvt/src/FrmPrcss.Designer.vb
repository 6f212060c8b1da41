Partial Friend Class FrmPrcss
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents CmndRet As System.Windows.Forms.Button
	Public WithEvents LblInfo As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPrcss))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmndRet = New System.Windows.Forms.Button()
        Me.LblInfo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'CmndRet
        '
        Me.CmndRet.BackColor = System.Drawing.SystemColors.Control
        Me.CmndRet.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmndRet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmndRet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmndRet.Location = New System.Drawing.Point(171, 101)
        Me.CmndRet.Name = "CmndRet"
        Me.CmndRet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmndRet.Size = New System.Drawing.Size(129, 27)
        Me.CmndRet.TabIndex = 0
        Me.CmndRet.Text = "Retour"
        Me.CmndRet.UseVisualStyleBackColor = False
        '
        'LblInfo
        '
        Me.LblInfo.BackColor = System.Drawing.SystemColors.Control
        Me.LblInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblInfo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblInfo.Location = New System.Drawing.Point(48, 32)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblInfo.Size = New System.Drawing.Size(217, 25)
        Me.LblInfo.TabIndex = 1
        Me.LblInfo.Text = "Label1"
        '
        'FrmPrcss
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(312, 137)
        Me.Controls.Add(Me.CmndRet)
        Me.Controls.Add(Me.LblInfo)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 25)
        Me.Name = "FrmPrcss"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Form1"
        Me.ResumeLayout(False)

    End Sub
End Class
