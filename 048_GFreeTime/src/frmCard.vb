' Shows one card's details in a modal dialog and records which follow-up action the user picks.
' Init copies the values from a GParamShow into the labels and sets which buttons are enabled and
' visible. Load then sets the default result and fills the captions from message group 3. Each
' button or shortcut key stores one EShowAction in Action and closes the form, so the caller reads
' Action after the dialog ends. LoadMessage reads ParamShow.RepayGuaranteeMode, so Init has to run
' before the form loads.
Imports System.Windows.Forms
Imports GUI
Imports GBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6


Friend Class frmCard
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Result read by the caller once the form closes. Load sets it to the cancel value, so closing
    ''' the window any other way than a button reports a cancel.
    ''' </summary>
    Public Action As GDeclaration.EShowAction

    ''' <summary>
    ''' Message ids passed to MMessage.FindMessage with group 3. Each value must match an entry in
    ''' that message group, or the wrong caption appears.
    ''' </summary>
    Private Enum EfrmCard
        ElblCardNumber = 1
        ElblDateValidity = 2
        ElblClient = 3
        EfraUse = 4
        ElblLastUse = 5
        ElblCreditSki = 6
        ElblCreditInsurance = 7
        EfraAddOn = 8
        EfraRepayment = 9
        EcmdAddOnDay = 10
        EcmdAddOnHalfDay = 11
        EcmdAddOnNight = 12
        EcmdRepayment = 13
        EcmdTransfer = 14
        EcmdRepayGuatantee = 15
        EcmdNewRead = 16
        ElblContract = 17
        EGuaranteeConfirm = 18
        EcmdConso = 19
    End Enum
    ''' <summary>
    ''' Kept after Init because the repayment click, the shortcut keys and LoadMessage all read it
    ''' later.
    ''' </summary>
    Private ParamShow As GParamShow
    Public Sub Init(ByVal pParam As GParamShow)
        ParamShow = pParam
        Dim vInsuranceRemain As String
        Dim vShowError As Boolean
        vInsuranceRemain = ParamShow.InsuranceRemain
        vShowError = ParamShow.ShowError

        lblInsuranceRemain.Text = vInsuranceRemain
        lblCardNumberValue.Text = ParamShow.SerialNumber
        lblDateValidityValue.Text = ParamShow.DateValidity
        lblClientName.Text = ParamShow.ClientName
        lblLastUseValue.Text = ParamShow.LastUse
        lblCreditSkiValue.Text = ParamShow.CreditSki
        lblCreditInsuranceValue.Text = ParamShow.CreditInsurance
        lblContractValue.Text = ParamShow.ContractName

        lblAddOnAmountDay.Text = ParamShow.AddOnAmountDay
        lblAddOnAmountHalfDay.Text = ParamShow.AddOnAmountHalfDay
        lblAddOnAmountNight.Text = ParamShow.AddOnAmountNight
        ' IIf evaluates both amounts but shows only one: the guarantee amount in guarantee mode,
        ' otherwise the repayment amount. This matches the caption chosen in LoadMessage.
        lblAmountRepayment.Text = IIf(ParamShow.RepayGuaranteeMode, ParamShow.AmountGuarantee, ParamShow.AmountRepayment)
        LoadClientPicture(ParamShow.ClientPhotoPath)
        ' The message comes from the shared GB error object, not from ParamShow. Every Init call
        ' with ShowError set runs ResizeFrame, which makes the form 400 twips taller each time.
        If vShowError Then
            lblError.Text = GBasicGBGlobal_definst.GB.Error.message.Message
            ResizeFrame()
        End If
        ' The same Allow flags drive both the button and its amount label, so a disallowed option
        ' shows a greyed button with no price.
        cmdAddOnDay.Enabled = ParamShow.AllowDayAddOn
        cmdAddOnHalfDay.Enabled = ParamShow.AllowHalfDayAddOn
        cmdAddOnNight.Enabled = ParamShow.AllowNightAddOn
        cmdRepayment.Enabled = ParamShow.AllowRepayment
        cmdTransfer.Enabled = ParamShow.AllowTransfert
        lblAddOnAmountDay.Visible = ParamShow.AllowDayAddOn
        lblAddOnAmountHalfDay.Visible = ParamShow.AllowHalfDayAddOn
        lblAddOnAmountNight.Visible = ParamShow.AllowNightAddOn
        lblAmountRepayment.Visible = ParamShow.AllowRepayment

        ' An empty InsuranceRemain shows cmdConso and hides the transfer button, insurance label
        ' and picture. Any other text does the reverse. AllowTransfert then only controls whether
        ' the visible transfer button is enabled.
        cmdTransfer.Visible = (vInsuranceRemain <> "")
        cmdConso.Visible = (vInsuranceRemain = "")
        lblInsuranceRemain.Visible = vInsuranceRemain <> ""
        picTransfert.Visible = vInsuranceRemain <> ""
        picError.Visible = vShowError
        lblError.Visible = vShowError
    End Sub

    ''' <summary>
    ''' All button handlers follow this pattern: store the action, then close. They do no other
    ''' work, so the caller carries out the action.
    ''' </summary>
    Private Sub cmdAddOnDay_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAddOnDay.Click
        Action = GDeclaration.EShowAction.EcmdAddOnDay_Click
        Me.Close()
    End Sub

    Private Sub cmdAddOnHalfDay_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAddOnHalfDay.Click
        Action = GDeclaration.EShowAction.EcmdAddOnHalfDay_Click
        Me.Close()
    End Sub

    Private Sub cmdAddOnNight_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdAddOnNight.Click
        Action = GDeclaration.EShowAction.EcmdAddOnNight_Click
        Me.Close()
    End Sub

    Private Sub cmdNewRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNewRead.Click
        Action = GDeclaration.EShowAction.EcmdNewRead_Click
        Me.Close()
    End Sub

    Private Sub cmdOpenClient_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpenClient.Click
        Action = GDeclaration.EShowAction.EcmdOpenClient_Click
        Me.Close()
    End Sub

    Private Sub cmdTransfer_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdTransfer.Click
        Action = GDeclaration.EShowAction.EcmdTransfer_Click
        Me.Close()
    End Sub

    Private Sub cmdConso_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConso.Click
        Action = GDeclaration.EShowAction.EcmdConso_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' In guarantee mode the user must confirm, and DefaultButton2 makes Cancel the default.
    ''' Choosing Cancel leaves the form open and Action unchanged. Outside guarantee mode vConfirm
    ''' stays Ok, so the form closes at once.
    ''' </summary>
    Private Sub cmdRepayment_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdRepayment.Click
        Dim vConfirm As MsgBoxResult = MsgBoxResult.Ok
        If ParamShow.RepayGuaranteeMode Then
            vConfirm = MsgBox(MMessage.FindMessage(3, EfrmCard.EGuaranteeConfirm), MsgBoxStyle.DefaultButton2 + MsgBoxStyle.OkCancel + MsgBoxStyle.Question, Me.Text)
        End If
        If vConfirm = MsgBoxResult.Ok Then
            If ParamShow.RepayGuaranteeMode Then
                Action = GDeclaration.EShowAction.EcmdGuaranteeRepayment_Click
            Else
                Action = GDeclaration.EShowAction.EcmdRepayment_Click
            End If
            Me.Close()
        End If
    End Sub


    Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles cmdCancel.Click
        Action = GDeclaration.EShowAction.EcmdCancel_Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' KeyData includes modifier keys, so Ctrl+N only matches a shortcut stored with Ctrl. A match
    ''' calls the same handler the button uses.
    ''' </summary>
    Private Sub frmCard_KeyDown(ByVal eventSender As Object, ByVal eventArgs As KeyEventArgs) Handles MyBase.KeyDown
        If eventArgs.KeyData = ParamShow.TapeNewRead Then
            cmdNewRead_Click(cmdNewRead, New System.EventArgs())
        ElseIf eventArgs.KeyData = ParamShow.TapeOpenClient Then
            cmdOpenClient_Click(cmdOpenClient, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Sets the default result before anything else, so an early close still reports a cancel.
    ''' </summary>
    Private Sub frmCard_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        Action = GDeclaration.EShowAction.EcmdCancel_Click
        LoadMessage()
        ' Gives the transfer picture the frame's background colour so it blends in.
        picTransfert.BackColor = fraUse.BackColor

    End Sub
    Private Sub LoadMessage()
        ' The title comes from the card type name, not from the message table.
        Me.Text = GFREETIME_I.GetCardTypeName


        lblCardNumber.Text = MMessage.FindMessage(3, EfrmCard.ElblCardNumber)
        lblDateValidity.Text = MMessage.FindMessage(3, EfrmCard.ElblDateValidity)
        lblClient.Text = MMessage.FindMessage(3, EfrmCard.ElblClient)

        lblLastUse.Text = MMessage.FindMessage(3, EfrmCard.ElblLastUse)
        lblCreditSki.Text = MMessage.FindMessage(3, EfrmCard.ElblCreditSki)
        lblCreditInsurance.Text = MMessage.FindMessage(3, EfrmCard.ElblCreditInsurance)
        lblContract.Text = MMessage.FindMessage(3, EfrmCard.ElblContract)

        fraAddOn.Text = MMessage.FindMessage(3, EfrmCard.EfraAddOn)
        fraRepayment.Text = MMessage.FindMessage(3, EfrmCard.EfraRepayment)
        cmdAddOnDay.Text = MMessage.FindMessage(3, EfrmCard.EcmdAddOnDay)
        cmdAddOnHalfDay.Text = MMessage.FindMessage(3, EfrmCard.EcmdAddOnHalfDay)
        cmdAddOnNight.Text = MMessage.FindMessage(3, EfrmCard.EcmdAddOnNight)
        ' Picks the caption from the same RepayGuaranteeMode flag that cmdRepayment_Click checks.
        cmdRepayment.Text = MMessage.FindMessage(3, IIf(ParamShow.RepayGuaranteeMode, EfrmCard.EcmdRepayGuatantee, EfrmCard.EcmdRepayment))

        ' Uses the shared global Cancel text instead of this form's message group.
        cmdCancel.Text = GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        cmdTransfer.Text = MMessage.FindMessage(3, EfrmCard.EcmdTransfer)
        cmdNewRead.Text = MMessage.FindMessage(3, EfrmCard.EcmdNewRead)
        cmdConso.Text = MMessage.FindMessage(3, EfrmCard.EcmdConso)


    End Sub
    ''' <summary>
    ''' Moves the controls below the error label down and grows the form by the same amount. The
    ''' sizes are in pixels, so each value is converted to twips, shifted, and converted back. For
    ''' example, at 96 DPI (15 twips per pixel) a Top of 200 px becomes 3000 twips, then 3400, then
    ''' about 226.7 px, which rounds to 227.
    ''' </summary>
    Private Sub ResizeFrame() 'Resize si lblerror visible
        Dim vDelta As Short
        vDelta = 400
        Me.Height = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(Me.Height) + vDelta)
        fraAddOn.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraAddOn.Top) + vDelta)
        fraRepayment.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(fraRepayment.Top) + vDelta)
        cmdCancel.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdCancel.Top) + vDelta)
        cmdNewRead.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdNewRead.Top) + vDelta)
        cmdConso.Top = VB6.TwipsToPixelsY(VB6.PixelsToTwipsY(cmdConso.Top) + vDelta)
    End Sub

    ''' <summary>
    ''' Copies the image into a new Bitmap and disposes the loaded one, so the file is not held
    ''' open. If the load fails, for example because the file is missing or not an image, the
    ''' picture box is hidden. An empty path leaves it unchanged.
    ''' </summary>
    Private Sub LoadClientPicture(ByRef PathFile As String)
        On Error GoTo L0
        If PathFile <> "" Then
            Dim vFileImage As Image = Image.FromFile(PathFile)
            picClient.Image = New System.Drawing.Bitmap(vFileImage)
            vFileImage.Dispose()
        End If
        Exit Sub
L0:
        picClient.Visible = False
    End Sub

End Class
