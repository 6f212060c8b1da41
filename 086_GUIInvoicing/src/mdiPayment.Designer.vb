Partial Class mdiPayment
#Region "Windows Form Designer generated code "
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiPayment))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.picControl = New System.Windows.Forms.PictureBox
        Me.cmdMinus = New System.Windows.Forms.Button
        Me.cmdPlus = New System.Windows.Forms.Button
        Me.cmdRepart = New System.Windows.Forms.Button
        Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.lblAmountRest = New System.Windows.Forms.Label
        Me.lblVAmountRest = New System.Windows.Forms.Label
        Me.fraPay = New System.Windows.Forms.GroupBox
        Me.lblCodeValue = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblVCust = New System.Windows.Forms.Label
        Me.lblCust = New System.Windows.Forms.Label
        Me.GComboPT = New GXCombo.GCombo
        Me.GComboCur = New GXCombo.GCombo
        Me.mskdate = New GXMask.GMask
        Me.mskComment = New GXMask.GMask
        Me.mskRef = New GXMask.GMask
        Me.lblInsertDateValue = New System.Windows.Forms.Label
        Me.lblInsertDate = New System.Windows.Forms.Label
        Me.lblRef = New System.Windows.Forms.Label
        Me.lblComment = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblPay = New System.Windows.Forms.Label
        Me.lblCur = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.mskAmount = New GXNumeric.GNumeric
        Me.lblAmountMainCur = New System.Windows.Forms.Label
        Me.lblAmount = New System.Windows.Forms.Label
        Me.cmdUnrepart = New System.Windows.Forms.Button
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Panel1 = New System.Windows.Forms.Panel
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraPay.SuspendLayout()
        CType(Me.GComboPT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCur, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskdate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskComment, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskRef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskAmount, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'picControl
        '
        Me.picControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.picControl.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picControl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picControl.Image = CType(resources.GetObject("picControl.Image"), System.Drawing.Image)
        Me.picControl.Location = New System.Drawing.Point(726, 17)
        Me.picControl.Name = "picControl"
        Me.picControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picControl.Size = New System.Drawing.Size(32, 32)
        Me.picControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picControl.TabIndex = 15
        Me.picControl.TabStop = False
        '
        'cmdMinus
        '
        Me.cmdMinus.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMinus.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMinus.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMinus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMinus.Location = New System.Drawing.Point(26, 3)
        Me.cmdMinus.Name = "cmdMinus"
        Me.cmdMinus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMinus.Size = New System.Drawing.Size(17, 20)
        Me.cmdMinus.TabIndex = 16
        Me.cmdMinus.Text = "-"
        Me.cmdMinus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdMinus.UseVisualStyleBackColor = True
        '
        'cmdPlus
        '
        Me.cmdPlus.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPlus.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPlus.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPlus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPlus.Location = New System.Drawing.Point(3, 3)
        Me.cmdPlus.Name = "cmdPlus"
        Me.cmdPlus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPlus.Size = New System.Drawing.Size(17, 20)
        Me.cmdPlus.TabIndex = 15
        Me.cmdPlus.Text = "+"
        Me.cmdPlus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdPlus.UseVisualStyleBackColor = True
        '
        'cmdRepart
        '
        Me.cmdRepart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRepart.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRepart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRepart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRepart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRepart.Location = New System.Drawing.Point(319, 428)
        Me.cmdRepart.Name = "cmdRepart"
        Me.cmdRepart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRepart.Size = New System.Drawing.Size(100, 27)
        Me.cmdRepart.TabIndex = 20
        Me.cmdRepart.Text = "cmdRepart"
        Me.cmdRepart.UseVisualStyleBackColor = True
        '
        'List
        '
        Me.List.AllowColMove = False
        Me.List.AllowColSelect = False
        Me.List.AllowRowSelect = False
        Me.List.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.List.AllowSort = False
        Me.List.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.List.CaptionHeight = 17
        Me.List.ColumnFooters = True
        Me.List.ExtendRightColumn = True
        Me.List.GroupByCaption = "Drag a column header here to group by that column"
        Me.List.Images.Add(CType(resources.GetObject("List.Images"), System.Drawing.Image))
        Me.List.Location = New System.Drawing.Point(10, 205)
        Me.List.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.List.Name = "List"
        Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.List.PreviewInfo.ZoomFactor = 75
        Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.List.RecordSelectors = False
        Me.List.RowHeight = 15
        Me.List.Size = New System.Drawing.Size(771, 213)
        Me.List.TabIndex = 19
        Me.List.Text = "C1TrueDBGrid1"
        Me.List.PropBag = resources.GetString("List.PropBag")
        '
        'lblAmountRest
        '
        Me.lblAmountRest.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAmountRest.AutoSize = True
        Me.lblAmountRest.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmountRest.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmountRest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmountRest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAmountRest.Location = New System.Drawing.Point(457, 102)
        Me.lblAmountRest.Name = "lblAmountRest"
        Me.lblAmountRest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmountRest.Size = New System.Drawing.Size(90, 16)
        Me.lblAmountRest.TabIndex = 17
        Me.lblAmountRest.Text = "lblAmountRest"
        '
        'lblVAmountRest
        '
        Me.lblVAmountRest.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblVAmountRest.BackColor = System.Drawing.SystemColors.Control
        Me.lblVAmountRest.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVAmountRest.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVAmountRest.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblVAmountRest.Location = New System.Drawing.Point(577, 100)
        Me.lblVAmountRest.Name = "lblVAmountRest"
        Me.lblVAmountRest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVAmountRest.Size = New System.Drawing.Size(189, 19)
        Me.lblVAmountRest.TabIndex = 18
        Me.lblVAmountRest.Text = "0"
        Me.lblVAmountRest.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraPay
        '
        Me.fraPay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPay.BackColor = System.Drawing.SystemColors.Control
        Me.fraPay.Controls.Add(Me.lblCodeValue)
        Me.fraPay.Controls.Add(Me.picControl)
        Me.fraPay.Controls.Add(Me.lblCode)
        Me.fraPay.Controls.Add(Me.lblVCust)
        Me.fraPay.Controls.Add(Me.lblCust)
        Me.fraPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPay.Location = New System.Drawing.Point(10, 1)
        Me.fraPay.Name = "fraPay"
        Me.fraPay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPay.Size = New System.Drawing.Size(771, 56)
        Me.fraPay.TabIndex = 0
        Me.fraPay.TabStop = False
        Me.fraPay.Text = "fraPay"
        Me.fraPay.UseCompatibleTextRendering = True
        '
        'lblCodeValue
        '
        Me.lblCodeValue.AutoSize = True
        Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCodeValue.Location = New System.Drawing.Point(142, 27)
        Me.lblCodeValue.Name = "lblCodeValue"
        Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodeValue.Size = New System.Drawing.Size(90, 16)
        Me.lblCodeValue.TabIndex = 31
        Me.lblCodeValue.Text = "lblCodeValue"
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(15, 27)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(59, 16)
        Me.lblCode.TabIndex = 30
        Me.lblCode.Text = "lblCode :"
        '
        'lblVCust
        '
        Me.lblVCust.AutoSize = True
        Me.lblVCust.BackColor = System.Drawing.SystemColors.Control
        Me.lblVCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVCust.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVCust.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblVCust.Location = New System.Drawing.Point(447, 27)
        Me.lblVCust.Name = "lblVCust"
        Me.lblVCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVCust.Size = New System.Drawing.Size(60, 16)
        Me.lblVCust.TabIndex = 2
        Me.lblVCust.Text = "lblVCust"
        '
        'lblCust
        '
        Me.lblCust.AutoSize = True
        Me.lblCust.BackColor = System.Drawing.SystemColors.Control
        Me.lblCust.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCust.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCust.ForeColor = System.Drawing.Color.Black
        Me.lblCust.Location = New System.Drawing.Point(313, 27)
        Me.lblCust.Name = "lblCust"
        Me.lblCust.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCust.Size = New System.Drawing.Size(46, 16)
        Me.lblCust.TabIndex = 1
        Me.lblCust.Text = "lblCust"
        '
        'GComboPT
        '
        Me.GComboPT.BackColor = System.Drawing.SystemColors.Window
        Me.GComboPT.BoundColumn = Nothing
        Me.GComboPT.BoundText = ""
        Me.TableLayoutPanel1.SetColumnSpan(Me.GComboPT, 3)
        Me.GComboPT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GComboPT.DSN = Nothing
        Me.GComboPT.FontSize = CType(10, Short)
        Me.GComboPT.GEnabled = True
        Me.GComboPT.ListField = Nothing
        Me.GComboPT.Location = New System.Drawing.Point(143, 3)
        Me.GComboPT.Mask = Nothing
        Me.GComboPT.MaxLength = CType(0, Short)
        Me.GComboPT.Name = "GComboPT"
        Me.GComboPT.SelectedIndex = -1
        Me.GComboPT.Size = New System.Drawing.Size(308, 25)
        Me.GComboPT.SQL = Nothing
        Me.GComboPT.TabIndex = 2
        Me.GComboPT.Tabul = True
        Me.GComboPT.TextProportion = 0.16
        Me.GComboPT.UpperLower = False
        Me.GComboPT.VisibleText = False
        '
        'GComboCur
        '
        Me.GComboCur.BackColor = System.Drawing.SystemColors.Window
        Me.GComboCur.BoundColumn = Nothing
        Me.GComboCur.BoundText = ""
        Me.GComboCur.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GComboCur.DSN = Nothing
        Me.GComboCur.FontSize = CType(10, Short)
        Me.GComboCur.GEnabled = True
        Me.GComboCur.ListField = Nothing
        Me.GComboCur.Location = New System.Drawing.Point(577, 3)
        Me.GComboCur.Mask = Nothing
        Me.GComboCur.MaxLength = CType(0, Short)
        Me.GComboCur.Name = "GComboCur"
        Me.GComboCur.SelectedIndex = -1
        Me.GComboCur.Size = New System.Drawing.Size(189, 25)
        Me.GComboCur.SQL = Nothing
        Me.GComboCur.TabIndex = 4
        Me.GComboCur.Tabul = True
        Me.GComboCur.TextProportion = 0.16
        Me.GComboCur.UpperLower = False
        Me.GComboCur.VisibleText = False
        '
        'mskdate
        '
        Me.mskdate.BackColor = System.Drawing.SystemColors.Window
        Me.mskdate.BorderStyle = CType(1, Short)
        Me.mskdate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskdate.FontBold = False
        Me.mskdate.FontSize = CType(10, Short)
        Me.mskdate.GEnabled = True
        Me.mskdate.Location = New System.Drawing.Point(143, 34)
        Me.mskdate.Mask = "##/##/####"
        Me.mskdate.MaxLength = CType(0, Short)
        Me.mskdate.Name = "mskdate"
        Me.mskdate.PasswordChar = ""
        Me.mskdate.PromptInclude = True
        Me.mskdate.Size = New System.Drawing.Size(121, 23)
        Me.mskdate.TabIndex = 6
        Me.mskdate.UpperLower = True
        '
        'mskComment
        '
        Me.mskComment.BackColor = System.Drawing.SystemColors.Window
        Me.mskComment.BorderStyle = CType(1, Short)
        Me.TableLayoutPanel1.SetColumnSpan(Me.mskComment, 5)
        Me.mskComment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mskComment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskComment.FontBold = False
        Me.mskComment.FontSize = CType(10, Short)
        Me.mskComment.GEnabled = True
        Me.mskComment.Location = New System.Drawing.Point(143, 65)
        Me.mskComment.Mask = Nothing
        Me.mskComment.MaxLength = CType(64, Short)
        Me.mskComment.Name = "mskComment"
        Me.mskComment.PasswordChar = ""
        Me.mskComment.PromptInclude = False
        Me.mskComment.Size = New System.Drawing.Size(623, 23)
        Me.mskComment.TabIndex = 11
        Me.mskComment.UpperLower = True
        '
        'mskRef
        '
        Me.mskRef.BackColor = System.Drawing.SystemColors.Window
        Me.mskRef.BorderStyle = CType(1, Short)
        Me.mskRef.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mskRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskRef.FontBold = False
        Me.mskRef.FontSize = CType(10, Short)
        Me.mskRef.GEnabled = True
        Me.mskRef.Location = New System.Drawing.Point(577, 34)
        Me.mskRef.Mask = Nothing
        Me.mskRef.MaxLength = CType(32, Short)
        Me.mskRef.Name = "mskRef"
        Me.mskRef.PasswordChar = ""
        Me.mskRef.PromptInclude = False
        Me.mskRef.Size = New System.Drawing.Size(189, 23)
        Me.mskRef.TabIndex = 9
        Me.mskRef.UpperLower = True
        '
        'lblInsertDateValue
        '
        Me.lblInsertDateValue.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblInsertDateValue.AutoSize = True
        Me.lblInsertDateValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsertDateValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsertDateValue.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsertDateValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsertDateValue.Location = New System.Drawing.Point(359, 38)
        Me.lblInsertDateValue.Name = "lblInsertDateValue"
        Me.lblInsertDateValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsertDateValue.Size = New System.Drawing.Size(88, 16)
        Me.lblInsertDateValue.TabIndex = 8
        Me.lblInsertDateValue.Text = "00/00/0000"
        '
        'lblInsertDate
        '
        Me.lblInsertDate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblInsertDate.AutoSize = True
        Me.lblInsertDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblInsertDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInsertDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInsertDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInsertDate.Location = New System.Drawing.Point(272, 38)
        Me.lblInsertDate.Name = "lblInsertDate"
        Me.lblInsertDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInsertDate.Size = New System.Drawing.Size(80, 16)
        Me.lblInsertDate.TabIndex = 7
        Me.lblInsertDate.Text = "lblInsertDate"
        '
        'lblRef
        '
        Me.lblRef.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblRef.AutoSize = True
        Me.lblRef.BackColor = System.Drawing.SystemColors.Control
        Me.lblRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRef.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRef.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRef.Location = New System.Drawing.Point(457, 38)
        Me.lblRef.Name = "lblRef"
        Me.lblRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRef.Size = New System.Drawing.Size(40, 16)
        Me.lblRef.TabIndex = 3
        Me.lblRef.Text = "lblRef"
        '
        'lblComment
        '
        Me.lblComment.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblComment.BackColor = System.Drawing.SystemColors.Control
        Me.lblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblComment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblComment.Location = New System.Drawing.Point(3, 69)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblComment.Size = New System.Drawing.Size(134, 16)
        Me.lblComment.TabIndex = 10
        Me.lblComment.Text = "lblComment"
        '
        'lblDate
        '
        Me.lblDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDate.Location = New System.Drawing.Point(3, 38)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(134, 16)
        Me.lblDate.TabIndex = 5
        Me.lblDate.Text = "lblDate"
        '
        'lblPay
        '
        Me.lblPay.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPay.BackColor = System.Drawing.SystemColors.Control
        Me.lblPay.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPay.Location = New System.Drawing.Point(3, 7)
        Me.lblPay.Name = "lblPay"
        Me.lblPay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPay.Size = New System.Drawing.Size(134, 16)
        Me.lblPay.TabIndex = 1
        Me.lblPay.Text = "lblPay"
        '
        'lblCur
        '
        Me.lblCur.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCur.AutoSize = True
        Me.lblCur.BackColor = System.Drawing.SystemColors.Control
        Me.lblCur.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCur.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCur.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCur.Location = New System.Drawing.Point(457, 7)
        Me.lblCur.Name = "lblCur"
        Me.lblCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCur.Size = New System.Drawing.Size(41, 16)
        Me.lblCur.TabIndex = 3
        Me.lblCur.Text = "lblCur"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(575, 428)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(100, 27)
        Me.cmdOK.TabIndex = 22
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
        Me.cmdCancel.Location = New System.Drawing.Point(681, 428)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(100, 27)
        Me.cmdCancel.TabIndex = 23
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'mskAmount
        '
        Me.mskAmount.BackColor = System.Drawing.SystemColors.Window
        Me.mskAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskAmount.FontSize = CType(10, Short)
        Me.mskAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mskAmount.GAllowEmpty = False
        Me.mskAmount.GEnabled = True
        Me.mskAmount.Location = New System.Drawing.Point(143, 96)
        Me.mskAmount.Name = "mskAmount"
        Me.mskAmount.Negative = False
        Me.mskAmount.Size = New System.Drawing.Size(121, 23)
        Me.mskAmount.TabIndex = 13
        Me.mskAmount.ViewFormat = ""
        '
        'lblAmountMainCur
        '
        Me.lblAmountMainCur.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblAmountMainCur.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmountMainCur.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmountMainCur.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmountMainCur.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAmountMainCur.Location = New System.Drawing.Point(272, 102)
        Me.lblAmountMainCur.Name = "lblAmountMainCur"
        Me.lblAmountMainCur.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmountMainCur.Size = New System.Drawing.Size(81, 16)
        Me.lblAmountMainCur.TabIndex = 14
        Me.lblAmountMainCur.Text = "lblAmountMainCur"
        Me.lblAmountMainCur.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblAmountMainCur.Visible = False
        '
        'lblAmount
        '
        Me.lblAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAmount.BackColor = System.Drawing.SystemColors.Control
        Me.lblAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAmount.Location = New System.Drawing.Point(3, 102)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAmount.Size = New System.Drawing.Size(134, 16)
        Me.lblAmount.TabIndex = 12
        Me.lblAmount.Text = "lblAmount"
        '
        'cmdUnrepart
        '
        Me.cmdUnrepart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUnrepart.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnrepart.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUnrepart.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUnrepart.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUnrepart.Location = New System.Drawing.Point(425, 428)
        Me.cmdUnrepart.Name = "cmdUnrepart"
        Me.cmdUnrepart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUnrepart.Size = New System.Drawing.Size(100, 27)
        Me.cmdUnrepart.TabIndex = 21
        Me.cmdUnrepart.Text = "cmdUnrepart"
        Me.cmdUnrepart.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 87.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 98.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblPay, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GComboPT, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCur, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblVAmountRest, 5, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAmountRest, 4, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.GComboCur, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblDate, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.mskdate, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblRef, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.mskComment, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblInsertDate, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.mskRef, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAmountMainCur, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.mskAmount, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblComment, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAmount, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblInsertDateValue, 3, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 72)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(769, 127)
        Me.TableLayoutPanel1.TabIndex = 24
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdPlus)
        Me.Panel1.Controls.Add(Me.cmdMinus)
        Me.Panel1.Location = New System.Drawing.Point(359, 96)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(90, 26)
        Me.Panel1.TabIndex = 15
        '
        'mdiPayment
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(793, 463)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.cmdUnrepart)
        Me.Controls.Add(Me.List)
        Me.Controls.Add(Me.cmdRepart)
        Me.Controls.Add(Me.fraPay)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Name = "mdiPayment"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mdiPayment"
        CType(Me.picControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraPay.ResumeLayout(False)
        Me.fraPay.PerformLayout()
        CType(Me.GComboPT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboCur, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskdate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskComment, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskRef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskAmount, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents picControl As System.Windows.Forms.PictureBox
    Public WithEvents cmdMinus As System.Windows.Forms.Button
    Public WithEvents cmdPlus As System.Windows.Forms.Button
    Public WithEvents cmdRepart As System.Windows.Forms.Button
    Public WithEvents lblAmountRest As System.Windows.Forms.Label
    Public WithEvents lblVAmountRest As System.Windows.Forms.Label
    Public WithEvents GComboPT As GXCombo.GCombo
    Public WithEvents GComboCur As GXCombo.GCombo
    Public WithEvents mskdate As GXMask.GMask
    Public WithEvents mskComment As GXMask.GMask
    Public WithEvents mskRef As GXMask.GMask
    Public WithEvents lblCodeValue As System.Windows.Forms.Label
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents lblInsertDateValue As System.Windows.Forms.Label
    Public WithEvents lblInsertDate As System.Windows.Forms.Label
    Public WithEvents lblVCust As System.Windows.Forms.Label
    Public WithEvents lblCust As System.Windows.Forms.Label
    Public WithEvents lblRef As System.Windows.Forms.Label
    Public WithEvents lblComment As System.Windows.Forms.Label
    Public WithEvents lblDate As System.Windows.Forms.Label
    Public WithEvents lblPay As System.Windows.Forms.Label
    Public WithEvents lblCur As System.Windows.Forms.Label
    Public WithEvents fraPay As System.Windows.Forms.GroupBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents mskAmount As GXNumeric.GNumeric
    Public WithEvents lblAmountMainCur As System.Windows.Forms.Label
    Public WithEvents lblAmount As System.Windows.Forms.Label
    Public WithEvents cmdUnrepart As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    
#End Region 
End Class
