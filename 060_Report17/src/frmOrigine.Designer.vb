<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmOrigine
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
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
    Public WithEvents lstGrp As System.Windows.Forms.ListBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdReport As System.Windows.Forms.Button
    Public WithEvents picSale As System.Windows.Forms.PictureBox
    Public WithEvents mskDateDeb As GXMask.GMask
    Public WithEvents mskDateEnd As GXMask.GMask
    Public WithEvents lblDeb As System.Windows.Forms.Label
    Public WithEvents lblEnd As System.Windows.Forms.Label
    Public WithEvents fraDate As System.Windows.Forms.GroupBox
    Public WithEvents lblGroup As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOrigine))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lstGrp = New System.Windows.Forms.ListBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdReport = New System.Windows.Forms.Button()
        Me.fraDate = New System.Windows.Forms.GroupBox()
        Me.picSale = New System.Windows.Forms.PictureBox()
        Me.mskDateDeb = New GXMask.GMask()
        Me.mskDateEnd = New GXMask.GMask()
        Me.lblDeb = New System.Windows.Forms.Label()
        Me.lblEnd = New System.Windows.Forms.Label()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.fraDate.SuspendLayout
        CType(Me.picSale,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskDateDeb,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.mskDateEnd,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'lstGrp
        '
        Me.lstGrp.BackColor = System.Drawing.SystemColors.Window
        Me.lstGrp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstGrp.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.lstGrp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstGrp.ItemHeight = 16
        Me.lstGrp.Items.AddRange(New Object() {"Départements par secteur", "Régions par secteur", "Pays par secteur"})
        Me.lstGrp.Location = New System.Drawing.Point(19, 104)
        Me.lstGrp.Name = "lstGrp"
        Me.lstGrp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstGrp.Size = New System.Drawing.Size(318, 52)
        Me.lstGrp.TabIndex = 2
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(241, 188)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(96, 27)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "&Annuler"
        Me.cmdCancel.UseVisualStyleBackColor = true
        '
        'cmdReport
        '
        Me.cmdReport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReport.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReport.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.cmdReport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReport.Location = New System.Drawing.Point(130, 188)
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReport.Size = New System.Drawing.Size(105, 27)
        Me.cmdReport.TabIndex = 3
        Me.cmdReport.Text = "&Afficher"
        Me.cmdReport.UseVisualStyleBackColor = true
        '
        'fraDate
        '
        Me.fraDate.BackColor = System.Drawing.SystemColors.Control
        Me.fraDate.Controls.Add(Me.picSale)
        Me.fraDate.Controls.Add(Me.mskDateDeb)
        Me.fraDate.Controls.Add(Me.mskDateEnd)
        Me.fraDate.Controls.Add(Me.lblDeb)
        Me.fraDate.Controls.Add(Me.lblEnd)
        Me.fraDate.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.fraDate.Location = New System.Drawing.Point(6, 4)
        Me.fraDate.Name = "fraDate"
        Me.fraDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDate.Size = New System.Drawing.Size(389, 63)
        Me.fraDate.TabIndex = 0
        Me.fraDate.TabStop = false
        Me.fraDate.Text = "Dates d'application"
        '
        'picSale
        '
        Me.picSale.BackColor = System.Drawing.SystemColors.Control
        Me.picSale.Cursor = System.Windows.Forms.Cursors.Default
        Me.picSale.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.picSale.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picSale.Image = CType(resources.GetObject("picSale.Image"),System.Drawing.Image)
        Me.picSale.Location = New System.Drawing.Point(347, 19)
        Me.picSale.Name = "picSale"
        Me.picSale.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picSale.Size = New System.Drawing.Size(37, 33)
        Me.picSale.TabIndex = 1
        Me.picSale.TabStop = false
        '
        'mskDateDeb
        '
        Me.mskDateDeb.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateDeb.BorderStyle = CType(1,Short)
        Me.mskDateDeb.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskDateDeb.FontBold = false
        Me.mskDateDeb.FontSize = CType(10,Short)
        Me.mskDateDeb.GEnabled = true
        Me.mskDateDeb.Location = New System.Drawing.Point(65, 24)
        Me.mskDateDeb.Mask = "##/##/####"
        Me.mskDateDeb.MaxLength = CType(0,Short)
        Me.mskDateDeb.Name = "mskDateDeb"
        Me.mskDateDeb.PasswordChar = Nothing
        Me.mskDateDeb.PromptInclude = true
        Me.mskDateDeb.Size = New System.Drawing.Size(109, 23)
        Me.mskDateDeb.TabIndex = 1
        Me.mskDateDeb.UpperLower = true
        '
        'mskDateEnd
        '
        Me.mskDateEnd.BackColor = System.Drawing.SystemColors.Window
        Me.mskDateEnd.BorderStyle = CType(1,Short)
        Me.mskDateEnd.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.mskDateEnd.FontBold = false
        Me.mskDateEnd.FontSize = CType(10,Short)
        Me.mskDateEnd.GEnabled = true
        Me.mskDateEnd.Location = New System.Drawing.Point(222, 24)
        Me.mskDateEnd.Mask = "##/##/####"
        Me.mskDateEnd.MaxLength = CType(0,Short)
        Me.mskDateEnd.Name = "mskDateEnd"
        Me.mskDateEnd.PasswordChar = Nothing
        Me.mskDateEnd.PromptInclude = true
        Me.mskDateEnd.Size = New System.Drawing.Size(109, 23)
        Me.mskDateEnd.TabIndex = 3
        Me.mskDateEnd.UpperLower = true
        '
        'lblDeb
        '
        Me.lblDeb.BackColor = System.Drawing.SystemColors.Control
        Me.lblDeb.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDeb.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.lblDeb.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDeb.Location = New System.Drawing.Point(10, 26)
        Me.lblDeb.Name = "lblDeb"
        Me.lblDeb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDeb.Size = New System.Drawing.Size(53, 17)
        Me.lblDeb.TabIndex = 0
        Me.lblDeb.Text = "Début :"
        '
        'lblEnd
        '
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
        '
        'lblGroup
        '
        Me.lblGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGroup.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.lblGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroup.Location = New System.Drawing.Point(20, 80)
        Me.lblGroup.Name = "lblGroup"
        Me.lblGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGroup.Size = New System.Drawing.Size(140, 24)
        Me.lblGroup.TabIndex = 1
        Me.lblGroup.Text = "Regroupement :"
        '
        'frmOrigine
        '
        Me.AcceptButton = Me.cmdReport
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(401, 237)
        Me.Controls.Add(Me.lstGrp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdReport)
        Me.Controls.Add(Me.fraDate)
        Me.Controls.Add(Me.lblGroup)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(2, 19)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmOrigine"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Etat des origines par secteur"
        Me.fraDate.ResumeLayout(false)
        CType(Me.picSale,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskDateDeb,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.mskDateEnd,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
#End Region 
End Class
