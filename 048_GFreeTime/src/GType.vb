' Holds a loyalty card's header (owner company, card number and card type), which is set only
' through SetHeaderInfos and exposed through read-only overrides. It also opens the card form for
' a GParamShow and hands the chosen action back to the caller.
Option Strict On
Option Explicit On

Public Class GType
	Inherits GBCard.GLoyaltyCard
	
	Dim mvarOwnerCompanyCode As String
	Dim mvarCardType As GData.GDeclaration.ECardType
	Dim mvarCardNumber As String
	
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
	
	'This method set the header information of the card
	Public Overrides Sub SetHeaderInfos(ByVal CardType As GData.GDeclaration.ECardType, ByVal OwnerCompanyCode As String, ByVal CardNumber As String)
		mvarOwnerCompanyCode = OwnerCompanyCode
		mvarCardNumber = CardNumber
		mvarCardType = CardType
	End Sub
	
	'This method add the basic infos to the card and do the initialization on the card
	Public Overrides Function AddCardGroupInfos(ByVal PFamilyCard As Boolean, ByVal PInitialCredit As Double, ByVal PCurrencyCode As String) As Boolean
		' Adds nothing to the card and returns False for any arguments.
		Return False
	End Function
	
	''' <summary>
	''' Shows frmCard modally after Init with Param. Action is read before Using disposes the form,
	''' so the caller gets the value set while the dialog was open.
	''' </summary>
	Public Sub ShowFreeTime(ByVal Param As GParamShow, ByRef Action As GDeclaration.EShowAction)
		Using frm As New frmCard
		With frm
			.Init(Param)
			.ShowDialog()
			Action = .Action
		End With
		End Using
	End Sub
End Class
