Imports GAutomat
''' <summary>
''' A ticket of the kiosk's catalogue (its price group): its linked products and its price for its
''' first units at the validity date.
''' </summary>
Friend Class GSTicket
    Public TicketInfo As GTicketInfo
    Public LinkTickets As List(Of GLinkTicket) = New List(Of GLinkTicket)()
    Public PriceWithLT As Double
    Public TicketPrice As Double
    Public Sub New(ByVal ti As GTicketInfo)
        Me.TicketInfo = ti
        For Each lt As GLinkTicketInfo In ti.GetLinkTickets()
            Dim l As New GLinkTicket(lt)
            l.FindILabel()
            Me.LinkTickets.Add(l)
        Next
    End Sub
    Public Function GetILabel() As String
        Return Me.TicketInfo.Ticket.Label.Value
    End Function
    ''' <summary>False when the ticket has no price at ValidityDateForPrice.</summary>
    Public Function UpdatePrice() As Boolean
        Return Me.TicketInfo.GetPriceWithLinkTickets(GGlobal.ValidityDateForPrice, 1, Me.PriceWithLT, Me.TicketPrice)
    End Function
End Class
