<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnect))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.fraUser = New System.Windows.Forms.GroupBox()
        Me.mskUserCode = New GXMask.GMask()
        Me.mskPassword = New GXMask.GMask()
        Me.lblUserCode = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.GComboExp = New GXCombo.GCombo()
        Me.lblCompanyCode = New System.Windows.Forms.Label()
        Me.fraUser.SuspendLayout()
        CType(Me.mskUserCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskPassword, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboExp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraUser
        '
        Me.fraUser.BackColor = System.Drawing.SystemColors.Control
        Me.fraUser.Controls.Add(Me.mskUserCode)
        Me.fraUser.Controls.Add(Me.mskPassword)
        Me.fraUser.Controls.Add(Me.lblUserCode)
        Me.fraUser.Controls.Add(Me.lblPassword)
        Me.fraUser.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraUser.Location = New System.Drawing.Point(11, 51)
        Me.fraUser.Name = "fraUser"
        Me.fraUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUser.Size = New System.Drawing.Size(352, 100)
        Me.fraUser.TabIndex = 2
        Me.fraUser.TabStop = False
        Me.fraUser.Text = "Frame1"
        Me.fraUser.UseCompatibleTextRendering = True
        '
        'mskUserCode
        '
        Me.mskUserCode.BackColor = System.Drawing.SystemColors.Window
        Me.mskUserCode.BorderStyle = 1
        Me.mskUserCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskUserCode.FontBold = False
        Me.mskUserCode.FontSize = 10
        Me.mskUserCode.GEnabled = True
        Me.mskUserCode.Location = New System.Drawing.Point(118, 21)
        Me.mskUserCode.Mask = Nothing
        Me.mskUserCode.MaxLength = 5
        Me.mskUserCode.Name = "mskUserCode"
        Me.mskUserCode.PasswordChar = Nothing
        Me.mskUserCode.PromptInclude = False
        Me.mskUserCode.Size = New System.Drawing.Size(60, 23)
        Me.mskUserCode.TabIndex = 4
        Me.mskUserCode.UpperLower = False
        '
        'mskPassword
        '
        Me.mskPassword.BackColor = System.Drawing.SystemColors.Window
        Me.mskPassword.BorderStyle = 1
        Me.mskPassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskPassword.FontBold = False
        Me.mskPassword.FontSize = 10
        Me.mskPassword.GEnabled = True
        Me.mskPassword.Location = New System.Drawing.Point(118, 64)
        Me.mskPassword.Mask = Nothing
        Me.mskPassword.MaxLength = 15
        Me.mskPassword.Name = "mskPassword"
        Me.mskPassword.PasswordChar = "*"
        Me.mskPassword.PromptInclude = False
        Me.mskPassword.Size = New System.Drawing.Size(155, 23)
        Me.mskPassword.TabIndex = 6
        Me.mskPassword.UpperLower = True
        '
        'lblUserCode
        '
        Me.lblUserCode.AutoSize = True
        Me.lblUserCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblUserCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserCode.Location = New System.Drawing.Point(11, 24)
        Me.lblUserCode.Name = "lblUserCode"
        Me.lblUserCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserCode.Size = New System.Drawing.Size(106, 16)
        Me.lblUserCode.TabIndex = 3
        Me.lblUserCode.Text = "Code &utilisateur :"
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.BackColor = System.Drawing.SystemColors.Control
        Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassword.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPassword.Location = New System.Drawing.Point(11, 67)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPassword.Size = New System.Drawing.Size(93, 16)
        Me.lblPassword.TabIndex = 5
        Me.lblPassword.Text = "&Mot de passe :"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(197, 169)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(283, 169)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "&Annuler"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'GComboExp
        '
        Me.GComboExp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GComboExp.BoundColumn = Nothing
        Me.GComboExp.BoundText = ""
        Me.GComboExp.DSN = Nothing
        Me.GComboExp.FontSize = 10
        Me.GComboExp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GComboExp.GEnabled = True
        Me.GComboExp.ListField = Nothing
        Me.GComboExp.Location = New System.Drawing.Point(129, 15)
        Me.GComboExp.Mask = Nothing
        Me.GComboExp.MaxLength = 0
        Me.GComboExp.Name = "GComboExp"
        Me.GComboExp.SelectedIndex = -1
        Me.GComboExp.Size = New System.Drawing.Size(234, 24)
        Me.GComboExp.SQL = Nothing
        Me.GComboExp.TabIndex = 1
        Me.GComboExp.Tabul = False
        Me.GComboExp.TextProportion = 0.25R
        Me.GComboExp.UpperLower = True
        Me.GComboExp.VisibleText = True
        '
        'lblCompanyCode
        '
        Me.lblCompanyCode.AutoSize = True
        Me.lblCompanyCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompanyCode.Location = New System.Drawing.Point(17, 19)
        Me.lblCompanyCode.Name = "lblCompanyCode"
        Me.lblCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompanyCode.Size = New System.Drawing.Size(105, 16)
        Me.lblCompanyCode.TabIndex = 0
        Me.lblCompanyCode.Text = "Code &exploitant :"
        '
        'frmConnect
        '
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(374, 206)
        Me.Controls.Add(Me.fraUser)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GComboExp)
        Me.Controls.Add(Me.lblCompanyCode)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 27)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connexion"
        Me.fraUser.ResumeLayout(False)
        Me.fraUser.PerformLayout()
        CType(Me.mskUserCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskPassword, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboExp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents mskUserCode As GXMask.GMask
    Public WithEvents mskPassword As GXMask.GMask
    Public WithEvents lblUserCode As System.Windows.Forms.Label
    Public WithEvents lblPassword As System.Windows.Forms.Label
    Public WithEvents fraUser As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents GComboExp As GXCombo.GCombo
    Public WithEvents lblCompanyCode As System.Windows.Forms.Label
End Class
