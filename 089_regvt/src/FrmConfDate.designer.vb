<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmConfDate
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try 
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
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
    Public WithEvents TxtMdp As System.Windows.Forms.TextBox
    Public WithEvents CmdChDate As System.Windows.Forms.Button
    Public WithEvents CmndOK As System.Windows.Forms.Button
    Public WithEvents LblMdp As System.Windows.Forms.Label
    Friend WithEvents DatePckr As System.Windows.Forms.DateTimePicker
    Public WithEvents LblInf As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TxtMdp = New System.Windows.Forms.TextBox
        Me.CmdChDate = New System.Windows.Forms.Button
        Me.CmndOK = New System.Windows.Forms.Button
        Me.LblMdp = New System.Windows.Forms.Label
        Me.LblInf = New System.Windows.Forms.Label
        Me.DatePckr = New System.Windows.Forms.DateTimePicker
        Me.SuspendLayout()
        '
        'TxtMdp
        '
        Me.TxtMdp.AcceptsReturn = True
        Me.TxtMdp.BackColor = System.Drawing.SystemColors.Window
        Me.TxtMdp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtMdp.Enabled = False
        Me.TxtMdp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMdp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtMdp.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtMdp.Location = New System.Drawing.Point(184, 76)
        Me.TxtMdp.MaxLength = 0
        Me.TxtMdp.Name = "TxtMdp"
        Me.TxtMdp.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtMdp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtMdp.Size = New System.Drawing.Size(104, 20)
        Me.TxtMdp.TabIndex = 5
        '
        'CmdChDate
        '
        Me.CmdChDate.BackColor = System.Drawing.SystemColors.Control
        Me.CmdChDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdChDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdChDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdChDate.Location = New System.Drawing.Point(93, 135)
        Me.CmdChDate.Name = "CmdChDate"
        Me.CmdChDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdChDate.Size = New System.Drawing.Size(114, 27)
        Me.CmdChDate.TabIndex = 3
        Me.CmdChDate.Text = "Changer la date"
        Me.CmdChDate.UseVisualStyleBackColor = False
        '
        'CmndOK
        '
        Me.CmndOK.BackColor = System.Drawing.SystemColors.Control
        Me.CmndOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmndOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmndOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmndOK.Location = New System.Drawing.Point(213, 135)
        Me.CmndOK.Name = "CmndOK"
        Me.CmndOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmndOK.Size = New System.Drawing.Size(73, 27)
        Me.CmndOK.TabIndex = 2
        Me.CmndOK.Text = "Valider"
        Me.CmndOK.UseVisualStyleBackColor = False
        '
        'LblMdp
        '
        Me.LblMdp.BackColor = System.Drawing.SystemColors.Control
        Me.LblMdp.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMdp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMdp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblMdp.Location = New System.Drawing.Point(40, 79)
        Me.LblMdp.Name = "LblMdp"
        Me.LblMdp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMdp.Size = New System.Drawing.Size(81, 17)
        Me.LblMdp.TabIndex = 4
        Me.LblMdp.Text = "Mot de passe  :"
        '
        'LblInf
        '
        Me.LblInf.BackColor = System.Drawing.SystemColors.Control
        Me.LblInf.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblInf.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblInf.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblInf.Location = New System.Drawing.Point(24, 32)
        Me.LblInf.Name = "LblInf"
        Me.LblInf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblInf.Size = New System.Drawing.Size(153, 17)
        Me.LblInf.TabIndex = 1
        Me.LblInf.Text = "Vous allez traiter la journée du :"
        '
        'DatePckr
        '
        Me.DatePckr.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DatePckr.Location = New System.Drawing.Point(184, 29)
        Me.DatePckr.Name = "DatePckr"
        Me.DatePckr.Size = New System.Drawing.Size(104, 20)
        Me.DatePckr.TabIndex = 6
        '
        'FrmConfDate
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(300, 177)
        Me.Controls.Add(Me.DatePckr)
        Me.Controls.Add(Me.TxtMdp)
        Me.Controls.Add(Me.CmdChDate)
        Me.Controls.Add(Me.CmndOK)
        Me.Controls.Add(Me.LblMdp)
        Me.Controls.Add(Me.LblInf)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Location = New System.Drawing.Point(4, 25)
        Me.Name = "FrmConfDate"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Confirmation de la date"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As FrmConfDate
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As FrmConfDate
		Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
				m_vb6FormDefInstance = New FrmConfDate()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 
End Class
