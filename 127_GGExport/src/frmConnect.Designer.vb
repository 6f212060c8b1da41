<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.GcmbCompany = New GXCombo.GCombo
        Me.fraUser = New System.Windows.Forms.GroupBox
        Me.mskUserCode = New GXMask.GMask
        Me.mskPassword = New GXMask.GMask
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblUserCode = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblCompany = New System.Windows.Forms.Label
        Me.fraUser.SuspendLayout()
        Me.SuspendLayout()
        '
        'GcmbCompany
        '
        Me.GcmbCompany.Location = New System.Drawing.Point(121, 12)
        Me.GcmbCompany.Name = "GcmbCompany"
        Me.GcmbCompany.Size = New System.Drawing.Size(236, 28)
        Me.GcmbCompany.TabIndex = 1
        Me.GcmbCompany.TextProportion = 0.25
        '
        'lblCompany
        '
        Me.lblCompany.Location = New System.Drawing.Point(10, 17)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(110, 24)
        Me.lblCompany.TabIndex = 0
        Me.lblCompany.Text = "Code &exploitant :"
        '
        'fraUser
        '
        Me.fraUser.Controls.Add(Me.lblUserCode)
        Me.fraUser.Controls.Add(Me.mskUserCode)
        Me.fraUser.Controls.Add(Me.lblPassword)
        Me.fraUser.Controls.Add(Me.mskPassword)
        Me.fraUser.Location = New System.Drawing.Point(7, 55)
        Me.fraUser.Name = "fraUser"
        Me.fraUser.Size = New System.Drawing.Size(350, 106)
        Me.fraUser.TabIndex = 2
        Me.fraUser.TabStop = False
        Me.fraUser.Text = "Utilisateur"
        '
        'lblUserCode
        '
        Me.lblUserCode.AutoSize = True
        Me.lblUserCode.Location = New System.Drawing.Point(12, 29)
        Me.lblUserCode.Name = "lblUserCode"
        Me.lblUserCode.TabIndex = 0
        Me.lblUserCode.Text = "&Code :"
        '
        'mskUserCode
        '
        Me.mskUserCode.Location = New System.Drawing.Point(115, 25)
        Me.mskUserCode.MaxLength = CType(10, Short)
        Me.mskUserCode.Name = "mskUserCode"
        Me.mskUserCode.Size = New System.Drawing.Size(100, 23)
        Me.mskUserCode.TabIndex = 1
        Me.mskUserCode.UpperLower = False
        '
        'lblPassword
        '
        Me.lblPassword.AutoSize = True
        Me.lblPassword.Location = New System.Drawing.Point(12, 73)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.TabIndex = 2
        Me.lblPassword.Text = "&Mot de passe :"
        '
        'mskPassword
        '
        Me.mskPassword.Location = New System.Drawing.Point(115, 69)
        Me.mskPassword.MaxLength = CType(10, Short)
        Me.mskPassword.Name = "mskPassword"
        Me.mskPassword.PasswordChar = "*"
        Me.mskPassword.Size = New System.Drawing.Size(179, 23)
        Me.mskPassword.TabIndex = 3
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(48, 173)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(101, 34)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(215, 173)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(101, 34)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Annuler"
        '
        'frmConnect
        '
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(364, 214)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.GcmbCompany)
        Me.Controls.Add(Me.fraUser)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnect"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmConnect"
        Me.fraUser.ResumeLayout(False)
        Me.fraUser.PerformLayout()
        Me.ResumeLayout(False)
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
    Public WithEvents GcmbCompany As GXCombo.GCombo
    Public WithEvents mskUserCode As GXMask.GMask
    Public WithEvents mskPassword As GXMask.GMask
    Public WithEvents lblPassword As System.Windows.Forms.Label
    Public WithEvents lblUserCode As System.Windows.Forms.Label
    Public WithEvents fraUser As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblCompany As System.Windows.Forms.Label
#End Region
End Class
