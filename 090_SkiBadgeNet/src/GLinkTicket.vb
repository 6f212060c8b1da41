' Wraps a GLinkTicketInfo, exposes its fields read-only, and adds a unit price that includes the
' caution and a label for the current language.
Imports GAutomat
Friend Class GLinkTicket
    Private _linkTicketInfo As GLinkTicketInfo
    Public ILabel As String

    Public Sub New(ByVal lt As GAutomat.GLinkTicketInfo)
        Me._linkTicketInfo = lt
    End Sub
    Public ReadOnly Property LinkTicketInfo As GAutomat.GLinkTicketInfo
        Get
            Return Me._linkTicketInfo
        End Get
    End Property
    Public ReadOnly Property Code As String
        Get
            Return Me._linkTicketInfo.Code
        End Get
    End Property
    Public ReadOnly Property Usage As Int16
        Get
            Return Me._linkTicketInfo.Usage
        End Get
    End Property
    Public ReadOnly Property Label As String
        Get
            Return Me._linkTicketInfo.Label
        End Get
    End Property
    Public ReadOnly Property LinkQuantity As Int16
        Get
            Return Me._linkTicketInfo.LinkQuantity
        End Get
    End Property
    ''' <summary>
    ''' When the caution flag is set, the caution price is added: a unit price of 40 with a caution
    ''' of 5 gives 45. Otherwise the unit price alone is returned.
    ''' </summary>
    Public ReadOnly Property UnitPriceWithCaution As Double
        Get
            ' Caution is included in this price
            If Me._linkTicketInfo.bWithCaution Then
                Return CDbl(Me._linkTicketInfo.UnitPrice + Me._linkTicketInfo.CautionPrice)
            Else
                Return CDbl(Me._linkTicketInfo.UnitPrice)
            End If
        End Get
    End Property
    Public ReadOnly Property LinkOptional As Boolean
        Get
            Return Me._linkTicketInfo.LinkOptional
        End Get
    End Property
    ''' <summary>
    ''' ILabel stays Nothing until this is called, and it is not refreshed when CurrentLanguage
    ''' changes later.
    ''' </summary>
    Public Sub FindILabel()
        Me.ILabel = Me._linkTicketInfo.FindILabel(GGlobal.CurrentLanguage)
    End Sub
End Class
