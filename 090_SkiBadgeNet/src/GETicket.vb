' Holds one ticket line being sold: it is built from a GSTicket or only from a GSaleInfo,
' refreshes its prices through its GTicketInfo, and carries the sale through SaleInfo. PrepareSale
' must run before ValidateLinkTicket and ValidateSale, because both of them use SaleInfo.
Imports GAutomat
Friend Class GETicket
    Public TInf As GTicketInfo
    Public PriceWithLT As Double
    Public TicketPrice As Double
    Public LinkTickets As List(Of GLinkTicket) = New List(Of GLinkTicket)()
    Public ILabel As String
    Public QtyAsked As Int16
    Public SaleInfo As GSaleInfo
    Private _photofilename As String
    ''' <summary>
    ''' Quantity starts at 1, and TInf is set only here, so UpdateDynamicPrice and PrepareSale need
    ''' an object built by this constructor.
    ''' </summary>
    Public Sub New(ByVal st As GSTicket)
        Me.TInf = st.TicketInfo
        Me.LinkTickets = st.LinkTickets
        Me.ILabel = st.GetILabel
        Me.PriceWithLT = st.PriceWithLT
        Me.TicketPrice = st.TicketPrice
        Me.QtyAsked = 1
    End Sub
    Public Sub New(ByVal si As GSaleInfo)
        Me.SaleInfo = si
    End Sub
    Public Function UpdateDynamicPrice() As Boolean
        Return Me.TInf.GetPriceWithLinkTickets(GGlobal.ValidityDateForPrice, Me.QtyAsked, Me.PriceWithLT, Me.TicketPrice)
    End Function
    Public Sub SetPhoto(ByVal filename As String)
        _photofilename = filename
    End Sub
    Public Function GetPhotoFilename() As String
        Return _photofilename
    End Function
    '-----
    Public Function PrepareSale() As Boolean
        Me.SaleInfo = TInf.PrepareSale()
        Return If(Me.SaleInfo Is Nothing, False, True)
    End Function
    Public Sub ValidateLinkTicket(ByVal linkticket As GLinkTicket)
        Me.SaleInfo.ValidateAdditionalProduct(linkticket.LinkTicketInfo)
    End Sub
    Public Function ValidateSale() As Boolean
        ' The photo file name is Nothing unless SetPhoto was called before this.
        If Not Me.SaleInfo.ValidateSale(Me.QtyAsked, Me.GetPhotoFilename()) Then
            MsgBox("ValidateSale failed: " & GGlobal.Aut.GetLastError())
            Return False
        End If
        Return True
    End Function
End Class
