Partial Class frmBlockKC
	Inherits System.Windows.Forms.Form

	Public Sub New()
		MyBase.New()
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

	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents _optBlock_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optBlock_0 As System.Windows.Forms.RadioButton
    Public WithEvents TVPermissions As AxMSComctlLib.AxTreeView
    Public WithEvents fraBlock As System.Windows.Forms.GroupBox
    Public WithEvents txtMsg As System.Windows.Forms.TextBox
    Public WithEvents fraMsg As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdPeriod As System.Windows.Forms.Button
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents mskDateStart As GXMask.GMask
    Public WithEvents mskDateStop As GXMask.GMask
    Public WithEvents lblStop As System.Windows.Forms.Label
    Public WithEvents lblStart As System.Windows.Forms.Label
    Public WithEvents fraPeriod As System.Windows.Forms.GroupBox
    Public WithEvents mskSerialNum As GXMask.GMask
    Public WithEvents mskChid As GXMask.GMask
    Public WithEvents mskLuhnKey As GXMask.GMask
    Public WithEvents Line2 As System.Windows.Forms.Label
    Public WithEvents Line1 As System.Windows.Forms.Label
    Public WithEvents lblSerialNum As System.Windows.Forms.Label
    Public WithEvents optBlock As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBlockKC))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraBlock = New System.Windows.Forms.GroupBox()
        Me._optBlock_1 = New System.Windows.Forms.RadioButton()
        Me._optBlock_0 = New System.Windows.Forms.RadioButton()
        Me.TVPermissions = New AxMSComctlLib.AxTreeView()
        Me.fraMsg = New System.Windows.Forms.GroupBox()
        Me.txtMsg = New System.Windows.Forms.TextBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.fraPeriod = New System.Windows.Forms.GroupBox()
        Me.cmdPeriod = New System.Windows.Forms.Button()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.mskDateStart = New GXMask.GMask()
        Me.mskDateStop = New GXMask.GMask()
        Me.lblStop = New System.Windows.Forms.Label()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.mskSerialNum = New GXMask.GMask()
        Me.mskChid = New GXMask.GMask()
        Me.mskLuhnKey = New GXMask.GMask()
        Me.Line2 = New System.Windows.Forms.Label()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.lblSerialNum = New System.Windows.Forms.Label()
        Me.optBlock = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.fraBlock.SuspendLayout()
        CType(Me.TVPermissions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraMsg.SuspendLayout()
        Me.fraPeriod.SuspendLayout()
        CType(Me.mskDateStart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDateStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSerialNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskChid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskLuhnKey, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optBlock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraBlock
        '
        Me.fraBlock.BackColor = System.Drawing.SystemColors.Control
        Me.fraBlock.Controls.Add(Me._optBlock_1)
        Me.fraBlock.Controls.Add(Me._optBlock_0)
        Me.fraBlock.Controls.Add(Me.TVPermissions)
        Me.fraBlock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraBlock.Location = New System.Drawing.Point(8, 40)
        Me.fraBlock.Name = "fraBlock"
        Me.fraBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraBlock.Size = New System.Drawing.Size(217, 153)
        Me.fraBlock.TabIndex = 4
        Me.fraBlock.TabStop = False
        Me.fraBlock.Text = "Blocking what ?"
        '
        '_optBlock_1
        '
        Me._optBlock_1.BackColor = System.Drawing.SystemColors.Control
        Me._optBlock_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBlock_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBlock_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBlock.SetIndex(Me._optBlock_1, CType(1, Short))
        Me._optBlock_1.Location = New System.Drawing.Point(8, 32)
        Me._optBlock_1.Name = "_optBlock_1"
        Me._optBlock_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBlock_1.Size = New System.Drawing.Size(201, 17)
        Me._optBlock_1.TabIndex = 6
        Me._optBlock_1.TabStop = True
        Me._optBlock_1.Text = "Only following permissions"
        Me._optBlock_1.UseVisualStyleBackColor = False
        '
        '_optBlock_0
        '
        Me._optBlock_0.BackColor = System.Drawing.SystemColors.Control
        Me._optBlock_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optBlock_0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optBlock_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optBlock.SetIndex(Me._optBlock_0, CType(0, Short))
        Me._optBlock_0.Location = New System.Drawing.Point(8, 16)
        Me._optBlock_0.Name = "_optBlock_0"
        Me._optBlock_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optBlock_0.Size = New System.Drawing.Size(201, 17)
        Me._optBlock_0.TabIndex = 5
        Me._optBlock_0.TabStop = True
        Me._optBlock_0.Text = "The datacarrier"
        Me._optBlock_0.UseVisualStyleBackColor = False
        '
        'TVPermissions
        '
        Me.TVPermissions.Location = New System.Drawing.Point(8, 48)
        Me.TVPermissions.Name = "TVPermissions"
        Me.TVPermissions.OcxState = CType(resources.GetObject("TVPermissions.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TVPermissions.Size = New System.Drawing.Size(200, 97)
        Me.TVPermissions.TabIndex = 7
        '
        'fraMsg
        '
        Me.fraMsg.BackColor = System.Drawing.SystemColors.Control
        Me.fraMsg.Controls.Add(Me.txtMsg)
        Me.fraMsg.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMsg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMsg.Location = New System.Drawing.Point(232, 136)
        Me.fraMsg.Name = "fraMsg"
        Me.fraMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMsg.Size = New System.Drawing.Size(201, 57)
        Me.fraMsg.TabIndex = 15
        Me.fraMsg.TabStop = False
        Me.fraMsg.Text = "Msg"
        '
        'txtMsg
        '
        Me.txtMsg.AcceptsReturn = True
        Me.txtMsg.BackColor = System.Drawing.SystemColors.Window
        Me.txtMsg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMsg.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMsg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMsg.Location = New System.Drawing.Point(8, 24)
        Me.txtMsg.MaxLength = 0
        Me.txtMsg.Name = "txtMsg"
        Me.txtMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMsg.Size = New System.Drawing.Size(185, 25)
        Me.txtMsg.TabIndex = 16
        Me.txtMsg.Text = "Blocked KC"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(353, 205)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 18
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(267, 205)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 17
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'fraPeriod
        '
        Me.fraPeriod.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriod.Controls.Add(Me.cmdPeriod)
        Me.fraPeriod.Controls.Add(Me.cmdClear)
        Me.fraPeriod.Controls.Add(Me.mskDateStart)
        Me.fraPeriod.Controls.Add(Me.mskDateStop)
        Me.fraPeriod.Controls.Add(Me.lblStop)
        Me.fraPeriod.Controls.Add(Me.lblStart)
        Me.fraPeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriod.Location = New System.Drawing.Point(232, 40)
        Me.fraPeriod.Name = "fraPeriod"
        Me.fraPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPeriod.Size = New System.Drawing.Size(203, 84)
        Me.fraPeriod.TabIndex = 8
        Me.fraPeriod.TabStop = False
        Me.fraPeriod.Text = "Blocking period"
        '
        'cmdPeriod
        '
        Me.cmdPeriod.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPeriod.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPeriod.Image = CType(resources.GetObject("cmdPeriod.Image"), System.Drawing.Image)
        Me.cmdPeriod.Location = New System.Drawing.Point(8, 18)
        Me.cmdPeriod.Name = "cmdPeriod"
        Me.cmdPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPeriod.Size = New System.Drawing.Size(26, 26)
        Me.cmdPeriod.TabIndex = 13
        Me.cmdPeriod.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdPeriod.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Image = CType(resources.GetObject("cmdClear.Image"), System.Drawing.Image)
        Me.cmdClear.Location = New System.Drawing.Point(8, 52)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(25, 25)
        Me.cmdClear.TabIndex = 14
        Me.cmdClear.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'mskDateStart
        '
        Me.mskDateStart.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateStart.BorderStyle = CType(1, Short)
        Me.mskDateStart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDateStart.FontBold = False
        Me.mskDateStart.FontSize = CType(10.0!, Short)
        Me.mskDateStart.GEnabled = True
        Me.mskDateStart.Location = New System.Drawing.Point(91, 20)
        Me.mskDateStart.Mask = "##/##/####"
        Me.mskDateStart.MaxLength = CType(0, Short)
        Me.mskDateStart.Name = "mskDateStart"
        Me.mskDateStart.PasswordChar = Nothing
        Me.mskDateStart.PromptInclude = True
        Me.mskDateStart.Size = New System.Drawing.Size(101, 23)
        Me.mskDateStart.TabIndex = 10
        Me.mskDateStart.UpperLower = True
        '
        'mskDateStop
        '
        Me.mskDateStop.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateStop.BorderStyle = CType(1, Short)
        Me.mskDateStop.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDateStop.FontBold = False
        Me.mskDateStop.FontSize = CType(10.0!, Short)
        Me.mskDateStop.GEnabled = True
        Me.mskDateStop.Location = New System.Drawing.Point(92, 53)
        Me.mskDateStop.Mask = "##/##/####"
        Me.mskDateStop.MaxLength = CType(0, Short)
        Me.mskDateStop.Name = "mskDateStop"
        Me.mskDateStop.PasswordChar = Nothing
        Me.mskDateStop.PromptInclude = True
        Me.mskDateStop.Size = New System.Drawing.Size(101, 23)
        Me.mskDateStop.TabIndex = 12
        Me.mskDateStop.UpperLower = True
        '
        'lblStop
        '
        Me.lblStop.AutoSize = True
        Me.lblStop.BackColor = System.Drawing.SystemColors.Control
        Me.lblStop.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStop.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStop.Location = New System.Drawing.Point(40, 56)
        Me.lblStop.Name = "lblStop"
        Me.lblStop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStop.Size = New System.Drawing.Size(43, 16)
        Me.lblStop.TabIndex = 11
        Me.lblStop.Text = "Stop :"
        '
        'lblStart
        '
        Me.lblStart.AutoSize = True
        Me.lblStart.BackColor = System.Drawing.SystemColors.Control
        Me.lblStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStart.Location = New System.Drawing.Point(40, 23)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStart.Size = New System.Drawing.Size(45, 16)
        Me.lblStart.TabIndex = 9
        Me.lblStart.Text = "Start :"
        '
        'mskSerialNum
        '
        Me.mskSerialNum.BackColor = System.Drawing.SystemColors.Window
        Me.mskSerialNum.BorderStyle = CType(1, Short)
        Me.mskSerialNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSerialNum.FontBold = False
        Me.mskSerialNum.FontSize = CType(10.0!, Short)
        Me.mskSerialNum.GEnabled = True
        Me.mskSerialNum.Location = New System.Drawing.Point(200, 8)
        Me.mskSerialNum.Mask = "99999999999999999999"
        Me.mskSerialNum.MaxLength = CType(20, Short)
        Me.mskSerialNum.Name = "mskSerialNum"
        Me.mskSerialNum.PasswordChar = Nothing
        Me.mskSerialNum.PromptInclude = False
        Me.mskSerialNum.Size = New System.Drawing.Size(199, 23)
        Me.mskSerialNum.TabIndex = 2
        Me.mskSerialNum.UpperLower = True
        '
        'mskChid
        '
        Me.mskChid.BackColor = System.Drawing.SystemColors.Window
        Me.mskChid.BorderStyle = CType(1, Short)
        Me.mskChid.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskChid.FontBold = False
        Me.mskChid.FontSize = CType(10.0!, Short)
        Me.mskChid.GEnabled = True
        Me.mskChid.Location = New System.Drawing.Point(152, 8)
        Me.mskChid.Mask = "99"
        Me.mskChid.MaxLength = CType(2, Short)
        Me.mskChid.Name = "mskChid"
        Me.mskChid.PasswordChar = Nothing
        Me.mskChid.PromptInclude = False
        Me.mskChid.Size = New System.Drawing.Size(33, 23)
        Me.mskChid.TabIndex = 1
        Me.mskChid.UpperLower = True
        '
        'mskLuhnKey
        '
        Me.mskLuhnKey.BackColor = System.Drawing.SystemColors.Window
        Me.mskLuhnKey.BorderStyle = CType(1, Short)
        Me.mskLuhnKey.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskLuhnKey.FontBold = False
        Me.mskLuhnKey.FontSize = CType(10.0!, Short)
        Me.mskLuhnKey.GEnabled = True
        Me.mskLuhnKey.Location = New System.Drawing.Point(416, 8)
        Me.mskLuhnKey.Mask = "9"
        Me.mskLuhnKey.MaxLength = CType(1, Short)
        Me.mskLuhnKey.Name = "mskLuhnKey"
        Me.mskLuhnKey.PasswordChar = Nothing
        Me.mskLuhnKey.PromptInclude = False
        Me.mskLuhnKey.Size = New System.Drawing.Size(18, 23)
        Me.mskLuhnKey.TabIndex = 3
        Me.mskLuhnKey.UpperLower = True
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line2.Location = New System.Drawing.Point(404, 20)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(10, 1)
        Me.Line2.TabIndex = 19
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line1.Location = New System.Drawing.Point(187, 20)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(10, 1)
        Me.Line1.TabIndex = 20
        '
        'lblSerialNum
        '
        Me.lblSerialNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblSerialNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerialNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerialNum.Location = New System.Drawing.Point(16, 8)
        Me.lblSerialNum.Name = "lblSerialNum"
        Me.lblSerialNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerialNum.Size = New System.Drawing.Size(129, 16)
        Me.lblSerialNum.TabIndex = 0
        Me.lblSerialNum.Text = "KC S/N :"
        '
        'frmBlockKC
        '
        Me.AcceptButton = Me.cmdOK
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(441, 241)
        Me.Controls.Add(Me.fraBlock)
        Me.Controls.Add(Me.fraMsg)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.fraPeriod)
        Me.Controls.Add(Me.mskSerialNum)
        Me.Controls.Add(Me.mskChid)
        Me.Controls.Add(Me.mskLuhnKey)
        Me.Controls.Add(Me.Line2)
        Me.Controls.Add(Me.Line1)
        Me.Controls.Add(Me.lblSerialNum)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBlockKC"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmBlockKC"
        Me.fraBlock.ResumeLayout(False)
        CType(Me.TVPermissions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraMsg.ResumeLayout(False)
        Me.fraPeriod.ResumeLayout(False)
        Me.fraPeriod.PerformLayout()
        CType(Me.mskDateStart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDateStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSerialNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskChid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskLuhnKey, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optBlock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

	End Sub
End Class
