Partial Friend Class mdiArticle
	Inherits System.Windows.Forms.Form
	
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
	Public WithEvents txtComment As System.Windows.Forms.TextBox
	Public WithEvents chkComment As New GXCheckBox.GCheckBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents chkMultiModel As New GXCheckBox.GCheckBox
	Public WithEvents chkMultiStorageDate As New GXCheckBox.GCheckBox
	Public WithEvents chkMultiStatus As New GXCheckBox.GCheckBox
	Public WithEvents chkMultiType As New GXCheckBox.GCheckBox
	Public WithEvents GSoleLength As GXMask.GMask
	Public WithEvents chkMultiSoleLength As New GXCheckBox.GCheckBox
	Public WithEvents chkMultiPrice As New GXCheckBox.GCheckBox
	Public WithEvents chkMultiSupplier As New GXCheckBox.GCheckBox
	Public WithEvents chkMultiSite As New GXCheckBox.GCheckBox
	Public WithEvents chkMultiSize As New GXCheckBox.GCheckBox
	Public WithEvents chkMultiMarque As New GXCheckBox.GCheckBox
	Public WithEvents chkMultiLabel As New GXCheckBox.GCheckBox
	Public WithEvents cmdUpdate As System.Windows.Forms.Button
	Public WithEvents GNumPrice As GXNumeric.GNumeric
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtLabel As System.Windows.Forms.TextBox
	Public WithEvents cmdCreate As System.Windows.Forms.Button
	Public WithEvents picContract As System.Windows.Forms.PictureBox
	Public WithEvents GNumNb As GXNumeric.GNumeric
	Public WithEvents GmskCode As GXMask.GMask
	Public WithEvents lstCodes As System.Windows.Forms.ListBox
	Public WithEvents lblArticleCode As System.Windows.Forms.Label
	Public WithEvents lblRemain As System.Windows.Forms.Label
	Public WithEvents lblCode As System.Windows.Forms.Label
	Public WithEvents fraIdentification As System.Windows.Forms.GroupBox
	Public WithEvents GCmbMarque As GXCombo.GCombo
	Public WithEvents GCmbSite As GXCombo.GCombo
	Public WithEvents GCmbSupplier As GXCombo.GCombo
	Public WithEvents GMskSize As GXMask.GMask
	Public WithEvents GCmbType As GXCombo.GCombo
	Public WithEvents mskDate As GXMask.GMask
	Public WithEvents GCmbStatus As GXCombo.GCombo
	Public WithEvents GCmbModel As GXCombo.GCombo
	Public WithEvents lblComment As System.Windows.Forms.Label
	Public WithEvents lblModel As System.Windows.Forms.Label
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents lblStorageDate As System.Windows.Forms.Label
	Public WithEvents lblType As System.Windows.Forms.Label
	Public WithEvents lblSoleLength As System.Windows.Forms.Label
	Public WithEvents lblPrice As System.Windows.Forms.Label
	Public WithEvents lblSupplier As System.Windows.Forms.Label
	Public WithEvents lblSite As System.Windows.Forms.Label
	Public WithEvents lblLabel As System.Windows.Forms.Label
	Public WithEvents lblSize As System.Windows.Forms.Label
	Public WithEvents lblMarque As System.Windows.Forms.Label
	
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(mdiArticle))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.txtComment = New System.Windows.Forms.TextBox()
		Me.chkComment = New GXCheckBox.GCheckBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.chkMultiModel = New GXCheckBox.GCheckBox()
		Me.chkMultiStorageDate = New GXCheckBox.GCheckBox()
		Me.chkMultiStatus = New GXCheckBox.GCheckBox()
		Me.chkMultiType = New GXCheckBox.GCheckBox()
		Me.GSoleLength = New GXMask.GMask()
		Me.chkMultiSoleLength = New GXCheckBox.GCheckBox()
		Me.chkMultiPrice = New GXCheckBox.GCheckBox()
		Me.chkMultiSupplier = New GXCheckBox.GCheckBox()
		Me.chkMultiSite = New GXCheckBox.GCheckBox()
		Me.chkMultiSize = New GXCheckBox.GCheckBox()
		Me.chkMultiMarque = New GXCheckBox.GCheckBox()
		Me.chkMultiLabel = New GXCheckBox.GCheckBox()
		Me.cmdUpdate = New System.Windows.Forms.Button()
		Me.GNumPrice = New GXNumeric.GNumeric()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.txtLabel = New System.Windows.Forms.TextBox()
		Me.cmdCreate = New System.Windows.Forms.Button()
		Me.fraIdentification = New System.Windows.Forms.GroupBox()
		Me.picContract = New System.Windows.Forms.PictureBox()
		Me.GNumNb = New GXNumeric.GNumeric()
		Me.GmskCode = New GXMask.GMask()
		Me.lstCodes = New System.Windows.Forms.ListBox()
		Me.lblArticleCode = New System.Windows.Forms.Label()
		Me.lblRemain = New System.Windows.Forms.Label()
		Me.lblCode = New System.Windows.Forms.Label()
		Me.GCmbMarque = New GXCombo.GCombo()
		Me.GCmbSite = New GXCombo.GCombo()
		Me.GCmbSupplier = New GXCombo.GCombo()
		Me.GMskSize = New GXMask.GMask()
		Me.GCmbType = New GXCombo.GCombo()
		Me.mskDate = New GXMask.GMask()
		Me.GCmbStatus = New GXCombo.GCombo()
		Me.GCmbModel = New GXCombo.GCombo()
		Me.lblComment = New System.Windows.Forms.Label()
		Me.lblModel = New System.Windows.Forms.Label()
		Me.lblStatus = New System.Windows.Forms.Label()
		Me.lblStorageDate = New System.Windows.Forms.Label()
		Me.lblType = New System.Windows.Forms.Label()
		Me.lblSoleLength = New System.Windows.Forms.Label()
		Me.lblPrice = New System.Windows.Forms.Label()
		Me.lblSupplier = New System.Windows.Forms.Label()
		Me.lblSite = New System.Windows.Forms.Label()
		Me.lblLabel = New System.Windows.Forms.Label()
		Me.lblSize = New System.Windows.Forms.Label()
		Me.lblMarque = New System.Windows.Forms.Label()
		CType(Me.GSoleLength, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GNumPrice, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraIdentification.SuspendLayout()
		CType(Me.GNumNb, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GmskCode, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GCmbMarque, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GCmbSite, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GCmbSupplier, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GMskSize, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GCmbType, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GCmbStatus, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.GCmbModel, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.txtComment.AcceptsReturn = True
		Me.txtComment.AutoSize = False
		Me.txtComment.BackColor = System.Drawing.SystemColors.Window
		Me.txtComment.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtComment.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtComment.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtComment.Location = New System.Drawing.Point(261, 356)
		Me.txtComment.MaxLength = 0
		Me.txtComment.Name = "txtComment"
		Me.txtComment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtComment.Size = New System.Drawing.Size(422, 25)
		Me.txtComment.TabIndex = 35
		Me.txtComment.Text = ""
		Me.chkComment.RedGreenMode = True
		Me.chkComment.ImageIndex = 0
		Me.chkComment.Location = New System.Drawing.Point(34, 360)
		Me.chkComment.Name = "chkComment"
		Me.chkComment.Size = New System.Drawing.Size(16, 16)
		Me.chkComment.TabIndex = 33
		Me.chkComment.Visible = False
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(360, 396)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 33)
		Me.cmdOK.TabIndex = 44
		Me.cmdOK.Text = "cmdOK"
		Me.cmdOK.Visible = False
		Me.chkMultiModel.RedGreenMode = True
		Me.chkMultiModel.ImageIndex = 0
		Me.chkMultiModel.Location = New System.Drawing.Point(34, 196)
		Me.chkMultiModel.Name = "chkMultiModel"
		Me.chkMultiModel.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiModel.TabIndex = 15
		Me.chkMultiModel.Visible = False
		Me.chkMultiStorageDate.RedGreenMode = True
		Me.chkMultiStorageDate.ImageIndex = 0
		Me.chkMultiStorageDate.Location = New System.Drawing.Point(34, 125)
		Me.chkMultiStorageDate.Name = "chkMultiStorageDate"
		Me.chkMultiStorageDate.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiStorageDate.TabIndex = 6
		Me.chkMultiStorageDate.Visible = False
		Me.chkMultiStatus.RedGreenMode = True
		Me.chkMultiStatus.ImageIndex = 0
		Me.chkMultiStatus.Location = New System.Drawing.Point(440, 127)
		Me.chkMultiStatus.Name = "chkMultiStatus"
		Me.chkMultiStatus.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiStatus.TabIndex = 9
		Me.chkMultiStatus.Visible = False
		Me.chkMultiType.RedGreenMode = True
		Me.chkMultiType.ImageIndex = 0
		Me.chkMultiType.Location = New System.Drawing.Point(34, 68)
		Me.chkMultiType.Name = "chkMultiType"
		Me.chkMultiType.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiType.TabIndex = 0
		Me.chkMultiType.Visible = False
		Me.GSoleLength.BackColor = System.Drawing.SystemColors.Window
		Me.GSoleLength.BorderStyle = CType(1, Short)
		Me.GSoleLength.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GSoleLength.FontSize = CType(10, Short)
		Me.GSoleLength.GEnabled = True
		Me.GSoleLength.Location = New System.Drawing.Point(594, 226)
		Me.GSoleLength.Mask = "####"
		Me.GSoleLength.MaxLength = CType(0, Short)
		Me.GSoleLength.Name = "GSoleLength"
		Me.GSoleLength.PasswordChar = Nothing
		Me.GSoleLength.PromptInclude = False
		Me.GSoleLength.Size = New System.Drawing.Size(90, 23)
		Me.GSoleLength.TabIndex = 23
		Me.GSoleLength.UpperLower = True
		Me.chkMultiSoleLength.RedGreenMode = True
		Me.chkMultiSoleLength.ImageIndex = 0
		Me.chkMultiSoleLength.Location = New System.Drawing.Point(413, 229)
		Me.chkMultiSoleLength.Name = "chkMultiSoleLength"
		Me.chkMultiSoleLength.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiSoleLength.TabIndex = 21
		Me.chkMultiSoleLength.Visible = False
		Me.chkMultiPrice.RedGreenMode = True
		Me.chkMultiPrice.ImageIndex = 0
		Me.chkMultiPrice.Location = New System.Drawing.Point(34, 330)
		Me.chkMultiPrice.Name = "chkMultiPrice"
		Me.chkMultiPrice.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiPrice.TabIndex = 30
		Me.chkMultiPrice.Visible = False
		Me.chkMultiSupplier.RedGreenMode = True
		Me.chkMultiSupplier.ImageIndex = 0
		Me.chkMultiSupplier.Location = New System.Drawing.Point(34, 299)
		Me.chkMultiSupplier.Name = "chkMultiSupplier"
		Me.chkMultiSupplier.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiSupplier.TabIndex = 27
		Me.chkMultiSupplier.Visible = False
		Me.chkMultiSite.RedGreenMode = True
		Me.chkMultiSite.ImageIndex = 0
		Me.chkMultiSite.Location = New System.Drawing.Point(34, 269)
		Me.chkMultiSite.Name = "chkMultiSite"
		Me.chkMultiSite.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiSite.TabIndex = 24
		Me.chkMultiSite.Visible = False
		Me.chkMultiSize.RedGreenMode = True
		Me.chkMultiSize.ImageIndex = 0
		Me.chkMultiSize.Location = New System.Drawing.Point(34, 226)
		Me.chkMultiSize.Name = "chkMultiSize"
		Me.chkMultiSize.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiSize.TabIndex = 18
		Me.chkMultiSize.Visible = False
		Me.chkMultiMarque.RedGreenMode = True
		Me.chkMultiMarque.ImageIndex = 0
		Me.chkMultiMarque.Location = New System.Drawing.Point(34, 166)
		Me.chkMultiMarque.Name = "chkMultiMarque"
		Me.chkMultiMarque.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiMarque.TabIndex = 12
		Me.chkMultiMarque.Visible = False
		Me.chkMultiLabel.RedGreenMode = True
		Me.chkMultiLabel.ImageIndex = 0
		Me.chkMultiLabel.Location = New System.Drawing.Point(34, 97)
		Me.chkMultiLabel.Name = "chkMultiLabel"
		Me.chkMultiLabel.Size = New System.Drawing.Size(16, 16)
		Me.chkMultiLabel.TabIndex = 3
		Me.chkMultiLabel.Visible = False
		Me.cmdUpdate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUpdate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUpdate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUpdate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUpdate.Location = New System.Drawing.Point(150, 395)
		Me.cmdUpdate.Name = "cmdUpdate"
		Me.cmdUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUpdate.Size = New System.Drawing.Size(120, 34)
		Me.cmdUpdate.TabIndex = 43
		Me.cmdUpdate.Text = "cmdUpdate"
		Me.cmdUpdate.Visible = False
		Me.GNumPrice.BackColor = System.Drawing.SystemColors.Window
		Me.GNumPrice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GNumPrice.FontSize = CType(10, Short)
		Me.GNumPrice.GAllowEmpty = True
		Me.GNumPrice.GEnabled = True
		Me.GNumPrice.Location = New System.Drawing.Point(261, 325)
		Me.GNumPrice.Name = "GNumPrice"
		Me.GNumPrice.Negative = False
		Me.GNumPrice.Size = New System.Drawing.Size(127, 23)
		Me.GNumPrice.TabIndex = 32
		Me.GNumPrice.ViewFormat = ""
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(513, 396)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdCancel.TabIndex = 45
		Me.cmdCancel.Text = "cmdCancel"
		Me.txtLabel.AcceptsReturn = True
		Me.txtLabel.AutoSize = False
		Me.txtLabel.BackColor = System.Drawing.SystemColors.Window
		Me.txtLabel.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLabel.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLabel.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLabel.Location = New System.Drawing.Point(261, 93)
		Me.txtLabel.MaxLength = 0
		Me.txtLabel.Name = "txtLabel"
		Me.txtLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLabel.Size = New System.Drawing.Size(422, 24)
		Me.txtLabel.TabIndex = 5
		Me.txtLabel.Text = ""
		Me.cmdCreate.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCreate.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCreate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCreate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCreate.Location = New System.Drawing.Point(150, 396)
		Me.cmdCreate.Name = "cmdCreate"
		Me.cmdCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCreate.Size = New System.Drawing.Size(119, 33)
		Me.cmdCreate.TabIndex = 42
		Me.cmdCreate.Text = "cmdCreate"
		Me.cmdCreate.Visible = False
		Me.fraIdentification.BackColor = System.Drawing.SystemColors.Control
		Me.fraIdentification.Controls.Add(Me.picContract)
		Me.fraIdentification.Controls.Add(Me.GNumNb)
		Me.fraIdentification.Controls.Add(Me.GmskCode)
		Me.fraIdentification.Controls.Add(Me.lstCodes)
		Me.fraIdentification.Controls.Add(Me.lblArticleCode)
		Me.fraIdentification.Controls.Add(Me.lblRemain)
		Me.fraIdentification.Controls.Add(Me.lblCode)
		Me.fraIdentification.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraIdentification.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraIdentification.Location = New System.Drawing.Point(17, 2)
		Me.fraIdentification.Name = "fraIdentification"
		Me.fraIdentification.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraIdentification.Size = New System.Drawing.Size(737, 48)
		Me.fraIdentification.TabIndex = 36
		Me.fraIdentification.TabStop = False
		Me.fraIdentification.Text = "fraIdentification"
		Me.picContract.BackColor = System.Drawing.SystemColors.Control
		Me.picContract.Cursor = System.Windows.Forms.Cursors.Default
		Me.picContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picContract.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picContract.Image = CType(resources.GetObject("picContract.Image"), System.Drawing.Image)
		Me.picContract.Location = New System.Drawing.Point(690, 12)
		Me.picContract.Name = "picContract"
		Me.picContract.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picContract.Size = New System.Drawing.Size(33, 33)
		Me.picContract.TabIndex = 41
		Me.picContract.TabStop = False
		Me.GNumNb.BackColor = System.Drawing.SystemColors.Window
		Me.GNumNb.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GNumNb.FontSize = CType(10, Short)
		Me.GNumNb.GAllowEmpty = False
		Me.GNumNb.GEnabled = True
		Me.GNumNb.Location = New System.Drawing.Point(576, 16)
		Me.GNumNb.Name = "GNumNb"
		Me.GNumNb.Negative = False
		Me.GNumNb.Size = New System.Drawing.Size(51, 23)
		Me.GNumNb.TabIndex = 40
		Me.GNumNb.ViewFormat = ""
		Me.GNumNb.Visible = False
		Me.GmskCode.BackColor = System.Drawing.SystemColors.Window
		Me.GmskCode.BorderStyle = CType(1, Short)
		Me.GmskCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GmskCode.FontSize = CType(10, Short)
		Me.GmskCode.GEnabled = True
		Me.GmskCode.Location = New System.Drawing.Point(109, 17)
		Me.GmskCode.Mask = "######"
		Me.GmskCode.MaxLength = CType(0, Short)
		Me.GmskCode.Name = "GmskCode"
		Me.GmskCode.PasswordChar = Nothing
		Me.GmskCode.PromptInclude = False
		Me.GmskCode.Size = New System.Drawing.Size(72, 23)
		Me.GmskCode.TabIndex = 38
		Me.GmskCode.UpperLower = True
		Me.GmskCode.Visible = False
		Me.lstCodes.BackColor = System.Drawing.SystemColors.ActiveBorder
		Me.lstCodes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.lstCodes.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstCodes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstCodes.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.lstCodes.Location = New System.Drawing.Point(90, 14)
		Me.lstCodes.Name = "lstCodes"
		Me.lstCodes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstCodes.Size = New System.Drawing.Size(112, 28)
		Me.lstCodes.TabIndex = 47
		Me.lstCodes.TabStop = False
		Me.lstCodes.Visible = False
		Me.lblArticleCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblArticleCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblArticleCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblArticleCode.ForeColor = System.Drawing.Color.FromArgb(0, 0, 128)
		Me.lblArticleCode.Location = New System.Drawing.Point(89, 23)
		Me.lblArticleCode.Name = "lblArticleCode"
		Me.lblArticleCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblArticleCode.Size = New System.Drawing.Size(92, 19)
		Me.lblArticleCode.TabIndex = 46
		Me.lblArticleCode.Text = "lblArticleCode"
		Me.lblArticleCode.Visible = False
		Me.lblRemain.BackColor = System.Drawing.SystemColors.Control
		Me.lblRemain.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRemain.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRemain.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRemain.Location = New System.Drawing.Point(471, 19)
		Me.lblRemain.Name = "lblRemain"
		Me.lblRemain.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRemain.Size = New System.Drawing.Size(97, 20)
		Me.lblRemain.TabIndex = 39
		Me.lblRemain.Text = "lblRemain :"
		Me.lblRemain.Visible = False
		Me.lblCode.BackColor = System.Drawing.SystemColors.Control
		Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCode.Location = New System.Drawing.Point(16, 22)
		Me.lblCode.Name = "lblCode"
		Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCode.Size = New System.Drawing.Size(94, 19)
		Me.lblCode.TabIndex = 37
		Me.lblCode.Text = "lblCode :"
		Me.GCmbMarque.BackColor = System.Drawing.SystemColors.Window
		Me.GCmbMarque.BoundColumn = Nothing
		Me.GCmbMarque.BoundText = Nothing
		Me.GCmbMarque.DSN = Nothing
		Me.GCmbMarque.FontSize = CType(10, Short)
		Me.GCmbMarque.GEnabled = True
		Me.GCmbMarque.ListField = Nothing
		Me.GCmbMarque.Location = New System.Drawing.Point(261, 162)
		Me.GCmbMarque.Mask = Nothing
		Me.GCmbMarque.MaxLength = CType(0, Short)
		Me.GCmbMarque.Name = "GCmbMarque"
		Me.GCmbMarque.Size = New System.Drawing.Size(424, 27)
		Me.GCmbMarque.SQL = Nothing
		Me.GCmbMarque.TabIndex = 14
		Me.GCmbMarque.Tabul = True
		Me.GCmbMarque.TextProportion = 0.16
		Me.GCmbMarque.UpperLower = False
		Me.GCmbMarque.VisibleText = True
		Me.GCmbSite.BackColor = System.Drawing.SystemColors.Window
		Me.GCmbSite.BoundColumn = Nothing
		Me.GCmbSite.BoundText = Nothing
		Me.GCmbSite.DSN = Nothing
		Me.GCmbSite.FontSize = CType(10, Short)
		Me.GCmbSite.GEnabled = True
		Me.GCmbSite.ListField = Nothing
		Me.GCmbSite.Location = New System.Drawing.Point(261, 264)
		Me.GCmbSite.Mask = Nothing
		Me.GCmbSite.MaxLength = CType(0, Short)
		Me.GCmbSite.Name = "GCmbSite"
		Me.GCmbSite.Size = New System.Drawing.Size(425, 27)
		Me.GCmbSite.SQL = Nothing
		Me.GCmbSite.TabIndex = 26
		Me.GCmbSite.Tabul = True
		Me.GCmbSite.TextProportion = 0.16
		Me.GCmbSite.UpperLower = False
		Me.GCmbSite.VisibleText = True
		Me.GCmbSupplier.BackColor = System.Drawing.SystemColors.Window
		Me.GCmbSupplier.BoundColumn = Nothing
		Me.GCmbSupplier.BoundText = Nothing
		Me.GCmbSupplier.DSN = Nothing
		Me.GCmbSupplier.FontSize = CType(10, Short)
		Me.GCmbSupplier.GEnabled = True
		Me.GCmbSupplier.ListField = Nothing
		Me.GCmbSupplier.Location = New System.Drawing.Point(261, 294)
		Me.GCmbSupplier.Mask = Nothing
		Me.GCmbSupplier.MaxLength = CType(0, Short)
		Me.GCmbSupplier.Name = "GCmbSupplier"
		Me.GCmbSupplier.Size = New System.Drawing.Size(425, 27)
		Me.GCmbSupplier.SQL = Nothing
		Me.GCmbSupplier.TabIndex = 29
		Me.GCmbSupplier.Tabul = True
		Me.GCmbSupplier.TextProportion = 0.16
		Me.GCmbSupplier.UpperLower = False
		Me.GCmbSupplier.VisibleText = True
		Me.GMskSize.BackColor = System.Drawing.SystemColors.Window
		Me.GMskSize.BorderStyle = CType(1, Short)
		Me.GMskSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.GMskSize.FontSize = CType(10, Short)
		Me.GMskSize.GEnabled = True
		Me.GMskSize.Location = New System.Drawing.Point(261, 225)
		Me.GMskSize.Mask = "######"
		Me.GMskSize.MaxLength = CType(0, Short)
		Me.GMskSize.Name = "GMskSize"
		Me.GMskSize.PasswordChar = Nothing
		Me.GMskSize.PromptInclude = False
		Me.GMskSize.Size = New System.Drawing.Size(72, 23)
		Me.GMskSize.TabIndex = 20
		Me.GMskSize.UpperLower = True
		Me.GCmbType.BackColor = System.Drawing.SystemColors.Window
		Me.GCmbType.BoundColumn = Nothing
		Me.GCmbType.BoundText = Nothing
		Me.GCmbType.DSN = Nothing
		Me.GCmbType.FontSize = CType(10, Short)
		Me.GCmbType.GEnabled = True
		Me.GCmbType.ListField = Nothing
		Me.GCmbType.Location = New System.Drawing.Point(261, 62)
		Me.GCmbType.Mask = Nothing
		Me.GCmbType.MaxLength = CType(0, Short)
		Me.GCmbType.Name = "GCmbType"
		Me.GCmbType.Size = New System.Drawing.Size(425, 27)
		Me.GCmbType.SQL = Nothing
		Me.GCmbType.TabIndex = 2
		Me.GCmbType.Tabul = True
		Me.GCmbType.TextProportion = 0.16
		Me.GCmbType.UpperLower = False
		Me.GCmbType.VisibleText = True
		Me.mskDate.BackColor = System.Drawing.SystemColors.Window
		Me.mskDate.BorderStyle = CType(1, Short)
		Me.mskDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDate.FontSize = CType(10, Short)
		Me.mskDate.GEnabled = True
		Me.mskDate.Location = New System.Drawing.Point(261, 123)
		Me.mskDate.Mask = "##/##/####"
		Me.mskDate.MaxLength = CType(0, Short)
		Me.mskDate.Name = "mskDate"
		Me.mskDate.PasswordChar = Nothing
		Me.mskDate.PromptInclude = True
		Me.mskDate.Size = New System.Drawing.Size(91, 23)
		Me.mskDate.TabIndex = 8
		Me.mskDate.UpperLower = True
		Me.GCmbStatus.BackColor = System.Drawing.SystemColors.Window
		Me.GCmbStatus.BoundColumn = Nothing
		Me.GCmbStatus.BoundText = Nothing
		Me.GCmbStatus.DSN = Nothing
		Me.GCmbStatus.FontSize = CType(10, Short)
		Me.GCmbStatus.GEnabled = True
		Me.GCmbStatus.ListField = Nothing
		Me.GCmbStatus.Location = New System.Drawing.Point(540, 123)
		Me.GCmbStatus.Mask = Nothing
		Me.GCmbStatus.MaxLength = CType(0, Short)
		Me.GCmbStatus.Name = "GCmbStatus"
		Me.GCmbStatus.Size = New System.Drawing.Size(144, 27)
		Me.GCmbStatus.SQL = Nothing
		Me.GCmbStatus.TabIndex = 11
		Me.GCmbStatus.Tabul = True
		Me.GCmbStatus.TextProportion = 0.16
		Me.GCmbStatus.UpperLower = True
		Me.GCmbStatus.VisibleText = False
		Me.GCmbModel.BackColor = System.Drawing.SystemColors.Window
		Me.GCmbModel.BoundColumn = Nothing
		Me.GCmbModel.BoundText = Nothing
		Me.GCmbModel.DSN = Nothing
		Me.GCmbModel.FontSize = CType(10, Short)
		Me.GCmbModel.GEnabled = True
		Me.GCmbModel.ListField = Nothing
		Me.GCmbModel.Location = New System.Drawing.Point(261, 193)
		Me.GCmbModel.Mask = Nothing
		Me.GCmbModel.MaxLength = CType(0, Short)
		Me.GCmbModel.Name = "GCmbModel"
		Me.GCmbModel.Size = New System.Drawing.Size(424, 27)
		Me.GCmbModel.SQL = Nothing
		Me.GCmbModel.TabIndex = 17
		Me.GCmbModel.Tabul = True
		Me.GCmbModel.TextProportion = 0.16
		Me.GCmbModel.UpperLower = False
		Me.GCmbModel.VisibleText = True
		Me.lblComment.BackColor = System.Drawing.SystemColors.Control
		Me.lblComment.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblComment.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblComment.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblComment.Location = New System.Drawing.Point(80, 359)
		Me.lblComment.Name = "lblComment"
		Me.lblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblComment.Size = New System.Drawing.Size(115, 19)
		Me.lblComment.TabIndex = 34
		Me.lblComment.Text = "lblComment :"
		Me.lblModel.BackColor = System.Drawing.SystemColors.Control
		Me.lblModel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblModel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblModel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblModel.Location = New System.Drawing.Point(80, 195)
		Me.lblModel.Name = "lblModel"
		Me.lblModel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblModel.Size = New System.Drawing.Size(120, 19)
		Me.lblModel.TabIndex = 16
		Me.lblModel.Text = "lblModel :"
		Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
		Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStatus.Location = New System.Drawing.Point(461, 127)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStatus.Size = New System.Drawing.Size(71, 19)
		Me.lblStatus.TabIndex = 10
		Me.lblStatus.Text = "lblStatus :"
		Me.lblStorageDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblStorageDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStorageDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStorageDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStorageDate.Location = New System.Drawing.Point(80, 125)
		Me.lblStorageDate.Name = "lblStorageDate"
		Me.lblStorageDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStorageDate.Size = New System.Drawing.Size(150, 19)
		Me.lblStorageDate.TabIndex = 7
		Me.lblStorageDate.Text = "lblStorageDate :"
		Me.lblType.BackColor = System.Drawing.SystemColors.Control
		Me.lblType.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblType.Location = New System.Drawing.Point(80, 67)
		Me.lblType.Name = "lblType"
		Me.lblType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblType.Size = New System.Drawing.Size(122, 19)
		Me.lblType.TabIndex = 1
		Me.lblType.Text = "lblType :"
		Me.lblSoleLength.BackColor = System.Drawing.SystemColors.Control
		Me.lblSoleLength.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSoleLength.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSoleLength.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSoleLength.Location = New System.Drawing.Point(436, 229)
		Me.lblSoleLength.Name = "lblSoleLength"
		Me.lblSoleLength.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSoleLength.Size = New System.Drawing.Size(156, 19)
		Me.lblSoleLength.TabIndex = 22
		Me.lblSoleLength.Text = "lblSoleLength :"
		Me.lblPrice.BackColor = System.Drawing.SystemColors.Control
		Me.lblPrice.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPrice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPrice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPrice.Location = New System.Drawing.Point(80, 328)
		Me.lblPrice.Name = "lblPrice"
		Me.lblPrice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPrice.Size = New System.Drawing.Size(152, 19)
		Me.lblPrice.TabIndex = 31
		Me.lblPrice.Text = "lblPrice :"
		Me.lblSupplier.BackColor = System.Drawing.SystemColors.Control
		Me.lblSupplier.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSupplier.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSupplier.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSupplier.Location = New System.Drawing.Point(80, 298)
		Me.lblSupplier.Name = "lblSupplier"
		Me.lblSupplier.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSupplier.Size = New System.Drawing.Size(117, 19)
		Me.lblSupplier.TabIndex = 28
		Me.lblSupplier.Text = "lblSupplier :"
		Me.lblSite.BackColor = System.Drawing.SystemColors.Control
		Me.lblSite.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSite.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSite.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSite.Location = New System.Drawing.Point(80, 269)
		Me.lblSite.Name = "lblSite"
		Me.lblSite.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSite.Size = New System.Drawing.Size(115, 19)
		Me.lblSite.TabIndex = 25
		Me.lblSite.Text = "lblSite :"
		Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
		Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLabel.Location = New System.Drawing.Point(80, 96)
		Me.lblLabel.Name = "lblLabel"
		Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLabel.Size = New System.Drawing.Size(120, 19)
		Me.lblLabel.TabIndex = 4
		Me.lblLabel.Text = "lblLabel :"
		Me.lblSize.BackColor = System.Drawing.SystemColors.Control
		Me.lblSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSize.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSize.Location = New System.Drawing.Point(80, 224)
		Me.lblSize.Name = "lblSize"
		Me.lblSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSize.Size = New System.Drawing.Size(121, 19)
		Me.lblSize.TabIndex = 19
		Me.lblSize.Text = "lblSize :"
		Me.lblMarque.BackColor = System.Drawing.SystemColors.Control
		Me.lblMarque.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMarque.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMarque.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMarque.Location = New System.Drawing.Point(80, 166)
		Me.lblMarque.Name = "lblMarque"
		Me.lblMarque.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMarque.Size = New System.Drawing.Size(119, 19)
		Me.lblMarque.TabIndex = 13
		Me.lblMarque.Text = "lblMarque :"
		Me.AcceptButton = Me.cmdUpdate
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(770, 436)
		Me.Controls.Add(Me.txtComment)
		Me.Controls.Add(Me.txtLabel)
		Me.Controls.Add(Me.chkComment)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.chkMultiModel)
		Me.Controls.Add(Me.chkMultiStorageDate)
		Me.Controls.Add(Me.chkMultiStatus)
		Me.Controls.Add(Me.chkMultiType)
		Me.Controls.Add(Me.GSoleLength)
		Me.Controls.Add(Me.chkMultiSoleLength)
		Me.Controls.Add(Me.chkMultiPrice)
		Me.Controls.Add(Me.chkMultiSupplier)
		Me.Controls.Add(Me.chkMultiSite)
		Me.Controls.Add(Me.chkMultiSize)
		Me.Controls.Add(Me.chkMultiMarque)
		Me.Controls.Add(Me.chkMultiLabel)
		Me.Controls.Add(Me.cmdUpdate)
		Me.Controls.Add(Me.GNumPrice)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdCreate)
		Me.Controls.Add(Me.fraIdentification)
		Me.Controls.Add(Me.GCmbMarque)
		Me.Controls.Add(Me.GCmbSite)
		Me.Controls.Add(Me.GCmbSupplier)
		Me.Controls.Add(Me.GMskSize)
		Me.Controls.Add(Me.GCmbType)
		Me.Controls.Add(Me.mskDate)
		Me.Controls.Add(Me.GCmbStatus)
		Me.Controls.Add(Me.GCmbModel)
		Me.Controls.Add(Me.lblComment)
		Me.Controls.Add(Me.lblModel)
		Me.Controls.Add(Me.lblStatus)
		Me.Controls.Add(Me.lblStorageDate)
		Me.Controls.Add(Me.lblType)
		Me.Controls.Add(Me.lblSoleLength)
		Me.Controls.Add(Me.lblPrice)
		Me.Controls.Add(Me.lblSupplier)
		Me.Controls.Add(Me.lblSite)
		Me.Controls.Add(Me.lblLabel)
		Me.Controls.Add(Me.lblSize)
		Me.Controls.Add(Me.lblMarque)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(193, 48)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "mdiArticle"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "mdiArticle"
		CType(Me.GSoleLength, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GNumPrice, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraIdentification.ResumeLayout(False)
		CType(Me.GNumNb, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GmskCode, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GCmbMarque, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GCmbSite, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GCmbSupplier, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GMskSize, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GCmbType, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GCmbStatus, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.GCmbModel, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
	End Sub
End Class
