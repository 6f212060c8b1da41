<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmValue
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        'UPGRADE_WARNING: 'EntryPoint' was added to form 'frmValue'. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
        'UPGRADE_NOTE: Form was moved to namespace 'GUIGArticle'. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="7596b152-77c6-4761-900c-d0a0cc25a76d"'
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
	Public WithEvents ListNotSorted As System.Windows.Forms.ListBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents ListSorted As System.Windows.Forms.ListBox
    'UPGRADE_NOTE: The initialization of this Form was modified. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmValue))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ListNotSorted = New System.Windows.Forms.ListBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.ListSorted = New System.Windows.Forms.ListBox
        Me.SuspendLayout()
        '
        'ListNotSorted
        '
        Me.ListNotSorted.BackColor = System.Drawing.SystemColors.Window
        Me.ListNotSorted.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListNotSorted.Font = New System.Drawing.Font("Courier New", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListNotSorted.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListNotSorted.ItemHeight = 17
        Me.ListNotSorted.Location = New System.Drawing.Point(8, 8)
        Me.ListNotSorted.Name = "ListNotSorted"
        Me.ListNotSorted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListNotSorted.Size = New System.Drawing.Size(346, 361)
        Me.ListNotSorted.TabIndex = 3
        Me.ListNotSorted.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(218, 379)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "cmdCancel"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(68, 379)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 33)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "cmdOK"
        '
        'ListSorted
        '
        Me.ListSorted.BackColor = System.Drawing.SystemColors.Window
        Me.ListSorted.Cursor = System.Windows.Forms.Cursors.Default
        Me.ListSorted.Font = New System.Drawing.Font("Courier New", 10.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListSorted.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ListSorted.ItemHeight = 17
        Me.ListSorted.Location = New System.Drawing.Point(8, 8)
        Me.ListSorted.Name = "ListSorted"
        Me.ListSorted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListSorted.Size = New System.Drawing.Size(347, 361)
        Me.ListSorted.Sorted = True
        Me.ListSorted.TabIndex = 0
        Me.ListSorted.Visible = False
        '
        'frmValue
        '
        Me.AcceptButton = Me.cmdOK
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(362, 420)
        Me.Controls.Add(Me.ListNotSorted)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.ListSorted)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmValue"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmValue"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
