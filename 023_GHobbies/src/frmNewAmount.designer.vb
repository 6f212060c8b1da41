Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmNewAmount
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents GMaskAmount As GXNumeric.GNumeric
    Public WithEvents AmountMinValue As System.Windows.Forms.Label
	Public WithEvents CurrentAmountValue As System.Windows.Forms.Label
	Public WithEvents LblNewValue As System.Windows.Forms.Label
	Public WithEvents LblAmountMin As System.Windows.Forms.Label
	Public WithEvents LblCurrentAmount As System.Windows.Forms.Label
	Public WithEvents LblNewAmount As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewAmount))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.GMaskAmount = New GXNumeric.GNumeric()
        Me.AmountMinValue = New System.Windows.Forms.Label()
        Me.CurrentAmountValue = New System.Windows.Forms.Label()
        Me.LblNewValue = New System.Windows.Forms.Label()
        Me.LblAmountMin = New System.Windows.Forms.Label()
        Me.LblCurrentAmount = New System.Windows.Forms.Label()
        Me.LblNewAmount = New System.Windows.Forms.Label()
        CType(Me.GMaskAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(237, 129)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(151, 129)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'GMaskAmount
        '
        Me.GMaskAmount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskAmount.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskAmount.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskAmount.FontSize = CType(10, Short)
        Me.GMaskAmount.GAllowEmpty = False
        Me.GMaskAmount.GEnabled = True
        Me.GMaskAmount.Location = New System.Drawing.Point(201, 87)
        Me.GMaskAmount.Name = "GMaskAmount"
        Me.GMaskAmount.Negative = False
        Me.GMaskAmount.Size = New System.Drawing.Size(116, 23)
        Me.GMaskAmount.TabIndex = 6
        Me.GMaskAmount.ViewFormat = ""
        '
        'AmountMinValue
        '
        Me.AmountMinValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AmountMinValue.BackColor = System.Drawing.SystemColors.Control
        Me.AmountMinValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.AmountMinValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AmountMinValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.AmountMinValue.Location = New System.Drawing.Point(208, 56)
        Me.AmountMinValue.Name = "AmountMinValue"
        Me.AmountMinValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AmountMinValue.Size = New System.Drawing.Size(97, 17)
        Me.AmountMinValue.TabIndex = 4
        Me.AmountMinValue.Text = "AmountMin"
        '
        'CurrentAmountValue
        '
        Me.CurrentAmountValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurrentAmountValue.BackColor = System.Drawing.SystemColors.Control
        Me.CurrentAmountValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.CurrentAmountValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CurrentAmountValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CurrentAmountValue.Location = New System.Drawing.Point(208, 32)
        Me.CurrentAmountValue.Name = "CurrentAmountValue"
        Me.CurrentAmountValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CurrentAmountValue.Size = New System.Drawing.Size(97, 17)
        Me.CurrentAmountValue.TabIndex = 2
        Me.CurrentAmountValue.Text = "CurrentAmount"
        '
        'LblNewValue
        '
        Me.LblNewValue.AutoSize = True
        Me.LblNewValue.BackColor = System.Drawing.SystemColors.Control
        Me.LblNewValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNewValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNewValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNewValue.Location = New System.Drawing.Point(24, 93)
        Me.LblNewValue.Name = "LblNewValue"
        Me.LblNewValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNewValue.Size = New System.Drawing.Size(68, 16)
        Me.LblNewValue.TabIndex = 5
        Me.LblNewValue.Text = "LblAmount"
        '
        'LblAmountMin
        '
        Me.LblAmountMin.AutoSize = True
        Me.LblAmountMin.BackColor = System.Drawing.SystemColors.Control
        Me.LblAmountMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAmountMin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAmountMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAmountMin.Location = New System.Drawing.Point(24, 56)
        Me.LblAmountMin.Name = "LblAmountMin"
        Me.LblAmountMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAmountMin.Size = New System.Drawing.Size(88, 16)
        Me.LblAmountMin.TabIndex = 3
        Me.LblAmountMin.Text = "LblAmountMin"
        '
        'LblCurrentAmount
        '
        Me.LblCurrentAmount.AutoSize = True
        Me.LblCurrentAmount.BackColor = System.Drawing.SystemColors.Control
        Me.LblCurrentAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCurrentAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCurrentAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCurrentAmount.Location = New System.Drawing.Point(24, 32)
        Me.LblCurrentAmount.Name = "LblCurrentAmount"
        Me.LblCurrentAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCurrentAmount.Size = New System.Drawing.Size(111, 16)
        Me.LblCurrentAmount.TabIndex = 1
        Me.LblCurrentAmount.Text = "LblCurrentAmount"
        '
        'LblNewAmount
        '
        Me.LblNewAmount.AutoSize = True
        Me.LblNewAmount.BackColor = System.Drawing.SystemColors.Control
        Me.LblNewAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNewAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNewAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNewAmount.Location = New System.Drawing.Point(24, 8)
        Me.LblNewAmount.Name = "LblNewAmount"
        Me.LblNewAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNewAmount.Size = New System.Drawing.Size(104, 16)
        Me.LblNewAmount.TabIndex = 0
        Me.LblNewAmount.Text = "LblNewAmount"
        '
        'frmNewAmount
        '
        Me.AcceptButton = Me.cmdOK
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(331, 166)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GMaskAmount)
        Me.Controls.Add(Me.AmountMinValue)
        Me.Controls.Add(Me.CurrentAmountValue)
        Me.Controls.Add(Me.LblNewValue)
        Me.Controls.Add(Me.LblAmountMin)
        Me.Controls.Add(Me.LblCurrentAmount)
        Me.Controls.Add(Me.LblNewAmount)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(339, 200)
        Me.Name = "frmNewAmount"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "NewAmount"
        CType(Me.GMaskAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
