<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmArticleTicket
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmArticleTicket))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.GcmbTicket = New GXCombo.GCombo
        Me.lblTicket = New System.Windows.Forms.Label
        Me.lblSaleFlowType = New System.Windows.Forms.Label
        Me.cmbSaleFlowType = New GXECombo.GECombo
        CType(Me.GcmbTicket, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbSaleFlowType, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.cmdCancel.Location = New System.Drawing.Point(385, 118)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(101, 27)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(278, 118)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(101, 27)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'GcmbTicket
        '
        Me.GcmbTicket.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbTicket.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbTicket.BoundColumn = Nothing
        Me.GcmbTicket.BoundText = ""
        Me.GcmbTicket.DSN = Nothing
        Me.GcmbTicket.FontSize = CType(10, Short)
        Me.GcmbTicket.GEnabled = True
        Me.GcmbTicket.ListField = Nothing
        Me.GcmbTicket.Location = New System.Drawing.Point(155, 22)
        Me.GcmbTicket.Mask = Nothing
        Me.GcmbTicket.MaxLength = CType(0, Short)
        Me.GcmbTicket.Name = "GcmbTicket"
        Me.GcmbTicket.SelectedIndex = -1
        Me.GcmbTicket.Size = New System.Drawing.Size(331, 26)
        Me.GcmbTicket.SQL = Nothing
        Me.GcmbTicket.TabIndex = 1
        Me.GcmbTicket.Tabul = True
        Me.GcmbTicket.TextProportion = 0.2
        Me.GcmbTicket.UpperLower = False
        Me.GcmbTicket.VisibleText = True
        '
        'lblTicket
        '
        Me.lblTicket.BackColor = System.Drawing.SystemColors.Control
        Me.lblTicket.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTicket.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTicket.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTicket.Location = New System.Drawing.Point(12, 25)
        Me.lblTicket.Name = "lblTicket"
        Me.lblTicket.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTicket.Size = New System.Drawing.Size(85, 23)
        Me.lblTicket.TabIndex = 0
        Me.lblTicket.Text = "lblTicket :"
        '
        'lblSaleFlowType
        '
        Me.lblSaleFlowType.BackColor = System.Drawing.SystemColors.Control
        Me.lblSaleFlowType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSaleFlowType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaleFlowType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSaleFlowType.Location = New System.Drawing.Point(12, 65)
        Me.lblSaleFlowType.Name = "lblSaleFlowType"
        Me.lblSaleFlowType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSaleFlowType.Size = New System.Drawing.Size(156, 23)
        Me.lblSaleFlowType.TabIndex = 2
        Me.lblSaleFlowType.Text = "lblSaleFlowType :"
        '
        'cmbSaleFlowType
        '
        Me.cmbSaleFlowType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSaleFlowType.BoundText = ""
        Me.cmbSaleFlowType.DatabaseName = Nothing
        Me.cmbSaleFlowType.Domain = "0"
        Me.cmbSaleFlowType.EmptyAllowed = False
        Me.cmbSaleFlowType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSaleFlowType.FontSize = 10
        Me.cmbSaleFlowType.GEnabled = True
        Me.cmbSaleFlowType.Language = Nothing
        Me.cmbSaleFlowType.Location = New System.Drawing.Point(155, 62)
        Me.cmbSaleFlowType.Name = "cmbSaleFlowType"
        Me.cmbSaleFlowType.Size = New System.Drawing.Size(331, 26)
        Me.cmbSaleFlowType.TabIndex = 3
        '
        'frmArticleTicket
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(503, 161)
        Me.Controls.Add(Me.cmbSaleFlowType)
        Me.Controls.Add(Me.GcmbTicket)
        Me.Controls.Add(Me.lblSaleFlowType)
        Me.Controls.Add(Me.lblTicket)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(511, 195)
        Me.Name = "frmArticleTicket"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmArticleTicket"
        CType(Me.GcmbTicket, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbSaleFlowType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents GcmbTicket As GXCombo.GCombo
    Public WithEvents lblTicket As System.Windows.Forms.Label
    Public WithEvents lblSaleFlowType As System.Windows.Forms.Label
    Friend WithEvents cmbSaleFlowType As GXECombo.GECombo
End Class
