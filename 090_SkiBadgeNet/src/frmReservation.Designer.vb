<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReservation
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.txtConfirmationNumber = New System.Windows.Forms.TextBox()
        Me.cmdGetReservation = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtDisplay = New System.Windows.Forms.TextBox()
        Me.cmdProduce = New System.Windows.Forms.Button()
        Me.optDTAReservationNumber = New System.Windows.Forms.RadioButton()
        Me.optWebShopReservationNumber = New System.Windows.Forms.RadioButton()
        Me.cmdReconnectCRM = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'txtConfirmationNumber
        '
        Me.txtConfirmationNumber.Location = New System.Drawing.Point(137, 21)
        Me.txtConfirmationNumber.Name = "txtConfirmationNumber"
        Me.txtConfirmationNumber.Size = New System.Drawing.Size(259, 20)
        Me.txtConfirmationNumber.TabIndex = 0
        '
        'cmdGetReservation
        '
        Me.cmdGetReservation.Location = New System.Drawing.Point(12, 97)
        Me.cmdGetReservation.Name = "cmdGetReservation"
        Me.cmdGetReservation.Size = New System.Drawing.Size(107, 24)
        Me.cmdGetReservation.TabIndex = 1
        Me.cmdGetReservation.Text = "GetReservation"
        Me.cmdGetReservation.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Reservation Number:"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(455, 342)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(126, 26)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Annuler"
        '
        'txtDisplay
        '
        Me.txtDisplay.AcceptsReturn = True
        Me.txtDisplay.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtDisplay.BackColor = System.Drawing.SystemColors.Window
        Me.txtDisplay.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDisplay.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisplay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDisplay.Location = New System.Drawing.Point(10, 127)
        Me.txtDisplay.MaxLength = 0
        Me.txtDisplay.Multiline = True
        Me.txtDisplay.Name = "txtDisplay"
        Me.txtDisplay.ReadOnly = True
        Me.txtDisplay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDisplay.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtDisplay.Size = New System.Drawing.Size(571, 204)
        Me.txtDisplay.TabIndex = 5
        Me.txtDisplay.WordWrap = False
        '
        'cmdProduce
        '
        Me.cmdProduce.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdProduce.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProduce.Location = New System.Drawing.Point(362, 342)
        Me.cmdProduce.Name = "cmdProduce"
        Me.cmdProduce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProduce.Size = New System.Drawing.Size(87, 26)
        Me.cmdProduce.TabIndex = 6
        Me.cmdProduce.Text = "Produce"
        '
        'optDTAReservationNumber
        '
        Me.optDTAReservationNumber.AutoSize = True
        Me.optDTAReservationNumber.Checked = True
        Me.optDTAReservationNumber.Location = New System.Drawing.Point(12, 51)
        Me.optDTAReservationNumber.Name = "optDTAReservationNumber"
        Me.optDTAReservationNumber.Size = New System.Drawing.Size(147, 17)
        Me.optDTAReservationNumber.TabIndex = 7
        Me.optDTAReservationNumber.TabStop = True
        Me.optDTAReservationNumber.Text = "DTA Reservation Number"
        Me.optDTAReservationNumber.UseVisualStyleBackColor = True
        '
        'optWebShopReservationNumber
        '
        Me.optWebShopReservationNumber.AutoSize = True
        Me.optWebShopReservationNumber.Location = New System.Drawing.Point(12, 74)
        Me.optWebShopReservationNumber.Name = "optWebShopReservationNumber"
        Me.optWebShopReservationNumber.Size = New System.Drawing.Size(173, 17)
        Me.optWebShopReservationNumber.TabIndex = 8
        Me.optWebShopReservationNumber.Text = "WebShop Reservation Number"
        Me.optWebShopReservationNumber.UseVisualStyleBackColor = True
        '
        'cmdReconnectCRM
        '
        Me.cmdReconnectCRM.Location = New System.Drawing.Point(448, 12)
        Me.cmdReconnectCRM.Name = "cmdReconnectCRM"
        Me.cmdReconnectCRM.Size = New System.Drawing.Size(128, 22)
        Me.cmdReconnectCRM.TabIndex = 9
        Me.cmdReconnectCRM.Text = "Reconnect CRM"
        Me.cmdReconnectCRM.UseVisualStyleBackColor = True
        '
        'frmReservation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(588, 387)
        Me.Controls.Add(Me.cmdReconnectCRM)
        Me.Controls.Add(Me.optWebShopReservationNumber)
        Me.Controls.Add(Me.optDTAReservationNumber)
        Me.Controls.Add(Me.cmdProduce)
        Me.Controls.Add(Me.txtDisplay)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdGetReservation)
        Me.Controls.Add(Me.txtConfirmationNumber)
        Me.Name = "frmReservation"
        Me.Text = "frmReservation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtConfirmationNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdGetReservation As System.Windows.Forms.Button
    Public WithEvents txtDisplay As System.Windows.Forms.TextBox
    Public WithEvents cmdProduce As System.Windows.Forms.Button
    Friend WithEvents optDTAReservationNumber As System.Windows.Forms.RadioButton
    Friend WithEvents optWebShopReservationNumber As System.Windows.Forms.RadioButton
    Friend WithEvents cmdReconnectCRM As System.Windows.Forms.Button
End Class
