Option Strict Off
Option Explicit On

Imports GBasic
Imports GSale

''' <summary>
''' A ticket of the kiosk's price group. Its price at a date is GData's (with its linked
''' tickets' amounts); the date of the last pricing is the one the sale is recorded at.
''' </summary>
Public Class GTicketInfo
    Inherits GData.GTicketInfo

    Private mvarValidityDate As Date = Now

    Public Sub New()
    End Sub
    Public Sub New(ByVal Ticket As GData.GTicket, ByVal PriceGroup As GData.GPriceGroup)
        Me.Ticket = Ticket
        Me.PriceGroup = PriceGroup
    End Sub

    ''' <summary>The price of Quantity units at ValidityDate, with its linked tickets' amounts added.</summary>
    Public Shadows Function GetPriceWithLinkTickets(ByVal ValidityDate As Date, ByVal Quantity As Short, ByRef PriceWithLinkTickets As Double, ByRef TicketPrice As Double) As Boolean
        mvarValidityDate = ValidityDate
        Return MyBase.GetPriceWithLinkTickets(ValidityDate, Quantity, PriceWithLinkTickets, TicketPrice)
    End Function

    ''' <summary>The tickets sold with this one in its price group (table LinkTicket).</summary>
    Public Function GetLinkTickets() As List(Of GLinkTicketInfo)
        Dim list As New List(Of GLinkTicketInfo)
        Dim link As GData.GTicket = Nothing, linkType As Object = Nothing, tp As Object = Nothing, lp As Object = Nothing, amount As Object = Nothing, rst As Object = Nothing, deposit As Object = Nothing, hidden As Object = Nothing
        Dim found As Boolean = Ticket.FindFirstLinkTicketInPG(PriceGroup, link, linkType, tp, lp, amount, rst, deposit, hidden)
        Do While found
            list.Add(New GLinkTicketInfo(link, linkType, lp, amount, deposit))
            found = Ticket.FindNextLinkTicketInPG(link, linkType, tp, lp, amount, rst, deposit, hidden)
        Loop
        Return list
    End Function

    ''' <summary>A sale of the ticket at the date of its last pricing; Nothing when the kiosk is not started.</summary>
    Public Function PrepareSale() As GSaleInfo
        If GAut.Current Is Nothing Then Return Nothing
        Return New GSaleInfo(Me, mvarValidityDate)
    End Function
End Class

''' <summary>A ticket sold with another (a row of LinkTicket), as the kiosk offers it.</summary>
Public Class GLinkTicketInfo
    Public ReadOnly Ticket As GData.GTicket
    Public Code As String
    Public Usage As Int16
    Public Label As String
    Public LinkQuantity As Int16 = 1
    ''' <summary>The linked ticket's price (LinkPrice).</summary>
    Public UnitPrice As Double
    ''' <summary>The deposit: what the link's amount adds to the linked ticket's price.</summary>
    Public CautionPrice As Double
    ''' <summary>The link carries a deposit (OnlyDepotAllowed).</summary>
    Public bWithCaution As Boolean
    ''' <summary>The customer may leave it out: a link of another type than the plain one.</summary>
    Public LinkOptional As Boolean

    Friend Sub New(ByVal Ticket As GData.GTicket, ByVal LinkType As Object, ByVal LinkPrice As Object, ByVal Amount As Object, ByVal OnlyDepotAllowed As Object)
        Me.Ticket = Ticket
        Code = Ticket.Code.Value
        Usage = Ticket.MinUnit
        Label = Ticket.Label.Value
        If Not IsDBNull(LinkPrice) Then UnitPrice = CDbl(LinkPrice)
        bWithCaution = CType(OnlyDepotAllowed, GBBoolean).Value
        If bWithCaution AndAlso Not IsDBNull(Amount) Then CautionPrice = CDbl(Amount) - UnitPrice
        LinkOptional = Not IsDBNull(LinkType) AndAlso CInt(LinkType) <> GData.GDeclaration.ELinkTicketType.ELTTNone
    End Sub

    ''' <summary>The label in the kiosk's language: the ticket's label.</summary>
    Public Function FindILabel(ByVal Language As ELanguageAutomat) As String
        Return Label
    End Function
End Class

''' <summary>A ticket being sold at the kiosk, with the linked products the customer takes.</summary>
Public Class GSaleInfo
    Private ReadOnly mvarInfo As GTicketInfo
    Private ReadOnly mvarValidityDate As Date
    Private ReadOnly mvarAdditional As New List(Of GLinkTicketInfo)

    Friend Sub New(ByVal Info As GTicketInfo, ByVal ValidityDate As Date)
        mvarInfo = Info
        mvarValidityDate = ValidityDate
    End Sub

    Public Sub ValidateAdditionalProduct(ByVal LinkTicket As GLinkTicketInfo)
        mvarAdditional.Add(LinkTicket)
    End Sub

    ''' <summary>
    ''' Records the sale of Quantity units of the ticket (priced at the sale's date) and of the
    ''' products added, paid in one payment, in the kiosk's cash state.
    ''' </summary>
    Public Function ValidateSale(ByVal Quantity As Short, ByVal PhotoFileName As String) As Boolean
        Dim aut As GAut = GAut.Current
        Dim withLinks As Double, price As Double
        If Not mvarInfo.GetPriceWithLinkTickets(mvarValidityDate, Quantity, withLinks, price) Then Return aut.Fail("ValidateSale", GData.GDataGlobal.GD.Error.ToString(), mvarInfo.Ticket.Code.Value)
        Dim ops As New List(Of GSOperation)
        ops.Add(TicketOperation(mvarInfo.Ticket, Quantity, price, price))
        For Each link As GLinkTicketInfo In mvarAdditional
            Dim unit As Double = link.UnitPrice + If(link.bWithCaution, link.CautionPrice, 0)
            Dim op As GSOperation = TicketOperation(link.Ticket, link.LinkQuantity, unit, unit * link.LinkQuantity)
            op.LinkQuantity = link.LinkQuantity
            op.Deposit.Value = link.bWithCaution
            ops.Add(op)
        Next
        Return aut.RecordSale(ops, PhotoFileName)
    End Function

    Friend Function TicketOperation(ByVal Ticket As GData.GTicket, ByVal Quantity As Short, ByVal UnitPrice As Double, ByVal Amount As Double) As GSOperation
        Dim op As New GSOperation()
        op.OperationType = GSale.GDeclaration.EOperation.EOPTicket
        op.TicketCompanyCode.Value = Ticket.CompanyCode.Value
        op.TicketCode.Value = Ticket.Code.Value
        op.TicketMinUnit = Ticket.MinUnit
        op.Usage = Ticket.MinUnit
        op.TicketLabel.Value = Ticket.Label.Value
        op.Quantity = Quantity
        op.TicketPrice.Value = UnitPrice
        op.Amount.Value = Amount
        op.CurrencyCode.Value = GData.GDataGlobal.GD.MainCurrency.Code.Value
        op.StartValidityDate.Value = mvarValidityDate.Date
        Return op
    End Function
End Class

''' <summary>The kiosk's price category (the customer's choice of tariff).</summary>
Public Class GPriceCategory
End Class

''' <summary>What a privilege key card read at the kiosk shows.</summary>
Public Class ReadKCView
End Class
