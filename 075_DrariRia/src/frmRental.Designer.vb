<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRental
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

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
	Public WithEvents cmdGuarantee As System.Windows.Forms.Button
	Public WithEvents cmdAddAll As System.Windows.Forms.Button
	Public WithEvents TDBGrid As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Public WithEvents cmdAdd As System.Windows.Forms.Button
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents cmdModify As System.Windows.Forms.Button
	Public WithEvents lblTotalPrice As System.Windows.Forms.Label
	Public WithEvents lblTotalPriceValue As System.Windows.Forms.Label
	Public WithEvents fraArticles As System.Windows.Forms.GroupBox
	Public WithEvents picClient As System.Windows.Forms.PictureBox
	Public WithEvents lblPost As System.Windows.Forms.Label
	Public WithEvents lblPostValue As System.Windows.Forms.Label
	Public WithEvents lblTown As System.Windows.Forms.Label
	Public WithEvents lblTownValue As System.Windows.Forms.Label
	Public WithEvents lblClientCode As System.Windows.Forms.Label
	Public WithEvents lblCSurname As System.Windows.Forms.Label
	Public WithEvents lblClientSurname As System.Windows.Forms.Label
	Public WithEvents lblCName As System.Windows.Forms.Label
	Public WithEvents lblClientName As System.Windows.Forms.Label
	Public WithEvents lblCCode As System.Windows.Forms.Label
	Public WithEvents fraClient As System.Windows.Forms.GroupBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents GcmbPriceGroup As GXCombo.GCombo
	Public WithEvents lblPriceGroup As System.Windows.Forms.Label

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRental))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdGuarantee = New System.Windows.Forms.Button
        Me.fraArticles = New System.Windows.Forms.GroupBox
        Me.cmdAddAll = New System.Windows.Forms.Button
        Me.TDBGrid = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdModify = New System.Windows.Forms.Button
        Me.lblTotalPrice = New System.Windows.Forms.Label
        Me.lblTotalPriceValue = New System.Windows.Forms.Label
        Me.fraClient = New System.Windows.Forms.GroupBox
        Me.picClient = New System.Windows.Forms.PictureBox
        Me.lblPost = New System.Windows.Forms.Label
        Me.lblPostValue = New System.Windows.Forms.Label
        Me.lblTown = New System.Windows.Forms.Label
        Me.lblTownValue = New System.Windows.Forms.Label
        Me.lblClientCode = New System.Windows.Forms.Label
        Me.lblCSurname = New System.Windows.Forms.Label
        Me.lblClientSurname = New System.Windows.Forms.Label
        Me.lblCName = New System.Windows.Forms.Label
        Me.lblClientName = New System.Windows.Forms.Label
        Me.lblCCode = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.GcmbPriceGroup = New GXCombo.GCombo
        Me.lblPriceGroup = New System.Windows.Forms.Label
        Me.fraArticles.SuspendLayout()
        CType(Me.TDBGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraClient.SuspendLayout()
        CType(Me.picClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbPriceGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdGuarantee
        '
        Me.cmdGuarantee.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGuarantee.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGuarantee.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGuarantee.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGuarantee.Location = New System.Drawing.Point(236, 463)
        Me.cmdGuarantee.Name = "cmdGuarantee"
        Me.cmdGuarantee.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGuarantee.Size = New System.Drawing.Size(200, 34)
        Me.cmdGuarantee.TabIndex = 13
        Me.cmdGuarantee.Text = "cmdGuarantee"
        Me.cmdGuarantee.UseVisualStyleBackColor = False
        '
        'fraArticles
        '
        Me.fraArticles.BackColor = System.Drawing.SystemColors.Control
        Me.fraArticles.Controls.Add(Me.cmdAddAll)
        Me.fraArticles.Controls.Add(Me.TDBGrid)
        Me.fraArticles.Controls.Add(Me.cmdAdd)
        Me.fraArticles.Controls.Add(Me.cmdDelete)
        Me.fraArticles.Controls.Add(Me.cmdModify)
        Me.fraArticles.Controls.Add(Me.lblTotalPrice)
        Me.fraArticles.Controls.Add(Me.lblTotalPriceValue)
        Me.fraArticles.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraArticles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraArticles.Location = New System.Drawing.Point(17, 169)
        Me.fraArticles.Name = "fraArticles"
        Me.fraArticles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraArticles.Size = New System.Drawing.Size(649, 282)
        Me.fraArticles.TabIndex = 6
        Me.fraArticles.TabStop = False
        Me.fraArticles.Text = "fraArticles"
        '
        'cmdAddAll
        '
        Me.cmdAddAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddAll.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddAll.Location = New System.Drawing.Point(333, 247)
        Me.cmdAddAll.Name = "cmdAddAll"
        Me.cmdAddAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddAll.Size = New System.Drawing.Size(110, 26)
        Me.cmdAddAll.TabIndex = 9
        Me.cmdAddAll.Text = "cmdAddAll"
        Me.cmdAddAll.UseVisualStyleBackColor = False
        '
        'TDBGrid
        '
        Me.TDBGrid.AllowColMove = False
        Me.TDBGrid.AllowColSelect = False
        Me.TDBGrid.AllowFilter = False
        Me.TDBGrid.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.TDBGrid.AllowSort = False
        Me.TDBGrid.ExtendRightColumn = True
        Me.TDBGrid.FetchRowStyles = True
        Me.TDBGrid.GroupByCaption = "Drag a column header here to group by that column"
        Me.TDBGrid.Images.Add(CType(resources.GetObject("TDBGrid.Images"), System.Drawing.Image))
        Me.TDBGrid.Location = New System.Drawing.Point(13, 29)
        Me.TDBGrid.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
        Me.TDBGrid.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
        Me.TDBGrid.Name = "TDBGrid"
        Me.TDBGrid.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid.PreviewInfo.ZoomFactor = 75
        Me.TDBGrid.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid.Size = New System.Drawing.Size(625, 181)
        Me.TDBGrid.TabIndex = 11
        Me.TDBGrid.PropBag = resources.GetString("TDBGrid.PropBag")
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(194, 247)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(110, 26)
        Me.cmdAdd.TabIndex = 8
        Me.cmdAdd.Text = "cmdAdd"
        Me.cmdAdd.UseVisualStyleBackColor = False
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Enabled = False
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(472, 247)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(110, 26)
        Me.cmdDelete.TabIndex = 10
        Me.cmdDelete.Text = "cmdDelete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdModify
        '
        Me.cmdModify.BackColor = System.Drawing.SystemColors.Control
        Me.cmdModify.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdModify.Enabled = False
        Me.cmdModify.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdModify.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdModify.Location = New System.Drawing.Point(55, 247)
        Me.cmdModify.Name = "cmdModify"
        Me.cmdModify.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdModify.Size = New System.Drawing.Size(110, 26)
        Me.cmdModify.TabIndex = 7
        Me.cmdModify.Text = "cmdModify"
        Me.cmdModify.UseVisualStyleBackColor = False
        '
        'lblTotalPrice
        '
        Me.lblTotalPrice.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalPrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotalPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPrice.ForeColor = System.Drawing.Color.Black
        Me.lblTotalPrice.Location = New System.Drawing.Point(412, 215)
        Me.lblTotalPrice.Name = "lblTotalPrice"
        Me.lblTotalPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalPrice.Size = New System.Drawing.Size(106, 21)
        Me.lblTotalPrice.TabIndex = 19
        Me.lblTotalPrice.Text = "lblTotalPrice :"
        Me.lblTotalPrice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalPriceValue
        '
        Me.lblTotalPriceValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalPriceValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotalPriceValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPriceValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblTotalPriceValue.Location = New System.Drawing.Point(525, 215)
        Me.lblTotalPriceValue.Name = "lblTotalPriceValue"
        Me.lblTotalPriceValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalPriceValue.Size = New System.Drawing.Size(113, 21)
        Me.lblTotalPriceValue.TabIndex = 18
        Me.lblTotalPriceValue.Text = "lblTotalPriceValue"
        Me.lblTotalPriceValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraClient
        '
        Me.fraClient.BackColor = System.Drawing.SystemColors.Control
        Me.fraClient.Controls.Add(Me.picClient)
        Me.fraClient.Controls.Add(Me.lblPost)
        Me.fraClient.Controls.Add(Me.lblPostValue)
        Me.fraClient.Controls.Add(Me.lblTown)
        Me.fraClient.Controls.Add(Me.lblTownValue)
        Me.fraClient.Controls.Add(Me.lblClientCode)
        Me.fraClient.Controls.Add(Me.lblCSurname)
        Me.fraClient.Controls.Add(Me.lblClientSurname)
        Me.fraClient.Controls.Add(Me.lblCName)
        Me.fraClient.Controls.Add(Me.lblClientName)
        Me.fraClient.Controls.Add(Me.lblCCode)
        Me.fraClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraClient.Location = New System.Drawing.Point(16, 12)
        Me.fraClient.Name = "fraClient"
        Me.fraClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraClient.Size = New System.Drawing.Size(650, 94)
        Me.fraClient.TabIndex = 0
        Me.fraClient.TabStop = False
        Me.fraClient.Text = "fraClient"
        '
        'picClient
        '
        Me.picClient.BackColor = System.Drawing.SystemColors.Control
        Me.picClient.Cursor = System.Windows.Forms.Cursors.Default
        Me.picClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picClient.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picClient.Image = CType(resources.GetObject("picClient.Image"), System.Drawing.Image)
        Me.picClient.Location = New System.Drawing.Point(601, 38)
        Me.picClient.Name = "picClient"
        Me.picClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picClient.Size = New System.Drawing.Size(32, 32)
        Me.picClient.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picClient.TabIndex = 15
        Me.picClient.TabStop = False
        '
        'lblPost
        '
        Me.lblPost.BackColor = System.Drawing.SystemColors.Control
        Me.lblPost.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPost.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPost.Location = New System.Drawing.Point(14, 59)
        Me.lblPost.Name = "lblPost"
        Me.lblPost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPost.Size = New System.Drawing.Size(90, 21)
        Me.lblPost.TabIndex = 24
        Me.lblPost.Text = "lblPost :"
        '
        'lblPostValue
        '
        Me.lblPostValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblPostValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPostValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPostValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPostValue.Location = New System.Drawing.Point(112, 59)
        Me.lblPostValue.Name = "lblPostValue"
        Me.lblPostValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPostValue.Size = New System.Drawing.Size(72, 21)
        Me.lblPostValue.TabIndex = 23
        Me.lblPostValue.Text = "lblPostValue"
        '
        'lblTown
        '
        Me.lblTown.BackColor = System.Drawing.SystemColors.Control
        Me.lblTown.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTown.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTown.Location = New System.Drawing.Point(187, 59)
        Me.lblTown.Name = "lblTown"
        Me.lblTown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTown.Size = New System.Drawing.Size(65, 21)
        Me.lblTown.TabIndex = 22
        Me.lblTown.Text = "lblTown :"
        Me.lblTown.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTownValue
        '
        Me.lblTownValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblTownValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTownValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTownValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTownValue.Location = New System.Drawing.Point(263, 59)
        Me.lblTownValue.Name = "lblTownValue"
        Me.lblTownValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTownValue.Size = New System.Drawing.Size(106, 21)
        Me.lblTownValue.TabIndex = 21
        Me.lblTownValue.Text = "lblTownValue"
        '
        'lblClientCode
        '
        Me.lblClientCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClientCode.Location = New System.Drawing.Point(14, 29)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientCode.Size = New System.Drawing.Size(69, 21)
        Me.lblClientCode.TabIndex = 20
        Me.lblClientCode.Text = "lblClientCode"
        '
        'lblCSurname
        '
        Me.lblCSurname.BackColor = System.Drawing.SystemColors.Control
        Me.lblCSurname.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCSurname.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSurname.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCSurname.Location = New System.Drawing.Point(477, 29)
        Me.lblCSurname.Name = "lblCSurname"
        Me.lblCSurname.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCSurname.Size = New System.Drawing.Size(120, 21)
        Me.lblCSurname.TabIndex = 17
        Me.lblCSurname.Text = "lblCSurname"
        '
        'lblClientSurname
        '
        Me.lblClientSurname.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientSurname.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientSurname.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientSurname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClientSurname.Location = New System.Drawing.Point(402, 29)
        Me.lblClientSurname.Name = "lblClientSurname"
        Me.lblClientSurname.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientSurname.Size = New System.Drawing.Size(69, 21)
        Me.lblClientSurname.TabIndex = 16
        Me.lblClientSurname.Text = "lblClientSurname :"
        Me.lblClientSurname.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCName
        '
        Me.lblCName.BackColor = System.Drawing.SystemColors.Control
        Me.lblCName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCName.Location = New System.Drawing.Point(265, 29)
        Me.lblCName.Name = "lblCName"
        Me.lblCName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCName.Size = New System.Drawing.Size(132, 21)
        Me.lblCName.TabIndex = 3
        Me.lblCName.Text = "lblCName"
        '
        'lblClientName
        '
        Me.lblClientName.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClientName.Location = New System.Drawing.Point(188, 28)
        Me.lblClientName.Name = "lblClientName"
        Me.lblClientName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientName.Size = New System.Drawing.Size(66, 21)
        Me.lblClientName.TabIndex = 2
        Me.lblClientName.Text = "lblClientName :"
        Me.lblClientName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblCCode
        '
        Me.lblCCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCCode.Location = New System.Drawing.Point(88, 29)
        Me.lblCCode.Name = "lblCCode"
        Me.lblCCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCCode.Size = New System.Drawing.Size(107, 21)
        Me.lblCCode.TabIndex = 1
        Me.lblCCode.Text = "lblCCode"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(519, 463)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 34)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(72, 463)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 34)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'GcmbPriceGroup
        '
        Me.GcmbPriceGroup.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbPriceGroup.BoundColumn = Nothing
        Me.GcmbPriceGroup.BoundText = ""
        Me.GcmbPriceGroup.DSN = Nothing
        Me.GcmbPriceGroup.FontSize = CType(10, Short)
        Me.GcmbPriceGroup.GEnabled = True
        Me.GcmbPriceGroup.ListField = Nothing
        Me.GcmbPriceGroup.Location = New System.Drawing.Point(217, 127)
        Me.GcmbPriceGroup.Mask = Nothing
        Me.GcmbPriceGroup.MaxLength = CType(0, Short)
        Me.GcmbPriceGroup.Name = "GcmbPriceGroup"
        Me.GcmbPriceGroup.SelectedIndex = -1
        Me.GcmbPriceGroup.Size = New System.Drawing.Size(404, 28)
        Me.GcmbPriceGroup.SQL = Nothing
        Me.GcmbPriceGroup.TabIndex = 5
        Me.GcmbPriceGroup.Tabul = True
        Me.GcmbPriceGroup.TextProportion = 0.16
        Me.GcmbPriceGroup.UpperLower = False
        Me.GcmbPriceGroup.VisibleText = True
        '
        'lblPriceGroup
        '
        Me.lblPriceGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblPriceGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPriceGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPriceGroup.Location = New System.Drawing.Point(62, 129)
        Me.lblPriceGroup.Name = "lblPriceGroup"
        Me.lblPriceGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPriceGroup.Size = New System.Drawing.Size(123, 21)
        Me.lblPriceGroup.TabIndex = 4
        Me.lblPriceGroup.Text = "lblPriceGroup :"
        '
        'frmRental
        '
        Me.AcceptButton = Me.cmdAdd
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(676, 503)
        Me.Controls.Add(Me.cmdGuarantee)
        Me.Controls.Add(Me.fraArticles)
        Me.Controls.Add(Me.fraClient)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GcmbPriceGroup)
        Me.Controls.Add(Me.lblPriceGroup)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRental"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmRental"
        Me.fraArticles.ResumeLayout(False)
        CType(Me.TDBGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraClient.ResumeLayout(False)
        Me.fraClient.PerformLayout()
        CType(Me.picClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbPriceGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
