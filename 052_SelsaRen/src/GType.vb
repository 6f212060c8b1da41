' A loyalty card type that keeps its owner company code, card number and card type in private
' fields. Those fields are set only through SetHeaderInfos and returned by the read-only
' overrides, while AddCardGroupInfos always reports False.
Option Strict Off
Option Explicit On
Public Class GType
    Inherits GBCard.GLoyaltyCard

    Dim mvarOwnerCompanyCode As String 'local copy
    ''' <summary>
    ''' Declared as GDeclaration.ETypeCard, whereas SetHeaderInfos and CardType use
    ''' GData.GDeclaration.ECardType; with Option Strict Off the value is converted implicitly on
    ''' both assignment and read.
    ''' </summary>
    Dim mvarCardType As GDeclaration.ETypeCard 'local copy
    Dim mvarCardNumber As String 'local copy

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides ReadOnly Property OwnerCompanyCode() As String
        Get
            OwnerCompanyCode = mvarOwnerCompanyCode
        End Get
    End Property


    Public Overrides ReadOnly Property CardNumber() As String
        Get
            CardNumber = mvarCardNumber
        End Get
    End Property

    Public Overrides ReadOnly Property CardType() As GData.GDeclaration.ECardType
        Get
            CardType = mvarCardType
        End Get
    End Property

    Public Overrides Sub SetHeaderInfos(ByVal CardType As GData.GDeclaration.ECardType, ByVal OwnerCompanyCode As String, ByVal CardNumber As String)
        mvarOwnerCompanyCode = OwnerCompanyCode
        mvarCardNumber = CardNumber
        mvarCardType = CardType
    End Sub

    Public Overrides Function AddCardGroupInfos(ByVal PFamilyCard As Boolean, ByVal PInitialCredit As Double, ByVal PCurrencyCode As String) As Boolean
        Return False
    End Function


End Class
