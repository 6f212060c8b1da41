Partial Friend Class frmRentArticle
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cboPostPone As System.Windows.Forms.ComboBox
	Public WithEvents cmdStock As System.Windows.Forms.Button
	Public WithEvents cmdNext As System.Windows.Forms.Button
	Public WithEvents GcmbDuration As GXECombo.GECombo
	Public WithEvents GnumDuration As GXNumeric.GNumeric
	Public WithEvents GmskEndDate As GXMask.GMask
	Public WithEvents GmskEndTime As GXMask.GMask
	Public WithEvents GnumPrice As GXNumeric.GNumeric
	Public WithEvents lblPriceValue As System.Windows.Forms.Label
	Public WithEvents lblPrice As System.Windows.Forms.Label
	Public WithEvents lblEnd As System.Windows.Forms.Label
	Public WithEvents lblDuration As System.Windows.Forms.Label
	Public WithEvents fraEnd As System.Windows.Forms.GroupBox
	Public WithEvents picArticle As System.Windows.Forms.PictureBox
	Public WithEvents chkRentTomorrow As System.Windows.Forms.CheckBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents GcmbArticle As GXCombo.GCombo
	Public WithEvents lblStartDate As System.Windows.Forms.Label
	Public WithEvents lblStartTime As System.Windows.Forms.Label
	Public WithEvents lblStart As System.Windows.Forms.Label
	Public WithEvents lblArticle As System.Windows.Forms.Label
    Friend WithEvents sbDateEnd As System.Windows.Forms.VScrollBar
    Friend WithEvents sbDuration As System.Windows.Forms.VScrollBar

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRentArticle))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cboPostPone = New System.Windows.Forms.ComboBox()
        Me.cmdStock = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.fraEnd = New System.Windows.Forms.GroupBox()
        Me.sbDuration = New System.Windows.Forms.VScrollBar()
        Me.sbDateEnd = New System.Windows.Forms.VScrollBar()
        Me.GcmbDuration = New GXECombo.GECombo()
        Me.GnumDuration = New GXNumeric.GNumeric()
        Me.GmskEndDate = New GXMask.GMask()
        Me.GmskEndTime = New GXMask.GMask()
        Me.GnumPrice = New GXNumeric.GNumeric()
        Me.lblPriceValue = New System.Windows.Forms.Label()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.lblDuration = New System.Windows.Forms.Label()
        Me.picArticle = New System.Windows.Forms.PictureBox()
        Me.chkRentTomorrow = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.GcmbArticle = New GXCombo.GCombo()
        Me.lblStartDate = New System.Windows.Forms.Label()
        Me.lblStartTime = New System.Windows.Forms.Label()
        Me.lblStart = New System.Windows.Forms.Label()
        Me.lblArticle = New System.Windows.Forms.Label()
        Me.fraEnd.SuspendLayout()
        CType(Me.GcmbDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GnumDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GmskEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GmskEndTime, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GnumPrice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbArticle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboPostPone
        '
        Me.cboPostPone.BackColor = System.Drawing.SystemColors.Window
        Me.cboPostPone.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboPostPone.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboPostPone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboPostPone.Location = New System.Drawing.Point(200, 88)
        Me.cboPostPone.Name = "cboPostPone"
        Me.cboPostPone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboPostPone.Size = New System.Drawing.Size(213, 24)
        Me.cboPostPone.TabIndex = 4
        Me.cboPostPone.Text = "Combo1"
        Me.cboPostPone.Visible = False
        '
        'cmdStock
        '
        Me.cmdStock.BackColor = System.Drawing.SystemColors.Control
        Me.cmdStock.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdStock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdStock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdStock.Location = New System.Drawing.Point(224, 312)
        Me.cmdStock.Name = "cmdStock"
        Me.cmdStock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdStock.Size = New System.Drawing.Size(81, 33)
        Me.cmdStock.TabIndex = 22
        Me.cmdStock.Text = "Stock"
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(128, 312)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(81, 33)
        Me.cmdNext.TabIndex = 21
        Me.cmdNext.Text = "cmdNext"
        '
        'fraEnd
        '
        Me.fraEnd.BackColor = System.Drawing.SystemColors.Control
        Me.fraEnd.Controls.Add(Me.sbDuration)
        Me.fraEnd.Controls.Add(Me.sbDateEnd)
        Me.fraEnd.Controls.Add(Me.GcmbDuration)
        Me.fraEnd.Controls.Add(Me.GnumDuration)
        Me.fraEnd.Controls.Add(Me.GmskEndDate)
        Me.fraEnd.Controls.Add(Me.GmskEndTime)
        Me.fraEnd.Controls.Add(Me.GnumPrice)
        Me.fraEnd.Controls.Add(Me.lblPriceValue)
        Me.fraEnd.Controls.Add(Me.lblPrice)
        Me.fraEnd.Controls.Add(Me.lblEnd)
        Me.fraEnd.Controls.Add(Me.lblDuration)
        Me.fraEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEnd.Location = New System.Drawing.Point(18, 153)
        Me.fraEnd.Name = "fraEnd"
        Me.fraEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraEnd.Size = New System.Drawing.Size(395, 144)
        Me.fraEnd.TabIndex = 8
        Me.fraEnd.TabStop = False
        Me.fraEnd.Text = "fraEnd"
        '
        'sbDuration
        '
        Me.sbDuration.Location = New System.Drawing.Point(198, 67)
        Me.sbDuration.Maximum = 9999
        Me.sbDuration.Minimum = -9999
        Me.sbDuration.Name = "sbDuration"
        Me.sbDuration.Size = New System.Drawing.Size(16, 23)
        Me.sbDuration.TabIndex = 21
        '
        'sbDateEnd
        '
        Me.sbDateEnd.Location = New System.Drawing.Point(243, 28)
        Me.sbDateEnd.Maximum = 9999
        Me.sbDateEnd.Minimum = -9999
        Me.sbDateEnd.Name = "sbDateEnd"
        Me.sbDateEnd.Size = New System.Drawing.Size(16, 23)
        Me.sbDateEnd.TabIndex = 20
        '
        'GcmbDuration
        '
        Me.GcmbDuration.BoundText = ""
        Me.GcmbDuration.DatabaseName = Nothing
        Me.GcmbDuration.Domain = "0"
        Me.GcmbDuration.EmptyAllowed = False
        Me.GcmbDuration.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GcmbDuration.FontSize = 10
        Me.GcmbDuration.GEnabled = True
        Me.GcmbDuration.Language = Nothing
        Me.GcmbDuration.Location = New System.Drawing.Point(240, 67)
        Me.GcmbDuration.Name = "GcmbDuration"
        Me.GcmbDuration.Size = New System.Drawing.Size(89, 23)
        Me.GcmbDuration.TabIndex = 16
        '
        'GnumDuration
        '
        Me.GnumDuration.BackColor = System.Drawing.SystemColors.Window
        Me.GnumDuration.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GnumDuration.FontSize = CType(10, Short)
        Me.GnumDuration.GAllowEmpty = False
        Me.GnumDuration.GEnabled = True
        Me.GnumDuration.Location = New System.Drawing.Point(143, 67)
        Me.GnumDuration.Name = "GnumDuration"
        Me.GnumDuration.Negative = False
        Me.GnumDuration.Size = New System.Drawing.Size(52, 23)
        Me.GnumDuration.TabIndex = 14
        Me.GnumDuration.ViewFormat = "0.0"
        '
        'GmskEndDate
        '
        Me.GmskEndDate.BackColor = System.Drawing.SystemColors.Window
        Me.GmskEndDate.BorderStyle = CType(1, Short)
        Me.GmskEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GmskEndDate.FontSize = CType(10, Short)
        Me.GmskEndDate.GEnabled = True
        Me.GmskEndDate.Location = New System.Drawing.Point(143, 29)
        Me.GmskEndDate.Mask = "##/##/####"
        Me.GmskEndDate.MaxLength = CType(0, Short)
        Me.GmskEndDate.Name = "GmskEndDate"
        Me.GmskEndDate.PasswordChar = ""
        Me.GmskEndDate.PromptInclude = True
        Me.GmskEndDate.Size = New System.Drawing.Size(97, 23)
        Me.GmskEndDate.TabIndex = 10
        Me.GmskEndDate.UpperLower = True
        '
        'GmskEndTime
        '
        Me.GmskEndTime.BackColor = System.Drawing.SystemColors.Window
        Me.GmskEndTime.BorderStyle = CType(1, Short)
        Me.GmskEndTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GmskEndTime.FontSize = CType(10, Short)
        Me.GmskEndTime.GEnabled = True
        Me.GmskEndTime.Location = New System.Drawing.Point(270, 28)
        Me.GmskEndTime.Mask = "##:##"
        Me.GmskEndTime.MaxLength = CType(0, Short)
        Me.GmskEndTime.Name = "GmskEndTime"
        Me.GmskEndTime.PasswordChar = ""
        Me.GmskEndTime.PromptInclude = True
        Me.GmskEndTime.Size = New System.Drawing.Size(60, 23)
        Me.GmskEndTime.TabIndex = 12
        Me.GmskEndTime.UpperLower = True
        '
        'GnumPrice
        '
        Me.GnumPrice.BackColor = System.Drawing.SystemColors.Window
        Me.GnumPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GnumPrice.FontSize = CType(10, Short)
        Me.GnumPrice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GnumPrice.GAllowEmpty = False
        Me.GnumPrice.GEnabled = True
        Me.GnumPrice.Location = New System.Drawing.Point(142, 104)
        Me.GnumPrice.Name = "GnumPrice"
        Me.GnumPrice.Negative = False
        Me.GnumPrice.Size = New System.Drawing.Size(186, 23)
        Me.GnumPrice.TabIndex = 18
        Me.GnumPrice.ViewFormat = ""
        '
        'lblPriceValue
        '
        Me.lblPriceValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblPriceValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPriceValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblPriceValue.Location = New System.Drawing.Point(143, 107)
        Me.lblPriceValue.Name = "lblPriceValue"
        Me.lblPriceValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPriceValue.Size = New System.Drawing.Size(102, 23)
        Me.lblPriceValue.TabIndex = 19
        Me.lblPriceValue.Text = "lblPriceValue"
        '
        'lblPrice
        '
        Me.lblPrice.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrice.Location = New System.Drawing.Point(34, 106)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrice.Size = New System.Drawing.Size(102, 23)
        Me.lblPrice.TabIndex = 17
        Me.lblPrice.Text = "lblPrice :"
        '
        'lblEnd
        '
        Me.lblEnd.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnd.Location = New System.Drawing.Point(35, 33)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEnd.Size = New System.Drawing.Size(102, 24)
        Me.lblEnd.TabIndex = 9
        Me.lblEnd.Text = "lblEnd :"
        '
        'lblDuration
        '
        Me.lblDuration.BackColor = System.Drawing.SystemColors.Control
        Me.lblDuration.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDuration.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDuration.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDuration.Location = New System.Drawing.Point(34, 69)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDuration.Size = New System.Drawing.Size(102, 23)
        Me.lblDuration.TabIndex = 13
        Me.lblDuration.Text = "lblDuration :"
        '
        'picArticle
        '
        Me.picArticle.BackColor = System.Drawing.SystemColors.Control
        Me.picArticle.Cursor = System.Windows.Forms.Cursors.Default
        Me.picArticle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picArticle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picArticle.Image = CType(resources.GetObject("picArticle.Image"), System.Drawing.Image)
        Me.picArticle.Location = New System.Drawing.Point(380, 38)
        Me.picArticle.Name = "picArticle"
        Me.picArticle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picArticle.Size = New System.Drawing.Size(32, 32)
        Me.picArticle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picArticle.TabIndex = 2
        Me.picArticle.TabStop = False
        '
        'chkRentTomorrow
        '
        Me.chkRentTomorrow.BackColor = System.Drawing.SystemColors.Control
        Me.chkRentTomorrow.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRentTomorrow.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRentTomorrow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRentTomorrow.Location = New System.Drawing.Point(24, 88)
        Me.chkRentTomorrow.Name = "chkRentTomorrow"
        Me.chkRentTomorrow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRentTomorrow.Size = New System.Drawing.Size(166, 24)
        Me.chkRentTomorrow.TabIndex = 3
        Me.chkRentTomorrow.Text = "chkRentTomorrow"
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(24, 312)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(86, 33)
        Me.cmdOK.TabIndex = 20
        Me.cmdOK.Text = "cmdOK"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(320, 312)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
        Me.cmdCancel.TabIndex = 23
        Me.cmdCancel.Text = "cmdCancel"
        '
        'GcmbArticle
        '
        Me.GcmbArticle.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbArticle.BoundColumn = Nothing
        Me.GcmbArticle.BoundText = ""
        Me.GcmbArticle.DSN = Nothing
        Me.GcmbArticle.FontSize = CType(10, Short)
        Me.GcmbArticle.GEnabled = True
        Me.GcmbArticle.ListField = Nothing
        Me.GcmbArticle.Location = New System.Drawing.Point(24, 43)
        Me.GcmbArticle.Mask = Nothing
        Me.GcmbArticle.MaxLength = CType(4, Short)
        Me.GcmbArticle.Name = "GcmbArticle"
        Me.GcmbArticle.Size = New System.Drawing.Size(341, 28)
        Me.GcmbArticle.SQL = Nothing
        Me.GcmbArticle.TabIndex = 1
        Me.GcmbArticle.Tabul = True
        Me.GcmbArticle.TextProportion = 0.16R
        Me.GcmbArticle.UpperLower = False
        Me.GcmbArticle.VisibleText = True
        '
        'lblStartDate
        '
        Me.lblStartDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartDate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStartDate.Location = New System.Drawing.Point(165, 120)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartDate.Size = New System.Drawing.Size(107, 21)
        Me.lblStartDate.TabIndex = 6
        Me.lblStartDate.Text = "lblStartDate"
        '
        'lblStartTime
        '
        Me.lblStartTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblStartTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStartTime.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartTime.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStartTime.Location = New System.Drawing.Point(296, 120)
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStartTime.Size = New System.Drawing.Size(85, 21)
        Me.lblStartTime.TabIndex = 7
        Me.lblStartTime.Text = "lblStartTime"
        '
        'lblStart
        '
        Me.lblStart.BackColor = System.Drawing.SystemColors.Control
        Me.lblStart.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStart.Location = New System.Drawing.Point(24, 120)
        Me.lblStart.Name = "lblStart"
        Me.lblStart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStart.Size = New System.Drawing.Size(112, 24)
        Me.lblStart.TabIndex = 5
        Me.lblStart.Text = "lblStart"
        '
        'lblArticle
        '
        Me.lblArticle.BackColor = System.Drawing.SystemColors.Control
        Me.lblArticle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArticle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArticle.Location = New System.Drawing.Point(25, 16)
        Me.lblArticle.Name = "lblArticle"
        Me.lblArticle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArticle.Size = New System.Drawing.Size(331, 24)
        Me.lblArticle.TabIndex = 0
        Me.lblArticle.Text = "lblArticle :"
        '
        'frmRentArticle
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(436, 357)
        Me.Controls.Add(Me.cboPostPone)
        Me.Controls.Add(Me.cmdStock)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.fraEnd)
        Me.Controls.Add(Me.picArticle)
        Me.Controls.Add(Me.chkRentTomorrow)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.GcmbArticle)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.lblStartTime)
        Me.Controls.Add(Me.lblStart)
        Me.Controls.Add(Me.lblArticle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(284, 281)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRentArticle"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRentArticle"
        Me.fraEnd.ResumeLayout(False)
        CType(Me.GcmbDuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GnumDuration, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GmskEndDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GmskEndTime, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GnumPrice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbArticle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
