Option Strict Off
Option Explicit On
Partial Class frmReturn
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReturn))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdDetail = New System.Windows.Forms.Button()
        Me.cmdGuarantee = New System.Windows.Forms.Button()
        Me.fraArticles = New System.Windows.Forms.GroupBox()
        Me.cmdReturnAll = New System.Windows.Forms.Button()
        Me.cmdReturn = New System.Windows.Forms.Button()
        Me.TDBGrid = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.lblDiffPrice = New System.Windows.Forms.Label()
        Me.lblDiffPriceValue = New System.Windows.Forms.Label()
        Me.fraClient = New System.Windows.Forms.GroupBox()
        Me.picClient = New System.Windows.Forms.PictureBox()
        Me.lblTownValue = New System.Windows.Forms.Label()
        Me.lblTown = New System.Windows.Forms.Label()
        Me.lblPostValue = New System.Windows.Forms.Label()
        Me.lblPost = New System.Windows.Forms.Label()
        Me.lblCCode = New System.Windows.Forms.Label()
        Me.lblCCodeValue = New System.Windows.Forms.Label()
        Me.lblCName = New System.Windows.Forms.Label()
        Me.lblCNameValue = New System.Windows.Forms.Label()
        Me.lblCSurname = New System.Windows.Forms.Label()
        Me.lblCSurnameValue = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblTotalPriceValue = New System.Windows.Forms.Label()
        Me.lblTotalPrice = New System.Windows.Forms.Label()
        Me.lblRemainValue = New System.Windows.Forms.Label()
        Me.lblRemain = New System.Windows.Forms.Label()
        Me.fraArticles.SuspendLayout()
        CType(Me.TDBGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraClient.SuspendLayout()
        CType(Me.picClient, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdDetail
        '
        Me.cmdDetail.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetail.Location = New System.Drawing.Point(353, 110)
        Me.cmdDetail.Name = "cmdDetail"
        Me.cmdDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetail.Size = New System.Drawing.Size(84, 26)
        Me.cmdDetail.TabIndex = 25
        Me.cmdDetail.Text = "cmdDetail"
        Me.cmdDetail.UseVisualStyleBackColor = False
        '
        'cmdGuarantee
        '
        Me.cmdGuarantee.BackColor = System.Drawing.SystemColors.Control
        Me.cmdGuarantee.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdGuarantee.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGuarantee.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGuarantee.Location = New System.Drawing.Point(322, 434)
        Me.cmdGuarantee.Name = "cmdGuarantee"
        Me.cmdGuarantee.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdGuarantee.Size = New System.Drawing.Size(151, 33)
        Me.cmdGuarantee.TabIndex = 14
        Me.cmdGuarantee.Text = "cmdGuarantee"
        Me.cmdGuarantee.UseVisualStyleBackColor = False
        '
        'fraArticles
        '
        Me.fraArticles.BackColor = System.Drawing.SystemColors.Control
        Me.fraArticles.Controls.Add(Me.cmdReturnAll)
        Me.fraArticles.Controls.Add(Me.cmdReturn)
        Me.fraArticles.Controls.Add(Me.TDBGrid)
        Me.fraArticles.Controls.Add(Me.lblDiffPrice)
        Me.fraArticles.Controls.Add(Me.lblDiffPriceValue)
        Me.fraArticles.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraArticles.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraArticles.Location = New System.Drawing.Point(3, 149)
        Me.fraArticles.Name = "fraArticles"
        Me.fraArticles.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraArticles.Size = New System.Drawing.Size(780, 258)
        Me.fraArticles.TabIndex = 8
        Me.fraArticles.TabStop = False
        Me.fraArticles.Text = "fraArticles"
        '
        'cmdReturnAll
        '
        Me.cmdReturnAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReturnAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReturnAll.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReturnAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReturnAll.Location = New System.Drawing.Point(365, 221)
        Me.cmdReturnAll.Name = "cmdReturnAll"
        Me.cmdReturnAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReturnAll.Size = New System.Drawing.Size(123, 26)
        Me.cmdReturnAll.TabIndex = 11
        Me.cmdReturnAll.Text = "cmdReturnAll"
        Me.cmdReturnAll.UseVisualStyleBackColor = False
        '
        'cmdReturn
        '
        Me.cmdReturn.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReturn.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReturn.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReturn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReturn.Location = New System.Drawing.Point(267, 221)
        Me.cmdReturn.Name = "cmdReturn"
        Me.cmdReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReturn.Size = New System.Drawing.Size(84, 26)
        Me.cmdReturn.TabIndex = 10
        Me.cmdReturn.Text = "cmdReturn"
        Me.cmdReturn.UseVisualStyleBackColor = False
        '
        'TDBGrid
        '
        Me.TDBGrid.AllowColMove = False
        Me.TDBGrid.AllowColSelect = False
        Me.TDBGrid.AllowFilter = False
        Me.TDBGrid.AllowRowSizing = C1.Win.C1TrueDBGrid.RowSizingEnum.None
        Me.TDBGrid.AllowSort = False
        Me.TDBGrid.CaptionHeight = 19
        Me.TDBGrid.ExtendRightColumn = True
        Me.TDBGrid.FetchRowStyles = True
        Me.TDBGrid.GroupByCaption = "Drag a column header here to group by that column"
        Me.TDBGrid.Images.Add(CType(resources.GetObject("TDBGrid.Images"), System.Drawing.Image))
        Me.TDBGrid.Images.Add(CType(resources.GetObject("TDBGrid.Images1"), System.Drawing.Image))
        Me.TDBGrid.Location = New System.Drawing.Point(9, 30)
        Me.TDBGrid.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
        Me.TDBGrid.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
        Me.TDBGrid.Name = "TDBGrid"
        Me.TDBGrid.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TDBGrid.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TDBGrid.PreviewInfo.ZoomFactor = 75.0R
        Me.TDBGrid.PrintInfo.PageSettings = CType(resources.GetObject("TDBGrid.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TDBGrid.Size = New System.Drawing.Size(764, 181)
        Me.TDBGrid.TabIndex = 9
        Me.TDBGrid.PropBag = resources.GetString("TDBGrid.PropBag")
        '
        'lblDiffPrice
        '
        Me.lblDiffPrice.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiffPrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDiffPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiffPrice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDiffPrice.Location = New System.Drawing.Point(542, 221)
        Me.lblDiffPrice.Name = "lblDiffPrice"
        Me.lblDiffPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDiffPrice.Size = New System.Drawing.Size(118, 21)
        Me.lblDiffPrice.TabIndex = 22
        Me.lblDiffPrice.Text = "lblDiffPrice :"
        Me.lblDiffPrice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblDiffPriceValue
        '
        Me.lblDiffPriceValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblDiffPriceValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDiffPriceValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiffPriceValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblDiffPriceValue.Location = New System.Drawing.Point(668, 222)
        Me.lblDiffPriceValue.Name = "lblDiffPriceValue"
        Me.lblDiffPriceValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDiffPriceValue.Size = New System.Drawing.Size(98, 21)
        Me.lblDiffPriceValue.TabIndex = 21
        Me.lblDiffPriceValue.Text = "lblDiffPriceValue"
        Me.lblDiffPriceValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'fraClient
        '
        Me.fraClient.BackColor = System.Drawing.SystemColors.Control
        Me.fraClient.Controls.Add(Me.picClient)
        Me.fraClient.Controls.Add(Me.lblTownValue)
        Me.fraClient.Controls.Add(Me.lblTown)
        Me.fraClient.Controls.Add(Me.lblPostValue)
        Me.fraClient.Controls.Add(Me.lblPost)
        Me.fraClient.Controls.Add(Me.lblCCode)
        Me.fraClient.Controls.Add(Me.lblCCodeValue)
        Me.fraClient.Controls.Add(Me.lblCName)
        Me.fraClient.Controls.Add(Me.lblCNameValue)
        Me.fraClient.Controls.Add(Me.lblCSurname)
        Me.fraClient.Controls.Add(Me.lblCSurnameValue)
        Me.fraClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraClient.Location = New System.Drawing.Point(6, 8)
        Me.fraClient.Name = "fraClient"
        Me.fraClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraClient.Size = New System.Drawing.Size(778, 87)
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
        Me.picClient.Location = New System.Drawing.Point(725, 32)
        Me.picClient.Name = "picClient"
        Me.picClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picClient.Size = New System.Drawing.Size(32, 32)
        Me.picClient.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picClient.TabIndex = 1
        Me.picClient.TabStop = False
        '
        'lblTownValue
        '
        Me.lblTownValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblTownValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTownValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTownValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTownValue.Location = New System.Drawing.Point(259, 50)
        Me.lblTownValue.Name = "lblTownValue"
        Me.lblTownValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTownValue.Size = New System.Drawing.Size(106, 21)
        Me.lblTownValue.TabIndex = 20
        Me.lblTownValue.Text = "lblTownValue"
        '
        'lblTown
        '
        Me.lblTown.BackColor = System.Drawing.SystemColors.Control
        Me.lblTown.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTown.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTown.Location = New System.Drawing.Point(188, 51)
        Me.lblTown.Name = "lblTown"
        Me.lblTown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTown.Size = New System.Drawing.Size(65, 21)
        Me.lblTown.TabIndex = 19
        Me.lblTown.Text = "lblTown :"
        '
        'lblPostValue
        '
        Me.lblPostValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblPostValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPostValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPostValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblPostValue.Location = New System.Drawing.Point(114, 51)
        Me.lblPostValue.Name = "lblPostValue"
        Me.lblPostValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPostValue.Size = New System.Drawing.Size(67, 21)
        Me.lblPostValue.TabIndex = 18
        Me.lblPostValue.Text = "lblPostValue"
        '
        'lblPost
        '
        Me.lblPost.BackColor = System.Drawing.SystemColors.Control
        Me.lblPost.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPost.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPost.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPost.Location = New System.Drawing.Point(17, 52)
        Me.lblPost.Name = "lblPost"
        Me.lblPost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPost.Size = New System.Drawing.Size(89, 21)
        Me.lblPost.TabIndex = 17
        Me.lblPost.Text = "lblPost :"
        '
        'lblCCode
        '
        Me.lblCCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCCode.Location = New System.Drawing.Point(18, 26)
        Me.lblCCode.Name = "lblCCode"
        Me.lblCCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCCode.Size = New System.Drawing.Size(69, 21)
        Me.lblCCode.TabIndex = 7
        Me.lblCCode.Text = "lblClientCode"
        '
        'lblCCodeValue
        '
        Me.lblCCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCCodeValue.Location = New System.Drawing.Point(88, 26)
        Me.lblCCodeValue.Name = "lblCCodeValue"
        Me.lblCCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCCodeValue.Size = New System.Drawing.Size(98, 21)
        Me.lblCCodeValue.TabIndex = 6
        Me.lblCCodeValue.Text = "lblCCode"
        '
        'lblCName
        '
        Me.lblCName.BackColor = System.Drawing.SystemColors.Control
        Me.lblCName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCName.Location = New System.Drawing.Point(187, 26)
        Me.lblCName.Name = "lblCName"
        Me.lblCName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCName.Size = New System.Drawing.Size(66, 21)
        Me.lblCName.TabIndex = 5
        Me.lblCName.Text = "lblCName :"
        '
        'lblCNameValue
        '
        Me.lblCNameValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCNameValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCNameValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCNameValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCNameValue.Location = New System.Drawing.Point(259, 26)
        Me.lblCNameValue.Name = "lblCNameValue"
        Me.lblCNameValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCNameValue.Size = New System.Drawing.Size(168, 21)
        Me.lblCNameValue.TabIndex = 4
        Me.lblCNameValue.Text = "lblCNameValue"
        '
        'lblCSurname
        '
        Me.lblCSurname.BackColor = System.Drawing.SystemColors.Control
        Me.lblCSurname.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCSurname.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSurname.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCSurname.Location = New System.Drawing.Point(431, 25)
        Me.lblCSurname.Name = "lblCSurname"
        Me.lblCSurname.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCSurname.Size = New System.Drawing.Size(87, 21)
        Me.lblCSurname.TabIndex = 3
        Me.lblCSurname.Text = "lblCSurname :"
        '
        'lblCSurnameValue
        '
        Me.lblCSurnameValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCSurnameValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCSurnameValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCSurnameValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCSurnameValue.Location = New System.Drawing.Point(532, 25)
        Me.lblCSurnameValue.Name = "lblCSurnameValue"
        Me.lblCSurnameValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCSurnameValue.Size = New System.Drawing.Size(166, 21)
        Me.lblCSurnameValue.TabIndex = 2
        Me.lblCSurnameValue.Text = "lblCSurnameValue"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(499, 434)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(208, 434)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(81, 33)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'lblTotalPriceValue
        '
        Me.lblTotalPriceValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalPriceValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotalPriceValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPriceValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblTotalPriceValue.Location = New System.Drawing.Point(674, 419)
        Me.lblTotalPriceValue.Name = "lblTotalPriceValue"
        Me.lblTotalPriceValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalPriceValue.Size = New System.Drawing.Size(95, 21)
        Me.lblTotalPriceValue.TabIndex = 24
        Me.lblTotalPriceValue.Text = "lblTotalPriceValue"
        Me.lblTotalPriceValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblTotalPrice
        '
        Me.lblTotalPrice.BackColor = System.Drawing.SystemColors.Control
        Me.lblTotalPrice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTotalPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalPrice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTotalPrice.Location = New System.Drawing.Point(574, 418)
        Me.lblTotalPrice.Name = "lblTotalPrice"
        Me.lblTotalPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTotalPrice.Size = New System.Drawing.Size(92, 21)
        Me.lblTotalPrice.TabIndex = 23
        Me.lblTotalPrice.Text = "lblTotalPrice :"
        Me.lblTotalPrice.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRemainValue
        '
        Me.lblRemainValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblRemainValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRemainValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemainValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblRemainValue.Location = New System.Drawing.Point(662, 113)
        Me.lblRemainValue.Name = "lblRemainValue"
        Me.lblRemainValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRemainValue.Size = New System.Drawing.Size(108, 21)
        Me.lblRemainValue.TabIndex = 16
        Me.lblRemainValue.Text = "lblRemainValue"
        Me.lblRemainValue.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRemain
        '
        Me.lblRemain.BackColor = System.Drawing.SystemColors.Control
        Me.lblRemain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRemain.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRemain.Location = New System.Drawing.Point(467, 112)
        Me.lblRemain.Name = "lblRemain"
        Me.lblRemain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRemain.Size = New System.Drawing.Size(195, 21)
        Me.lblRemain.TabIndex = 12
        Me.lblRemain.Text = "lblRemain :"
        Me.lblRemain.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmReturn
        '
        Me.AcceptButton = Me.cmdReturn
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(787, 485)
        Me.Controls.Add(Me.cmdDetail)
        Me.Controls.Add(Me.cmdGuarantee)
        Me.Controls.Add(Me.fraArticles)
        Me.Controls.Add(Me.fraClient)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblTotalPriceValue)
        Me.Controls.Add(Me.lblTotalPrice)
        Me.Controls.Add(Me.lblRemainValue)
        Me.Controls.Add(Me.lblRemain)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.Name = "frmReturn"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmReturn"
        Me.fraArticles.ResumeLayout(False)
        CType(Me.TDBGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraClient.ResumeLayout(False)
        Me.fraClient.PerformLayout()
        CType(Me.picClient, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdDetail As System.Windows.Forms.Button
    Public WithEvents cmdGuarantee As System.Windows.Forms.Button
    Public WithEvents cmdReturnAll As System.Windows.Forms.Button
    Public WithEvents cmdReturn As System.Windows.Forms.Button
    Public WithEvents TDBGrid As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public WithEvents lblDiffPrice As System.Windows.Forms.Label
    Public WithEvents lblDiffPriceValue As System.Windows.Forms.Label
    Public WithEvents fraArticles As System.Windows.Forms.GroupBox
    Public WithEvents picClient As System.Windows.Forms.PictureBox
    Public WithEvents lblTownValue As System.Windows.Forms.Label
    Public WithEvents lblTown As System.Windows.Forms.Label
    Public WithEvents lblPostValue As System.Windows.Forms.Label
    Public WithEvents lblPost As System.Windows.Forms.Label
    Public WithEvents lblCCode As System.Windows.Forms.Label
    Public WithEvents lblCCodeValue As System.Windows.Forms.Label
    Public WithEvents lblCName As System.Windows.Forms.Label
    Public WithEvents lblCNameValue As System.Windows.Forms.Label
    Public WithEvents lblCSurname As System.Windows.Forms.Label
    Public WithEvents lblCSurnameValue As System.Windows.Forms.Label
    Public WithEvents fraClient As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lblTotalPriceValue As System.Windows.Forms.Label
    Public WithEvents lblTotalPrice As System.Windows.Forms.Label
    Public WithEvents lblRemainValue As System.Windows.Forms.Label
    Public WithEvents lblRemain As System.Windows.Forms.Label
#End Region 
End Class
