Partial Friend Class frmToutCompris
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdReport As System.Windows.Forms.Button
	Public WithEvents lstGrp As System.Windows.Forms.ListBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents chkDetail As System.Windows.Forms.CheckBox
	Public WithEvents picSale As System.Windows.Forms.PictureBox
	Public WithEvents mskDateDeb As GXMask.GMask
	Public WithEvents mskDateEnd As GXMask.GMask
	Public WithEvents lblEnd As System.Windows.Forms.Label
	Public WithEvents lblDeb As System.Windows.Forms.Label
	Public WithEvents fraDate As System.Windows.Forms.GroupBox
	Public WithEvents lblGroup As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmToutCompris))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdReport = New System.Windows.Forms.Button
		Me.lstGrp = New System.Windows.Forms.ListBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.chkDetail = New System.Windows.Forms.CheckBox
		Me.fraDate = New System.Windows.Forms.GroupBox
		Me.picSale = New System.Windows.Forms.PictureBox
		Me.mskDateDeb = New GXMask.GMask
		Me.mskDateEnd = New GXMask.GMask
		Me.lblEnd = New System.Windows.Forms.Label
		Me.lblDeb = New System.Windows.Forms.Label
		Me.lblGroup = New System.Windows.Forms.Label
		Me.fraDate.SuspendLayout()
		CType(Me.picSale, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.cmdReport.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReport.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReport.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.cmdReport.Location = New System.Drawing.Point(145, 230)
		Me.cmdReport.Name = "cmdReport"
		Me.cmdReport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReport.Size = New System.Drawing.Size(96, 27)
		Me.cmdReport.TabIndex = 4
		Me.cmdReport.Text = "&Afficher"
		Me.cmdReport.UseVisualStyleBackColor = True
		Me.lstGrp.BackColor = System.Drawing.SystemColors.Window
		Me.lstGrp.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstGrp.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.lstGrp.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstGrp.ItemHeight = 16
		Me.lstGrp.Items.AddRange(New Object() {"TO par hébergeur", "Hébergeur par TO"})
		Me.lstGrp.Location = New System.Drawing.Point(19, 102)
		Me.lstGrp.Name = "lstGrp"
		Me.lstGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstGrp.Size = New System.Drawing.Size(318, 68)
		Me.lstGrp.TabIndex = 2
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.cmdCancel.Location = New System.Drawing.Point(247, 230)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(90, 27)
		Me.cmdCancel.TabIndex = 5
		Me.cmdCancel.Text = "&Annuler"
		Me.cmdCancel.UseVisualStyleBackColor = True
		Me.chkDetail.BackColor = System.Drawing.SystemColors.Control
		Me.chkDetail.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDetail.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.chkDetail.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDetail.Location = New System.Drawing.Point(19, 174)
		Me.chkDetail.Name = "chkDetail"
		Me.chkDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDetail.Size = New System.Drawing.Size(181, 27)
		Me.chkDetail.TabIndex = 3
		Me.chkDetail.Text = "Afficher le détail"
		Me.chkDetail.UseVisualStyleBackColor = False
		Me.fraDate.BackColor = System.Drawing.SystemColors.Control
		Me.fraDate.Controls.Add(Me.picSale)
		Me.fraDate.Controls.Add(Me.mskDateDeb)
		Me.fraDate.Controls.Add(Me.mskDateEnd)
		Me.fraDate.Controls.Add(Me.lblEnd)
		Me.fraDate.Controls.Add(Me.lblDeb)
		Me.fraDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.fraDate.Location = New System.Drawing.Point(6, 3)
		Me.fraDate.Name = "fraDate"
		Me.fraDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraDate.Size = New System.Drawing.Size(389, 63)
		Me.fraDate.TabIndex = 0
		Me.fraDate.TabStop = False
		Me.fraDate.Text = "Dates d'application"
		Me.picSale.BackColor = System.Drawing.SystemColors.Control
		Me.picSale.Cursor = System.Windows.Forms.Cursors.Default
		Me.picSale.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picSale.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picSale.Image = CType(resources.GetObject("picSale.Image"), System.Drawing.Image)
		Me.picSale.Location = New System.Drawing.Point(343, 22)
		Me.picSale.Name = "picSale"
		Me.picSale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picSale.Size = New System.Drawing.Size(37, 28)
		Me.picSale.TabIndex = 1
		Me.picSale.TabStop = False
		Me.mskDateDeb.BackColor = System.Drawing.SystemColors.Window
		Me.mskDateDeb.BorderStyle = CType(1, Short)
		Me.mskDateDeb.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDateDeb.FontBold = False
		Me.mskDateDeb.FontSize = CType(10, Short)
		Me.mskDateDeb.GEnabled = True
		Me.mskDateDeb.Location = New System.Drawing.Point(65, 24)
		Me.mskDateDeb.Mask = "##/##/####"
		Me.mskDateDeb.MaxLength = CType(0, Short)
		Me.mskDateDeb.Name = "mskDateDeb"
		Me.mskDateDeb.PasswordChar = Nothing
		Me.mskDateDeb.PromptInclude = True
		Me.mskDateDeb.Size = New System.Drawing.Size(109, 23)
		Me.mskDateDeb.TabIndex = 1
		Me.mskDateDeb.UpperLower = True
		Me.mskDateEnd.BackColor = System.Drawing.SystemColors.Window
		Me.mskDateEnd.BorderStyle = CType(1, Short)
		Me.mskDateEnd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDateEnd.FontBold = False
		Me.mskDateEnd.FontSize = CType(10, Short)
		Me.mskDateEnd.GEnabled = True
		Me.mskDateEnd.Location = New System.Drawing.Point(222, 24)
		Me.mskDateEnd.Mask = "##/##/####"
		Me.mskDateEnd.MaxLength = CType(0, Short)
		Me.mskDateEnd.Name = "mskDateEnd"
		Me.mskDateEnd.PasswordChar = Nothing
		Me.mskDateEnd.PromptInclude = True
		Me.mskDateEnd.Size = New System.Drawing.Size(109, 23)
		Me.mskDateEnd.TabIndex = 3
		Me.mskDateEnd.UpperLower = True
		Me.lblEnd.BackColor = System.Drawing.SystemColors.Control
		Me.lblEnd.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEnd.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.lblEnd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEnd.Location = New System.Drawing.Point(182, 27)
		Me.lblEnd.Name = "lblEnd"
		Me.lblEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEnd.Size = New System.Drawing.Size(37, 17)
		Me.lblEnd.TabIndex = 2
		Me.lblEnd.Text = "Fin :"
		Me.lblDeb.BackColor = System.Drawing.SystemColors.Control
		Me.lblDeb.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDeb.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.lblDeb.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDeb.Location = New System.Drawing.Point(10, 28)
		Me.lblDeb.Name = "lblDeb"
		Me.lblDeb.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDeb.Size = New System.Drawing.Size(51, 17)
		Me.lblDeb.TabIndex = 0
		Me.lblDeb.Text = "Début :"
		Me.lblGroup.BackColor = System.Drawing.SystemColors.Control
		Me.lblGroup.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblGroup.Font = New System.Drawing.Font("Tahoma", 9.75!)
		Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblGroup.Location = New System.Drawing.Point(20, 79)
		Me.lblGroup.Name = "lblGroup"
		Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblGroup.Size = New System.Drawing.Size(140, 24)
		Me.lblGroup.TabIndex = 1
		Me.lblGroup.Text = "Regroupement :"
		Me.AcceptButton = Me.cmdReport
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(401, 271)
		Me.Controls.Add(Me.cmdReport)
		Me.Controls.Add(Me.lstGrp)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.chkDetail)
		Me.Controls.Add(Me.fraDate)
		Me.Controls.Add(Me.lblGroup)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(2, 19)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmToutCompris"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Etat des Tout compris"
		Me.fraDate.ResumeLayout(False)
		CType(Me.picSale, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
