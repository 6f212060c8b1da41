''' <summary>
''' The kiosk's ticket choice: the catalogue with today's prices, the quantity and the price it
''' comes to. Buy returns OK with CurrentETicket set; Reservation returns Retry; Quit, Cancel.
''' </summary>
Friend Class frmKiosk
    Public Shared Function ShowChoice() As DialogResult
        Using frm As New frmKiosk()
            Return frm.ShowDialog()
        End Using
    End Function

    Private Sub frmKiosk_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each st As GSTicket In STicketsCurrent
            Me.lstTickets.Items.Add(st.GetILabel() & "  " & st.PriceWithLT.ToString("0.00"))
        Next
        Me.cmdBuy.Enabled = Me.lstTickets.Items.Count > 0
        If Me.lstTickets.Items.Count > 0 Then Me.lstTickets.SelectedIndex = 0
    End Sub

    ''' <summary>A new choice or quantity is priced again.</summary>
    Private Sub Choice_Changed(sender As Object, e As EventArgs) Handles lstTickets.SelectedIndexChanged, nudQuantity.ValueChanged
        If Me.lstTickets.SelectedIndex < 0 Then Exit Sub
        CurrentETicket = New GETicket(STicketsCurrent(Me.lstTickets.SelectedIndex))
        CurrentETicket.QtyAsked = CShort(Me.nudQuantity.Value)
        Me.cmdBuy.Enabled = CurrentETicket.UpdateDynamicPrice()
        Me.lblPrice.Text = If(Me.cmdBuy.Enabled, CurrentETicket.PriceWithLT.ToString("0.00"), "")
    End Sub
End Class
