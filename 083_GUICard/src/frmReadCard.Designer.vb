<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReadCard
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReadCard))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdok = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdhelp = New System.Windows.Forms.Button
        Me.SSTab1 = New System.Windows.Forms.TabControl
        Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
        Me.lblCompany = New System.Windows.Forms.Label
        Me.lblFirstNumber = New System.Windows.Forms.Label
        Me.lblDate = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.lblData = New System.Windows.Forms.Label
        Me.lblYear = New System.Windows.Forms.Label
        Me.lblMonth = New System.Windows.Forms.Label
        Me.GMaskData = New GXMask.GMask
        Me.GmaskCompany = New System.Windows.Forms.TextBox
        Me.GMaskNumBegin = New System.Windows.Forms.TextBox
        Me.GnumMonth = New System.Windows.Forms.TextBox
        Me.GnumYear = New System.Windows.Forms.TextBox
        Me.txtCardType = New System.Windows.Forms.TextBox
        Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
        Me.listBox = New System.Windows.Forms.ListBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.StatusBar1 = New System.Windows.Forms.StatusBar
        Me.StatusBarPanel1 = New System.Windows.Forms.StatusBarPanel
        Me.SSTab1.SuspendLayout()
        Me._SSTab1_TabPage0.SuspendLayout()
        CType(Me.GMaskData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._SSTab1_TabPage1.SuspendLayout()
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdok
        '
        Me.cmdok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdok.BackColor = System.Drawing.SystemColors.Control
        Me.cmdok.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdok.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdok.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdok.Location = New System.Drawing.Point(236, 261)
        Me.cmdok.Name = "cmdok"
        Me.cmdok.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdok.Size = New System.Drawing.Size(80, 27)
        Me.cmdok.TabIndex = 2
        Me.cmdok.Text = "Lecture"
        Me.cmdok.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(322, 261)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Annuler"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdhelp
        '
        Me.cmdhelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdhelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdhelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdhelp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdhelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdhelp.Location = New System.Drawing.Point(408, 261)
        Me.cmdhelp.Name = "cmdhelp"
        Me.cmdhelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdhelp.Size = New System.Drawing.Size(80, 27)
        Me.cmdhelp.TabIndex = 0
        Me.cmdhelp.Text = "Help"
        Me.cmdhelp.UseVisualStyleBackColor = True
        '
        'SSTab1
        '
        Me.SSTab1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
        Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
        Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
        Me.SSTab1.Location = New System.Drawing.Point(15, 8)
        Me.SSTab1.Name = "SSTab1"
        Me.SSTab1.SelectedIndex = 0
        Me.SSTab1.Size = New System.Drawing.Size(473, 241)
        Me.SSTab1.TabIndex = 3
        '
        '_SSTab1_TabPage0
        '
        Me._SSTab1_TabPage0.Controls.Add(Me.lblCompany)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblFirstNumber)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblDate)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblType)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblData)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblYear)
        Me._SSTab1_TabPage0.Controls.Add(Me.lblMonth)
        Me._SSTab1_TabPage0.Controls.Add(Me.GMaskData)
        Me._SSTab1_TabPage0.Controls.Add(Me.GmaskCompany)
        Me._SSTab1_TabPage0.Controls.Add(Me.GMaskNumBegin)
        Me._SSTab1_TabPage0.Controls.Add(Me.GnumMonth)
        Me._SSTab1_TabPage0.Controls.Add(Me.GnumYear)
        Me._SSTab1_TabPage0.Controls.Add(Me.txtCardType)
        Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
        Me._SSTab1_TabPage0.Size = New System.Drawing.Size(465, 215)
        Me._SSTab1_TabPage0.TabIndex = 0
        Me._SSTab1_TabPage0.Text = "Encodage"
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompany.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompany.Location = New System.Drawing.Point(28, 56)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompany.Size = New System.Drawing.Size(105, 16)
        Me.lblCompany.TabIndex = 4
        Me.lblCompany.Text = "Code exploitant :"
        '
        'lblFirstNumber
        '
        Me.lblFirstNumber.AutoSize = True
        Me.lblFirstNumber.BackColor = System.Drawing.SystemColors.Control
        Me.lblFirstNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFirstNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFirstNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFirstNumber.Location = New System.Drawing.Point(28, 88)
        Me.lblFirstNumber.Name = "lblFirstNumber"
        Me.lblFirstNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFirstNumber.Size = New System.Drawing.Size(110, 16)
        Me.lblFirstNumber.TabIndex = 5
        Me.lblFirstNumber.Text = "Premier numéro :"
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.BackColor = System.Drawing.SystemColors.Control
        Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDate.Location = New System.Drawing.Point(28, 128)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDate.Size = New System.Drawing.Size(144, 16)
        Me.lblDate.TabIndex = 6
        Me.lblDate.Text = "Date de Fin de validité :"
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.BackColor = System.Drawing.SystemColors.Control
        Me.lblType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblType.Location = New System.Drawing.Point(28, 24)
        Me.lblType.Name = "lblType"
        Me.lblType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblType.Size = New System.Drawing.Size(96, 16)
        Me.lblType.TabIndex = 7
        Me.lblType.Text = "Type de carte :"
        '
        'lblData
        '
        Me.lblData.AutoSize = True
        Me.lblData.BackColor = System.Drawing.SystemColors.Control
        Me.lblData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblData.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblData.Location = New System.Drawing.Point(28, 168)
        Me.lblData.Name = "lblData"
        Me.lblData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblData.Size = New System.Drawing.Size(70, 16)
        Me.lblData.TabIndex = 11
        Me.lblData.Text = "Données : "
        '
        'lblYear
        '
        Me.lblYear.AutoSize = True
        Me.lblYear.BackColor = System.Drawing.SystemColors.Control
        Me.lblYear.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblYear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYear.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblYear.Location = New System.Drawing.Point(312, 128)
        Me.lblYear.Name = "lblYear"
        Me.lblYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblYear.Size = New System.Drawing.Size(53, 16)
        Me.lblYear.TabIndex = 15
        Me.lblYear.Text = "Année :"
        '
        'lblMonth
        '
        Me.lblMonth.AutoSize = True
        Me.lblMonth.BackColor = System.Drawing.SystemColors.Control
        Me.lblMonth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMonth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMonth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMonth.Location = New System.Drawing.Point(208, 128)
        Me.lblMonth.Name = "lblMonth"
        Me.lblMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMonth.Size = New System.Drawing.Size(43, 16)
        Me.lblMonth.TabIndex = 16
        Me.lblMonth.Text = "Mois :"
        '
        'GMaskData
        '
        Me.GMaskData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskData.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskData.BorderStyle = 1
        Me.GMaskData.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskData.FontBold = False
        Me.GMaskData.FontSize = 10
        Me.GMaskData.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GMaskData.GEnabled = False
        Me.GMaskData.Location = New System.Drawing.Point(208, 165)
        Me.GMaskData.Mask = Nothing
        Me.GMaskData.MaxLength = CType(16, Short)
        Me.GMaskData.Name = "GMaskData"
        Me.GMaskData.PasswordChar = ""
        Me.GMaskData.PromptInclude = False
        Me.GMaskData.Size = New System.Drawing.Size(193, 23)
        Me.GMaskData.TabIndex = 12
        Me.GMaskData.UpperLower = True
        '
        'GmaskCompany
        '
        Me.GmaskCompany.AcceptsReturn = True
        Me.GmaskCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GmaskCompany.BackColor = System.Drawing.SystemColors.Window
        Me.GmaskCompany.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GmaskCompany.Enabled = False
        Me.GmaskCompany.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GmaskCompany.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GmaskCompany.Location = New System.Drawing.Point(208, 52)
        Me.GmaskCompany.MaxLength = 0
        Me.GmaskCompany.Name = "GmaskCompany"
        Me.GmaskCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GmaskCompany.Size = New System.Drawing.Size(193, 23)
        Me.GmaskCompany.TabIndex = 13
        '
        'GMaskNumBegin
        '
        Me.GMaskNumBegin.AcceptsReturn = True
        Me.GMaskNumBegin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskNumBegin.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskNumBegin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GMaskNumBegin.Enabled = False
        Me.GMaskNumBegin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskNumBegin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GMaskNumBegin.Location = New System.Drawing.Point(208, 84)
        Me.GMaskNumBegin.MaxLength = 0
        Me.GMaskNumBegin.Name = "GMaskNumBegin"
        Me.GMaskNumBegin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GMaskNumBegin.Size = New System.Drawing.Size(193, 23)
        Me.GMaskNumBegin.TabIndex = 14
        '
        'GnumMonth
        '
        Me.GnumMonth.AcceptsReturn = True
        Me.GnumMonth.BackColor = System.Drawing.SystemColors.Window
        Me.GnumMonth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GnumMonth.Enabled = False
        Me.GnumMonth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GnumMonth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GnumMonth.Location = New System.Drawing.Point(264, 124)
        Me.GnumMonth.MaxLength = 0
        Me.GnumMonth.Name = "GnumMonth"
        Me.GnumMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GnumMonth.Size = New System.Drawing.Size(25, 23)
        Me.GnumMonth.TabIndex = 17
        '
        'GnumYear
        '
        Me.GnumYear.AcceptsReturn = True
        Me.GnumYear.BackColor = System.Drawing.SystemColors.Window
        Me.GnumYear.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.GnumYear.Enabled = False
        Me.GnumYear.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GnumYear.ForeColor = System.Drawing.SystemColors.WindowText
        Me.GnumYear.Location = New System.Drawing.Point(376, 124)
        Me.GnumYear.MaxLength = 0
        Me.GnumYear.Name = "GnumYear"
        Me.GnumYear.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GnumYear.Size = New System.Drawing.Size(25, 23)
        Me.GnumYear.TabIndex = 18
        '
        'txtCardType
        '
        Me.txtCardType.AcceptsReturn = True
        Me.txtCardType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCardType.BackColor = System.Drawing.SystemColors.Window
        Me.txtCardType.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCardType.Enabled = False
        Me.txtCardType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCardType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCardType.Location = New System.Drawing.Point(208, 20)
        Me.txtCardType.MaxLength = 0
        Me.txtCardType.Name = "txtCardType"
        Me.txtCardType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCardType.Size = New System.Drawing.Size(193, 23)
        Me.txtCardType.TabIndex = 19
        '
        '_SSTab1_TabPage1
        '
        Me._SSTab1_TabPage1.Controls.Add(Me.listBox)
        Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
        Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
        Me._SSTab1_TabPage1.Size = New System.Drawing.Size(465, 215)
        Me._SSTab1_TabPage1.TabIndex = 1
        Me._SSTab1_TabPage1.Text = "Encodage Libre"
        '
        'listBox
        '
        Me.listBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.listBox.BackColor = System.Drawing.SystemColors.Window
        Me.listBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.listBox.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.listBox.IntegralHeight = False
        Me.listBox.ItemHeight = 16
        Me.listBox.Location = New System.Drawing.Point(39, 16)
        Me.listBox.Name = "listBox"
        Me.listBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.listBox.Size = New System.Drawing.Size(387, 180)
        Me.listBox.TabIndex = 8
        Me.listBox.TabStop = False
        '
        'StatusBar1
        '
        Me.StatusBar1.Location = New System.Drawing.Point(0, 301)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Panels.AddRange(New System.Windows.Forms.StatusBarPanel() {Me.StatusBarPanel1})
        Me.StatusBar1.ShowPanels = True
        Me.StatusBar1.Size = New System.Drawing.Size(501, 22)
        Me.StatusBar1.TabIndex = 4
        '
        'StatusBarPanel1
        '
        Me.StatusBarPanel1.AutoSize = System.Windows.Forms.StatusBarPanelAutoSize.Spring
        Me.StatusBarPanel1.Name = "StatusBarPanel1"
        Me.StatusBarPanel1.Width = 484
        '
        'frmReadCard
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(501, 323)
        Me.Controls.Add(Me.StatusBar1)
        Me.Controls.Add(Me.cmdok)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdhelp)
        Me.Controls.Add(Me.SSTab1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(509, 357)
        Me.Name = "frmReadCard"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmReadCard"
        Me.SSTab1.ResumeLayout(False)
        Me._SSTab1_TabPage0.ResumeLayout(False)
        Me._SSTab1_TabPage0.PerformLayout()
        CType(Me.GMaskData, System.ComponentModel.ISupportInitialize).EndInit()
        Me._SSTab1_TabPage1.ResumeLayout(False)
        CType(Me.StatusBarPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdok As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdhelp As System.Windows.Forms.Button
    Public WithEvents lblCompany As System.Windows.Forms.Label
    Public WithEvents lblFirstNumber As System.Windows.Forms.Label
    Public WithEvents lblDate As System.Windows.Forms.Label
    Public WithEvents lblType As System.Windows.Forms.Label
    Public WithEvents lblData As System.Windows.Forms.Label
    Public WithEvents lblYear As System.Windows.Forms.Label
    Public WithEvents lblMonth As System.Windows.Forms.Label
    Public WithEvents GMaskData As GXMask.GMask
    Public WithEvents GmaskCompany As System.Windows.Forms.TextBox
    Public WithEvents GMaskNumBegin As System.Windows.Forms.TextBox
    Public WithEvents GnumMonth As System.Windows.Forms.TextBox
    Public WithEvents GnumYear As System.Windows.Forms.TextBox
    Public WithEvents txtCardType As System.Windows.Forms.TextBox
    Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents listBox As System.Windows.Forms.ListBox
    Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents SSTab1 As System.Windows.Forms.TabControl
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents StatusBarPanel1 As System.Windows.Forms.StatusBarPanel
#End Region 
End Class
