<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPrcss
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
    Public WithEvents CmndRet As System.Windows.Forms.Button
    Public WithEvents LblInfo As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CmndRet = New System.Windows.Forms.Button
        Me.LblInfo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'CmndRet
        '
        Me.CmndRet.BackColor = System.Drawing.SystemColors.Control
        Me.CmndRet.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmndRet.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmndRet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmndRet.Location = New System.Drawing.Point(218, 95)
        Me.CmndRet.Name = "CmndRet"
        Me.CmndRet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmndRet.Size = New System.Drawing.Size(82, 27)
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
        Me.ClientSize = New System.Drawing.Size(312, 134)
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
#End Region
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As FrmPrcss
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As FrmPrcss
		Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
				m_vb6FormDefInstance = New FrmPrcss()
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
