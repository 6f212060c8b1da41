<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFlow
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Public WithEvents cmdCancel As Button
    Public WithEvents cmdOK As Button
    Public WithEvents GcmbReason As GXCombo.GCombo
    Public WithEvents lblReason As System.Windows.Forms.Label

    Public WithEvents lblQuantity As System.Windows.Forms.Label
    Public WithEvents GcmbLinkedStock As GXCombo.GCombo
    Friend WithEvents GnumQuantity As GXNumeric.GNumeric
    Public WithEvents lblLinkedStock As System.Windows.Forms.Label
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFlow))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.GnumQuantity = New GXNumeric.GNumeric
        Me.GcmbReason = New GXCombo.GCombo
        Me.lblReason = New System.Windows.Forms.Label
        Me.lblQuantity = New System.Windows.Forms.Label
        Me.GcmbLinkedStock = New GXCombo.GCombo
        Me.lblLinkedStock = New System.Windows.Forms.Label
        CType(Me.GnumQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbReason, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbLinkedStock, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.cmdCancel.Location = New System.Drawing.Point(458, 126)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(101, 27)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(351, 126)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(101, 27)
        Me.cmdOK.TabIndex = 6
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'GnumQuantity
        '
        Me.GnumQuantity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GnumQuantity.BackColor = System.Drawing.SystemColors.Window
        Me.GnumQuantity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GnumQuantity.FontSize = CType(10, Short)
        Me.GnumQuantity.GAllowEmpty = False
        Me.GnumQuantity.GEnabled = True
        Me.GnumQuantity.Location = New System.Drawing.Point(187, 80)
        Me.GnumQuantity.Name = "GnumQuantity"
        Me.GnumQuantity.Negative = True
        Me.GnumQuantity.Size = New System.Drawing.Size(372, 23)
        Me.GnumQuantity.TabIndex = 5
        Me.GnumQuantity.ViewFormat = ""
        '
        'GcmbReason
        '
        Me.GcmbReason.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbReason.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbReason.BoundColumn = Nothing
        Me.GcmbReason.BoundText = ""
        Me.GcmbReason.DSN = Nothing
        Me.GcmbReason.FontSize = CType(10, Short)
        Me.GcmbReason.GEnabled = True
        Me.GcmbReason.ListField = Nothing
        Me.GcmbReason.Location = New System.Drawing.Point(187, 48)
        Me.GcmbReason.Mask = Nothing
        Me.GcmbReason.MaxLength = CType(0, Short)
        Me.GcmbReason.Name = "GcmbReason"
        Me.GcmbReason.SelectedIndex = -1
        Me.GcmbReason.Size = New System.Drawing.Size(372, 26)
        Me.GcmbReason.SQL = Nothing
        Me.GcmbReason.TabIndex = 3
        Me.GcmbReason.Tabul = False
        Me.GcmbReason.TextProportion = 0.2
        Me.GcmbReason.UpperLower = False
        Me.GcmbReason.VisibleText = True
        '
        'lblReason
        '
        Me.lblReason.AutoSize = True
        Me.lblReason.BackColor = System.Drawing.SystemColors.Control
        Me.lblReason.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReason.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReason.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReason.Location = New System.Drawing.Point(13, 48)
        Me.lblReason.Name = "lblReason"
        Me.lblReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReason.Size = New System.Drawing.Size(72, 16)
        Me.lblReason.TabIndex = 2
        Me.lblReason.Text = "lblReason :"
        '
        'lblQuantity
        '
        Me.lblQuantity.AutoSize = True
        Me.lblQuantity.BackColor = System.Drawing.SystemColors.Control
        Me.lblQuantity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuantity.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuantity.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblQuantity.Location = New System.Drawing.Point(14, 80)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuantity.Size = New System.Drawing.Size(77, 16)
        Me.lblQuantity.TabIndex = 4
        Me.lblQuantity.Text = "lblQuantity :"
        '
        'GcmbLinkedStock
        '
        Me.GcmbLinkedStock.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbLinkedStock.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbLinkedStock.BoundColumn = Nothing
        Me.GcmbLinkedStock.BoundText = ""
        Me.GcmbLinkedStock.DSN = Nothing
        Me.GcmbLinkedStock.FontSize = CType(10, Short)
        Me.GcmbLinkedStock.GEnabled = True
        Me.GcmbLinkedStock.ListField = Nothing
        Me.GcmbLinkedStock.Location = New System.Drawing.Point(187, 16)
        Me.GcmbLinkedStock.Mask = Nothing
        Me.GcmbLinkedStock.MaxLength = CType(0, Short)
        Me.GcmbLinkedStock.Name = "GcmbLinkedStock"
        Me.GcmbLinkedStock.SelectedIndex = -1
        Me.GcmbLinkedStock.Size = New System.Drawing.Size(372, 26)
        Me.GcmbLinkedStock.SQL = Nothing
        Me.GcmbLinkedStock.TabIndex = 1
        Me.GcmbLinkedStock.Tabul = False
        Me.GcmbLinkedStock.TextProportion = 0.2
        Me.GcmbLinkedStock.UpperLower = False
        Me.GcmbLinkedStock.VisibleText = True
        '
        'lblLinkedStock
        '
        Me.lblLinkedStock.AutoSize = True
        Me.lblLinkedStock.BackColor = System.Drawing.SystemColors.Control
        Me.lblLinkedStock.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLinkedStock.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLinkedStock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLinkedStock.Location = New System.Drawing.Point(13, 16)
        Me.lblLinkedStock.Name = "lblLinkedStock"
        Me.lblLinkedStock.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLinkedStock.Size = New System.Drawing.Size(97, 16)
        Me.lblLinkedStock.TabIndex = 0
        Me.lblLinkedStock.Text = "lblLinkedStock :"
        '
        'frmFlow
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(571, 176)
        Me.Controls.Add(Me.GcmbReason)
        Me.Controls.Add(Me.lblReason)
        Me.Controls.Add(Me.GnumQuantity)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblQuantity)
        Me.Controls.Add(Me.GcmbLinkedStock)
        Me.Controls.Add(Me.lblLinkedStock)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(579, 210)
        Me.Name = "frmFlow"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmFlow"
        CType(Me.GnumQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbReason, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbLinkedStock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
