<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class mdiRentalBook
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Me.MdiParent = GGlobal.MDIMainWindow
		Form_Initialize_Renamed()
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
	Public WithEvents picSale As System.Windows.Forms.PictureBox
	Public WithEvents CmdSaveTo As System.Windows.Forms.Button
	Public WithEvents mskDateDeb As GXMask.GMask
	Public WithEvents mskDateEnd As GXMask.GMask
	Public WithEvents lblEnd As System.Windows.Forms.Label
	Public WithEvents lblDeb As System.Windows.Forms.Label
	Public WithEvents fraDate As System.Windows.Forms.GroupBox
	Public WithEvents cmdSave As System.Windows.Forms.Button
	Public WithEvents cmdClose As System.Windows.Forms.Button
	Public WithEvents cmdReport As System.Windows.Forms.Button
	Public WithEvents chkDetail As System.Windows.Forms.CheckBox
	Public WithEvents lstgrp As GXEList.GEList
	Public WithEvents lstgrp2 As GXEList.GEList
	Public WithEvents lstgrp3 As GXEList.GEList
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Public WithEvents CmdNew As System.Windows.Forms.Button
	Public WithEvents CmdDelete As System.Windows.Forms.Button
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents lstExp As GXCombo.GCombo
	Public WithEvents lblexp As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(mdiRentalBook))
		Me.picSale = New System.Windows.Forms.PictureBox
		Me.CmdSaveTo = New System.Windows.Forms.Button
		Me.fraDate = New System.Windows.Forms.GroupBox
		Me.mskDateDeb = New GXMask.GMask
		Me.mskDateEnd = New GXMask.GMask
		Me.lblEnd = New System.Windows.Forms.Label
		Me.lblDeb = New System.Windows.Forms.Label
		Me.cmdSave = New System.Windows.Forms.Button
		Me.cmdClose = New System.Windows.Forms.Button
		Me.cmdReport = New System.Windows.Forms.Button
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.chkDetail = New System.Windows.Forms.CheckBox
		Me.lstgrp = New GXEList.GEList
		Me.lstgrp2 = New GXEList.GEList
		Me.lstgrp3 = New GXEList.GEList
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.CmdNew = New System.Windows.Forms.Button
		Me.CmdDelete = New System.Windows.Forms.Button
		Me.lstExp = New GXCombo.GCombo
		Me.lblexp = New System.Windows.Forms.Label
		CType(Me.picSale, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraDate.SuspendLayout()
		CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		CType(Me.lstgrp, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lstgrp2, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lstgrp3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage1.SuspendLayout()
		CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lstExp, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'picSale
		'
		Me.picSale.BackColor = System.Drawing.SystemColors.Control
		Me.picSale.Cursor = System.Windows.Forms.Cursors.Default
		Me.picSale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picSale.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picSale.Image = CType(resources.GetObject("picSale.Image"), System.Drawing.Image)
		Me.picSale.Location = New System.Drawing.Point(672, 8)
		Me.picSale.Name = "picSale"
		Me.picSale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picSale.Size = New System.Drawing.Size(37, 33)
		Me.picSale.TabIndex = 19
		Me.picSale.TabStop = False
		'
		'CmdSaveTo
		'
		Me.CmdSaveTo.BackColor = System.Drawing.SystemColors.Control
		Me.CmdSaveTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdSaveTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdSaveTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdSaveTo.Location = New System.Drawing.Point(376, 344)
		Me.CmdSaveTo.Name = "CmdSaveTo"
		Me.CmdSaveTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdSaveTo.Size = New System.Drawing.Size(177, 33)
		Me.CmdSaveTo.TabIndex = 10
		Me.CmdSaveTo.Text = "CmdSaveTo"
		Me.CmdSaveTo.UseVisualStyleBackColor = False
		'
		'fraDate
		'
		Me.fraDate.BackColor = System.Drawing.SystemColors.Control
		Me.fraDate.Controls.Add(Me.mskDateDeb)
		Me.fraDate.Controls.Add(Me.mskDateEnd)
		Me.fraDate.Controls.Add(Me.lblEnd)
		Me.fraDate.Controls.Add(Me.lblDeb)
		Me.fraDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraDate.Location = New System.Drawing.Point(8, 24)
		Me.fraDate.Name = "fraDate"
		Me.fraDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraDate.Size = New System.Drawing.Size(705, 15)
		Me.fraDate.TabIndex = 12
		Me.fraDate.TabStop = False
		Me.fraDate.Text = "Dates d'application"
		Me.fraDate.Visible = False
		'
		'mskDateDeb
		'
		Me.mskDateDeb.BackColor = System.Drawing.SystemColors.Window
		Me.mskDateDeb.BorderStyle = CType(1, Short)
		Me.mskDateDeb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
		Me.mskDateDeb.TabIndex = 14
		Me.mskDateDeb.UpperLower = True
		'
		'mskDateEnd
		'
		Me.mskDateEnd.BackColor = System.Drawing.SystemColors.Window
		Me.mskDateEnd.BorderStyle = CType(1, Short)
		Me.mskDateEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskDateEnd.FontBold = False
		Me.mskDateEnd.FontSize = CType(10, Short)
		Me.mskDateEnd.GEnabled = True
		Me.mskDateEnd.Location = New System.Drawing.Point(236, 24)
		Me.mskDateEnd.Mask = "##/##/####"
		Me.mskDateEnd.MaxLength = CType(0, Short)
		Me.mskDateEnd.Name = "mskDateEnd"
		Me.mskDateEnd.PasswordChar = Nothing
		Me.mskDateEnd.PromptInclude = True
		Me.mskDateEnd.Size = New System.Drawing.Size(109, 23)
		Me.mskDateEnd.TabIndex = 16
		Me.mskDateEnd.UpperLower = True
		'
		'lblEnd
		'
		Me.lblEnd.AutoSize = True
		Me.lblEnd.BackColor = System.Drawing.SystemColors.Control
		Me.lblEnd.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEnd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEnd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEnd.Location = New System.Drawing.Point(182, 27)
		Me.lblEnd.Name = "lblEnd"
		Me.lblEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEnd.Size = New System.Drawing.Size(34, 16)
		Me.lblEnd.TabIndex = 15
		Me.lblEnd.Text = "Fin :"
		'
		'lblDeb
		'
		Me.lblDeb.BackColor = System.Drawing.SystemColors.Control
		Me.lblDeb.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDeb.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDeb.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDeb.Location = New System.Drawing.Point(9, 28)
		Me.lblDeb.Name = "lblDeb"
		Me.lblDeb.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDeb.Size = New System.Drawing.Size(45, 17)
		Me.lblDeb.TabIndex = 13
		Me.lblDeb.Text = "Début :"
		'
		'cmdSave
		'
		Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSave.Location = New System.Drawing.Point(176, 344)
		Me.cmdSave.Name = "cmdSave"
		Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSave.Size = New System.Drawing.Size(172, 33)
		Me.cmdSave.TabIndex = 9
		Me.cmdSave.Text = "cmdSave"
		Me.cmdSave.UseVisualStyleBackColor = False
		'
		'cmdClose
		'
		Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
		Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdClose.Location = New System.Drawing.Point(584, 344)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdClose.Size = New System.Drawing.Size(130, 33)
		Me.cmdClose.TabIndex = 11
		Me.cmdClose.Text = "cmdClose"
		Me.cmdClose.UseVisualStyleBackColor = False
		'
		'cmdReport
		'
		Me.cmdReport.BackColor = System.Drawing.SystemColors.Control
		Me.cmdReport.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdReport.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdReport.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdReport.Location = New System.Drawing.Point(14, 344)
		Me.cmdReport.Name = "cmdReport"
		Me.cmdReport.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdReport.Size = New System.Drawing.Size(130, 33)
		Me.cmdReport.TabIndex = 8
		Me.cmdReport.Text = "cmdReport"
		Me.cmdReport.UseVisualStyleBackColor = False
		'
		'SSTab1
		'
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage0)
		Me.SSTab1.Controls.Add(Me._SSTab1_TabPage1)
		Me.SSTab1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SSTab1.ItemSize = New System.Drawing.Size(42, 18)
		Me.SSTab1.Location = New System.Drawing.Point(8, 48)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 1
		Me.SSTab1.Size = New System.Drawing.Size(705, 287)
		Me.SSTab1.TabIndex = 4
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.chkDetail)
		Me._SSTab1_TabPage0.Controls.Add(Me.lstgrp)
		Me._SSTab1_TabPage0.Controls.Add(Me.lstgrp2)
		Me._SSTab1_TabPage0.Controls.Add(Me.lstgrp3)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(697, 261)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "&Critères de sélection"
		'
		'chkDetail
		'
		Me.chkDetail.BackColor = System.Drawing.SystemColors.Control
		Me.chkDetail.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDetail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDetail.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDetail.Location = New System.Drawing.Point(11, 232)
		Me.chkDetail.Name = "chkDetail"
		Me.chkDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDetail.Size = New System.Drawing.Size(339, 23)
		Me.chkDetail.TabIndex = 3
		Me.chkDetail.Text = "Check1"
		Me.chkDetail.UseVisualStyleBackColor = False
		'
		'lstgrp
		'
		Me.lstgrp.BoundText = ""
		Me.lstgrp.DatabaseName = Nothing
		Me.lstgrp.Domain = "0"
		Me.lstgrp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstgrp.FontSize = 10
		Me.lstgrp.GEnabled = True
		Me.lstgrp.Language = Nothing
		Me.lstgrp.Location = New System.Drawing.Point(10, 16)
		Me.lstgrp.Name = "lstgrp"
		Me.lstgrp.Size = New System.Drawing.Size(221, 221)
		Me.lstgrp.Sorted = True
		Me.lstgrp.TabIndex = 0
		'
		'lstgrp2
		'
		Me.lstgrp2.BoundText = ""
		Me.lstgrp2.DatabaseName = Nothing
		Me.lstgrp2.Domain = "0"
		Me.lstgrp2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstgrp2.FontSize = 10
		Me.lstgrp2.GEnabled = True
		Me.lstgrp2.Language = Nothing
		Me.lstgrp2.Location = New System.Drawing.Point(237, 16)
		Me.lstgrp2.Name = "lstgrp2"
		Me.lstgrp2.Size = New System.Drawing.Size(229, 221)
		Me.lstgrp2.Sorted = True
		Me.lstgrp2.TabIndex = 1
		'
		'lstgrp3
		'
		Me.lstgrp3.BoundText = ""
		Me.lstgrp3.DatabaseName = Nothing
		Me.lstgrp3.Domain = "0"
		Me.lstgrp3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstgrp3.FontSize = 10
		Me.lstgrp3.GEnabled = True
		Me.lstgrp3.Language = Nothing
		Me.lstgrp3.Location = New System.Drawing.Point(472, 16)
		Me.lstgrp3.Name = "lstgrp3"
		Me.lstgrp3.Size = New System.Drawing.Size(221, 221)
		Me.lstgrp3.Sorted = True
		Me.lstgrp3.TabIndex = 2
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me.List)
		Me._SSTab1_TabPage1.Controls.Add(Me.CmdNew)
		Me._SSTab1_TabPage1.Controls.Add(Me.CmdDelete)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(697, 261)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Critères de re&groupement"
		'
		'List
		'
		Me.List.AllowColMove = False
		Me.List.AllowColSelect = False
		Me.List.AllowFilter = False
		Me.List.AllowRowSelect = False
		Me.List.AllowSort = False
		Me.List.CaptionHeight = 17
		Me.List.ExtendRightColumn = True
		Me.List.FetchRowStyles = True
		Me.List.GroupByCaption = "Drag a column header here to group by that column"
		Me.List.Images.Add(CType(resources.GetObject("List.Images"), System.Drawing.Image))
		Me.List.Location = New System.Drawing.Point(14, 16)
		Me.List.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
		Me.List.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
		Me.List.Name = "List"
		Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.List.PreviewInfo.ZoomFactor = 75
		Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.List.RowHeight = 15
		Me.List.Size = New System.Drawing.Size(532, 224)
		Me.List.TabIndex = 5
		Me.List.PropBag = resources.GetString("List.PropBag")
		'
		'CmdNew
		'
		Me.CmdNew.BackColor = System.Drawing.SystemColors.Control
		Me.CmdNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdNew.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdNew.Location = New System.Drawing.Point(572, 80)
		Me.CmdNew.Name = "CmdNew"
		Me.CmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdNew.Size = New System.Drawing.Size(118, 30)
		Me.CmdNew.TabIndex = 6
		Me.CmdNew.Text = "&New"
		Me.CmdNew.UseVisualStyleBackColor = False
		'
		'CmdDelete
		'
		Me.CmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.CmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdDelete.Location = New System.Drawing.Point(572, 152)
		Me.CmdDelete.Name = "CmdDelete"
		Me.CmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdDelete.Size = New System.Drawing.Size(118, 30)
		Me.CmdDelete.TabIndex = 7
		Me.CmdDelete.Text = "&Delete"
		Me.CmdDelete.UseVisualStyleBackColor = False
		'
		'lstExp
		'
		Me.lstExp.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
		Me.lstExp.BoundColumn = Nothing
		Me.lstExp.BoundText = ""
		Me.lstExp.DSN = Nothing
		Me.lstExp.FontSize = CType(10, Short)
		Me.lstExp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.lstExp.GEnabled = True
		Me.lstExp.ListField = Nothing
		Me.lstExp.Location = New System.Drawing.Point(148, 8)
		Me.lstExp.Mask = Nothing
		Me.lstExp.MaxLength = CType(0, Short)
		Me.lstExp.Name = "lstExp"
		Me.lstExp.SelectedIndex = -1
		Me.lstExp.Size = New System.Drawing.Size(143, 29)
		Me.lstExp.SQL = Nothing
		Me.lstExp.TabIndex = 17
		Me.lstExp.Tabul = True
		Me.lstExp.TextProportion = 0.16
		Me.lstExp.UpperLower = True
		Me.lstExp.Visible = False
		Me.lstExp.VisibleText = False
		'
		'lblexp
		'
		Me.lblexp.AutoSize = True
		Me.lblexp.BackColor = System.Drawing.SystemColors.Control
		Me.lblexp.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblexp.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblexp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblexp.Location = New System.Drawing.Point(8, 14)
		Me.lblexp.Name = "lblexp"
		Me.lblexp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblexp.Size = New System.Drawing.Size(121, 16)
		Me.lblexp.TabIndex = 18
		Me.lblexp.Text = "Pour le compte de :"
		Me.lblexp.Visible = False
		'
		'mdiRentalBook
		'
		Me.AcceptButton = Me.cmdReport
		Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdClose
		Me.ClientSize = New System.Drawing.Size(722, 389)
		Me.Controls.Add(Me.picSale)
		Me.Controls.Add(Me.CmdSaveTo)
		Me.Controls.Add(Me.fraDate)
		Me.Controls.Add(Me.cmdSave)
		Me.Controls.Add(Me.cmdClose)
		Me.Controls.Add(Me.cmdReport)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.lstExp)
		Me.Controls.Add(Me.lblexp)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "mdiRentalBook"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "mdiRentalBook"
		CType(Me.picSale, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraDate.ResumeLayout(False)
		Me.fraDate.PerformLayout()
		CType(Me.mskDateDeb, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskDateEnd, System.ComponentModel.ISupportInitialize).EndInit()
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		CType(Me.lstgrp, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstgrp2, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstgrp3, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstExp, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
