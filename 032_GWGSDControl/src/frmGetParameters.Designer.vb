<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetParameters
#Region "Windows Form Designer generated code "
	Private components As System.ComponentModel.IContainer
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetParameters))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraPeriod = New System.Windows.Forms.GroupBox()
        Me.cmdClear = New System.Windows.Forms.Button()
        Me.cmdPeriod = New System.Windows.Forms.Button()
        Me.mskDateDeb = New GXMask.GMask()
        Me.mskDateEnd = New GXMask.GMask()
        Me.lblDeb = New System.Windows.Forms.Label()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.mskSerialNum = New GXMask.GMask()
        Me.mskChid = New GXMask.GMask()
        Me.mskNumCtrl = New GXMask.GMask()
        Me.mskCashdeskNum = New GXMask.GMask()
        Me.lblCashdeskNum = New System.Windows.Forms.Label()
        Me.lblNumCtrl = New System.Windows.Forms.Label()
        Me.lblSerialNum = New System.Windows.Forms.Label()
        Me.lblSeparator = New System.Windows.Forms.Label()
        Me.fraPeriod.SuspendLayout()
        CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskSerialNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskChid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskNumCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCashdeskNum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraPeriod
        '
        Me.fraPeriod.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriod.Controls.Add(Me.cmdClear)
        Me.fraPeriod.Controls.Add(Me.cmdPeriod)
        Me.fraPeriod.Controls.Add(Me.mskDateDeb)
        Me.fraPeriod.Controls.Add(Me.mskDateEnd)
        Me.fraPeriod.Controls.Add(Me.lblDeb)
        Me.fraPeriod.Controls.Add(Me.lblEnd)
        Me.fraPeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPeriod.Location = New System.Drawing.Point(9, 77)
        Me.fraPeriod.Name = "fraPeriod"
        Me.fraPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPeriod.Size = New System.Drawing.Size(430, 60)
        Me.fraPeriod.TabIndex = 8
        Me.fraPeriod.TabStop = False
        Me.fraPeriod.Text = "Période de consultation"
        '
        'cmdClear
        '
        Me.cmdClear.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClear.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClear.Image = CType(resources.GetObject("cmdClear.Image"), System.Drawing.Image)
        Me.cmdClear.Location = New System.Drawing.Point(8, 24)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClear.Size = New System.Drawing.Size(25, 25)
        Me.cmdClear.TabIndex = 16
        Me.cmdClear.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdPeriod
        '
        Me.cmdPeriod.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPeriod.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPeriod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPeriod.Image = CType(resources.GetObject("cmdPeriod.Image"), System.Drawing.Image)
        Me.cmdPeriod.Location = New System.Drawing.Point(40, 24)
        Me.cmdPeriod.Name = "cmdPeriod"
        Me.cmdPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPeriod.Size = New System.Drawing.Size(26, 26)
        Me.cmdPeriod.TabIndex = 9
        Me.cmdPeriod.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdPeriod.UseVisualStyleBackColor = True
        '
        'mskDateDeb
        '
        Me.mskDateDeb.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateDeb.BorderStyle = 1
        Me.mskDateDeb.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDateDeb.FontBold = False
        Me.mskDateDeb.FontSize = 10
        Me.mskDateDeb.GEnabled = True
        Me.mskDateDeb.Location = New System.Drawing.Point(131, 23)
        Me.mskDateDeb.Mask = "##/##/####"
        Me.mskDateDeb.MaxLength = 0
        Me.mskDateDeb.Name = "mskDateDeb"
        Me.mskDateDeb.PasswordChar = Nothing
        Me.mskDateDeb.PromptInclude = True
        Me.mskDateDeb.Size = New System.Drawing.Size(109, 23)
        Me.mskDateDeb.TabIndex = 11
        Me.mskDateDeb.UpperLower = True
        '
        'mskDateEnd
        '
        Me.mskDateEnd.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateEnd.BorderStyle = 1
        Me.mskDateEnd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDateEnd.FontBold = False
        Me.mskDateEnd.FontSize = 10
        Me.mskDateEnd.GEnabled = True
        Me.mskDateEnd.Location = New System.Drawing.Point(292, 22)
        Me.mskDateEnd.Mask = "##/##/####"
        Me.mskDateEnd.MaxLength = 0
        Me.mskDateEnd.Name = "mskDateEnd"
        Me.mskDateEnd.PasswordChar = Nothing
        Me.mskDateEnd.PromptInclude = True
        Me.mskDateEnd.Size = New System.Drawing.Size(109, 23)
        Me.mskDateEnd.TabIndex = 13
        Me.mskDateEnd.UpperLower = True
        '
        'lblDeb
        '
        Me.lblDeb.BackColor = System.Drawing.SystemColors.Control
        Me.lblDeb.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDeb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeb.Location = New System.Drawing.Point(77, 26)
        Me.lblDeb.Name = "lblDeb"
        Me.lblDeb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDeb.Size = New System.Drawing.Size(47, 17)
        Me.lblDeb.TabIndex = 10
        Me.lblDeb.Text = "Début :"
        '
        'lblEnd
        '
        Me.lblEnd.AutoSize = True
        Me.lblEnd.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnd.Location = New System.Drawing.Point(251, 26)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEnd.Size = New System.Drawing.Size(34, 16)
        Me.lblEnd.TabIndex = 12
        Me.lblEnd.Text = "Fin :"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(273, 152)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 14
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(359, 152)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'mskSerialNum
        '
        Me.mskSerialNum.BackColor = System.Drawing.SystemColors.Window
        Me.mskSerialNum.BorderStyle = 1
        Me.mskSerialNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskSerialNum.FontBold = False
        Me.mskSerialNum.FontSize = 10
        Me.mskSerialNum.GEnabled = True
        Me.mskSerialNum.Location = New System.Drawing.Point(202, 10)
        Me.mskSerialNum.Mask = "99999999999999999999"
        Me.mskSerialNum.MaxLength = 20
        Me.mskSerialNum.Name = "mskSerialNum"
        Me.mskSerialNum.PasswordChar = Nothing
        Me.mskSerialNum.PromptInclude = False
        Me.mskSerialNum.Size = New System.Drawing.Size(238, 23)
        Me.mskSerialNum.TabIndex = 3
        Me.mskSerialNum.UpperLower = True
        '
        'mskChid
        '
        Me.mskChid.BackColor = System.Drawing.SystemColors.Window
        Me.mskChid.BorderStyle = 1
        Me.mskChid.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskChid.FontBold = False
        Me.mskChid.FontSize = 10
        Me.mskChid.GEnabled = True
        Me.mskChid.Location = New System.Drawing.Point(151, 10)
        Me.mskChid.Mask = "99"
        Me.mskChid.MaxLength = 2
        Me.mskChid.Name = "mskChid"
        Me.mskChid.PasswordChar = Nothing
        Me.mskChid.PromptInclude = False
        Me.mskChid.Size = New System.Drawing.Size(34, 23)
        Me.mskChid.TabIndex = 1
        Me.mskChid.UpperLower = True
        '
        'mskNumCtrl
        '
        Me.mskNumCtrl.BackColor = System.Drawing.SystemColors.Window
        Me.mskNumCtrl.BorderStyle = 1
        Me.mskNumCtrl.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumCtrl.FontBold = False
        Me.mskNumCtrl.FontSize = 10
        Me.mskNumCtrl.GEnabled = True
        Me.mskNumCtrl.Location = New System.Drawing.Point(150, 43)
        Me.mskNumCtrl.Mask = "999999"
        Me.mskNumCtrl.MaxLength = 6
        Me.mskNumCtrl.Name = "mskNumCtrl"
        Me.mskNumCtrl.PasswordChar = Nothing
        Me.mskNumCtrl.PromptInclude = False
        Me.mskNumCtrl.Size = New System.Drawing.Size(108, 23)
        Me.mskNumCtrl.TabIndex = 5
        Me.mskNumCtrl.UpperLower = True
        '
        'mskCashdeskNum
        '
        Me.mskCashdeskNum.BackColor = System.Drawing.SystemColors.Window
        Me.mskCashdeskNum.BorderStyle = 1
        Me.mskCashdeskNum.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCashdeskNum.FontBold = False
        Me.mskCashdeskNum.FontSize = 10
        Me.mskCashdeskNum.GEnabled = True
        Me.mskCashdeskNum.Location = New System.Drawing.Point(403, 43)
        Me.mskCashdeskNum.Mask = "99"
        Me.mskCashdeskNum.MaxLength = 2
        Me.mskCashdeskNum.Name = "mskCashdeskNum"
        Me.mskCashdeskNum.PasswordChar = Nothing
        Me.mskCashdeskNum.PromptInclude = False
        Me.mskCashdeskNum.Size = New System.Drawing.Size(36, 23)
        Me.mskCashdeskNum.TabIndex = 7
        Me.mskCashdeskNum.UpperLower = True
        '
        'lblCashdeskNum
        '
        Me.lblCashdeskNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblCashdeskNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCashdeskNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCashdeskNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCashdeskNum.Location = New System.Drawing.Point(297, 46)
        Me.lblCashdeskNum.Name = "lblCashdeskNum"
        Me.lblCashdeskNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCashdeskNum.Size = New System.Drawing.Size(97, 16)
        Me.lblCashdeskNum.TabIndex = 6
        Me.lblCashdeskNum.Text = "N° de caisse :"
        '
        'lblNumCtrl
        '
        Me.lblNumCtrl.AutoSize = True
        Me.lblNumCtrl.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumCtrl.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumCtrl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumCtrl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumCtrl.Location = New System.Drawing.Point(8, 46)
        Me.lblNumCtrl.Name = "lblNumCtrl"
        Me.lblNumCtrl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumCtrl.Size = New System.Drawing.Size(99, 16)
        Me.lblNumCtrl.TabIndex = 4
        Me.lblNumCtrl.Text = "N° de contrôle :"
        '
        'lblSerialNum
        '
        Me.lblSerialNum.AutoSize = True
        Me.lblSerialNum.BackColor = System.Drawing.SystemColors.Control
        Me.lblSerialNum.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerialNum.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNum.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerialNum.Location = New System.Drawing.Point(8, 14)
        Me.lblSerialNum.Name = "lblSerialNum"
        Me.lblSerialNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerialNum.Size = New System.Drawing.Size(138, 16)
        Me.lblSerialNum.TabIndex = 0
        Me.lblSerialNum.Text = "N° de série du badge :"
        '
        'lblSeparator
        '
        Me.lblSeparator.AutoSize = True
        Me.lblSeparator.BackColor = System.Drawing.SystemColors.Control
        Me.lblSeparator.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSeparator.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeparator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeparator.Location = New System.Drawing.Point(190, 14)
        Me.lblSeparator.Name = "lblSeparator"
        Me.lblSeparator.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSeparator.Size = New System.Drawing.Size(14, 16)
        Me.lblSeparator.TabIndex = 2
        Me.lblSeparator.Text = "-"
        '
        'frmGetParameters
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(450, 187)
        Me.Controls.Add(Me.fraPeriod)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.mskSerialNum)
        Me.Controls.Add(Me.mskChid)
        Me.Controls.Add(Me.mskNumCtrl)
        Me.Controls.Add(Me.mskCashdeskNum)
        Me.Controls.Add(Me.lblCashdeskNum)
        Me.Controls.Add(Me.lblNumCtrl)
        Me.Controls.Add(Me.lblSerialNum)
        Me.Controls.Add(Me.lblSeparator)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGetParameters"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Paramètres"
        Me.fraPeriod.ResumeLayout(False)
        Me.fraPeriod.PerformLayout()
        CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskSerialNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskChid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskNumCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCashdeskNum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdClear As System.Windows.Forms.Button
    Public WithEvents cmdPeriod As System.Windows.Forms.Button
    Public WithEvents mskDateDeb As GXMask.GMask
    Public WithEvents mskDateEnd As GXMask.GMask
    Public WithEvents lblDeb As System.Windows.Forms.Label
    Public WithEvents lblEnd As System.Windows.Forms.Label
    Public WithEvents fraPeriod As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents mskSerialNum As GXMask.GMask
    Public WithEvents mskChid As GXMask.GMask
    Public WithEvents mskNumCtrl As GXMask.GMask
    Public WithEvents mskCashdeskNum As GXMask.GMask
    Public WithEvents lblCashdeskNum As System.Windows.Forms.Label
    Public WithEvents lblNumCtrl As System.Windows.Forms.Label
    Public WithEvents lblSerialNum As System.Windows.Forms.Label
    Public WithEvents lblSeparator As System.Windows.Forms.Label
#End Region
End Class
