' Shows one card's details in a dialog. Captions come from the message catalogue for the frmCard
' domain, and values come from the public Card, ManagementModel and Client fields, which the
' caller must set before the form loads. On load the shared GGlobal.OperationCard flag is reset to
' False, LoadMessage fills every label, and OK is hidden when CancelOnly is set. OK sets the flag
' to True before closing, while Cancel only closes, so the caller reads the flag afterwards to
' learn whether the card was accepted.
Imports GGCLient.GClient
Friend Class frmCard
	Inherits System.Windows.Forms.Form
	'*******************************************************************************
	' frmCard
	'
	' This form is used to display a specified CArd
	' NOTE : the card must have a valid owner company and heaving a number equals to
	'        at its card number
	'*********************************************************************************

	' Form Parameters
	Public CancelOnly As Boolean ' True then only Cancel button active
	Public frmMain As System.Windows.Forms.Form

	' Information displayed by the form
	Public Card As GType ' Card to be displayed
	''' <summary>
	''' May be Nothing, in which case LoadMessage hides all four management-model labels and leaves
	''' the use frame with its default caption.
	''' </summary>
	Public ManagementModel As GManagementModel ' Management Model Attached to the Card
	''' <summary>
	''' When Nothing, the client frame shows the ENoClient message instead of a name.
	''' </summary>
	Public Client As GGCLient.GClient ' Client owner of the Card(None if Nothing)
  ''' <summary>
  ''' When True, LoadMessage shows the message held by GBCard.GCardComponent.Error and, for a
  ''' privilege model, swaps the total-quantity row for end-validity information.
  ''' </summary>
  Public bShowError As Boolean

  '*************************************************************************
  '  Private Types
  '*************************************************************************
  ' Labels Internal Name
  Private Enum Label
    ''' <summary>
    ''' Each value is the message number passed to FindMessage with the EGCLUBfrmCard domain. The
    ''' paired 1 and 2 entries choose the caption for a non-zero or a zero limit.
    ''' </summary>
    EcmdOK = 1
    ElblOwnerCompanyCode = 2
    ElblCardNumber = 3
    ElblDateValidity = 4
    EfraUse = 5
    ElblTotQuantity = 6
    ElblDayQuantity = 7
    ElblLastUse = 8
    ElblPassage = 9
    ElblMMTotQuantity1 = 10
    ElblMMDayQuantity1 = 11
    ElblMMEndValidity = 12
    ElblFirstUse = 13
    ElblMMTotQuantity2 = 14
    ElblMMDayQuantity2 = 15
    EcmdCancel = 16
    EfraClub = 17
    EfraPrivilege = 18
    EfraClient = 19
    ENoClient = 20
  End Enum

  '*************************************************************************
  ' LoadMessage
  '
  ' Purpose : Load Labels with the message based on Language
  '*************************************************************************
  Private Sub LoadMessage()
    ' The window title comes from GetCardTypeName rather than from the message catalogue.
    Me.Text = GGlobal.GCLUBI.GetCardTypeName()
    lblOwnerCompanyCode.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblOwnerCompanyCode)
    lblCardNumber.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblCardNumber)
    lblDateValidity.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblDateValidity)
    fraUse.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.EfraUse)

    lblTotQuantity.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblTotQuantity)
    lblDayQuantity.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblDayQuantity)
    lblLastUse.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblLastUse)
    lblPassage.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblPassage)
    cmdOK.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.EcmdOK)
    cmdCancel.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.EcmdCancel)

    ' Quantity Payed by the Client
    If Not ManagementModel Is Nothing Then
      ' This replaces the fraUse caption set above. A privilege model also hides the club frame.
      If ManagementModel.IsPrivilege = True Then ' Privilege
        fraUse.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.EfraPrivilege)
        fraClub.Visible = False
      Else
        fraUse.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.EfraClub)
        fraClub.Visible = True
      End If

      ' A zero limit selects the second caption and hides the number. For example, MaxQuantity 10
      ' shows caption 10 with "10", while MaxQuantity 0 shows caption 14 and no value.
      If ManagementModel.MaxQuantity <> 0 Then
        lblMMTotQuantity.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblMMTotQuantity1)
        lblMMTotQuantityValue.Text = CStr(ManagementModel.MaxQuantity)
        lblMMTotQuantityValue.Visible = True
      Else
        lblMMTotQuantity.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblMMTotQuantity2)
        lblMMTotQuantityValue.Visible = False
      End If
      If ManagementModel.MaxPerDay <> 0 Then
        lblMMDayQuantity.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblMMDayQuantity1)
        lblMMDayQuantityValue.Text = CStr(ManagementModel.MaxPerDay)
        lblMMDayQuantityValue.Visible = True
      Else
        lblMMDayQuantity.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblMMDayQuantity2)
        lblMMDayQuantityValue.Visible = False
      End If

      lblMMTotQuantity.Visible = True
      lblMMDayQuantity.Visible = True
    Else
      lblMMTotQuantity.Visible = False
      lblMMDayQuantity.Visible = False
      lblMMTotQuantityValue.Visible = False
      lblMMDayQuantityValue.Visible = False
    End If

    ' The client frame is always shown, whether or not a client is attached.
    fraClient.Visible = True
    fraClient.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.EfraClient)
    If Not Client Is Nothing Then
      ' Displayed as surname, name, then the code in parentheses.
      lblClientName.Text = Client.SurName.Value & " " & _
                           Client.Name.Value & " (" & _
                           Client.Code.Value & ")"
    Else
      lblClientName.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ENoClient)
    End If


    lblPassageValue.Text = CStr(Card.NumberOfPassage)
    lblOwnerCompanyCodeValue.Text = Card.OwnerCompanyCode
    lblCardNumberValue.Text = Card.CardNumber
    ' Card is cast to GBCard.GCardCard to read EndValidity, so a Card of any other class raises
    ' InvalidCastException here.
    lblDateValidityValue.Text = CStr(CType(Card, GBCard.GCardCard).EndValidity)

    ' Quantity
    lblTotQuantityValue.Text = CStr(Card.TotQuantity)
    lblDayQuantityValue.Text = CStr(Card.DayQuantity)


    ' Last use of the card
    If Card.NumberOfPassage <> 0 Then
      ' The last-use date is shown only once at least one passage is recorded. Otherwise the label
      ' is blanked.
      lblLastUseValue.Text = CStr(Card.LastPassage)
    Else
      lblLastUseValue.Text = ""
    End If

    ' This must run after the quantity values are filled, because the privilege branch overwrites
    ' lblTotQuantityValue.
    If bShowError = True Then
      lblError.Text = GBCard.GCardComponent.Error.message.Message
      Picture1.Visible = True
      ' AndAlso keeps a Nothing model from being dereferenced. The total-quantity row is reused
      ' for the end-validity caption and Error.Info, the club frame hidden earlier is shown again,
      ' and the day and model rows are hidden.
      If Not (ManagementModel Is Nothing) AndAlso ManagementModel.IsPrivilege = True Then
        fraClub.Visible = True
        lblTotQuantity.Text = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBfrmCard, Label.ElblMMEndValidity)
        lblTotQuantityValue.Text = GBCard.GCardComponent.Error.Info
        lblTotQuantity.Visible = True
        lblTotQuantityValue.Visible = True
        lblDayQuantity.Visible = False
        lblDayQuantityValue.Visible = False
        lblMMTotQuantity.Visible = False
        lblMMDayQuantity.Visible = False
        lblMMTotQuantityValue.Visible = False
        lblMMDayQuantityValue.Visible = False
      End If
    Else
      ' The error label is cleared and the picture hidden, so nothing from the error path shows in
      ' the normal case.
      lblError.Text = ""
      Picture1.Visible = False
    End If
  End Sub
  '*************************************************************************
  '*cmdCancel_Click
  '
  ' Purpose : Cancel the Form
  '
  ' Return  : None
  '*************************************************************************
  Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
    ' OperationCard is left untouched, so it stays at the False set during load.
    Me.Close()
  End Sub

  '*************************************************************************
  '*cmdOk_Click
  '
  ' Purpose : Validate the card
  '
  ' Return  : None
  '*************************************************************************
  Private Sub cmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
    ' The flag is set before Close so the caller sees True once the dialog returns.
    GGlobal.OperationCard = True
    Me.Close()
  End Sub

  '*************************************************************************
  '*Form_Load
  '
  ' Purpose : Initialise the form
  '
  ' Parameters : none
  '
  ' Return     : void
  '**************************************************************************
  Private Sub frmCard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    ' This reset clears a True left by an earlier OK on any form. Without it, a later Cancel would
    ' look like an acceptance.
    GGlobal.OperationCard = False

    ' Load Label Captions
    LoadMessage()

    ' Menu OK Button
    cmdOK.Visible = Not CancelOnly
    ' OK is always enabled. Only CancelOnly, through visibility, keeps the user from choosing it.
    cmdOK.Enabled = True
  End Sub

End Class
