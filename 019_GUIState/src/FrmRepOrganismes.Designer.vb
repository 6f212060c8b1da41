Partial Class FrmRepOrganismes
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
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.MaskDFin = New GXMask.GMask
        Me.CMDVAlider = New System.Windows.Forms.Button
        Me.CMDQuit = New System.Windows.Forms.Button
        Me.MaskDDebut = New GXMask.GMask
        Me.LabelDateFin = New System.Windows.Forms.Label
        Me.LabelDateDebut = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.MaskDFin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaskDDebut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MaskDFin
        '
        Me.MaskDFin.BackColor = System.Drawing.SystemColors.Window
        Me.MaskDFin.BorderStyle = 1
        Me.MaskDFin.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskDFin.FontBold = False
        Me.MaskDFin.FontSize = 10
        Me.MaskDFin.GEnabled = True
        Me.MaskDFin.Location = New System.Drawing.Point(144, 101)
        Me.MaskDFin.Mask = "##/##/####"
        Me.MaskDFin.MaxLength = 0
        Me.MaskDFin.Name = "MaskDFin"
        Me.MaskDFin.PasswordChar = Nothing
        Me.MaskDFin.PromptInclude = True
        Me.MaskDFin.Size = New System.Drawing.Size(121, 23)
        Me.MaskDFin.TabIndex = 1
        Me.MaskDFin.UpperLower = True
        '
        'CMDVAlider
        '
        Me.CMDVAlider.BackColor = System.Drawing.SystemColors.Control
        Me.CMDVAlider.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDVAlider.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDVAlider.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDVAlider.Location = New System.Drawing.Point(178, 162)
        Me.CMDVAlider.Name = "CMDVAlider"
        Me.CMDVAlider.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDVAlider.Size = New System.Drawing.Size(81, 27)
        Me.CMDVAlider.TabIndex = 2
        Me.CMDVAlider.Text = "Valider"
        Me.CMDVAlider.UseVisualStyleBackColor = True
        '
        'CMDQuit
        '
        Me.CMDQuit.BackColor = System.Drawing.SystemColors.Control
        Me.CMDQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.CMDQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CMDQuit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CMDQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CMDQuit.Location = New System.Drawing.Point(265, 162)
        Me.CMDQuit.Name = "CMDQuit"
        Me.CMDQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CMDQuit.Size = New System.Drawing.Size(81, 27)
        Me.CMDQuit.TabIndex = 3
        Me.CMDQuit.Text = "Quitter"
        Me.CMDQuit.UseVisualStyleBackColor = True
        '
        'MaskDDebut
        '
        Me.MaskDDebut.BackColor = System.Drawing.SystemColors.Window
        Me.MaskDDebut.BorderStyle = 1
        Me.MaskDDebut.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MaskDDebut.FontBold = False
        Me.MaskDDebut.FontSize = 10
        Me.MaskDDebut.GEnabled = True
        Me.MaskDDebut.Location = New System.Drawing.Point(144, 53)
        Me.MaskDDebut.Mask = "##/##/####"
        Me.MaskDDebut.MaxLength = 0
        Me.MaskDDebut.Name = "MaskDDebut"
        Me.MaskDDebut.PasswordChar = Nothing
        Me.MaskDDebut.PromptInclude = True
        Me.MaskDDebut.Size = New System.Drawing.Size(121, 23)
        Me.MaskDDebut.TabIndex = 0
        Me.MaskDDebut.UpperLower = True
        '
        'LabelDateFin
        '
        Me.LabelDateFin.AutoSize = True
        Me.LabelDateFin.BackColor = System.Drawing.SystemColors.Control
        Me.LabelDateFin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDateFin.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDateFin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDateFin.Location = New System.Drawing.Point(24, 104)
        Me.LabelDateFin.Name = "LabelDateFin"
        Me.LabelDateFin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDateFin.Size = New System.Drawing.Size(106, 16)
        Me.LabelDateFin.TabIndex = 6
        Me.LabelDateFin.Text = "Date de fin :       "
        '
        'LabelDateDebut
        '
        Me.LabelDateDebut.AutoSize = True
        Me.LabelDateDebut.BackColor = System.Drawing.SystemColors.Control
        Me.LabelDateDebut.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelDateDebut.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDateDebut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelDateDebut.Location = New System.Drawing.Point(24, 56)
        Me.LabelDateDebut.Name = "LabelDateDebut"
        Me.LabelDateDebut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelDateDebut.Size = New System.Drawing.Size(157, 16)
        Me.LabelDateDebut.TabIndex = 5
        Me.LabelDateDebut.Text = "Date de début :               "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(23, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(277, 19)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Répartitions des assurances par organismes :"
        '
        'FrmRepOrganismes
        '
        Me.AcceptButton = Me.CMDVAlider
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CMDQuit
        Me.ClientSize = New System.Drawing.Size(358, 201)
        Me.Controls.Add(Me.MaskDFin)
        Me.Controls.Add(Me.CMDVAlider)
        Me.Controls.Add(Me.CMDQuit)
        Me.Controls.Add(Me.MaskDDebut)
        Me.Controls.Add(Me.LabelDateFin)
        Me.Controls.Add(Me.LabelDateDebut)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "FrmRepOrganismes"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Tableau des répartitions par organismes"
        CType(Me.MaskDFin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaskDDebut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents MaskDFin As GXMask.GMask
    Public WithEvents CMDVAlider As System.Windows.Forms.Button
    Public WithEvents CMDQuit As System.Windows.Forms.Button
    Public WithEvents MaskDDebut As GXMask.GMask
    Public WithEvents LabelDateFin As System.Windows.Forms.Label
    Public WithEvents LabelDateDebut As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
#End Region
End Class
