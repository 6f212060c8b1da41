<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKiosk
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lstTickets = New System.Windows.Forms.ListBox()
        Me.nudQuantity = New System.Windows.Forms.NumericUpDown()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me.cmdBuy = New System.Windows.Forms.Button()
        Me.cmdReservation = New System.Windows.Forms.Button()
        Me.cmdQuit = New System.Windows.Forms.Button()
        CType(Me.nudQuantity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lstTickets
        '
        Me.lstTickets.Location = New System.Drawing.Point(12, 12)
        Me.lstTickets.Name = "lstTickets"
        Me.lstTickets.Size = New System.Drawing.Size(360, 160)
        Me.lstTickets.TabIndex = 0
        '
        'nudQuantity
        '
        Me.nudQuantity.Location = New System.Drawing.Point(12, 182)
        Me.nudQuantity.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudQuantity.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
        Me.nudQuantity.Name = "nudQuantity"
        Me.nudQuantity.Size = New System.Drawing.Size(60, 20)
        Me.nudQuantity.TabIndex = 1
        Me.nudQuantity.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblPrice
        '
        Me.lblPrice.Location = New System.Drawing.Point(90, 184)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(120, 20)
        '
        'cmdBuy
        '
        Me.cmdBuy.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdBuy.Location = New System.Drawing.Point(12, 215)
        Me.cmdBuy.Name = "cmdBuy"
        Me.cmdBuy.Size = New System.Drawing.Size(110, 30)
        Me.cmdBuy.TabIndex = 2
        Me.cmdBuy.Text = "Acheter"
        '
        'cmdReservation
        '
        Me.cmdReservation.DialogResult = System.Windows.Forms.DialogResult.Retry
        Me.cmdReservation.Location = New System.Drawing.Point(132, 215)
        Me.cmdReservation.Name = "cmdReservation"
        Me.cmdReservation.Size = New System.Drawing.Size(110, 30)
        Me.cmdReservation.TabIndex = 3
        Me.cmdReservation.Text = "Réservation"
        '
        'cmdQuit
        '
        Me.cmdQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdQuit.Location = New System.Drawing.Point(262, 215)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.Size = New System.Drawing.Size(110, 30)
        Me.cmdQuit.TabIndex = 4
        Me.cmdQuit.Text = "Quitter"
        '
        'frmKiosk
        '
        Me.AcceptButton = Me.cmdBuy
        Me.CancelButton = Me.cmdQuit
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 257)
        Me.Controls.Add(Me.lstTickets)
        Me.Controls.Add(Me.nudQuantity)
        Me.Controls.Add(Me.lblPrice)
        Me.Controls.Add(Me.cmdBuy)
        Me.Controls.Add(Me.cmdReservation)
        Me.Controls.Add(Me.cmdQuit)
        Me.Name = "frmKiosk"
        Me.Text = "SkiBadgeNet"
        CType(Me.nudQuantity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents lstTickets As System.Windows.Forms.ListBox
    Friend WithEvents nudQuantity As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents cmdBuy As System.Windows.Forms.Button
    Friend WithEvents cmdReservation As System.Windows.Forms.Button
    Friend WithEvents cmdQuit As System.Windows.Forms.Button
End Class
