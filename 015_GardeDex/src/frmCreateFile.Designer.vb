Option Strict Off
Option Explicit On
Partial Class frmCreateFile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateFile))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.fraEndValidity = New System.Windows.Forms.Panel
        Me.updnYear = New System.Windows.Forms.NumericUpDown
        Me.cmbMonth = New System.Windows.Forms.ComboBox
        Me.txtFile = New System.Windows.Forms.TextBox
        Me.cmdSearchUnit = New System.Windows.Forms.Button
        Me.cmbCardType = New System.Windows.Forms.ComboBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GNumLastNumber = New GXNumeric.GNumeric
        Me.GNumFirstNumber = New GXNumeric.GNumeric
        Me.GMaskOwnerCompany = New GXMask.GMask
        Me.GNumNumberOfCard = New GXNumeric.GNumeric
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblFile = New System.Windows.Forms.Label
        Me.lblNumberOfCard = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.lblFirstNumber = New System.Windows.Forms.Label
        Me.lblLastNumber = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.StatusBar1 = New AxMSComctlLib.AxStatusBar
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraEndValidity.SuspendLayout()
        CType(Me.updnYear, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumLastNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumFirstNumber, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskOwnerCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumNumberOfCard, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Picture1
        '
        Me.Picture1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Picture1.Image = CType(resources.GetObject("Picture1.Image"), System.Drawing.Image)
        Me.Picture1.Location = New System.Drawing.Point(371, 13)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(32, 32)
        Me.Picture1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Picture1.TabIndex = 21
        Me.Picture1.TabStop = False
        '
        'fraEndValidity
        '
        Me.fraEndValidity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraEndValidity.BackColor = System.Drawing.SystemColors.Control
        Me.fraEndValidity.Controls.Add(Me.updnYear)
        Me.fraEndValidity.Controls.Add(Me.cmbMonth)
        Me.fraEndValidity.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraEndValidity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraEndValidity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraEndValidity.Location = New System.Drawing.Point(163, 77)
        Me.fraEndValidity.Name = "fraEndValidity"
        Me.fraEndValidity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraEndValidity.Size = New System.Drawing.Size(204, 33)
        Me.fraEndValidity.TabIndex = 20
        '
        'updnYear
        '
        Me.updnYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.updnYear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.updnYear.Location = New System.Drawing.Point(141, 4)
        Me.updnYear.Maximum = New Decimal(New Integer() {2049, 0, 0, 0})
        Me.updnYear.Minimum = New Decimal(New Integer() {2000, 0, 0, 0})
        Me.updnYear.Name = "updnYear"
        Me.updnYear.Size = New System.Drawing.Size(56, 23)
        Me.updnYear.TabIndex = 9
        Me.updnYear.Value = New Decimal(New Integer() {2000, 0, 0, 0})
        '
        'cmbMonth
        '
        Me.cmbMonth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMonth.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMonth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMonth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMonth.Location = New System.Drawing.Point(11, 4)
        Me.cmbMonth.Name = "cmbMonth"
        Me.cmbMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMonth.Size = New System.Drawing.Size(124, 24)
        Me.cmbMonth.TabIndex = 5
        '
        'txtFile
        '
        Me.txtFile.AcceptsReturn = True
        Me.txtFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFile.Location = New System.Drawing.Point(16, 244)
        Me.txtFile.MaxLength = 0
        Me.txtFile.Name = "txtFile"
        Me.txtFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFile.Size = New System.Drawing.Size(351, 23)
        Me.txtFile.TabIndex = 15
        '
        'cmdSearchUnit
        '
        Me.cmdSearchUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSearchUnit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSearchUnit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSearchUnit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearchUnit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSearchUnit.Location = New System.Drawing.Point(373, 242)
        Me.cmdSearchUnit.Name = "cmdSearchUnit"
        Me.cmdSearchUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSearchUnit.Size = New System.Drawing.Size(30, 27)
        Me.cmdSearchUnit.TabIndex = 16
        Me.cmdSearchUnit.Text = "..."
        Me.cmdSearchUnit.UseVisualStyleBackColor = True
        '
        'cmbCardType
        '
        Me.cmbCardType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCardType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbCardType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbCardType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCardType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCardType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbCardType.Location = New System.Drawing.Point(174, 16)
        Me.cmbCardType.Name = "cmbCardType"
        Me.cmbCardType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbCardType.Size = New System.Drawing.Size(186, 24)
        Me.cmbCardType.TabIndex = 1
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(237, 295)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 17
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
        Me.cmdCancel.Location = New System.Drawing.Point(323, 295)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 18
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'GNumLastNumber
        '
        Me.GNumLastNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GNumLastNumber.BackColor = System.Drawing.SystemColors.Window
        Me.GNumLastNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumLastNumber.FontSize = CType(10, Short)
        Me.GNumLastNumber.GAllowEmpty = False
        Me.GNumLastNumber.GEnabled = True
        Me.GNumLastNumber.Location = New System.Drawing.Point(174, 152)
        Me.GNumLastNumber.Name = "GNumLastNumber"
        Me.GNumLastNumber.Negative = False
        Me.GNumLastNumber.Size = New System.Drawing.Size(186, 23)
        Me.GNumLastNumber.TabIndex = 11
        Me.GNumLastNumber.ViewFormat = ""
        '
        'GNumFirstNumber
        '
        Me.GNumFirstNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GNumFirstNumber.BackColor = System.Drawing.SystemColors.Window
        Me.GNumFirstNumber.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumFirstNumber.FontSize = CType(10, Short)
        Me.GNumFirstNumber.GAllowEmpty = False
        Me.GNumFirstNumber.GEnabled = True
        Me.GNumFirstNumber.Location = New System.Drawing.Point(174, 121)
        Me.GNumFirstNumber.Name = "GNumFirstNumber"
        Me.GNumFirstNumber.Negative = False
        Me.GNumFirstNumber.Size = New System.Drawing.Size(186, 23)
        Me.GNumFirstNumber.TabIndex = 9
        Me.GNumFirstNumber.ViewFormat = ""
        '
        'GMaskOwnerCompany
        '
        Me.GMaskOwnerCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskOwnerCompany.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskOwnerCompany.BorderStyle = CType(1, Short)
        Me.GMaskOwnerCompany.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskOwnerCompany.FontBold = False
        Me.GMaskOwnerCompany.FontSize = CType(10, Short)
        Me.GMaskOwnerCompany.GEnabled = True
        Me.GMaskOwnerCompany.Location = New System.Drawing.Point(174, 47)
        Me.GMaskOwnerCompany.Mask = "###"
        Me.GMaskOwnerCompany.MaxLength = CType(3, Short)
        Me.GMaskOwnerCompany.Name = "GMaskOwnerCompany"
        Me.GMaskOwnerCompany.PasswordChar = Nothing
        Me.GMaskOwnerCompany.PromptInclude = False
        Me.GMaskOwnerCompany.Size = New System.Drawing.Size(186, 23)
        Me.GMaskOwnerCompany.TabIndex = 3
        Me.GMaskOwnerCompany.UpperLower = True
        '
        'GNumNumberOfCard
        '
        Me.GNumNumberOfCard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GNumNumberOfCard.BackColor = System.Drawing.SystemColors.Window
        Me.GNumNumberOfCard.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumNumberOfCard.FontSize = CType(10, Short)
        Me.GNumNumberOfCard.GAllowEmpty = False
        Me.GNumNumberOfCard.GEnabled = True
        Me.GNumNumberOfCard.Location = New System.Drawing.Point(174, 183)
        Me.GNumNumberOfCard.Name = "GNumNumberOfCard"
        Me.GNumNumberOfCard.Negative = False
        Me.GNumNumberOfCard.Size = New System.Drawing.Size(186, 23)
        Me.GNumNumberOfCard.TabIndex = 13
        Me.GNumNumberOfCard.ViewFormat = ""
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDate.Location = New System.Drawing.Point(13, 85)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(144, 16)
        Me.lblDate.TabIndex = 4
        Me.lblDate.Text = "Date de Fin de validité :"
        '
        'lblFile
        '
        Me.lblFile.AutoSize = True
        Me.lblFile.BackColor = System.Drawing.SystemColors.Control
        Me.lblFile.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFile.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFile.Location = New System.Drawing.Point(13, 220)
        Me.lblFile.Name = "lblFile"
        Me.lblFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFile.Size = New System.Drawing.Size(100, 16)
        Me.lblFile.TabIndex = 14
        Me.lblFile.Text = "Nom de fichier :"
        '
        'lblNumberOfCard
        '
        Me.lblNumberOfCard.AutoSize = True
        Me.lblNumberOfCard.BackColor = System.Drawing.SystemColors.Control
        Me.lblNumberOfCard.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNumberOfCard.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNumberOfCard.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblNumberOfCard.Location = New System.Drawing.Point(13, 186)
        Me.lblNumberOfCard.Name = "lblNumberOfCard"
        Me.lblNumberOfCard.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNumberOfCard.Size = New System.Drawing.Size(106, 16)
        Me.lblNumberOfCard.TabIndex = 12
        Me.lblNumberOfCard.Text = "lblNumberOfCard"
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompany.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompany.Location = New System.Drawing.Point(13, 50)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompany.Size = New System.Drawing.Size(105, 16)
        Me.lblCompany.TabIndex = 2
        Me.lblCompany.Text = "Code exploitant :"
        '
        'lblFirstNumber
        '
        Me.lblFirstNumber.AutoSize = True
        Me.lblFirstNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirstNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstNumber.Location = New System.Drawing.Point(13, 124)
        Me.lblFirstNumber.Name = "lblFirstNumber"
        Me.lblFirstNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstNumber.Size = New System.Drawing.Size(110, 16)
        Me.lblFirstNumber.TabIndex = 8
        Me.lblFirstNumber.Text = "Premier numéro :"
        '
        'lblLastNumber
        '
        Me.lblLastNumber.AutoSize = True
        Me.lblLastNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblLastNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLastNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLastNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLastNumber.Location = New System.Drawing.Point(13, 155)
        Me.lblLastNumber.Name = "lblLastNumber"
        Me.lblLastNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLastNumber.Size = New System.Drawing.Size(107, 16)
        Me.lblLastNumber.TabIndex = 10
        Me.lblLastNumber.Text = "Dernier numéro :"
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.BackColor = System.Drawing.SystemColors.Control
        Me.lblType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblType.Location = New System.Drawing.Point(13, 20)
        Me.lblType.Name = "lblType"
        Me.lblType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblType.Size = New System.Drawing.Size(96, 16)
        Me.lblType.TabIndex = 0
        Me.lblType.Text = "Type de carte :"
        '
        'StatusBar1
        '
        Me.StatusBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusBar1.Location = New System.Drawing.Point(0, 342)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.OcxState = CType(resources.GetObject("StatusBar1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.StatusBar1.Size = New System.Drawing.Size(416, 18)
        Me.StatusBar1.TabIndex = 19
        '
        'frmCreateFile
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(416, 360)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.fraEndValidity)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.cmdSearchUnit)
        Me.Controls.Add(Me.cmbCardType)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.GNumLastNumber)
        Me.Controls.Add(Me.GNumFirstNumber)
        Me.Controls.Add(Me.GMaskOwnerCompany)
        Me.Controls.Add(Me.GNumNumberOfCard)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.lblFile)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.lblFirstNumber)
        Me.Controls.Add(Me.lblLastNumber)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.lblNumberOfCard)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(422, 387)
        Me.Name = "frmCreateFile"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Création fichier"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraEndValidity.ResumeLayout(False)
        CType(Me.updnYear, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumLastNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumFirstNumber, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskOwnerCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumNumberOfCard, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents Picture1 As System.Windows.Forms.PictureBox
	Public WithEvents cmbMonth As System.Windows.Forms.ComboBox
	Public WithEvents fraEndValidity As System.Windows.Forms.Panel
	Public WithEvents txtFile As System.Windows.Forms.TextBox
	Public WithEvents cmdSearchUnit As System.Windows.Forms.Button
	Public WithEvents cmbCardType As System.Windows.Forms.ComboBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents StatusBar1 As AxMSComctlLib.AxStatusBar
	Public WithEvents GNumLastNumber As GXNumeric.GNumeric
	Public WithEvents GNumFirstNumber As GXNumeric.GNumeric
	Public WithEvents GMaskOwnerCompany As GXMask.GMask
	Public WithEvents GNumNumberOfCard As GXNumeric.GNumeric
	Public WithEvents lblDate As System.Windows.Forms.Label
	Public WithEvents lblFile As System.Windows.Forms.Label
	Public WithEvents lblNumberOfCard As System.Windows.Forms.Label
	Public WithEvents lblCompany As System.Windows.Forms.Label
	Public WithEvents lblFirstNumber As System.Windows.Forms.Label
	Public WithEvents lblLastNumber As System.Windows.Forms.Label
	Public WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents updnYear As System.Windows.Forms.NumericUpDown
#End Region 
End Class
