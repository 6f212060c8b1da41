<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDisplay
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
	Public WithEvents cmdBlock As System.Windows.Forms.Button
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdPrint As System.Windows.Forms.Button
	Public WithEvents cmdReadAnother As System.Windows.Forms.Button
	Public WithEvents cmdConsumation As System.Windows.Forms.Button
	Public WithEvents Frame2 As System.Windows.Forms.Panel
	Public WithEvents cmdRefund As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdSelectAll As System.Windows.Forms.Button
	Public WithEvents cmdUnselectAll As System.Windows.Forms.Button
	Public WithEvents LVData As System.Windows.Forms.ListView
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	Public WithEvents lblPermissionsList As System.Windows.Forms.Label
	Public WithEvents Frame1 As System.Windows.Forms.Panel
	Public WithEvents Photo As System.Windows.Forms.PictureBox
	Public WithEvents lblSerialNumber As System.Windows.Forms.Label
	Public WithEvents lblSerial As System.Windows.Forms.Label
	Public WithEvents lblCardTypeValue As System.Windows.Forms.Label
	Public WithEvents lblCardType As System.Windows.Forms.Label
	Public WithEvents lblContractCodeValue As System.Windows.Forms.Label
	Public WithEvents lblContractCode As System.Windows.Forms.Label
	Public WithEvents lblClientCodeValue As System.Windows.Forms.Label
	Public WithEvents lblClientCode As System.Windows.Forms.Label
	Public WithEvents frmPersoClient As System.Windows.Forms.GroupBox
	Public WithEvents lblSerialNoPerso As System.Windows.Forms.Label
	Public WithEvents lblSerialNumberNoPerso As System.Windows.Forms.Label
	Friend WithEvents TVPermissions As System.Windows.Forms.TreeView
	Friend WithEvents lblStatus As System.Windows.Forms.Label
	Friend WithEvents colProperty As System.Windows.Forms.ColumnHeader
	Friend WithEvents colValue As System.Windows.Forms.ColumnHeader
	Public WithEvents Image3 As System.Windows.Forms.PictureBox
	Public WithEvents cmdRecycle As System.Windows.Forms.Button
	Friend WithEvents cmdRecyclePermission As System.Windows.Forms.Button
	Public WithEvents cmdReload As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDisplay))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame2 = New System.Windows.Forms.Panel()
        Me.cmdRecycle = New System.Windows.Forms.Button()
        Me.cmdBlock = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdReadAnother = New System.Windows.Forms.Button()
        Me.cmdConsumation = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.Panel()
        Me.cmdRecyclePermission = New System.Windows.Forms.Button()
        Me.cmdReload = New System.Windows.Forms.Button()
        Me.TVPermissions = New System.Windows.Forms.TreeView()
        Me.cmdRefund = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdSelectAll = New System.Windows.Forms.Button()
        Me.cmdUnselectAll = New System.Windows.Forms.Button()
        Me.LVData = New System.Windows.Forms.ListView()
        Me.colProperty = New System.Windows.Forms.ColumnHeader()
        Me.colValue = New System.Windows.Forms.ColumnHeader()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.lblPermissionsList = New System.Windows.Forms.Label()
        Me.frmPersoClient = New System.Windows.Forms.GroupBox()
        Me.Image3 = New System.Windows.Forms.PictureBox()
        Me.Photo = New System.Windows.Forms.PictureBox()
        Me.lblSerialNumber = New System.Windows.Forms.Label()
        Me.lblSerial = New System.Windows.Forms.Label()
        Me.lblCardTypeValue = New System.Windows.Forms.Label()
        Me.lblCardType = New System.Windows.Forms.Label()
        Me.lblContractCodeValue = New System.Windows.Forms.Label()
        Me.lblContractCode = New System.Windows.Forms.Label()
        Me.lblClientCodeValue = New System.Windows.Forms.Label()
        Me.lblClientCode = New System.Windows.Forms.Label()
        Me.lblSerialNoPerso = New System.Windows.Forms.Label()
        Me.lblSerialNumberNoPerso = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmPersoClient.SuspendLayout()
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Photo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.cmdRecycle)
        Me.Frame2.Controls.Add(Me.cmdBlock)
        Me.Frame2.Controls.Add(Me.cmdExit)
        Me.Frame2.Controls.Add(Me.cmdPrint)
        Me.Frame2.Controls.Add(Me.cmdReadAnother)
        Me.Frame2.Controls.Add(Me.cmdConsumation)
        Me.Frame2.Controls.Add(Me.lblStatus)
        Me.Frame2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(8, 392)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(768, 113)
        Me.Frame2.TabIndex = 19
        Me.Frame2.Text = "Frame2"
        '
        'cmdRecycle
        '
        Me.cmdRecycle.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRecycle.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRecycle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRecycle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRecycle.Location = New System.Drawing.Point(131, 74)
        Me.cmdRecycle.Name = "cmdRecycle"
        Me.cmdRecycle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRecycle.Size = New System.Drawing.Size(146, 27)
        Me.cmdRecycle.TabIndex = 21
        Me.cmdRecycle.Text = "&Recycle datacarrier"
        Me.cmdRecycle.UseVisualStyleBackColor = True
        '
        'cmdBlock
        '
        Me.cmdBlock.BackColor = System.Drawing.SystemColors.Control
        Me.cmdBlock.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdBlock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBlock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdBlock.Location = New System.Drawing.Point(412, 74)
        Me.cmdBlock.Name = "cmdBlock"
        Me.cmdBlock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdBlock.Size = New System.Drawing.Size(123, 27)
        Me.cmdBlock.TabIndex = 23
        Me.cmdBlock.Text = "&Block"
        Me.cmdBlock.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExit.Location = New System.Drawing.Point(656, 74)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExit.Size = New System.Drawing.Size(106, 27)
        Me.cmdExit.TabIndex = 25
        Me.cmdExit.Text = "cmdExit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(541, 74)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(109, 27)
        Me.cmdPrint.TabIndex = 24
        Me.cmdPrint.Text = "cmdPrint"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdReadAnother
        '
        Me.cmdReadAnother.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReadAnother.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReadAnother.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReadAnother.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReadAnother.Location = New System.Drawing.Point(4, 74)
        Me.cmdReadAnother.Name = "cmdReadAnother"
        Me.cmdReadAnother.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReadAnother.Size = New System.Drawing.Size(123, 27)
        Me.cmdReadAnother.TabIndex = 20
        Me.cmdReadAnother.Text = "cmdReadAnother"
        Me.cmdReadAnother.UseVisualStyleBackColor = True
        '
        'cmdConsumation
        '
        Me.cmdConsumation.BackColor = System.Drawing.SystemColors.Control
        Me.cmdConsumation.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdConsumation.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdConsumation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdConsumation.Location = New System.Drawing.Point(283, 74)
        Me.cmdConsumation.Name = "cmdConsumation"
        Me.cmdConsumation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdConsumation.Size = New System.Drawing.Size(123, 27)
        Me.cmdConsumation.TabIndex = 22
        Me.cmdConsumation.Text = "&Consumation"
        Me.cmdConsumation.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStatus.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStatus.Location = New System.Drawing.Point(7, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStatus.Size = New System.Drawing.Size(751, 41)
        Me.lblStatus.TabIndex = 24
        Me.lblStatus.Text = "lblStatus"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdRecyclePermission)
        Me.Frame1.Controls.Add(Me.cmdReload)
        Me.Frame1.Controls.Add(Me.TVPermissions)
        Me.Frame1.Controls.Add(Me.cmdRefund)
        Me.Frame1.Controls.Add(Me.cmdCancel)
        Me.Frame1.Controls.Add(Me.cmdSelectAll)
        Me.Frame1.Controls.Add(Me.cmdUnselectAll)
        Me.Frame1.Controls.Add(Me.LVData)
        Me.Frame1.Controls.Add(Me.Image1)
        Me.Frame1.Controls.Add(Me.lblPermissionsList)
        Me.Frame1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Frame1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(8, 137)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(767, 254)
        Me.Frame1.TabIndex = 11
        Me.Frame1.Text = "Frame1"
        '
        'cmdRecyclePermission
        '
        Me.cmdRecyclePermission.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRecyclePermission.Image = CType(resources.GetObject("cmdRecyclePermission.Image"), System.Drawing.Image)
        Me.cmdRecyclePermission.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdRecyclePermission.Location = New System.Drawing.Point(239, 187)
        Me.cmdRecyclePermission.Name = "cmdRecyclePermission"
        Me.cmdRecyclePermission.Size = New System.Drawing.Size(71, 56)
        Me.cmdRecyclePermission.TabIndex = 22
        Me.cmdRecyclePermission.Text = "Recycle"
        Me.cmdRecyclePermission.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdRecyclePermission.UseVisualStyleBackColor = True
        '
        'cmdReload
        '
        Me.cmdReload.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReload.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReload.Enabled = False
        Me.cmdReload.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReload.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReload.Image = CType(resources.GetObject("cmdReload.Image"), System.Drawing.Image)
        Me.cmdReload.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdReload.Location = New System.Drawing.Point(162, 187)
        Me.cmdReload.Name = "cmdReload"
        Me.cmdReload.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReload.Size = New System.Drawing.Size(71, 56)
        Me.cmdReload.TabIndex = 21
        Me.cmdReload.Text = "cmdReload"
        Me.cmdReload.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdReload.UseVisualStyleBackColor = True
        '
        'TVPermissions
        '
        Me.TVPermissions.CheckBoxes = True
        Me.TVPermissions.Location = New System.Drawing.Point(8, 34)
        Me.TVPermissions.Name = "TVPermissions"
        Me.TVPermissions.ShowRootLines = False
        Me.TVPermissions.Size = New System.Drawing.Size(302, 147)
        Me.TVPermissions.TabIndex = 20
        '
        'cmdRefund
        '
        Me.cmdRefund.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRefund.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRefund.Enabled = False
        Me.cmdRefund.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRefund.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRefund.Image = CType(resources.GetObject("cmdRefund.Image"), System.Drawing.Image)
        Me.cmdRefund.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdRefund.Location = New System.Drawing.Point(85, 187)
        Me.cmdRefund.Name = "cmdRefund"
        Me.cmdRefund.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRefund.Size = New System.Drawing.Size(71, 56)
        Me.cmdRefund.TabIndex = 18
        Me.cmdRefund.Text = "cmdRefund"
        Me.cmdRefund.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdRefund.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Image = CType(resources.GetObject("cmdCancel.Image"), System.Drawing.Image)
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdCancel.Location = New System.Drawing.Point(8, 187)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(71, 56)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSelectAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSelectAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSelectAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSelectAll.Location = New System.Drawing.Point(200, 5)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSelectAll.Size = New System.Drawing.Size(48, 25)
        Me.cmdSelectAll.TabIndex = 13
        Me.cmdSelectAll.Text = "cmdSelectAll"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'cmdUnselectAll
        '
        Me.cmdUnselectAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUnselectAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUnselectAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUnselectAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUnselectAll.Location = New System.Drawing.Point(256, 5)
        Me.cmdUnselectAll.Name = "cmdUnselectAll"
        Me.cmdUnselectAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUnselectAll.Size = New System.Drawing.Size(45, 25)
        Me.cmdUnselectAll.TabIndex = 12
        Me.cmdUnselectAll.Text = "cmdUnselectAll"
        Me.cmdUnselectAll.UseVisualStyleBackColor = True
        '
        'LVData
        '
        Me.LVData.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colProperty, Me.colValue})
        Me.LVData.FullRowSelect = True
        Me.LVData.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.LVData.Location = New System.Drawing.Point(316, 5)
        Me.LVData.MultiSelect = False
        Me.LVData.Name = "LVData"
        Me.LVData.Size = New System.Drawing.Size(447, 240)
        Me.LVData.TabIndex = 14
        Me.LVData.UseCompatibleStateImageBehavior = False
        Me.LVData.View = System.Windows.Forms.View.Details
        '
        'colProperty
        '
        Me.colProperty.Text = "Property"
        Me.colProperty.Width = 108
        '
        'colValue
        '
        Me.colValue.Text = "Value"
        Me.colValue.Width = 650
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Location = New System.Drawing.Point(352, 56)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(185, 105)
        Me.Image1.TabIndex = 19
        Me.Image1.TabStop = False
        '
        'lblPermissionsList
        '
        Me.lblPermissionsList.BackColor = System.Drawing.SystemColors.Control
        Me.lblPermissionsList.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPermissionsList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPermissionsList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPermissionsList.Location = New System.Drawing.Point(8, 8)
        Me.lblPermissionsList.Name = "lblPermissionsList"
        Me.lblPermissionsList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPermissionsList.Size = New System.Drawing.Size(186, 25)
        Me.lblPermissionsList.TabIndex = 17
        Me.lblPermissionsList.Text = "&lblPermissionsList"
        '
        'frmPersoClient
        '
        Me.frmPersoClient.BackColor = System.Drawing.SystemColors.Control
        Me.frmPersoClient.Controls.Add(Me.Image3)
        Me.frmPersoClient.Controls.Add(Me.Photo)
        Me.frmPersoClient.Controls.Add(Me.lblSerialNumber)
        Me.frmPersoClient.Controls.Add(Me.lblSerial)
        Me.frmPersoClient.Controls.Add(Me.lblCardTypeValue)
        Me.frmPersoClient.Controls.Add(Me.lblCardType)
        Me.frmPersoClient.Controls.Add(Me.lblContractCodeValue)
        Me.frmPersoClient.Controls.Add(Me.lblContractCode)
        Me.frmPersoClient.Controls.Add(Me.lblClientCodeValue)
        Me.frmPersoClient.Controls.Add(Me.lblClientCode)
        Me.frmPersoClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPersoClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPersoClient.Location = New System.Drawing.Point(8, 8)
        Me.frmPersoClient.Name = "frmPersoClient"
        Me.frmPersoClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmPersoClient.Size = New System.Drawing.Size(763, 121)
        Me.frmPersoClient.TabIndex = 0
        Me.frmPersoClient.TabStop = False
        Me.frmPersoClient.Text = "frmPersoClient"
        '
        'Image3
        '
        Me.Image3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image3.Image = CType(resources.GetObject("Image3.Image"), System.Drawing.Image)
        Me.Image3.Location = New System.Drawing.Point(718, 16)
        Me.Image3.Name = "Image3"
        Me.Image3.Size = New System.Drawing.Size(33, 33)
        Me.Image3.TabIndex = 0
        Me.Image3.TabStop = False
        '
        'Photo
        '
        Me.Photo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Photo.Cursor = System.Windows.Forms.Cursors.Default
        Me.Photo.Location = New System.Drawing.Point(600, 16)
        Me.Photo.Name = "Photo"
        Me.Photo.Size = New System.Drawing.Size(85, 97)
        Me.Photo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Photo.TabIndex = 0
        Me.Photo.TabStop = False
        '
        'lblSerialNumber
        '
        Me.lblSerialNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblSerialNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerialNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNumber.ForeColor = System.Drawing.Color.Black
        Me.lblSerialNumber.Location = New System.Drawing.Point(168, 24)
        Me.lblSerialNumber.Name = "lblSerialNumber"
        Me.lblSerialNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerialNumber.Size = New System.Drawing.Size(249, 17)
        Me.lblSerialNumber.TabIndex = 8
        Me.lblSerialNumber.Text = "29-1614 7115 5133 7642 3130-3"
        '
        'lblSerial
        '
        Me.lblSerial.BackColor = System.Drawing.SystemColors.Control
        Me.lblSerial.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerial.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerial.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerial.Location = New System.Drawing.Point(16, 24)
        Me.lblSerial.Name = "lblSerial"
        Me.lblSerial.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerial.Size = New System.Drawing.Size(137, 17)
        Me.lblSerial.TabIndex = 7
        Me.lblSerial.Text = "lblSerial :"
        '
        'lblCardTypeValue
        '
        Me.lblCardTypeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardTypeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardTypeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardTypeValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCardTypeValue.Location = New System.Drawing.Point(168, 96)
        Me.lblCardTypeValue.Name = "lblCardTypeValue"
        Me.lblCardTypeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardTypeValue.Size = New System.Drawing.Size(233, 17)
        Me.lblCardTypeValue.TabIndex = 6
        Me.lblCardTypeValue.Text = "lblCardTypeValue"
        '
        'lblCardType
        '
        Me.lblCardType.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCardType.Location = New System.Drawing.Point(16, 96)
        Me.lblCardType.Name = "lblCardType"
        Me.lblCardType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardType.Size = New System.Drawing.Size(137, 17)
        Me.lblCardType.TabIndex = 5
        Me.lblCardType.Text = "lblCardType :"
        '
        'lblContractCodeValue
        '
        Me.lblContractCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblContractCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContractCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContractCodeValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContractCodeValue.Location = New System.Drawing.Point(168, 72)
        Me.lblContractCodeValue.Name = "lblContractCodeValue"
        Me.lblContractCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContractCodeValue.Size = New System.Drawing.Size(233, 17)
        Me.lblContractCodeValue.TabIndex = 4
        Me.lblContractCodeValue.Text = "lblContractCodeValue"
        '
        'lblContractCode
        '
        Me.lblContractCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblContractCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContractCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContractCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContractCode.Location = New System.Drawing.Point(16, 72)
        Me.lblContractCode.Name = "lblContractCode"
        Me.lblContractCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContractCode.Size = New System.Drawing.Size(137, 17)
        Me.lblContractCode.TabIndex = 3
        Me.lblContractCode.Text = "lblContractCode :"
        '
        'lblClientCodeValue
        '
        Me.lblClientCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientCodeValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClientCodeValue.Location = New System.Drawing.Point(168, 48)
        Me.lblClientCodeValue.Name = "lblClientCodeValue"
        Me.lblClientCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientCodeValue.Size = New System.Drawing.Size(411, 17)
        Me.lblClientCodeValue.TabIndex = 2
        Me.lblClientCodeValue.Text = "lblClientCodeValue"
        '
        'lblClientCode
        '
        Me.lblClientCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblClientCode.Location = New System.Drawing.Point(16, 48)
        Me.lblClientCode.Name = "lblClientCode"
        Me.lblClientCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientCode.Size = New System.Drawing.Size(137, 17)
        Me.lblClientCode.TabIndex = 1
        Me.lblClientCode.Text = "lblClientCode :"
        '
        'lblSerialNoPerso
        '
        Me.lblSerialNoPerso.BackColor = System.Drawing.SystemColors.Control
        Me.lblSerialNoPerso.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerialNoPerso.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNoPerso.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSerialNoPerso.Location = New System.Drawing.Point(24, 24)
        Me.lblSerialNoPerso.Name = "lblSerialNoPerso"
        Me.lblSerialNoPerso.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerialNoPerso.Size = New System.Drawing.Size(137, 17)
        Me.lblSerialNoPerso.TabIndex = 10
        Me.lblSerialNoPerso.Text = "lblSerialNoPerso :"
        '
        'lblSerialNumberNoPerso
        '
        Me.lblSerialNumberNoPerso.BackColor = System.Drawing.SystemColors.Control
        Me.lblSerialNumberNoPerso.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSerialNumberNoPerso.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNumberNoPerso.ForeColor = System.Drawing.Color.Black
        Me.lblSerialNumberNoPerso.Location = New System.Drawing.Point(176, 24)
        Me.lblSerialNumberNoPerso.Name = "lblSerialNumberNoPerso"
        Me.lblSerialNumberNoPerso.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSerialNumberNoPerso.Size = New System.Drawing.Size(249, 17)
        Me.lblSerialNumberNoPerso.TabIndex = 9
        Me.lblSerialNumberNoPerso.Text = "29-1614 7115 5133 7642 3130-3"
        '
        'frmDisplay
        '
        Me.AcceptButton = Me.cmdReadAnother
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(779, 505)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.frmPersoClient)
        Me.Controls.Add(Me.lblSerialNoPerso)
        Me.Controls.Add(Me.lblSerialNumberNoPerso)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDisplay"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmDisplay"
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmPersoClient.ResumeLayout(False)
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Photo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
