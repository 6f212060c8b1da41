<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInvoiceMailList
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInvoiceMailList))
        Me.grpSearchCriteria = New System.Windows.Forms.GroupBox()
        Me.cmdReset = New System.Windows.Forms.Button()
        Me.cmdList = New System.Windows.Forms.Button()
        Me.lblMailPeriod = New System.Windows.Forms.Label()
        Me.GMaskMailFrom = New GXMask.GMask()
        Me.GMaskMailTo = New GXMask.GMask()
        Me.lblTo2 = New System.Windows.Forms.Label()
        Me.lblInvoicePeriod = New System.Windows.Forms.Label()
        Me.GMaskInvoiceFrom = New GXMask.GMask()
        Me.GMaskInvoiceTo = New GXMask.GMask()
        Me.LabelTo = New System.Windows.Forms.Label()
        Me.GMaskInvoice = New GXMask.GMask()
        Me.lblInvoiceCode = New System.Windows.Forms.Label()
        Me.lblContractCustomer = New System.Windows.Forms.Label()
        Me.GComboCC = New GXCombo.GCombo()
        Me.ListMail = New C1.Win.C1TrueDBGrid.C1TrueDBGrid()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.grpSearchCriteria.SuspendLayout()
        CType(Me.GMaskMailFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskMailTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskInvoiceFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskInvoiceTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskInvoice, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListMail, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpSearchCriteria
        '
        Me.grpSearchCriteria.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSearchCriteria.Controls.Add(Me.cmdReset)
        Me.grpSearchCriteria.Controls.Add(Me.cmdList)
        Me.grpSearchCriteria.Controls.Add(Me.lblMailPeriod)
        Me.grpSearchCriteria.Controls.Add(Me.GMaskMailFrom)
        Me.grpSearchCriteria.Controls.Add(Me.GMaskMailTo)
        Me.grpSearchCriteria.Controls.Add(Me.lblTo2)
        Me.grpSearchCriteria.Controls.Add(Me.lblInvoicePeriod)
        Me.grpSearchCriteria.Controls.Add(Me.GMaskInvoiceFrom)
        Me.grpSearchCriteria.Controls.Add(Me.GMaskInvoiceTo)
        Me.grpSearchCriteria.Controls.Add(Me.LabelTo)
        Me.grpSearchCriteria.Controls.Add(Me.GMaskInvoice)
        Me.grpSearchCriteria.Controls.Add(Me.lblInvoiceCode)
        Me.grpSearchCriteria.Controls.Add(Me.lblContractCustomer)
        Me.grpSearchCriteria.Controls.Add(Me.GComboCC)
        Me.grpSearchCriteria.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpSearchCriteria.Location = New System.Drawing.Point(14, 13)
        Me.grpSearchCriteria.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpSearchCriteria.Name = "grpSearchCriteria"
        Me.grpSearchCriteria.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.grpSearchCriteria.Size = New System.Drawing.Size(1049, 106)
        Me.grpSearchCriteria.TabIndex = 0
        Me.grpSearchCriteria.TabStop = False
        Me.grpSearchCriteria.Text = "Critères de filtre"
        '
        'cmdReset
        '
        Me.cmdReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdReset.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReset.Location = New System.Drawing.Point(872, 65)
        Me.cmdReset.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReset.Size = New System.Drawing.Size(82, 31)
        Me.cmdReset.TabIndex = 28
        Me.cmdReset.Text = "cmdReset"
        Me.cmdReset.UseVisualStyleBackColor = True
        '
        'cmdList
        '
        Me.cmdList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdList.Location = New System.Drawing.Point(961, 65)
        Me.cmdList.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdList.Size = New System.Drawing.Size(82, 31)
        Me.cmdList.TabIndex = 27
        Me.cmdList.Text = "cmdList"
        Me.cmdList.UseVisualStyleBackColor = True
        '
        'lblMailPeriod
        '
        Me.lblMailPeriod.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMailPeriod.AutoSize = True
        Me.lblMailPeriod.Location = New System.Drawing.Point(465, 65)
        Me.lblMailPeriod.Name = "lblMailPeriod"
        Me.lblMailPeriod.Size = New System.Drawing.Size(113, 16)
        Me.lblMailPeriod.TabIndex = 26
        Me.lblMailPeriod.Text = "Période d'envoi du"
        '
        'GMaskMailFrom
        '
        Me.GMaskMailFrom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskMailFrom.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskMailFrom.BorderStyle = CType(1, Short)
        Me.GMaskMailFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskMailFrom.FontBold = False
        Me.GMaskMailFrom.FontSize = CType(10, Short)
        Me.GMaskMailFrom.GEnabled = True
        Me.GMaskMailFrom.Location = New System.Drawing.Point(599, 59)
        Me.GMaskMailFrom.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GMaskMailFrom.Mask = "##/##/####"
        Me.GMaskMailFrom.MaxLength = CType(0, Short)
        Me.GMaskMailFrom.Name = "GMaskMailFrom"
        Me.GMaskMailFrom.PasswordChar = ""
        Me.GMaskMailFrom.PromptInclude = True
        Me.GMaskMailFrom.Size = New System.Drawing.Size(108, 23)
        Me.GMaskMailFrom.TabIndex = 23
        Me.GMaskMailFrom.UpperLower = True
        '
        'GMaskMailTo
        '
        Me.GMaskMailTo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskMailTo.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskMailTo.BorderStyle = CType(1, Short)
        Me.GMaskMailTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskMailTo.FontBold = False
        Me.GMaskMailTo.FontSize = CType(10, Short)
        Me.GMaskMailTo.GEnabled = True
        Me.GMaskMailTo.Location = New System.Drawing.Point(747, 59)
        Me.GMaskMailTo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GMaskMailTo.Mask = "##/##/####"
        Me.GMaskMailTo.MaxLength = CType(0, Short)
        Me.GMaskMailTo.Name = "GMaskMailTo"
        Me.GMaskMailTo.PasswordChar = ""
        Me.GMaskMailTo.PromptInclude = True
        Me.GMaskMailTo.Size = New System.Drawing.Size(108, 23)
        Me.GMaskMailTo.TabIndex = 25
        Me.GMaskMailTo.UpperLower = True
        '
        'lblTo2
        '
        Me.lblTo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTo2.BackColor = System.Drawing.SystemColors.Control
        Me.lblTo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTo2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTo2.Location = New System.Drawing.Point(713, 65)
        Me.lblTo2.Name = "lblTo2"
        Me.lblTo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTo2.Size = New System.Drawing.Size(28, 21)
        Me.lblTo2.TabIndex = 24
        Me.lblTo2.Text = "au"
        '
        'lblInvoicePeriod
        '
        Me.lblInvoicePeriod.AutoSize = True
        Me.lblInvoicePeriod.Location = New System.Drawing.Point(7, 65)
        Me.lblInvoicePeriod.Name = "lblInvoicePeriod"
        Me.lblInvoicePeriod.Size = New System.Drawing.Size(152, 16)
        Me.lblInvoicePeriod.TabIndex = 22
        Me.lblInvoicePeriod.Text = "Période de facturation du"
        '
        'GMaskInvoiceFrom
        '
        Me.GMaskInvoiceFrom.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskInvoiceFrom.BorderStyle = CType(1, Short)
        Me.GMaskInvoiceFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskInvoiceFrom.FontBold = False
        Me.GMaskInvoiceFrom.FontSize = CType(10, Short)
        Me.GMaskInvoiceFrom.GEnabled = True
        Me.GMaskInvoiceFrom.Location = New System.Drawing.Point(185, 59)
        Me.GMaskInvoiceFrom.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GMaskInvoiceFrom.Mask = "##/##/####"
        Me.GMaskInvoiceFrom.MaxLength = CType(0, Short)
        Me.GMaskInvoiceFrom.Name = "GMaskInvoiceFrom"
        Me.GMaskInvoiceFrom.PasswordChar = ""
        Me.GMaskInvoiceFrom.PromptInclude = True
        Me.GMaskInvoiceFrom.Size = New System.Drawing.Size(108, 23)
        Me.GMaskInvoiceFrom.TabIndex = 19
        Me.GMaskInvoiceFrom.UpperLower = True
        '
        'GMaskInvoiceTo
        '
        Me.GMaskInvoiceTo.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskInvoiceTo.BorderStyle = CType(1, Short)
        Me.GMaskInvoiceTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskInvoiceTo.FontBold = False
        Me.GMaskInvoiceTo.FontSize = CType(10, Short)
        Me.GMaskInvoiceTo.GEnabled = True
        Me.GMaskInvoiceTo.Location = New System.Drawing.Point(343, 59)
        Me.GMaskInvoiceTo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GMaskInvoiceTo.Mask = "##/##/####"
        Me.GMaskInvoiceTo.MaxLength = CType(0, Short)
        Me.GMaskInvoiceTo.Name = "GMaskInvoiceTo"
        Me.GMaskInvoiceTo.PasswordChar = ""
        Me.GMaskInvoiceTo.PromptInclude = True
        Me.GMaskInvoiceTo.Size = New System.Drawing.Size(108, 23)
        Me.GMaskInvoiceTo.TabIndex = 21
        Me.GMaskInvoiceTo.UpperLower = True
        '
        'LabelTo
        '
        Me.LabelTo.BackColor = System.Drawing.SystemColors.Control
        Me.LabelTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelTo.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelTo.Location = New System.Drawing.Point(311, 65)
        Me.LabelTo.Name = "LabelTo"
        Me.LabelTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelTo.Size = New System.Drawing.Size(28, 21)
        Me.LabelTo.TabIndex = 20
        Me.LabelTo.Text = "au"
        '
        'GMaskInvoice
        '
        Me.GMaskInvoice.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskInvoice.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskInvoice.BorderStyle = CType(1, Short)
        Me.GMaskInvoice.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskInvoice.FontBold = False
        Me.GMaskInvoice.FontSize = CType(10, Short)
        Me.GMaskInvoice.GEnabled = True
        Me.GMaskInvoice.Location = New System.Drawing.Point(861, 27)
        Me.GMaskInvoice.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GMaskInvoice.Mask = Nothing
        Me.GMaskInvoice.MaxLength = CType(0, Short)
        Me.GMaskInvoice.Name = "GMaskInvoice"
        Me.GMaskInvoice.PasswordChar = ""
        Me.GMaskInvoice.PromptInclude = False
        Me.GMaskInvoice.Size = New System.Drawing.Size(181, 23)
        Me.GMaskInvoice.TabIndex = 14
        Me.GMaskInvoice.UpperLower = False
        '
        'lblInvoiceCode
        '
        Me.lblInvoiceCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInvoiceCode.AutoSize = True
        Me.lblInvoiceCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblInvoiceCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInvoiceCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInvoiceCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInvoiceCode.Location = New System.Drawing.Point(735, 28)
        Me.lblInvoiceCode.Name = "lblInvoiceCode"
        Me.lblInvoiceCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInvoiceCode.Size = New System.Drawing.Size(93, 16)
        Me.lblInvoiceCode.TabIndex = 13
        Me.lblInvoiceCode.Text = "N° de facture :"
        '
        'lblContractCustomer
        '
        Me.lblContractCustomer.AutoSize = True
        Me.lblContractCustomer.Location = New System.Drawing.Point(8, 28)
        Me.lblContractCustomer.Name = "lblContractCustomer"
        Me.lblContractCustomer.Size = New System.Drawing.Size(113, 16)
        Me.lblContractCustomer.TabIndex = 11
        Me.lblContractCustomer.Text = "Client en compte :"
        '
        'GComboCC
        '
        Me.GComboCC.BackColor = System.Drawing.SystemColors.Window
        Me.GComboCC.BoundColumn = Nothing
        Me.GComboCC.BoundText = ""
        Me.GComboCC.DSN = Nothing
        Me.GComboCC.FontSize = CType(10, Short)
        Me.GComboCC.GEnabled = True
        Me.GComboCC.ListField = Nothing
        Me.GComboCC.Location = New System.Drawing.Point(183, 20)
        Me.GComboCC.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GComboCC.Mask = Nothing
        Me.GComboCC.MaxLength = CType(0, Short)
        Me.GComboCC.Name = "GComboCC"
        Me.GComboCC.SelectedIndex = -1
        Me.GComboCC.Size = New System.Drawing.Size(530, 36)
        Me.GComboCC.SQL = Nothing
        Me.GComboCC.TabIndex = 10
        Me.GComboCC.Tabul = True
        Me.GComboCC.TextProportion = 0.16R
        Me.GComboCC.UpperLower = False
        Me.GComboCC.VisibleText = True
        '
        'ListMail
        '
        Me.ListMail.AllowColMove = False
        Me.ListMail.AllowSort = False
        Me.ListMail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListMail.ExtendRightColumn = True
        Me.ListMail.GroupByCaption = "Drag a column header here to group by that column"
        Me.ListMail.Images.Add(CType(resources.GetObject("ListMail.Images"), System.Drawing.Image))
        Me.ListMail.Location = New System.Drawing.Point(8, 117)
        Me.ListMail.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ListMail.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.ListMail.Name = "ListMail"
        Me.ListMail.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.ListMail.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.ListMail.PreviewInfo.ZoomFactor = 75.0R
        Me.ListMail.PrintInfo.PageSettings = CType(resources.GetObject("ListMail.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.ListMail.RowHeight = 15
        Me.ListMail.Size = New System.Drawing.Size(1049, 430)
        Me.ListMail.TabIndex = 22
        Me.ListMail.Text = "C1TrueDBGrid1"
        Me.ListMail.PropBag = resources.GetString("ListMail.PropBag")
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClose.Location = New System.Drawing.Point(975, 566)
        Me.cmdClose.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClose.Size = New System.Drawing.Size(93, 33)
        Me.cmdClose.TabIndex = 24
        Me.cmdClose.Text = "&Fermer"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(874, 566)
        Me.cmdPrint.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(93, 33)
        Me.cmdPrint.TabIndex = 23
        Me.cmdPrint.Text = "&Imprimer"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'frmInvoiceMailList
        '
        Me.AcceptButton = Me.cmdPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(1077, 614)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.ListMail)
        Me.Controls.Add(Me.grpSearchCriteria)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmInvoiceMailList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmInvoiceMailList"
        Me.grpSearchCriteria.ResumeLayout(False)
        Me.grpSearchCriteria.PerformLayout()
        CType(Me.GMaskMailFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskMailTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskInvoiceFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskInvoiceTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskInvoice, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboCC, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListMail, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpSearchCriteria As System.Windows.Forms.GroupBox
    Friend WithEvents lblContractCustomer As System.Windows.Forms.Label
    Public WithEvents GComboCC As GXCombo.GCombo
    Public WithEvents GMaskInvoice As GXMask.GMask
    Public WithEvents lblInvoiceCode As System.Windows.Forms.Label
    Friend WithEvents lblMailPeriod As System.Windows.Forms.Label
    Public WithEvents GMaskMailFrom As GXMask.GMask
    Public WithEvents GMaskMailTo As GXMask.GMask
    Public WithEvents lblTo2 As System.Windows.Forms.Label
    Friend WithEvents lblInvoicePeriod As System.Windows.Forms.Label
    Public WithEvents GMaskInvoiceFrom As GXMask.GMask
    Public WithEvents GMaskInvoiceTo As GXMask.GMask
    Public WithEvents LabelTo As System.Windows.Forms.Label
    Public WithEvents cmdReset As System.Windows.Forms.Button
    Public WithEvents cmdList As System.Windows.Forms.Button
    Friend WithEvents ListMail As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public WithEvents cmdClose As System.Windows.Forms.Button
    Public WithEvents cmdPrint As System.Windows.Forms.Button
End Class
