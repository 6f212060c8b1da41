' Shows a card's details: owner company, number, end of validity, total and daily quantities,
' first and last use, the linked client, optional management-model limits and an optional
' card-component error. Callers fill the public fields Card, ManagementModel, Client, bShowError
' and CancelOnly before the form loads. The Load handler first clears GGlobal.OperationCard, then
' fills every label and hides OK when CancelOnly is set. Only the OK button sets that flag back to
' True, so after the form closes it tells OK apart from Cancel or closing the window.
Option Strict Off
Option Explicit On

Imports GBCard
Imports GGCLient

Friend Class frmCard
	Inherits System.Windows.Forms.Form
	Public CancelOnly As Boolean
    Public frmMain As System.Windows.Forms.Form

	Public Card As GType
	Public ManagementModel As GManagementModel
	Public Client As GGCLient.GClient
	Public bShowError As Boolean

	'Messages from 1 to 17

	Private Enum Label
		EcmdOK = 1
		ElblOwnerCompanyCode = 2
		ElblCardNumber = 3
		ElblDateValidity = 4
		EfraUse = 5
		ElblTotQuantity = 6
		ElblDayQuantity = 7
		lblMMEndValidity = 8
		ElblFirstUse = 9
		ElblMMTotQuantity1 = 10
		ElblMMDayQuantity1 = 11
		ElblLastUse = 12
		ElblMMTotQuantity2 = 13
		ElblMMDayQuantity2 = 14
		EcmdCancel = 15
		EfraClient = 16
		ENoClient = 17
	End Enum

	Private Sub LoadMessage()

		Me.Text = GGlobal.CardComponent.GetCardTypeName()

		lblOwnerCompanyCode.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblOwnerCompanyCode)
		lblCardNumber.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblCardNumber)
		lblDateValidity.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblDateValidity)
		fraUse.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.EfraUse)
		lblTotQuantity.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblTotQuantity)
		lblDayQuantity.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblDayQuantity)
		lblLastUse.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblLastUse)
		cmdOK.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.EcmdOK)
		cmdCancel.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.EcmdCancel)

		lblFirstUse.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblFirstUse)
		lblFirstUseValue.Visible = False
		lblFirstUse.Visible = False
		If Not ManagementModel Is Nothing Then
			' Under Option Strict Off the number acts as a condition: a nonzero MaxQuantity shows
			' the first caption plus the value, while zero shows the second caption and hides the
			' value.
			If ManagementModel.MaxQuantity Then
				lblMMTotQuantity.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblMMTotQuantity1)
				lblMMTotQuantityValue.Text = CStr(ManagementModel.MaxQuantity)
				lblMMTotQuantityValue.Visible = True
			Else
				lblMMTotQuantity.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblMMTotQuantity2)
				lblMMTotQuantityValue.Visible = False
			End If
			If ManagementModel.MaxPerDay Then
				lblMMDayQuantity.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblMMDayQuantity1)
				lblMMDayQuantityValue.Text = CStr(ManagementModel.MaxPerDay)
				lblMMDayQuantityValue.Visible = True
			Else
				lblMMDayQuantity.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ElblMMDayQuantity2)
				lblMMDayQuantityValue.Visible = False
			End If
			lblMMTotQuantity.Visible = True
			lblMMDayQuantity.Visible = True


			' The end date appears only once the card has a passage and the model has a validity
			' period. It is FirstPassage plus Validity days, so a first passage on the 1st with
			' Validity 30 gives the 31st.
			If Card.NumberOfPassage <> 0 And ManagementModel.Validity <> 0 Then
				lblMMEndValid.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.lblMMEndValidity)
				lblMMEndValidityValue.Text = CStr(DateAdd(Microsoft.VisualBasic.DateInterval.Day, ManagementModel.Validity, Card.FirstPassage))
				lblMMEndValidityValue.Visible = True
				lblMMEndValid.Visible = True
			Else
				lblMMEndValid.Visible = False
				lblMMEndValidityValue.Visible = False
			End If

			' The first-use row appears whenever Validity is nonzero and stays blank until the
			' card has been used.
			If ManagementModel.Validity Then
				lblFirstUseValue.Visible = True
				lblFirstUse.Visible = True
				If Card.NumberOfPassage <> 0 Then
					lblFirstUseValue.Text = CStr(Card.FirstPassage)
				Else
					lblFirstUseValue.Text = ""

				End If
			End If
		Else
			lblMMTotQuantity.Visible = False
			lblMMDayQuantity.Visible = False
			lblMMEndValid.Visible = False
			lblMMEndValidityValue.Visible = False
			lblMMTotQuantityValue.Visible = False
			lblMMDayQuantityValue.Visible = False

		End If

		lblOwnerCompanyCodeValue.Text = Card.OwnerCompanyCode
		lblCardNumberValue.Text = Card.CardNumber

		' EndValidity is read through a cast to GBCard.GCardCard, which throws
		' InvalidCastException if Card holds another type.
		lblDateValidityValue.Text = CStr(CType(Card, GBCard.GCardCard).EndValidity)

		lblTotQuantityValue.Text = CStr(Card.TotQuantity)
		lblDayQuantityValue.Text = CStr(Card.DayQuantity)

		fraClient.Visible = True
		fraClient.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.EfraClient)
		If Not Client Is Nothing Then
			' Formatted as surname, name, then the client code in parentheses.
			lblClientName.Text = Client.SurName.Value & " " & Client.Name.Value & " (" & Client.Code.Value & ")"
		Else
			lblClientName.Text = GGlobal.MMessage.FindMessage(MessageTable.MGCMQ, Label.ENoClient)
		End If

        If Card.NumberOfPassage <> 0 Then
            lblLastUseValue.Text = CStr(Card.LastPassage)
        Else
            lblLastUseValue.Text = ""
        End If
        If bShowError Then
            ' The text comes from the shared GCardComponent error, not from Card itself.
            lblError.Text = GCardComponent.Error.message.Message
            Picture1.Visible = True
        Else
            lblError.Text = ""
            Picture1.Visible = False
        End If
	End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        GGlobal.OperationCard = True
        Me.Close()
    End Sub

    Private Sub frmCard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Reset on every load so a True left from an earlier OK cannot count as confirmation for
        ' this card.
        GGlobal.OperationCard = False
        LoadMessage()
        UpdateContext()
    End Sub

    Private Sub UpdateContext()
        ' Runs after LoadMessage. With CancelOnly set, the form can only be dismissed without
        ' setting OperationCard.
        cmdOK.Visible = Not CancelOnly
    End Sub

End Class
