''' <summary>
''' Pairs a ticket with a price group; both fields start as Nothing.
''' </summary>
Friend Class Ticket
    Public Tick As GData.GTicket
    Public PriceGroup As GData.GPriceGroup
End Class
