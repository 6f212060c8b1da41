<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewInvoice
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
	Public WithEvents chkDiscount As System.Windows.Forms.CheckBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents mskDateDeb As GXMask.GMask
	Public WithEvents mskDateEnd As GXMask.GMask
	Public WithEvents lblEnd As System.Windows.Forms.Label
	Public WithEvents lblDeb As System.Windows.Forms.Label
	Public WithEvents fraPeriod As System.Windows.Forms.GroupBox
	Public WithEvents optLastDate As System.Windows.Forms.RadioButton
	Public WithEvents optFixedDate As System.Windows.Forms.RadioButton
	Public WithEvents mskInv As GXMask.GMask
	Public WithEvents fraInvoiceDate As System.Windows.Forms.GroupBox
	Public WithEvents _SSTab_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents _cmdSelect_0 As System.Windows.Forms.Button
	Public WithEvents _SSTab_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents _cmdSelect_1 As System.Windows.Forms.Button
	Public WithEvents _SSTab_TabPage2 As System.Windows.Forms.TabPage
	Public WithEvents SSTab As System.Windows.Forms.TabControl
	Public WithEvents cmdSelect As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewInvoice))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkDiscount = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SSTab = New System.Windows.Forms.TabControl()
        Me._SSTab_TabPage0 = New System.Windows.Forms.TabPage()
        Me.fraPeriod = New System.Windows.Forms.GroupBox()
        Me.mskDateDeb = New GXMask.GMask()
        Me.mskDateEnd = New GXMask.GMask()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.lblDeb = New System.Windows.Forms.Label()
        Me.fraInvoiceDate = New System.Windows.Forms.GroupBox()
        Me.optLastDate = New System.Windows.Forms.RadioButton()
        Me.optFixedDate = New System.Windows.Forms.RadioButton()
        Me.mskInv = New GXMask.GMask()
        Me._SSTab_TabPage1 = New System.Windows.Forms.TabPage()
        Me.lstGroups = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me._cmdSelect_0 = New System.Windows.Forms.Button()
        Me._SSTab_TabPage2 = New System.Windows.Forms.TabPage()
        Me.lstVouchers = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me._cmdSelect_1 = New System.Windows.Forms.Button()
        Me.cmdSelect = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.SSTab.SuspendLayout()
        Me._SSTab_TabPage0.SuspendLayout()
        Me.fraPeriod.SuspendLayout()
        CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraInvoiceDate.SuspendLayout()
        CType(Me.mskInv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab_TabPage1.SuspendLayout()
        CType(Me.lstGroups, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab_TabPage2.SuspendLayout()
        CType(Me.lstVouchers, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmdSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkDiscount
        '
        Me.chkDiscount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkDiscount.BackColor = System.Drawing.SystemColors.Control
        Me.chkDiscount.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDiscount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDiscount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDiscount.Location = New System.Drawing.Point(14, 237)
        Me.chkDiscount.Name = "chkDiscount"
        Me.chkDiscount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDiscount.Size = New System.Drawing.Size(248, 21)
        Me.chkDiscount.TabIndex = 13
        Me.chkDiscount.Text = "chkDiscount"
        Me.chkDiscount.UseVisualStyleBackColor = False
        Me.chkDiscount.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(349, 264)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Annuler"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(263, 264)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'SSTab
        '
        Me.SSTab.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab.Controls.Add(Me._SSTab_TabPage0)
        Me.SSTab.Controls.Add(Me._SSTab_TabPage1)
        Me.SSTab.Controls.Add(Me._SSTab_TabPage2)
        Me.SSTab.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab.Location = New System.Drawing.Point(7, 4)
        Me.SSTab.Name = "SSTab"
        Me.SSTab.SelectedIndex = 0
        Me.SSTab.Size = New System.Drawing.Size(426, 232)
        Me.SSTab.TabIndex = 2
        '
        '_SSTab_TabPage0
        '
        Me._SSTab_TabPage0.Controls.Add(Me.fraPeriod)
        Me._SSTab_TabPage0.Controls.Add(Me.fraInvoiceDate)
        Me._SSTab_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_TabPage0.Name = "_SSTab_TabPage0"
        Me._SSTab_TabPage0.Size = New System.Drawing.Size(418, 206)
        Me._SSTab_TabPage0.TabIndex = 0
        Me._SSTab_TabPage0.Text = "SSDates"
        '
        'fraPeriod
        '
        Me.fraPeriod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPeriod.BackColor = System.Drawing.SystemColors.Control
        Me.fraPeriod.Controls.Add(Me.mskDateDeb)
        Me.fraPeriod.Controls.Add(Me.mskDateEnd)
        Me.fraPeriod.Controls.Add(Me.lblEnd)
        Me.fraPeriod.Controls.Add(Me.lblDeb)
        Me.fraPeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPeriod.Location = New System.Drawing.Point(21, 18)
        Me.fraPeriod.Name = "fraPeriod"
        Me.fraPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPeriod.Size = New System.Drawing.Size(375, 69)
        Me.fraPeriod.TabIndex = 3
        Me.fraPeriod.TabStop = False
        Me.fraPeriod.Text = "fraPeriod"
        Me.fraPeriod.UseCompatibleTextRendering = True
        '
        'mskDateDeb
        '
        Me.mskDateDeb.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateDeb.BorderStyle = 1
        Me.mskDateDeb.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDateDeb.FontBold = False
        Me.mskDateDeb.FontSize = 10
        Me.mskDateDeb.GEnabled = True
        Me.mskDateDeb.Location = New System.Drawing.Point(81, 30)
        Me.mskDateDeb.Mask = "##/##/####"
        Me.mskDateDeb.MaxLength = 0
        Me.mskDateDeb.Name = "mskDateDeb"
        Me.mskDateDeb.PasswordChar = Nothing
        Me.mskDateDeb.PromptInclude = True
        Me.mskDateDeb.Size = New System.Drawing.Size(109, 23)
        Me.mskDateDeb.TabIndex = 5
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
        Me.mskDateEnd.Location = New System.Drawing.Point(242, 30)
        Me.mskDateEnd.Mask = "##/##/####"
        Me.mskDateEnd.MaxLength = 0
        Me.mskDateEnd.Name = "mskDateEnd"
        Me.mskDateEnd.PasswordChar = Nothing
        Me.mskDateEnd.PromptInclude = True
        Me.mskDateEnd.Size = New System.Drawing.Size(109, 23)
        Me.mskDateEnd.TabIndex = 7
        Me.mskDateEnd.UpperLower = True
        '
        'lblEnd
        '
        Me.lblEnd.BackColor = System.Drawing.SystemColors.Control
        Me.lblEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEnd.Location = New System.Drawing.Point(201, 34)
        Me.lblEnd.Name = "lblEnd"
        Me.lblEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblEnd.Size = New System.Drawing.Size(37, 17)
        Me.lblEnd.TabIndex = 6
        Me.lblEnd.Text = "lblEnd"
        '
        'lblDeb
        '
        Me.lblDeb.BackColor = System.Drawing.SystemColors.Control
        Me.lblDeb.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDeb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeb.Location = New System.Drawing.Point(25, 32)
        Me.lblDeb.Name = "lblDeb"
        Me.lblDeb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDeb.Size = New System.Drawing.Size(45, 17)
        Me.lblDeb.TabIndex = 4
        Me.lblDeb.Text = "lblDeb"
        '
        'fraInvoiceDate
        '
        Me.fraInvoiceDate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraInvoiceDate.BackColor = System.Drawing.SystemColors.Control
        Me.fraInvoiceDate.Controls.Add(Me.optLastDate)
        Me.fraInvoiceDate.Controls.Add(Me.optFixedDate)
        Me.fraInvoiceDate.Controls.Add(Me.mskInv)
        Me.fraInvoiceDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraInvoiceDate.Location = New System.Drawing.Point(21, 97)
        Me.fraInvoiceDate.Name = "fraInvoiceDate"
        Me.fraInvoiceDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraInvoiceDate.Size = New System.Drawing.Size(376, 91)
        Me.fraInvoiceDate.TabIndex = 8
        Me.fraInvoiceDate.TabStop = False
        Me.fraInvoiceDate.Text = "fraInvoiceDate"
        Me.fraInvoiceDate.UseCompatibleTextRendering = True
        '
        'optLastDate
        '
        Me.optLastDate.BackColor = System.Drawing.SystemColors.Control
        Me.optLastDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.optLastDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optLastDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optLastDate.Location = New System.Drawing.Point(28, 59)
        Me.optLastDate.Name = "optLastDate"
        Me.optLastDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optLastDate.Size = New System.Drawing.Size(286, 22)
        Me.optLastDate.TabIndex = 10
        Me.optLastDate.TabStop = True
        Me.optLastDate.Text = "optLastDate"
        Me.optLastDate.UseVisualStyleBackColor = False
        '
        'optFixedDate
        '
        Me.optFixedDate.BackColor = System.Drawing.SystemColors.Control
        Me.optFixedDate.Checked = True
        Me.optFixedDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.optFixedDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optFixedDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFixedDate.Location = New System.Drawing.Point(28, 30)
        Me.optFixedDate.Name = "optFixedDate"
        Me.optFixedDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optFixedDate.Size = New System.Drawing.Size(101, 22)
        Me.optFixedDate.TabIndex = 9
        Me.optFixedDate.TabStop = True
        Me.optFixedDate.Text = "optFixedDate"
        Me.optFixedDate.UseVisualStyleBackColor = False
        '
        'mskInv
        '
        Me.mskInv.BackColor = System.Drawing.SystemColors.Window
        Me.mskInv.BorderStyle = 1
        Me.mskInv.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInv.FontBold = False
        Me.mskInv.FontSize = 10
        Me.mskInv.GEnabled = True
        Me.mskInv.Location = New System.Drawing.Point(181, 30)
        Me.mskInv.Mask = "##/##/####"
        Me.mskInv.MaxLength = 0
        Me.mskInv.Name = "mskInv"
        Me.mskInv.PasswordChar = Nothing
        Me.mskInv.PromptInclude = True
        Me.mskInv.Size = New System.Drawing.Size(109, 23)
        Me.mskInv.TabIndex = 11
        Me.mskInv.UpperLower = True
        '
        '_SSTab_TabPage1
        '
        Me._SSTab_TabPage1.Controls.Add(Me.lstGroups)
        Me._SSTab_TabPage1.Controls.Add(Me._cmdSelect_0)
        Me._SSTab_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_TabPage1.Name = "_SSTab_TabPage1"
        Me._SSTab_TabPage1.Size = New System.Drawing.Size(418, 206)
        Me._SSTab_TabPage1.TabIndex = 1
        Me._SSTab_TabPage1.Text = "SSGroups"
        '
        'lstGroups
        '
        Me.lstGroups.AllowColMove = False
        Me.lstGroups.AllowColSelect = False
        Me.lstGroups.AllowRowSelect = False
        Me.lstGroups.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstGroups.CaptionHeight = 17
        Me.lstGroups.ExtendRightColumn = True
        Me.lstGroups.FetchRowStyles = True
        Me.lstGroups.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstGroups.GroupByCaption = "Drag a column header here to group by that column"
        Me.lstGroups.Images.Add(CType(resources.GetObject("lstGroups.Images"), System.Drawing.Image))
        Me.lstGroups.Location = New System.Drawing.Point(13, 14)
        Me.lstGroups.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.lstGroups.Name = "lstGroups"
        Me.lstGroups.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.lstGroups.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.lstGroups.PreviewInfo.ZoomFactor = 75.0R
        Me.lstGroups.PrintInfo.PageSettings = CType(resources.GetObject("lstGroups.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.lstGroups.RowHeight = 15
        Me.lstGroups.Size = New System.Drawing.Size(392, 153)
        Me.lstGroups.TabIndex = 17
        Me.lstGroups.Text = "C1TrueDBGrid1"
        Me.lstGroups.PropBag = resources.GetString("lstGroups.PropBag")
        '
        '_cmdSelect_0
        '
        Me._cmdSelect_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._cmdSelect_0.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSelect_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSelect_0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSelect_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelect.SetIndex(Me._cmdSelect_0, CType(0, Short))
        Me._cmdSelect_0.Location = New System.Drawing.Point(286, 173)
        Me._cmdSelect_0.Name = "_cmdSelect_0"
        Me._cmdSelect_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSelect_0.Size = New System.Drawing.Size(119, 27)
        Me._cmdSelect_0.TabIndex = 16
        Me._cmdSelect_0.Text = "cmdSelect"
        Me._cmdSelect_0.UseVisualStyleBackColor = True
        '
        '_SSTab_TabPage2
        '
        Me._SSTab_TabPage2.Controls.Add(Me.lstVouchers)
        Me._SSTab_TabPage2.Controls.Add(Me._cmdSelect_1)
        Me._SSTab_TabPage2.Location = New System.Drawing.Point(4, 22)
        Me._SSTab_TabPage2.Name = "_SSTab_TabPage2"
        Me._SSTab_TabPage2.Size = New System.Drawing.Size(418, 206)
        Me._SSTab_TabPage2.TabIndex = 2
        Me._SSTab_TabPage2.Text = "SSVouchers"
        '
        'lstVouchers
        '
        Me.lstVouchers.AllowColMove = False
        Me.lstVouchers.AllowColSelect = False
        Me.lstVouchers.AllowRowSelect = False
        Me.lstVouchers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstVouchers.CaptionHeight = 17
        Me.lstVouchers.ExtendRightColumn = True
        Me.lstVouchers.FetchRowStyles = True
        Me.lstVouchers.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstVouchers.GroupByCaption = "Drag a column header here to group by that column"
        Me.lstVouchers.Images.Add(CType(resources.GetObject("lstVouchers.Images"), System.Drawing.Image))
        Me.lstVouchers.Location = New System.Drawing.Point(13, 14)
        Me.lstVouchers.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.lstVouchers.Name = "lstVouchers"
        Me.lstVouchers.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.lstVouchers.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.lstVouchers.PreviewInfo.ZoomFactor = 75.0R
        Me.lstVouchers.PrintInfo.PageSettings = CType(resources.GetObject("lstVouchers.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.lstVouchers.RowHeight = 15
        Me.lstVouchers.Size = New System.Drawing.Size(392, 153)
        Me.lstVouchers.TabIndex = 18
        Me.lstVouchers.Text = "C1TrueDBGrid1"
        Me.lstVouchers.PropBag = resources.GetString("lstVouchers.PropBag")
        '
        '_cmdSelect_1
        '
        Me._cmdSelect_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me._cmdSelect_1.BackColor = System.Drawing.SystemColors.Control
        Me._cmdSelect_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._cmdSelect_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._cmdSelect_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelect.SetIndex(Me._cmdSelect_1, CType(1, Short))
        Me._cmdSelect_1.Location = New System.Drawing.Point(286, 173)
        Me._cmdSelect_1.Name = "_cmdSelect_1"
        Me._cmdSelect_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._cmdSelect_1.Size = New System.Drawing.Size(119, 27)
        Me._cmdSelect_1.TabIndex = 15
        Me._cmdSelect_1.Text = "cmdSelect"
        Me._cmdSelect_1.UseVisualStyleBackColor = True
        '
        'frmNewInvoice
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(441, 303)
        Me.Controls.Add(Me.chkDiscount)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.SSTab)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNewInvoice"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmNewInvoice"
        Me.SSTab.ResumeLayout(False)
        Me._SSTab_TabPage0.ResumeLayout(False)
        Me.fraPeriod.ResumeLayout(False)
        CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraInvoiceDate.ResumeLayout(False)
        CType(Me.mskInv, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab_TabPage1.ResumeLayout(False)
        CType(Me.lstGroups, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab_TabPage2.ResumeLayout(False)
        CType(Me.lstVouchers, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmdSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Friend WithEvents lstGroups As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Friend WithEvents lstVouchers As C1.Win.C1TrueDBGrid.C1TrueDBGrid
#End Region 
End Class
