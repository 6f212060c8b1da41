<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmContingentReport
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmContingentReport))
		Me.SSTab1 = New System.Windows.Forms.TabControl
		Me._SSTab1_TabPage0 = New System.Windows.Forms.TabPage
		Me.chkWithDetail = New System.Windows.Forms.CheckBox
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
		Me.lstLevel1 = New GXEList.GEList
		Me.lstLevel2 = New GXEList.GEList
		Me._SSTab1_TabPage1 = New System.Windows.Forms.TabPage
		Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
		Me.cmdNew = New System.Windows.Forms.Button
		Me.cmdDelete = New System.Windows.Forms.Button
		Me.cmdOpen = New System.Windows.Forms.Button
		Me.fraPeriod = New System.Windows.Forms.GroupBox
		Me.picSale = New System.Windows.Forms.PictureBox
		Me.mskStartDate = New GXMask.GMask
		Me.mskEndDate = New GXMask.GMask
		Me.lblEndDate = New System.Windows.Forms.Label
		Me.lblStartDate = New System.Windows.Forms.Label
		Me.cmdSave = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdDisplay = New System.Windows.Forms.Button
		Me.SSTab1.SuspendLayout()
		Me._SSTab1_TabPage0.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		CType(Me.lstLevel1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lstLevel2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._SSTab1_TabPage1.SuspendLayout()
		CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.fraPeriod.SuspendLayout()
		CType(Me.picSale, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskStartDate, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.mskEndDate, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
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
		Me.SSTab1.Location = New System.Drawing.Point(12, 81)
		Me.SSTab1.Name = "SSTab1"
		Me.SSTab1.SelectedIndex = 0
		Me.SSTab1.Size = New System.Drawing.Size(620, 310)
		Me.SSTab1.TabIndex = 3
		'
		'_SSTab1_TabPage0
		'
		Me._SSTab1_TabPage0.Controls.Add(Me.chkWithDetail)
		Me._SSTab1_TabPage0.Controls.Add(Me.TableLayoutPanel1)
		Me._SSTab1_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage0.Name = "_SSTab1_TabPage0"
		Me._SSTab1_TabPage0.Size = New System.Drawing.Size(612, 284)
		Me._SSTab1_TabPage0.TabIndex = 0
		Me._SSTab1_TabPage0.Text = "&Critères de sélection"
		'
		'chkWithDetail
		'
		Me.chkWithDetail.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.chkWithDetail.BackColor = System.Drawing.SystemColors.Control
		Me.chkWithDetail.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkWithDetail.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkWithDetail.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkWithDetail.Location = New System.Drawing.Point(6, 258)
		Me.chkWithDetail.Name = "chkWithDetail"
		Me.chkWithDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkWithDetail.Size = New System.Drawing.Size(339, 23)
		Me.chkWithDetail.TabIndex = 4
		Me.chkWithDetail.Text = "chkWithDetail"
		Me.chkWithDetail.UseVisualStyleBackColor = True
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TableLayoutPanel1.ColumnCount = 2
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.lstLevel1, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.lstLevel2, 1, 0)
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 1
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(606, 258)
		Me.TableLayoutPanel1.TabIndex = 5
		'
		'lstLevel1
		'
		Me.lstLevel1.BoundText = ""
		Me.lstLevel1.DatabaseName = Nothing
		Me.lstLevel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstLevel1.Domain = "0"
		Me.lstLevel1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstLevel1.FontSize = 10
		Me.lstLevel1.GEnabled = True
		Me.lstLevel1.Language = Nothing
		Me.lstLevel1.Location = New System.Drawing.Point(3, 3)
		Me.lstLevel1.Name = "lstLevel1"
		Me.lstLevel1.Size = New System.Drawing.Size(297, 252)
		Me.lstLevel1.Sorted = True
		Me.lstLevel1.TabIndex = 5
		'
		'lstLevel2
		'
		Me.lstLevel2.BoundText = ""
		Me.lstLevel2.DatabaseName = Nothing
		Me.lstLevel2.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lstLevel2.Domain = "0"
		Me.lstLevel2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstLevel2.FontSize = 10
		Me.lstLevel2.GEnabled = True
		Me.lstLevel2.Language = Nothing
		Me.lstLevel2.Location = New System.Drawing.Point(306, 3)
		Me.lstLevel2.Name = "lstLevel2"
		Me.lstLevel2.Size = New System.Drawing.Size(297, 252)
		Me.lstLevel2.Sorted = True
		Me.lstLevel2.TabIndex = 6
		'
		'_SSTab1_TabPage1
		'
		Me._SSTab1_TabPage1.Controls.Add(Me.List)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdNew)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdDelete)
		Me._SSTab1_TabPage1.Controls.Add(Me.cmdOpen)
		Me._SSTab1_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._SSTab1_TabPage1.Name = "_SSTab1_TabPage1"
		Me._SSTab1_TabPage1.Size = New System.Drawing.Size(612, 284)
		Me._SSTab1_TabPage1.TabIndex = 1
		Me._SSTab1_TabPage1.Text = "Critères de re&groupement"
		'
		'List
		'
		Me.List.AllowColMove = False
		Me.List.AllowColSelect = False
		Me.List.AllowRowSelect = False
		Me.List.AllowSort = False
		Me.List.AllowUpdate = False
		Me.List.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.List.CaptionHeight = 17
		Me.List.ExtendRightColumn = True
		Me.List.FetchRowStyles = True
		Me.List.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.List.GroupByCaption = "Drag a column header here to group by that column"
		Me.List.Images.Add(CType(resources.GetObject("List.Images"), System.Drawing.Image))
		Me.List.Location = New System.Drawing.Point(15, 35)
		Me.List.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.None
		Me.List.Name = "List"
		Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
		Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
		Me.List.PreviewInfo.ZoomFactor = 75
		Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
		Me.List.RowHeight = 15
		Me.List.Size = New System.Drawing.Size(474, 229)
		Me.List.TabIndex = 0
		Me.List.Text = "C1TrueDBGrid1"
		Me.List.PropBag = resources.GetString("List.PropBag")
		'
		'cmdNew
		'
		Me.cmdNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
		Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdNew.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdNew.Location = New System.Drawing.Point(499, 68)
		Me.cmdNew.Name = "cmdNew"
		Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdNew.Size = New System.Drawing.Size(102, 27)
		Me.cmdNew.TabIndex = 2
		Me.cmdNew.Text = "cmdNew"
		Me.cmdNew.UseVisualStyleBackColor = True
		'
		'cmdDelete
		'
		Me.cmdDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDelete.Location = New System.Drawing.Point(499, 101)
		Me.cmdDelete.Name = "cmdDelete"
		Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDelete.Size = New System.Drawing.Size(102, 27)
		Me.cmdDelete.TabIndex = 3
		Me.cmdDelete.Text = "cmdDelete"
		Me.cmdDelete.UseVisualStyleBackColor = True
		'
		'cmdOpen
		'
		Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOpen.Location = New System.Drawing.Point(499, 35)
		Me.cmdOpen.Name = "cmdOpen"
		Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOpen.Size = New System.Drawing.Size(102, 27)
		Me.cmdOpen.TabIndex = 1
		Me.cmdOpen.Text = "cmdOpen"
		Me.cmdOpen.UseVisualStyleBackColor = True
		'
		'fraPeriod
		'
		Me.fraPeriod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.fraPeriod.BackColor = System.Drawing.SystemColors.Control
		Me.fraPeriod.Controls.Add(Me.picSale)
		Me.fraPeriod.Controls.Add(Me.mskStartDate)
		Me.fraPeriod.Controls.Add(Me.mskEndDate)
		Me.fraPeriod.Controls.Add(Me.lblEndDate)
		Me.fraPeriod.Controls.Add(Me.lblStartDate)
		Me.fraPeriod.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraPeriod.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPeriod.Location = New System.Drawing.Point(12, 9)
		Me.fraPeriod.Name = "fraPeriod"
		Me.fraPeriod.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraPeriod.Size = New System.Drawing.Size(621, 64)
		Me.fraPeriod.TabIndex = 2
		Me.fraPeriod.TabStop = False
		Me.fraPeriod.Text = "fraPeriod"
		'
		'picSale
		'
		Me.picSale.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.picSale.BackColor = System.Drawing.SystemColors.Control
		Me.picSale.Cursor = System.Windows.Forms.Cursors.Default
		Me.picSale.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.picSale.ForeColor = System.Drawing.SystemColors.WindowText
		Me.picSale.Image = CType(resources.GetObject("picSale.Image"), System.Drawing.Image)
		Me.picSale.Location = New System.Drawing.Point(568, 21)
		Me.picSale.Name = "picSale"
		Me.picSale.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.picSale.Size = New System.Drawing.Size(37, 33)
		Me.picSale.TabIndex = 24
		Me.picSale.TabStop = False
		'
		'mskStartDate
		'
		Me.mskStartDate.BackColor = System.Drawing.SystemColors.Window
		Me.mskStartDate.BorderStyle = CType(1, Short)
		Me.mskStartDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskStartDate.FontBold = False
		Me.mskStartDate.FontSize = CType(10, Short)
		Me.mskStartDate.GEnabled = True
		Me.mskStartDate.Location = New System.Drawing.Point(88, 28)
		Me.mskStartDate.Mask = "##/##/####"
		Me.mskStartDate.MaxLength = CType(0, Short)
		Me.mskStartDate.Name = "mskStartDate"
		Me.mskStartDate.PasswordChar = Nothing
		Me.mskStartDate.PromptInclude = True
		Me.mskStartDate.Size = New System.Drawing.Size(109, 23)
		Me.mskStartDate.TabIndex = 2
		Me.mskStartDate.UpperLower = True
		'
		'mskEndDate
		'
		Me.mskEndDate.BackColor = System.Drawing.SystemColors.Window
		Me.mskEndDate.BorderStyle = CType(1, Short)
		Me.mskEndDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.mskEndDate.FontBold = False
		Me.mskEndDate.FontSize = CType(10, Short)
		Me.mskEndDate.GEnabled = True
		Me.mskEndDate.Location = New System.Drawing.Point(288, 28)
		Me.mskEndDate.Mask = "##/##/####"
		Me.mskEndDate.MaxLength = CType(0, Short)
		Me.mskEndDate.Name = "mskEndDate"
		Me.mskEndDate.PasswordChar = Nothing
		Me.mskEndDate.PromptInclude = True
		Me.mskEndDate.Size = New System.Drawing.Size(109, 23)
		Me.mskEndDate.TabIndex = 4
		Me.mskEndDate.UpperLower = True
		'
		'lblEndDate
		'
		Me.lblEndDate.AutoSize = True
		Me.lblEndDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblEndDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEndDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEndDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEndDate.Location = New System.Drawing.Point(216, 29)
		Me.lblEndDate.Name = "lblEndDate"
		Me.lblEndDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEndDate.Size = New System.Drawing.Size(77, 16)
		Me.lblEndDate.TabIndex = 3
		Me.lblEndDate.Text = "lblEndDate :"
		Me.lblEndDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
		'
		'lblStartDate
		'
		Me.lblStartDate.BackColor = System.Drawing.SystemColors.Control
		Me.lblStartDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStartDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStartDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStartDate.Location = New System.Drawing.Point(16, 29)
		Me.lblStartDate.Name = "lblStartDate"
		Me.lblStartDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStartDate.Size = New System.Drawing.Size(90, 17)
		Me.lblStartDate.TabIndex = 1
		Me.lblStartDate.Text = "lblStartDate :"
		'
		'cmdSave
		'
		Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSave.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSave.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSave.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSave.Location = New System.Drawing.Point(381, 397)
		Me.cmdSave.Name = "cmdSave"
		Me.cmdSave.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSave.Size = New System.Drawing.Size(121, 27)
		Me.cmdSave.TabIndex = 6
		Me.cmdSave.Text = "cmdSave"
		Me.cmdSave.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(508, 397)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(121, 27)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "cmdCancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdDisplay
		'
		Me.cmdDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdDisplay.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDisplay.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDisplay.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDisplay.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDisplay.Location = New System.Drawing.Point(254, 397)
		Me.cmdDisplay.Name = "cmdDisplay"
		Me.cmdDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDisplay.Size = New System.Drawing.Size(121, 27)
		Me.cmdDisplay.TabIndex = 5
		Me.cmdDisplay.Text = "cmdDisplay"
		Me.cmdDisplay.UseVisualStyleBackColor = True
		'
		'frmContingentReport
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(638, 435)
		Me.Controls.Add(Me.cmdSave)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdDisplay)
		Me.Controls.Add(Me.SSTab1)
		Me.Controls.Add(Me.fraPeriod)
		Me.Name = "frmContingentReport"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "frmContingentReport"
		Me.SSTab1.ResumeLayout(False)
		Me._SSTab1_TabPage0.ResumeLayout(False)
		Me.TableLayoutPanel1.ResumeLayout(False)
		CType(Me.lstLevel1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lstLevel2, System.ComponentModel.ISupportInitialize).EndInit()
		Me._SSTab1_TabPage1.ResumeLayout(False)
		CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
		Me.fraPeriod.ResumeLayout(False)
		Me.fraPeriod.PerformLayout()
		CType(Me.picSale, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskStartDate, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.mskEndDate, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region 
	Public WithEvents SSTab1 As System.Windows.Forms.TabControl
	Public WithEvents _SSTab1_TabPage0 As System.Windows.Forms.TabPage
	Public WithEvents chkWithDetail As System.Windows.Forms.CheckBox
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Public WithEvents lstLevel1 As GXEList.GEList
	Public WithEvents lstLevel2 As GXEList.GEList
	Public WithEvents _SSTab1_TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
	Public WithEvents cmdNew As System.Windows.Forms.Button
	Public WithEvents cmdDelete As System.Windows.Forms.Button
	Public WithEvents cmdOpen As System.Windows.Forms.Button
	Public WithEvents fraPeriod As System.Windows.Forms.GroupBox
	Public WithEvents picSale As System.Windows.Forms.PictureBox
	Public WithEvents mskStartDate As GXMask.GMask
	Public WithEvents mskEndDate As GXMask.GMask
	Public WithEvents lblEndDate As System.Windows.Forms.Label
	Public WithEvents lblStartDate As System.Windows.Forms.Label
	Public WithEvents cmdSave As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdDisplay As System.Windows.Forms.Button
End Class
