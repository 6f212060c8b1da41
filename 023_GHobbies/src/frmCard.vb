''' <summary>
''' Shows one card's owner company, number, validity and balance, plus the linked client, and lets
''' the user confirm, cancel, or create or reload the card. On load, UpdateContext picks create or
''' reload mode from the balance and sets up the buttons; LoadMessage then fills the captions from
''' message group 2, keyed by ELabel values. The reload handler asks for confirmation and picks an
''' amount, either typed into frmNewAmount or the management model's minimum. It adds the resulting
''' points to Card.Solde and writes PayAmount and TicketCode into GGlobal. The public fields must be
''' set before the form loads, and bReloadDone and bOkDone report the outcome afterwards.
''' </summary>
Friend Class frmCard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each member's numeric value is the message id passed to FindMessage, so reordering or
    ''' inserting members changes which text is shown.
    ''' </summary>
    Private Enum ELabel
        EOwnerCompanyCode
        ECardNumber
        EDateValidity
        EFrameInfo
        ECardSold
        EEndAdvantage
        ECustomerType
        ''' <summary>
        ''' The explicit 9 skips ids 7 and 8 and shifts every later member, so for example ENoClient
        ''' resolves to 24.
        ''' </summary>
        ECustomerType1 = 9
        ECustomerType2
        ECard
        EForm
        EReload
        ENewSolde
        ECmdReload
        ECmdCreate
        ECreateOrReload
        ECreateOrReloadTitle
        EConfirm
        EConfirm2
        EsCreate
        EsReload
        EfraClient
        ENoClient

    End Enum

    ''' <summary>
    ''' When True, UpdateContext hides both OK and reload, leaving only Cancel.
    ''' </summary>
    Public CancelOnly As Boolean

    Public ManagementModel As GManagementModel

    Public frmMain As Form

    Public Card As GType
    Public bReloadDone As Boolean
    Public bOkDone As Boolean

    ''' <summary>
    ''' When True, UpdateContext disables OK.
    ''' </summary>
    Public Load_Renamed As Boolean
    Public Client As GGCLient.GClient
    ''' <summary>
    ''' UpdateContext recomputes this from the balance, and the reload handler can flip it after
    ''' asking the user.
    ''' </summary>
    Public Create As Boolean
    Public bShowError As Boolean

    Private Sub LoadMessage()
        lblOwnerCompanyCode.Text = GGlobal.MMessage.FindMessage(2, ELabel.EOwnerCompanyCode)
        lblCardNumber.Text = GGlobal.MMessage.FindMessage(2, ELabel.ECardNumber)
        lblDateValidity.Text = GGlobal.MMessage.FindMessage(2, ELabel.EDateValidity)
        FrameInfo.Text = GGlobal.MMessage.FindMessage(2, ELabel.EFrameInfo)
        LblAmount.Text = GGlobal.MMessage.FindMessage(2, ELabel.ECardSold)

        cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)

        Me.Text = GGlobal.GHOI.GetCardTypeName()
        ' Without a card, the value labels are hidden; UpdateContext has already disabled OK and
        ' reload for this case.
        If Card IsNot Nothing Then
            LabelCompany.Text = Card.OwnerCompanyCode
            LabelCN.Text = Card.CardNumber
            ' This cast requires Card to be a GBCard.GCardCard, otherwise it throws
            ' InvalidCastException.
            LabelValidity.Text = CStr(CType(Card, GBCard.GCardCard).EndValidity)
        Else
            LabelCompany.Visible = False
            LabelCN.Visible = False
            LabelValidity.Visible = False
            LblSaleAmount.Visible = False
        End If

        ''Frame Client
        fraClient.Visible = True
        fraClient.Text = GGlobal.MMessage.FindMessage(2, ELabel.EfraClient)

        If Client IsNot Nothing Then
            lblClientName.Text = Client.SurName.Value & " " & Client.Name.Value & " (" & Client.Code.Value & ")"
        Else
            lblClientName.Text = GGlobal.MMessage.FindMessage(2, ELabel.ENoClient)
        End If

        If bShowError Then
            lblError.Text = GBCard.GCardComponent.Error.message.Message
            Picture2.Visible = True
        Else
            lblError.Text = ""
            Picture2.Visible = False
        End If

        ' The caption follows the mode UpdateContext chose, which is why Load calls UpdateContext
        ' first.
        If Create = True Then
            cmdReload.Text = GGlobal.MMessage.FindMessage(2, ELabel.ECmdCreate)
        Else
            cmdReload.Text = GGlobal.MMessage.FindMessage(2, ELabel.ECmdReload)
        End If
    End Sub


    ''' <summary>
    ''' Cancel leaves bOkDone and bReloadDone False, and the main form is refreshed only when a card
    ''' exists.
    ''' </summary>
    Private Sub CmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Hide()
        If Card IsNot Nothing Then
            frmMain.Refresh()
        End If
        Me.Close()
    End Sub

    Private Sub CmdOk_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        bOkDone = True
        Me.Hide()
        frmMain.Refresh()
        Me.Close()
    End Sub

    Private Sub CmdReload_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdReload.Click
        Dim Answer As Short
        Dim Message As String

        ' A card treated as new can still be reloaded: answering Yes switches to reload mode and
        ' its minimum amount and ticket code.
        If Create = True Then
            Answer = MsgBox(GGlobal.MMessage.FindMessage(2, ELabel.ECreateOrReload), MsgBoxStyle.YesNo, GGlobal.MMessage.FindMessage(2, ELabel.ECreateOrReloadTitle))

            If Answer = MsgBoxResult.Yes Then
                Create = False
                Message = GGlobal.MMessage.FindMessage(2, ELabel.EsReload)
            Else
                Create = True
                Message = GGlobal.MMessage.FindMessage(2, ELabel.EsCreate)
            End If
        Else
            Message = GGlobal.MMessage.FindMessage(2, ELabel.EsReload)
        End If

        Dim MessageIn As String

        MessageIn = GGlobal.MMessage.FindMessage(2, ELabel.EConfirm) & " " & Message & " " & GGlobal.MMessage.FindMessage(2, ELabel.EConfirm2)

        Answer = MsgBox(MessageIn, MsgBoxStyle.YesNo, GGlobal.MMessage.FindMessage(2, ELabel.ECreateOrReloadTitle))

        If Answer = MsgBoxResult.Yes Then

            ' If the model allows a custom amount, the user enters it; otherwise the create or
            ' reload minimum is charged without asking.
            If ManagementModel.CanChangeSaleAmount.Value = True Then
                Dim F As New frmNewAmount

                If Create Then
                    F.CurrentAmount = 0
                    F.MinAmount = ManagementModel.CMinAmount.Value
                Else
                    F.CurrentAmount = UpgradeSupport.GBasicGBGlobal_definst.GB.StringToDouble(Card.Solde)
                    F.MinAmount = ManagementModel.RMinAmount.Value
                End If

                Call F.ShowDialog()

                ' Cancelling the amount dialog leaves bReloadDone False and Solde unchanged, and
                ' PayAmount stays at the 0 set on load.
                If F.Cancel = False Then
                    bReloadDone = True

                    GGlobal.PayAmount = F.ReloadAmount
                    ' Solde is kept as a string, so it is parsed, increased by PayAmount times
                    ' PointRate over 100, and stored back; paying 50 at rate 200 adds 100, so 20
                    ' becomes 120.
                    Card.Solde = CStr(UpgradeSupport.GBasicGBGlobal_definst.GB.StringToDouble(Card.Solde) + (GGlobal.PayAmount * Card.PointRate) / 100)

                    If Create Then
                        GGlobal.TicketCode = ManagementModel.CTicketCode.Value
                    Else
                        GGlobal.TicketCode = ManagementModel.RTicketCode.Value
                    End If
                End If
                F.Dispose()
            Else
                ' With a fixed amount, the create or reload minimum becomes the payment and the
                ' points it earns are added directly.
                bReloadDone = True

                If Create Then
                    GGlobal.PayAmount = ManagementModel.CMinAmount.Value
                    GGlobal.TicketCode = ManagementModel.CTicketCode.Value
                Else
                    GGlobal.PayAmount = ManagementModel.RMinAmount.Value
                    GGlobal.TicketCode = ManagementModel.RTicketCode.Value
                End If
                Card.Solde = CStr(UpgradeSupport.GBasicGBGlobal_definst.GB.StringToDouble(Card.Solde) + (GGlobal.PayAmount * Card.PointRate) / 100)

                ' Shows the new balance formatted in the main currency.
                MsgBox(GGlobal.MMessage.FindMessage(2, ELabel.EReload) & UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Card.Solde), MsgBoxStyle.OkOnly, GGlobal.MMessage.FindMessage(2, ELabel.ENewSolde))
            End If
        End If

        ' The form closes whether or not the user confirmed.
        Me.Hide()
        frmMain.Refresh()
        Me.Close()
    End Sub

    ''' <summary>
    ''' The flags are reset on every load so values from an earlier showing do not leak into this
    ''' one.
    ''' </summary>
    Private Sub frmCard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        bReloadDone = False
        bOkDone = False

        UpdateContext()
        LoadMessage()

        GGlobal.PayAmount = 0
    End Sub

    Private Sub UpdateContext()
        ' A failing statement is skipped and the next one runs, so a bad balance leaves the
        ' affected control as it was instead of aborting the load.
        On Error Resume Next
        If Card Is Nothing Then
            cmdOK.Enabled = False
            cmdReload.Enabled = False
            Exit Sub
        End If
        ' A positive balance means the card is in use and is reloaded; zero or negative means it
        ' is created.
        If UpgradeSupport.GBasicGBGlobal_definst.GB.StringToDouble(Card.Solde) > 0 Then
            Create = False
        Else
            Create = True
        End If

        cmdOK.Enabled = Not Load_Renamed

        cmdOK.Visible = Not CancelOnly
        cmdReload.Visible = Not CancelOnly

        LblSaleAmount.Text = UpgradeSupport.GDataGDGlobal_definst.GD.MainCurrency.FormatCurr(Card.Solde)
    End Sub
End Class
