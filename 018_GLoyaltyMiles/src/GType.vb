' Keeps a loyalty card's header data, which SetHeaderInfos writes and the three read-only
' overrides return.
Imports GBasic
Imports GData.GDeclaration

Public Class GType
    Inherits GBCard.GLoyaltyCard

    Private mvarOwnerCompanyCode As String
    Private mvarCardType As ECardType
    Private mvarCardNumber As String

    Public Overrides ReadOnly Property OwnerCompanyCode As String
        Get
            Return mvarOwnerCompanyCode
        End Get
    End Property

    Public Overrides ReadOnly Property CardNumber As String
        Get
            Return mvarCardNumber
        End Get
    End Property

    Public Overrides ReadOnly Property CardType As ECardType
        Get
            Return mvarCardType
        End Get
    End Property

    ''' <summary>
    ''' This is the only way to fill the header; until it runs, the two strings stay Nothing and the
    ''' card type holds the enum's default value.
    ''' </summary>
    Public Overrides Sub SetHeaderInfos(CardType As ECardType, OwnerCompanyCode As String, CardNumber As String)
        mvarOwnerCompanyCode = OwnerCompanyCode
        mvarCardNumber = CardNumber
        mvarCardType = CardType
    End Sub

    ''' <summary>
    ''' Ignores all three arguments and reports False.
    ''' </summary>
    Public Overrides Function AddCardGroupInfos(PFamilyCard As Boolean, PInitialCredit As Double, PCurrencyCode As String) As Boolean
        Return False
    End Function


End Class
