Partial Class FrmDateRem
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
    Public WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents DatePckr As System.Windows.Forms.DateTimePicker
    Public WithEvents LblInf As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmdOK = New System.Windows.Forms.Button
        Me.LblInf = New System.Windows.Forms.Label
        Me.DatePckr = New System.Windows.Forms.DateTimePicker
        Me.SuspendLayout()
        '
        'CmdOK
        '
        Me.CmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.CmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdOK.Location = New System.Drawing.Point(196, 76)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdOK.Size = New System.Drawing.Size(113, 27)
        Me.CmdOK.TabIndex = 2
        Me.CmdOK.Text = "Valider"
        Me.CmdOK.UseVisualStyleBackColor = True
        '
        'LblInf
        '
        Me.LblInf.AutoSize = True
        Me.LblInf.BackColor = System.Drawing.SystemColors.Control
        Me.LblInf.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblInf.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblInf.Location = New System.Drawing.Point(12, 32)
        Me.LblInf.Name = "LblInf"
        Me.LblInf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblInf.Size = New System.Drawing.Size(183, 14)
        Me.LblInf.TabIndex = 0
        Me.LblInf.Text = "Entrez la date de remise en banque :"
        Me.LblInf.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DatePckr
        '
        Me.DatePckr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DatePckr.Location = New System.Drawing.Point(196, 29)
        Me.DatePckr.Name = "DatePckr"
        Me.DatePckr.Size = New System.Drawing.Size(113, 20)
        Me.DatePckr.TabIndex = 3
        Me.DatePckr.Value = New Date(2007, 3, 1, 0, 0, 0, 0)
        '
        'FrmDateRem
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(317, 111)
        Me.Controls.Add(Me.DatePckr)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.LblInf)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 25)
        Me.Name = "FrmDateRem"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Date de remise"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
