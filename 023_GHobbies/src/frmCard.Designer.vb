Partial Friend Class frmCard
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents lblClientName As System.Windows.Forms.Label
    Public WithEvents fraClient As System.Windows.Forms.GroupBox
    Public WithEvents cmdReload As System.Windows.Forms.Button
    Public WithEvents Picture2 As System.Windows.Forms.PictureBox
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents LblSaleAmount As System.Windows.Forms.Label
    Public WithEvents LblAmount As System.Windows.Forms.Label
    Public WithEvents FrameInfo As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents LabelValidity As System.Windows.Forms.Label
    Public WithEvents LabelCN As System.Windows.Forms.Label
    Public WithEvents LabelCompany As System.Windows.Forms.Label
    Public WithEvents lblError As System.Windows.Forms.Label
    Public WithEvents lblDateValidity As System.Windows.Forms.Label
    Public WithEvents lblCardNumber As System.Windows.Forms.Label
    Public WithEvents lblOwnerCompanyCode As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCard))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraClient = New System.Windows.Forms.GroupBox
        Me.lblClientName = New System.Windows.Forms.Label
        Me.cmdReload = New System.Windows.Forms.Button
        Me.Picture2 = New System.Windows.Forms.PictureBox
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.FrameInfo = New System.Windows.Forms.GroupBox
        Me.LblSaleAmount = New System.Windows.Forms.Label
        Me.LblAmount = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.LabelValidity = New System.Windows.Forms.Label
        Me.LabelCN = New System.Windows.Forms.Label
        Me.LabelCompany = New System.Windows.Forms.Label
        Me.lblError = New System.Windows.Forms.Label
        Me.lblDateValidity = New System.Windows.Forms.Label
        Me.lblCardNumber = New System.Windows.Forms.Label
        Me.lblOwnerCompanyCode = New System.Windows.Forms.Label
        Me.fraClient.SuspendLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FrameInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraClient
        '
        Me.fraClient.BackColor = System.Drawing.SystemColors.Control
        Me.fraClient.Controls.Add(Me.lblClientName)
        Me.fraClient.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraClient.Location = New System.Drawing.Point(13, 113)
        Me.fraClient.Name = "fraClient"
        Me.fraClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraClient.Size = New System.Drawing.Size(499, 51)
        Me.fraClient.TabIndex = 15
        Me.fraClient.TabStop = False
        Me.fraClient.Text = "Client"
        '
        'lblClientName
        '
        Me.lblClientName.AutoSize = True
        Me.lblClientName.BackColor = System.Drawing.SystemColors.Control
        Me.lblClientName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblClientName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblClientName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblClientName.Location = New System.Drawing.Point(16, 24)
        Me.lblClientName.Name = "lblClientName"
        Me.lblClientName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblClientName.Size = New System.Drawing.Size(128, 16)
        Me.lblClientName.TabIndex = 16
        Me.lblClientName.Text = "Deus Ex Machina"
        '
        'cmdReload
        '
        Me.cmdReload.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReload.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReload.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReload.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReload.Location = New System.Drawing.Point(325, 296)
        Me.cmdReload.Name = "cmdReload"
        Me.cmdReload.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReload.Size = New System.Drawing.Size(97, 27)
        Me.cmdReload.TabIndex = 14
        Me.cmdReload.Text = "cmdReload"
        Me.cmdReload.UseVisualStyleBackColor = True
        '
        'Picture2
        '
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture2.Image = CType(resources.GetObject("Picture2.Image"), System.Drawing.Image)
        Me.Picture2.Location = New System.Drawing.Point(12, 252)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(32, 32)
        Me.Picture2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture2.TabIndex = 7
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(480, 12)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(32, 32)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 3
        '
        'FrameInfo
        '
        Me.FrameInfo.BackColor = System.Drawing.SystemColors.Control
        Me.FrameInfo.Controls.Add(Me.LblSaleAmount)
        Me.FrameInfo.Controls.Add(Me.LblAmount)
        Me.FrameInfo.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FrameInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FrameInfo.Location = New System.Drawing.Point(13, 176)
        Me.FrameInfo.Name = "FrameInfo"
        Me.FrameInfo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FrameInfo.Size = New System.Drawing.Size(499, 73)
        Me.FrameInfo.TabIndex = 2
        Me.FrameInfo.TabStop = False
        Me.FrameInfo.Text = "FrameInfo"
        '
        'LblSaleAmount
        '
        Me.LblSaleAmount.BackColor = System.Drawing.SystemColors.Control
        Me.LblSaleAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSaleAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSaleAmount.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblSaleAmount.Location = New System.Drawing.Point(272, 32)
        Me.LblSaleAmount.Name = "LblSaleAmount"
        Me.LblSaleAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSaleAmount.Size = New System.Drawing.Size(137, 17)
        Me.LblSaleAmount.TabIndex = 13
        Me.LblSaleAmount.Text = "0"
        '
        'LblAmount
        '
        Me.LblAmount.BackColor = System.Drawing.SystemColors.Control
        Me.LblAmount.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAmount.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAmount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAmount.Location = New System.Drawing.Point(8, 32)
        Me.LblAmount.Name = "LblAmount"
        Me.LblAmount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAmount.Size = New System.Drawing.Size(193, 17)
        Me.LblAmount.TabIndex = 12
        Me.LblAmount.Text = "Solde de la carte"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(432, 296)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(239, 296)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'LabelValidity
        '
        Me.LabelValidity.AutoSize = True
        Me.LabelValidity.BackColor = System.Drawing.SystemColors.Control
        Me.LabelValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelValidity.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelValidity.Location = New System.Drawing.Point(280, 73)
        Me.LabelValidity.Name = "LabelValidity"
        Me.LabelValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelValidity.Size = New System.Drawing.Size(72, 16)
        Me.LabelValidity.TabIndex = 11
        Me.LabelValidity.Text = "0/0/0000"
        '
        'LabelCN
        '
        Me.LabelCN.AutoSize = True
        Me.LabelCN.BackColor = System.Drawing.SystemColors.Control
        Me.LabelCN.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelCN.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelCN.Location = New System.Drawing.Point(280, 41)
        Me.LabelCN.Name = "LabelCN"
        Me.LabelCN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCN.Size = New System.Drawing.Size(16, 16)
        Me.LabelCN.TabIndex = 10
        Me.LabelCN.Text = "0"
        '
        'LabelCompany
        '
        Me.LabelCompany.AutoSize = True
        Me.LabelCompany.BackColor = System.Drawing.SystemColors.Control
        Me.LabelCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelCompany.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCompany.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelCompany.Location = New System.Drawing.Point(280, 12)
        Me.LabelCompany.Name = "LabelCompany"
        Me.LabelCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCompany.Size = New System.Drawing.Size(16, 16)
        Me.LabelCompany.TabIndex = 9
        Me.LabelCompany.Text = "0"
        '
        'lblError
        '
        Me.lblError.AutoSize = True
        Me.lblError.BackColor = System.Drawing.SystemColors.Control
        Me.lblError.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblError.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblError.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblError.Location = New System.Drawing.Point(56, 268)
        Me.lblError.Name = "lblError"
        Me.lblError.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblError.Size = New System.Drawing.Size(55, 16)
        Me.lblError.TabIndex = 8
        Me.lblError.Text = "lblError"
        '
        'lblDateValidity
        '
        Me.lblDateValidity.BackColor = System.Drawing.SystemColors.Control
        Me.lblDateValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDateValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateValidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDateValidity.Location = New System.Drawing.Point(16, 72)
        Me.lblDateValidity.Name = "lblDateValidity"
        Me.lblDateValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDateValidity.Size = New System.Drawing.Size(201, 17)
        Me.lblDateValidity.TabIndex = 6
        Me.lblDateValidity.Text = "lblDateValidity"
        '
        'lblCardNumber
        '
        Me.lblCardNumber.AutoSize = True
        Me.lblCardNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblCardNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCardNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCardNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCardNumber.Location = New System.Drawing.Point(16, 41)
        Me.lblCardNumber.Name = "lblCardNumber"
        Me.lblCardNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCardNumber.Size = New System.Drawing.Size(93, 16)
        Me.lblCardNumber.TabIndex = 5
        Me.lblCardNumber.Text = "lblCardNumber"
        '
        'lblOwnerCompanyCode
        '
        Me.lblOwnerCompanyCode.AutoSize = True
        Me.lblOwnerCompanyCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerCompanyCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerCompanyCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerCompanyCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwnerCompanyCode.Location = New System.Drawing.Point(16, 12)
        Me.lblOwnerCompanyCode.Name = "lblOwnerCompanyCode"
        Me.lblOwnerCompanyCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerCompanyCode.Size = New System.Drawing.Size(141, 16)
        Me.lblOwnerCompanyCode.TabIndex = 4
        Me.lblOwnerCompanyCode.Text = "lblOwnerCompanyCode"
        '
        'frmCard
        '
        Me.AcceptButton = Me.cmdOK
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(525, 335)
        Me.Controls.Add(Me.fraClient)
        Me.Controls.Add(Me.cmdReload)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.FrameInfo)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.LabelValidity)
        Me.Controls.Add(Me.LabelCN)
        Me.Controls.Add(Me.LabelCompany)
        Me.Controls.Add(Me.lblError)
        Me.Controls.Add(Me.lblDateValidity)
        Me.Controls.Add(Me.lblCardNumber)
        Me.Controls.Add(Me.lblOwnerCompanyCode)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCard"
        Me.fraClient.ResumeLayout(False)
        Me.fraClient.PerformLayout()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FrameInfo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
