Option Strict Off
Option Explicit On

''' <summary>
''' The window shown while the terminal handles a payment (GTEngine.Debit in wait mode); its
''' Cancel button raises CancelPayment, which ends the wait with the payment refused.
''' </summary>
Friend Class frmPause
    Inherits Form

    Public Event CancelPayment()

    Friend WithEvents cmdCancel As New Button With {.Dock = DockStyle.Bottom}
    Private ReadOnly lblMessage As New Label With {.Dock = DockStyle.Fill, .TextAlign = Drawing.ContentAlignment.MiddleCenter}

    Public Sub New()
        Width = 320
        Height = 140
        FormBorderStyle = FormBorderStyle.FixedDialog
        ControlBox = False
        StartPosition = FormStartPosition.CenterScreen
        TopMost = True
        Controls.Add(lblMessage)
        Controls.Add(cmdCancel)
        Text = GGlobal.MMessage.FindMessage(0, 4)
        lblMessage.Text = GGlobal.MMessage.FindMessage(2, 0)
        cmdCancel.Text = GGlobal.MMessage.FindMessage(2, 1)
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        RaiseEvent CancelPayment()
    End Sub
End Class
