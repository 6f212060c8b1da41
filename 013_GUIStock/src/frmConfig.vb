Partial Friend Class frmConfig
#Region "Windows Form Designer generated code "
	''' <summary>
	''' InitializeComponent must run here so every public control field is set before callers read
	''' or change it.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' Components owns ToolTip1 and is released only when Disposing is True, not from finalization.
	''' </summary>
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		' The base call runs even when Disposing is False, so the form still releases its own
		' window resources.
		MyBase.Dispose(Disposing)
	End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdSearch = New System.Windows.Forms.Button
		Me.mskLogo = New System.Windows.Forms.TextBox
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.lblLogo = New System.Windows.Forms.Label
		Me.lblFlowReasonList = New System.Windows.Forms.Label
		Me.GcmbFlowReasonList = New GXCombo.GCombo
		CType(Me.GcmbFlowReasonList, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdSearch
		'
		Me.cmdSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSearch.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSearch.Location = New System.Drawing.Point(565, 15)
		Me.cmdSearch.Name = "cmdSearch"
		Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSearch.Size = New System.Drawing.Size(29, 22)
		Me.cmdSearch.TabIndex = 3
		Me.cmdSearch.Text = "..."
		Me.cmdSearch.UseVisualStyleBackColor = True
		'
		'mskLogo
		'
		Me.mskLogo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.mskLogo.BackColor = System.Drawing.SystemColors.Window
		Me.mskLogo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.mskLogo.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskLogo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.mskLogo.Location = New System.Drawing.Point(188, 15)
		Me.mskLogo.MaxLength = 64
		Me.mskLogo.Name = "mskLogo"
		Me.mskLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.mskLogo.Size = New System.Drawing.Size(371, 22)
		Me.mskLogo.TabIndex = 2
		'
		'cmdOK
		'
		Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(366, 87)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(93, 27)
		Me.cmdOK.TabIndex = 0
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(465, 87)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(94, 27)
		Me.cmdCancel.TabIndex = 1
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'lblLogo
		'
		Me.lblLogo.AutoSize = True
		Me.lblLogo.BackColor = System.Drawing.SystemColors.Control
		Me.lblLogo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLogo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLogo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLogo.Location = New System.Drawing.Point(12, 14)
		Me.lblLogo.Name = "lblLogo"
		Me.lblLogo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLogo.Size = New System.Drawing.Size(57, 16)
		Me.lblLogo.TabIndex = 4
		Me.lblLogo.Text = "lblLogo :"
		'
		'lblFlowReasonList
		'
		Me.lblFlowReasonList.AutoSize = True
		Me.lblFlowReasonList.BackColor = System.Drawing.SystemColors.Control
		Me.lblFlowReasonList.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFlowReasonList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFlowReasonList.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFlowReasonList.Location = New System.Drawing.Point(12, 46)
		Me.lblFlowReasonList.Name = "lblFlowReasonList"
		Me.lblFlowReasonList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFlowReasonList.Size = New System.Drawing.Size(118, 16)
		Me.lblFlowReasonList.TabIndex = 4
		Me.lblFlowReasonList.Text = "lblFlowReasonList :"
		'
		'GcmbFlowReasonList
		'
		Me.GcmbFlowReasonList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.GcmbFlowReasonList.BackColor = System.Drawing.SystemColors.Window
		Me.GcmbFlowReasonList.BoundColumn = Nothing
		Me.GcmbFlowReasonList.BoundText = ""
		Me.GcmbFlowReasonList.DSN = Nothing
		Me.GcmbFlowReasonList.FontSize = CType(10, Short)
		Me.GcmbFlowReasonList.GEnabled = True
		Me.GcmbFlowReasonList.ListField = Nothing
		Me.GcmbFlowReasonList.Location = New System.Drawing.Point(188, 43)
		Me.GcmbFlowReasonList.Mask = Nothing
		Me.GcmbFlowReasonList.MaxLength = CType(0, Short)
		Me.GcmbFlowReasonList.Name = "GcmbFlowReasonList"
		Me.GcmbFlowReasonList.SelectedIndex = -1
		Me.GcmbFlowReasonList.Size = New System.Drawing.Size(371, 26)
		Me.GcmbFlowReasonList.SQL = Nothing
		Me.GcmbFlowReasonList.TabIndex = 5
		Me.GcmbFlowReasonList.Tabul = True
		Me.GcmbFlowReasonList.TextProportion = 0.18
		Me.GcmbFlowReasonList.UpperLower = False
		Me.GcmbFlowReasonList.VisibleText = True
		'
		'frmConfig
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(597, 138)
		Me.Controls.Add(Me.GcmbFlowReasonList)
		Me.Controls.Add(Me.cmdSearch)
		Me.Controls.Add(Me.mskLogo)
		Me.Controls.Add(Me.lblLogo)
		Me.Controls.Add(Me.lblFlowReasonList)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 32)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(605, 172)
		Me.Name = "frmConfig"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmConfig"
		CType(Me.GcmbFlowReasonList, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdSearch As System.Windows.Forms.Button
	Public WithEvents mskLogo As System.Windows.Forms.TextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	''' <summary>
	''' As CancelButton with DialogResult Cancel, Esc or a click closes a modal dialog with Cancel;
	''' cmdOK has no DialogResult, so Enter only raises its Click.
	''' </summary>
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblLogo As System.Windows.Forms.Label
	Public WithEvents lblFlowReasonList As System.Windows.Forms.Label
    ''' <summary>
    ''' DSN, SQL, BoundColumn and ListField stay Nothing here; they are filled in at load time.
    ''' </summary>
    Public WithEvents GcmbFlowReasonList As GXCombo.GCombo
    'END FORM GENERATION INFORMATION
#End Region
End Class
