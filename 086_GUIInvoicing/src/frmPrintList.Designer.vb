<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintList
#Region "Code généré par le Concepteur Windows Form "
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
	
	'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.
	'Ne la modifiez pas à l'aide de l'éditeur de code.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintList))
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.cmdCancel = New System.Windows.Forms.Button()
    Me.cmdShow = New System.Windows.Forms.Button()
    Me.cmdPrint = New System.Windows.Forms.Button()
    Me.GEPrintList = New GXEList.GEList()
    Me.mskInv = New GXMask.GMask()
    Me.lblInv = New System.Windows.Forms.Label()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.fpnlButtons = New System.Windows.Forms.FlowLayoutPanel()
    Me.cmdMail = New System.Windows.Forms.Button()
    Me.pnlDate = New System.Windows.Forms.Panel()
    CType(Me.GEPrintList, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.mskInv, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.fpnlButtons.SuspendLayout()
    Me.pnlDate.SuspendLayout()
    Me.SuspendLayout()
    '
    'cmdCancel
    '
    Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
    Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdCancel.Location = New System.Drawing.Point(269, 3)
    Me.cmdCancel.Name = "cmdCancel"
    Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdCancel.Size = New System.Drawing.Size(104, 33)
    Me.cmdCancel.TabIndex = 2
    Me.cmdCancel.Text = "cmdCancel"
    Me.cmdCancel.UseVisualStyleBackColor = True
    '
    'cmdShow
    '
    Me.cmdShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdShow.BackColor = System.Drawing.SystemColors.Control
    Me.cmdShow.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdShow.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdShow.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdShow.Image = CType(resources.GetObject("cmdShow.Image"), System.Drawing.Image)
    Me.cmdShow.Location = New System.Drawing.Point(159, 3)
    Me.cmdShow.Name = "cmdShow"
    Me.cmdShow.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdShow.Size = New System.Drawing.Size(49, 33)
    Me.cmdShow.TabIndex = 0
    Me.cmdShow.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdShow.UseVisualStyleBackColor = True
    '
    'cmdPrint
    '
    Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
    Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
    Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
    Me.cmdPrint.Image = CType(resources.GetObject("cmdPrint.Image"), System.Drawing.Image)
    Me.cmdPrint.Location = New System.Drawing.Point(214, 3)
    Me.cmdPrint.Name = "cmdPrint"
    Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.cmdPrint.Size = New System.Drawing.Size(49, 33)
    Me.cmdPrint.TabIndex = 1
    Me.cmdPrint.TextAlign = System.Drawing.ContentAlignment.BottomCenter
    Me.cmdPrint.UseVisualStyleBackColor = True
    '
    'GEPrintList
    '
    Me.GEPrintList.BoundText = ""
    Me.GEPrintList.DatabaseName = Nothing
    Me.GEPrintList.Dock = System.Windows.Forms.DockStyle.Fill
    Me.GEPrintList.Domain = "0"
    Me.GEPrintList.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.GEPrintList.FontSize = 10
    Me.GEPrintList.GEnabled = False
    Me.GEPrintList.Language = Nothing
    Me.GEPrintList.Location = New System.Drawing.Point(3, 3)
    Me.GEPrintList.Name = "GEPrintList"
    Me.GEPrintList.Size = New System.Drawing.Size(376, 53)
    Me.GEPrintList.Sorted = False
    Me.GEPrintList.TabIndex = 0
    '
    'mskInv
    '
    Me.mskInv.BackColor = System.Drawing.SystemColors.Window
    Me.mskInv.BorderStyle = CType(1, Short)
    Me.mskInv.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mskInv.FontBold = False
    Me.mskInv.FontSize = CType(10, Short)
    Me.mskInv.GEnabled = True
    Me.mskInv.Location = New System.Drawing.Point(160, 0)
    Me.mskInv.Mask = "##/##/####"
    Me.mskInv.MaxLength = CType(0, Short)
    Me.mskInv.Name = "mskInv"
    Me.mskInv.PasswordChar = Nothing
    Me.mskInv.PromptInclude = True
    Me.mskInv.Size = New System.Drawing.Size(109, 23)
    Me.mskInv.TabIndex = 0
    Me.mskInv.UpperLower = True
    '
    'lblInv
    '
    Me.lblInv.AutoSize = True
    Me.lblInv.BackColor = System.Drawing.SystemColors.Control
    Me.lblInv.Cursor = System.Windows.Forms.Cursors.Default
    Me.lblInv.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblInv.ForeColor = System.Drawing.SystemColors.ControlText
    Me.lblInv.Location = New System.Drawing.Point(3, 3)
    Me.lblInv.Name = "lblInv"
    Me.lblInv.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.lblInv.Size = New System.Drawing.Size(50, 16)
    Me.lblInv.TabIndex = 5
    Me.lblInv.Text = "Début :"
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
    Me.TableLayoutPanel1.ColumnCount = 1
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.GEPrintList, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.fpnlButtons, 0, 2)
    Me.TableLayoutPanel1.Controls.Add(Me.pnlDate, 0, 1)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 6)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 3
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 44.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(382, 135)
    Me.TableLayoutPanel1.TabIndex = 6
    '
    'fpnlButtons
    '
    Me.fpnlButtons.AutoSize = True
    Me.fpnlButtons.Controls.Add(Me.cmdCancel)
    Me.fpnlButtons.Controls.Add(Me.cmdPrint)
    Me.fpnlButtons.Controls.Add(Me.cmdShow)
    Me.fpnlButtons.Controls.Add(Me.cmdMail)
    Me.fpnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
    Me.fpnlButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
    Me.fpnlButtons.Location = New System.Drawing.Point(3, 94)
    Me.fpnlButtons.Name = "fpnlButtons"
    Me.fpnlButtons.Size = New System.Drawing.Size(376, 38)
    Me.fpnlButtons.TabIndex = 7
    '
    'cmdMail
    '
    Me.cmdMail.Image = CType(resources.GetObject("cmdMail.Image"), System.Drawing.Image)
    Me.cmdMail.Location = New System.Drawing.Point(105, 3)
    Me.cmdMail.Name = "cmdMail"
    Me.cmdMail.Size = New System.Drawing.Size(48, 33)
    Me.cmdMail.TabIndex = 3
    Me.cmdMail.UseVisualStyleBackColor = True
    '
    'pnlDate
    '
    Me.pnlDate.AutoSize = True
    Me.pnlDate.Controls.Add(Me.mskInv)
    Me.pnlDate.Controls.Add(Me.lblInv)
    Me.pnlDate.Dock = System.Windows.Forms.DockStyle.Fill
    Me.pnlDate.Location = New System.Drawing.Point(3, 62)
    Me.pnlDate.Name = "pnlDate"
    Me.pnlDate.Size = New System.Drawing.Size(376, 26)
    Me.pnlDate.TabIndex = 1
    '
    'frmPrintList
    '
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(394, 150)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.Location = New System.Drawing.Point(3, 22)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmPrintList"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ShowInTaskbar = False
    Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Impression des titres"
    CType(Me.GEPrintList, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.mskInv, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.TableLayoutPanel1.PerformLayout()
    Me.fpnlButtons.ResumeLayout(False)
    Me.pnlDate.ResumeLayout(False)
    Me.pnlDate.PerformLayout()
    Me.ResumeLayout(False)

  End Sub
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdShow As System.Windows.Forms.Button
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Public WithEvents GEPrintList As GXEList.GEList
    Public WithEvents mskInv As GXMask.GMask
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents fpnlButtons As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents pnlDate As System.Windows.Forms.Panel
    Friend WithEvents cmdMail As System.Windows.Forms.Button
    Public WithEvents lblInv As System.Windows.Forms.Label
#End Region 
End Class
