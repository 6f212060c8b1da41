' Windows form that runs a batch of card operations against a card system in one of three modes.
' It can create a numbered range of cards (encoding and optionally printing them), read a range of
' cards and collect their numbers, or reload cards one after another until the user stops. A
' caller first invokes InitCreate, InitRead or InitReload to hand over the card system, card
' component and owner company. Load builds the controls, and the first Activated checks the
' printing service before UpdateContextMode and UpdateContext enable the inputs. cmdStart_Click
' picks a view support and paper source, locks the form and dispatches to StartCreate, StartRead
' or StartReload, which share the single Card object, the EndValidity date and the status helpers.
' Flags keep the change handlers from running during setup or from re-entering each other.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System

Imports GBCard.GDeclaration
Imports GBasic.GDeclaration
Imports GDevice.GDeclaration
Imports GUI.GDeclaration

Friend Class frmCreate
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Current operation mode. The Init methods set it, chkCreate switches it between create and
	''' read, and cmdStart_Click reads it to choose which Start routine runs.
	''' </summary>
	Private mode As EMode
	
	''' <summary>
	''' Receives the formatted number of each card successfully created or read. InitReload leaves
	''' it unset, and StartReload never adds to it.
	''' </summary>
	Private NumberList As GBasic.GCollectionString
	Private CardSystem As GGCardSystem.GCardSystem
	Private CardComponent As GBCard.GCardComponent
	''' <summary>
	''' Single card object created once from the card component and reused for every card. Each read
	''' decodes into it and each create or reload re-encodes it, so its contents reflect the last
	''' card handled.
	''' </summary>
	Private Card As GBCard.GCardCard
	''' <summary>
	''' Validity end date written into created cards, and into reloaded ones when chkEndValidity is
	''' checked. Load and UpdateEndValidity move it to the EndOfMonth value of the chosen month.
	''' </summary>
	Dim EndValidity As New GBasic.GBDate(Today)
	''' <summary>
	''' Stays False until the first Activated finds the printing service running or not needed.
	''' While it is False, UpdateContextMode and UpdateContext keep Start, Show, Cancel and most
	''' inputs disabled.
	''' </summary>
	Private GTSKPrintingOK As Boolean
	''' <summary>
	''' Re-entrancy guard for the three range fields. Each change handler clears it before writing
	''' to the other fields, so their Change events do nothing, then sets it back. Load first sets
	''' it just before writing the initial range values.
	''' </summary>
	Private UpdateInterval As Boolean
	''' <summary>
	''' Set only at the end of Load, after year and month are initialised, so those initial
	''' assignments do not recompute EndValidity.
	''' </summary>
	Private bUpdateEndValidity As Boolean
	Private FormBasicTitle As String
	Private NbTreatedMsg As String
	Private OwnerCompanyCode As String
	''' <summary>
	''' True while a Start routine runs; frmCreate_Closing refuses to close the form during that
	''' time.
	''' </summary>
	Private bInProcess As Boolean
	''' <summary>
	''' Set at the very start of Load. Checkbox changes made before that point do not reach
	''' UpdateContext while CardSystem and the controls are unprepared, but the chkCreate change
	''' made later in Load does run its handler.
	''' </summary>
	Private bComponentsLoaded As Boolean
	''' <summary>
	''' Only InitRead sets this; Load shows the create checkbox only when it is True.
	''' </summary>
	Private bAllowCreate As Boolean
	
	''' <summary>
	''' Message keys passed to FindMessage in the form's message domain. Member order fixes their
	''' numeric values, so reordering or inserting members changes which text each key retrieves.
	''' </summary>
	Private Enum EfrmCreate
		ENone
		ETitleCreate
		ECoding
		ETake
		EInterrupted
		EEndInsertMessage
		ESuccess
		EFailure
		ENbCreated
		ElblCompany
		ElblFirstNumber
		ElblLastNumber
		ElblDate
		ERunningGTSKPrinting
		EcmdCreate
		EcmdShow
		ENbReload
		EOtherCompany
		EOtherCard
		EchkReset
		EchkEndValidity
		EcmdReload
		ETitleReload
		ETitleRead
		EcmdRead
		ENbRead
		ElblNumberOfCard
		EchkCreate
		EchkPrintCard
	End Enum
	
	''' <summary>
	''' Status bar panel indices: panel 1 holds the status text and panel 2 the activity picture.
	''' </summary>
	Private Enum EPanel
		EPanelStatus = 1
		EPanelPicture = 2
	End Enum
	
	Private Enum EMode
		ECreate
		EReload
		ERead
	End Enum
	
	''' <summary>
	''' Checks a freshly decoded card before it is accepted: it must belong to OwnerCompanyCode and
	''' have a card type the component accepts. Both checks always run, and only the company
	''' mismatch records an error here (EOtherCompany), which MakeErrMessage then shows.
	''' </summary>
	Private Function ControlCard() As Boolean
		Dim ControlCard_Renamed As Boolean
		Dim status As Boolean
		status = True
		
		If Card.OwnerCompanyCode <> OwnerCompanyCode Then
			UpgradeSupport.GCardGCGlobal_definst.GC.[Error].Init(GGlobal.MMessage, EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EOtherCompany, GBasic.GDeclaration.EErrorLevel.EError, "frmCreate", "ControlCard")
			status = False
		End If
		
		If Not (CardComponent.IsCardTypeValid(Card.CardType)) Then
			status = False
		End If
		
		ControlCard_Renamed = status
		Return ControlCard_Renamed
	End Function
	
	''' <summary>
	''' Toggles between create and read modes. UpdateContextMode must run before UpdateContext so
	''' that titles, visibility and enabled states match the new mode.
	''' </summary>
	Private Sub chkCreate_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCreate.CheckStateChanged
		
		If bComponentsLoaded Then
			mode = CType(IIf(chkCreate.Checked, EMode.ECreate, EMode.ERead), EMode)
			UpdateContextMode()
			UpdateContext()
		End If
	End Sub
	
	Private Sub chkEndValidity_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkEndValidity.CheckedChanged
		If bComponentsLoaded Then UpdateContext()
	End Sub
	
	Private Sub chkPrintCard_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPrintCard.CheckStateChanged
		If bComponentsLoaded Then UpdateContext()
	End Sub
	
	Private Sub chkReset_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReset.CheckStateChanged
		If bComponentsLoaded Then UpdateContext()
	End Sub
	
	''' <summary>
	''' Starts the batch for the current mode. Creating with printing uses the view support
	''' configured on the card system and a valid device print support for it, taking that support's
	''' printer source. Every other case lets the user choose a view support and uses its reader
	''' source. If a lookup returns Nothing, the click ends silently without changing anything.
	''' </summary>
	Private Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click
		Dim x As GData.GViewSupport
        Dim vSource As EPaperSource
		Dim ViewKey As GBasic.GCodeAndCompany
		Dim DPrintSupport As GData.GPrintSupport
		
		'If user choose print and create, automatic choose printing
		If mode = EMode.ECreate And chkPrintCard.Checked Then
			
			ViewKey = New GBasic.GCodeAndCompany(CardSystem.ViewSupportCode.Value, CardSystem.CompanyCode.Value)
			x = GData.GViewSupport.GetViewSupport(ViewKey)
			If x Is Nothing Then
				Exit Sub
			End If
			DPrintSupport = GData.GPrintSupport.FindValidPrintSupport(ViewKey, GDevice.GDeclaration.SupportTypeEnum.EDevice)
			If DPrintSupport Is Nothing Then
				Exit Sub
			Else
				vSource = DPrintSupport.PrinterSource.Value
			End If
		Else
			x = GGlobal.ChooseDSupportView(CardSystem)
			If x Is Nothing Then
				Exit Sub
			Else
				vSource = x.ReaderSource.Value
			End If
		End If
		
		' Locks the form and blocks closing while the routine runs, and clears the status list so
		' it shows only this batch. The state is restored afterwards in reverse order.
		bInProcess = True
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		Me.Enabled = False
		lstStatus.Items.Clear()
		DisplayStatus(EfrmCreate.ENone)
		Select Case mode
			Case EMode.ECreate
				StartCreate(x, vSource)
			Case EMode.EReload
				StartReload(vSource)
			Case EMode.ERead
				StartRead(vSource)
		End Select
		DisplayStatus(EfrmCreate.ENone)
        bInProcess = False
		Me.Enabled = True
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	''' <summary>
	''' The Static flag makes the body run once per form instance. When the card system needs the
	''' printing service, it is started (unless already known OK) while the status bar shows picture
	''' 2; otherwise the service counts as available. UpdateContextMode and UpdateContext then run
	''' with the final GTSKPrintingOK, enabling what Load left disabled.
	''' </summary>
	Private Sub frmCreate_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles Me.Activated
		Static FirstTime As Boolean = True
		
		If FirstTime Then
            FirstTime = False
            'Start the GTskPrinting component to test the GTSK printing service
            If CardSystem.NeedsGTSKPrinting() Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                DisplayStatus(EfrmCreate.ERunningGTSKPrinting, "...")
                ' Picture visibility is set after DisplayStatus because DisplayStatus hides the
                ' picture panel for any key other than ECoding.
                StatusBar1.Panels.Item(EPanel.EPanelPicture).Picture = ImageList1.ListImages.Item(2).Picture
                StatusBar1.Panels.Item(EPanel.EPanelPicture).Visible = True
                Me.Refresh()
                If Not GTSKPrintingOK Then
                    GTSKPrintingOK = GDevice.GTskPrinting.StartTskPrinting()
                End If
                DisplayStatus(EfrmCreate.ENone, "")
                StatusBar1.Panels.Item(EPanel.EPanelPicture).Picture = ImageList1.ListImages.Item(1).Picture
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Else
                GTSKPrintingOK = True
            End If

            UpdateContextMode()
            UpdateContext()
            ' Print is pre-checked only when UpdateContextMode enabled it: create mode, a printer
            ' available and a non-empty printing format code.
            If chkPrintCard.Enabled Then chkPrintCard.CheckState = System.Windows.Forms.CheckState.Checked
        End If
	End Sub
	
	''' <summary>
	''' Prepares read mode, switchable to create when AllowCreate is True, and shows the form
	''' modally. This call therefore returns only after the form closes.
	''' </summary>
	Public Sub InitRead(ByRef myCardSystem As GGCardSystem.GCardSystem, ByRef myCardComponent As Object, ByVal AllowCreate As Boolean, ByRef pOwnerCompanyCode As String, ByRef myNumberList As GBasic.GCollectionString)
		
		OwnerCompanyCode = pOwnerCompanyCode
		CardSystem = myCardSystem
		CardComponent = myCardComponent
		Card = CardComponent.CreateCard
		NumberList = myNumberList
        CardSystem.InitPrinter()
        bAllowCreate = AllowCreate
        mode = EMode.ERead
        Me.ShowDialog()
    End Sub
	
	''' <summary>
	''' Prepares create mode without showing the form, so the caller shows it afterwards. Card is
	''' created here so the Start routines have an object to encode or decode into.
	''' </summary>
	Public Sub InitCreate(ByRef myCardSystem As GGCardSystem.GCardSystem, ByRef myCardComponent As Object, ByRef pOwnerCompanyCode As String, ByRef myNumberList As GBasic.GCollectionString)
		
		CardSystem = myCardSystem
		CardComponent = myCardComponent
		Card = CardComponent.CreateCard
		NumberList = myNumberList
        CardSystem.InitPrinter()
        mode = EMode.ECreate
        OwnerCompanyCode = pOwnerCompanyCode
    End Sub
	
	''' <summary>
	''' Prepares reload mode without showing the form. It sets no number list or printer because
	''' StartReload neither collects numbers nor prints.
	''' </summary>
	Public Sub InitReload(ByRef myCardSystem As GGCardSystem.GCardSystem, ByRef myCardComponent As Object, ByRef pOwnerCompanyCode As String)
		
		CardSystem = myCardSystem
		CardComponent = myCardComponent
		Card = CardComponent.CreateCard
		mode = EMode.EReload
		OwnerCompanyCode = pOwnerCompanyCode
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	''' <summary>
	''' Fills control captions from the message domain; the frame title reuses the create checkbox
	''' text passed through GetCleanMessage.
	''' </summary>
	Private Sub LoadMessage()
		cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(EGGUIDglobalMessages.ECancel)
		cmdShow.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EcmdShow)
		lblCompany.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ElblCompany)
		lblFirstNumber.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ElblFirstNumber)
		lblLastNumber.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ElblLastNumber)
		lblEndValidity.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ElblDate)
		chkReset.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EchkReset)
		chkEndValidity.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EchkEndValidity)
		lblNumberOfCard.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ElblNumberOfCard) & " :"
		chkCreate.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EchkCreate)
        fraCreate.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetCleanMessage(GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EchkCreate))
        chkPrintCard.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EchkPrintCard)

	End Sub
	
	''' <summary>
	''' Reads one card from a user-chosen view support and shows its decoded contents. A read or
	''' decode failure prevents the display, but the card is still ejected. When no support is
	''' chosen, the global error is displayed instead.
	''' </summary>
	Private Sub cmdShow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdShow.Click
		Dim info As String = String.Empty
		Dim displayed As Boolean
		Dim x As GData.GViewSupport
        Dim vSource As EPaperSource
		
		lstStatus.Items.Clear()
		DisplayStatus(EfrmCreate.ENone)
		x = GGlobal.ChooseDSupportView(CardSystem)
		If x Is Nothing Then
            GUI.GErrorMessage.Display(UpgradeSupport.GCardGCGlobal_definst.GC.Error, True)
            Exit Sub
        End If
        Me.Enabled = False
		
		vSource = x.ReaderSource.Value
		If Not (x Is Nothing) Then
            Me.DisplayStatus(EfrmCreate.ENone, Me.CardSystem.GetMessageInsertCard(vSource))
            displayed = Me.CardSystem.ReadCard(info, , , vSource)
            If Not displayed Then
                Me.AddStatusMessage(EfrmCreate.ENone, MakeErrMessage())
            End If

            If displayed Then displayed = UpgradeSupport.GCardGCGlobal_definst.GC.MPrivateCard.DecodeInfoCard(info, Me.CardSystem, Me.Card)
			
			' Show is reached only when displayed is True, so its second argument is always False.
			If displayed Then CType(Me.Card, GBCard.GMoneticCard).Show(Me, Not (displayed))
			
			Me.CardSystem.EjectCard(vSource)
        End If
        Me.Enabled = True
        Me.DisplayStatus(EfrmCreate.ENone)
	End Sub
	
	''' <summary>
	''' Writes the status-bar text as the message for domain followed by endMessage. The activity
	''' picture is shown only for ECoding, so any other call hides it.
	''' </summary>
	Private Sub DisplayStatus(ByRef domain As EfrmCreate, Optional ByRef endMessage As String = "")
        Me.StatusBar1.Panels.Item(EPanel.EPanelStatus).Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, domain) & endMessage
        Me.StatusBar1.Panels.Item(EPanel.EPanelPicture).Visible = (domain = EfrmCreate.ECoding)
	End Sub

	''' <summary>
	''' Appends a line to the status list and selects it, so the newest result is highlighted.
	''' </summary>
	Private Sub AddStatusMessage(ByRef domain As EfrmCreate, Optional ByRef endMessage As String = "")
		Dim numItems As Integer
		
		numItems = lstStatus.Items.Add(GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, domain) & endMessage)
		lstStatus.SetSelected(numItems, True)
	End Sub
	
	''' <summary>
	''' Editing the first number resets the range to a single card. Last becomes equal to first and
	''' the count becomes 1; for example, first 5 gives last 5 and count 5 - 5 + 1 = 1.
	''' </summary>
	Private Sub GNumFirstNumber_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumFirstNumber.Change
		If UpdateInterval Then
			UpdateInterval = False
			GNumLastNumber.Text = GNumFirstNumber.Text
			If IsNumeric(GNumLastNumber.Text) Then
				GNumNumberOfCard.Text = CDbl(GNumLastNumber.Text) - CInt(GNumFirstNumber.Text) + 1
			End If
			UpdateContext()
			UpdateInterval = True
		End If
	End Sub
	
	''' <summary>
	''' Recomputes the count from the range; for example, first 5 and last 9 give 9 - 5 + 1 = 5. If
	''' either field is not numeric, the count is left unchanged.
	''' </summary>
	Private Sub GNumLastNumber_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumLastNumber.Change
		If UpdateInterval Then
			UpdateInterval = False
			If IsNumeric(GNumLastNumber.Text) And IsNumeric(GNumFirstNumber.Text) Then
				GNumNumberOfCard.Text = CDbl(GNumLastNumber.Text) - CInt(GNumFirstNumber.Text) + 1
			End If
			UpdateContext()
			UpdateInterval = True
		End If
	End Sub
	
	''' <summary>
	''' Recomputes the last number from the count while the first number stays put; for example,
	''' first 5 and count 3 give 5 - 1 + 3 = 7.
	''' </summary>
	Private Sub GNumNumberOfCard_Change(ByVal eventSender As System.Object, ByVal eventArgs As GXNumeric.GNumeric.ChangeEventArgs) Handles GNumNumberOfCard.Change
		If UpdateInterval Then
			UpdateInterval = False
			If IsNumeric(GNumNumberOfCard.Text) And IsNumeric(GNumFirstNumber.Text) Then
				GNumLastNumber.Text = CStr(CInt(GNumFirstNumber.Text) - 1 + CInt(GNumNumberOfCard.Text))
			End If
			UpdateContext()
			UpdateInterval = True
		End If
	End Sub
	
	''' <summary>
	''' Ignored until Load has filled the month list and set the initial selection.
	''' </summary>
	Private Sub cmbMonth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMonth.SelectedIndexChanged
		If bUpdateEndValidity Then
			UpdateEndValidity()
		End If
	End Sub
	
	''' <summary>
	''' Prepares Card for writing. It stamps the header with the component's card type, the company
	''' shown in GMaskOwnerCompany (which an admin may have edited) and the given number. It then
	''' resets the card, reloads it with EndValidity and encodes it into infocard; the result is the
	''' encoding status.
	''' </summary>
	Private Function MakeInfoCard(ByVal CardNumber As String, ByRef infocard As String) As Boolean
		Dim infocard_Renamed As Boolean
		Dim MoneticCard As GBCard.GMoneticCard
		
		MoneticCard = Card
        MoneticCard.SetHeaderInfos(CardComponent.GetCardType, GMaskOwnerCompany.Text, CardNumber)
        MoneticCard.Reset()
        MoneticCard.Reload(EndValidity.Value)
        infocard_Renamed = UpgradeSupport.GCardGCGlobal_definst.GC.MPrivateCard.CodeInfoCard(CardSystem, Card, infocard)
        Return infocard_Renamed
    End Function
	
	''' <summary>
	''' Reads each card in the first-to-last range: wait for a card, read it (retrying on request),
	''' decode it into Card, check it with ControlCard, then add its formatted number to NumberList.
	''' Each completed pass ejects the card and waits on FollowEjectCard. A final line shows
	''' successful reads over the requested count.
	''' </summary>
	Private Sub StartRead(ByVal source As EPaperSource)
		Dim Num As Integer
		Dim Out As String
		Dim status As Boolean
		Dim continue_Renamed As Boolean
		Dim info As String = String.Empty
		Dim NumCardsReaded As Integer
		
		For Num = CInt(GNumFirstNumber.Text) To CInt(GNumLastNumber.Text)
            Me.DisplayStatus(EfrmCreate.ENone, Me.CardSystem.GetMessageInsertCard(source))
            'Ask to the user if the card must be exited  before the reading begins :
            If source = EPaperSource.EStackerRead Then
                If MsgBox(Me.CardSystem.GetMessageInsertCard(EPaperSource.EStackerRead), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, Me.FormBasicTitle) = MsgBoxResult.Cancel Then
                    Me.AddStatusMessage(EfrmCreate.EInterrupted)
                    Exit For
                End If
            End If  'EStackerRead

            Do
                Out = ""
                status = Me.CardSystem.ReadCard(info, Out, , source)
                continue_Renamed = True

                ' And binds tighter than Or, so the prompt appears when the read failed and either
                ' the error means out of media on a non-stacker-read source, or the source is the
                ' reader. Yes retries the read. No leaves the For loop directly, skipping this
                ' card's eject.
                If Not (status) And (IsOutOfMedia(CType(UpgradeSupport.GCardGCGlobal_definst.GC.Error.ErrNumber, GDevice.GDeclaration.ERequestStatus)) And source <> EPaperSource.EStackerRead Or source = EPaperSource.EReader) Then
                    If MsgBox(GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EEndInsertMessage), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Me.FormBasicTitle) = MsgBoxResult.No Then
                        Me.AddStatusMessage(EfrmCreate.EInterrupted)
                        Exit For
                    Else
                        continue_Renamed = False
                    End If
                End If
            Loop Until continue_Renamed = True

            If status Then status = UpgradeSupport.GCardGCGlobal_definst.GC.MPrivateCard.DecodeInfoCard(info, Me.CardSystem, Me.Card)

            If status Then
                status = ControlCard()
            End If

            If status Then
                ' On success, Out is replaced with the card's own number as formatted by the card
                ' system, so the list and the status line use the same text.
                Out = Me.Card.CardNumber
                Me.CardSystem.FormatCardNumber(Out)
                NumCardsReaded = NumCardsReaded + 1
                Me.NumberList.Add(Out)
                Me.AddStatusMessage(EfrmCreate.ENone, Out & " : " & GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ESuccess))
            Else
                ' On failure, the status line is prefixed with whatever ReadCard returned in Out,
                ' if anything.
                Me.AddStatusMessage(EfrmCreate.ENone, IIf(Out = "", "", Out & " : ") & Me.MakeErrMessage)
            End If


            Me.DisplayStatus(EfrmCreate.ETake, "")
            'Card is stored  if no other EndInsertMessage should be sent to the readers
            status = Me.CardSystem.EjectCard(source)
            'If the stacker could not have received the card, ask the user

            Do
                ' Polls until the card system reports the ejection complete; the number of
                ' attempts is unlimited.
                status = Me.CardSystem.FollowEjectCard()
            Loop Until status = True
        Next

        'Display global result
        Me.AddStatusMessage(EfrmCreate.ENone, Me.NbTreatedMsg & " : " & NumCardsReaded & "/" & Me.GNumNumberOfCard.Text)

    End Sub
	
	''' <summary>
	''' Returns the card type's own printing format code when the card system finds a non-empty one,
	''' otherwise the card system's default code. UpdateContextMode enables printing only when the
	''' result is not empty.
	''' </summary>
	Private Function GetPringingFormatCode() As String
		Dim GetPringingFormatCode_Renamed As String
		Dim libelle As GBasic.GBString
		libelle = New GBasic.GBString
		Dim printingFormatCode As GBasic.GBString
		printingFormatCode = New GBasic.GBString
		
        GetPringingFormatCode_Renamed = CardSystem.PrintingFormatCode.Value
        If CardSystem.FindCardTypeInfos(Card.CardType, libelle, printingFormatCode) And printingFormatCode.Value <> "" Then
            GetPringingFormatCode_Renamed = printingFormatCode.Value
        End If
        Return GetPringingFormatCode_Renamed
    End Function
	
	''' <summary>
	''' Creates one card per number in the range: wait for a blank card, build and encode its data,
	''' write it and print it if requested, then record its number and eject it. NbCreated counts
	''' successes, and the summary shows it over the requested count.
	''' </summary>
	Private Sub StartCreate(ByVal viewSupport As GData.GViewSupport, ByVal source As EPaperSource)
		Dim status As Boolean
		Dim info As String = String.Empty
		Dim numCardsReaded As String
		Dim NbCreated As Integer
        Dim nbError As Integer
        Dim libelleOut As New GBasic.GBString
		Dim printFmtCode As New GBasic.GBString
		Dim CardNumber As String
		Dim num As Integer
		Dim toDisplay As String
		Dim Testrequest As Boolean
		
        Dim ToPrint As New GBasic.GBString

        For num = CInt(GNumFirstNumber.Text) To CInt(GNumLastNumber.Text)

            DisplayStatus(EfrmCreate.ENone, Me.CardSystem.GetMessageInsertCard(source))
            ' Retries insertion until it succeeds. Each failure asks whether to continue, and No
            ' ends the batch before anything is written.
            Do
                status = CardSystem.InsertCard()
                If Not (status) Then
                    If MsgBox(GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EEndInsertMessage), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, FormBasicTitle & GetProgressMsg(num, CInt(GNumNumberOfCard.Text))) = MsgBoxResult.No Then
                        AddStatusMessage(EfrmCreate.EInterrupted)
                        Exit For
                    End If
                End If
            Loop Until status = True

            If source = EPaperSource.EStackerRead Then
                If MsgBox(CardSystem.GetMessageInsertCard(EPaperSource.EStackerRead), MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, FormBasicTitle & GetProgressMsg(num, CInt(GNumNumberOfCard.Text))) = MsgBoxResult.Cancel Then
                    AddStatusMessage(EfrmCreate.EInterrupted)
                    Exit For
                End If
            End If
            'MakeInfo holds the same number, for the writing of the information
            status = MakeInfoCard(num, info)
            If Not (source = EPaperSource.EStackerWrite) Then
                DisplayStatus(EfrmCreate.ECoding, "...")
            End If
            ' If encoding failed, nothing is written, no status line is added and the card counts
            ' neither as created nor as an error, but it is still ejected.
            If status Then
                Do
                    numCardsReaded = ""
                    ' The third argument is True only when printing is not requested, so a card
                    ' that will be printed is written with False.
                    status = CardSystem.WriteCard(info, numCardsReaded, Not (chkPrintCard.CheckState = System.Windows.Forms.CheckState.Checked), source)
                    Testrequest = True

                    If status And chkPrintCard.Checked Then
                        ToPrint.Value = GetPringingFormatCode()
                        CardSystem.PrintCard(viewSupport.Support.Code, source, ToPrint)
                    End If
                    ' A write failure caused by running out of media, on a source other than the
                    ' reader or stacker-read, prompts the user. Yes writes again; No leaves the
                    ' For loop and skips the eject. Any other failure falls through and is
                    ' reported as an error.
                    If Not (status) And IsOutOfMedia(CType(UpgradeSupport.GCardGCGlobal_definst.GC.Error.ErrNumber, ERequestStatus)) And Not (source = EPaperSource.EReader) And Not (source = EPaperSource.EStackerRead) Then
                        If MsgBox(GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EEndInsertMessage), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, FormBasicTitle & GetProgressMsg(num, CInt(GNumNumberOfCard.Text))) = MsgBoxResult.No Then
                            AddStatusMessage(EfrmCreate.EInterrupted)
                            Exit For
                        Else
                            Testrequest = False
                        End If
                    End If
                Loop Until Testrequest = True
                ' Numbering-key card systems return the number from WriteCard in numCardsReaded;
                ' otherwise the loop counter is used, for example 12 on the pass for number 12.
                CardNumber = CStr(IIf(CardSystem.IsNumberingKeyCard(), numCardsReaded, num))
                CardSystem.FormatCardNumber(CardNumber)
                If status Then
                    NumberList.Add(CardNumber)
                    toDisplay = CardNumber & " : " & GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ESuccess)
                    NbCreated = NbCreated + 1
                Else
                    toDisplay = MakeErrMessage()
                    nbError = nbError + 1
                End If

                AddStatusMessage(EfrmCreate.ENone, toDisplay)
            End If
            Me.Refresh()
            'Card is stored 
            'if no other EndInsertMessage should be sent to the readers
            status = CardSystem.EjectCard(source)
            'If the stacker could not have received the card, ask the user
            Do
                If Not (source = EPaperSource.EStackerWrite) Then
                    DisplayStatus(EfrmCreate.ETake, "")
                End If
                status = CardSystem.FollowEjectCard
            Loop Until status = True
        Next
        'Display global result
        AddStatusMessage(EfrmCreate.ENone, NbTreatedMsg & " : " & CStr(NbCreated) & "/" & GNumNumberOfCard.Text)
    End Sub
	
	''' <summary>
	''' Builds the title suffix; for example, Num 3 and Total 10 give " 3/10".
	''' </summary>
	Private Function GetProgressMsg(ByRef Num As Integer, ByRef Total As Integer) As String
		GetProgressMsg = " " & CStr(Num) & "/" & CStr(Total)
	End Function
	
	''' <summary>
	''' Treats these three request statuses as running out of cards, which triggers the
	''' continue-inserting prompt in the Start routines. Any other error is reported as a plain
	''' failure.
	''' </summary>
	Private Shared Function IsOutOfMedia(ByVal errNumber As ERequestStatus) As Boolean
		
		Select Case errNumber
			Case GDevice.GDeclaration.ERequestStatus.EStackerEmpty, GDevice.GDeclaration.ERequestStatus.ECardRetract, GDevice.GDeclaration.ERequestStatus.ECommandNotAllowedForSystemConfiguration
				IsOutOfMedia = True
			Case Else
				IsOutOfMedia = False
		End Select
	End Function
	
	''' <summary>
	''' Reloads cards one after another with no preset count: read, decode, check, apply the new
	''' validity date and/or reset as checked, re-encode, and write back. The loop ends only through
	''' Cancel on the stacker prompt or No on the continue prompt. The summary therefore shows just
	''' the number reloaded.
	''' </summary>
	Private Sub StartReload(ByVal source As EPaperSource)
		Dim NbTreated As Integer
		Dim NbError As Integer
        Dim status As Boolean
        Dim info As String = String.Empty
		Dim ToDisplay As String
		Dim Abort As Boolean
		
		Do
			DisplayStatus(EfrmCreate.ENone, Me.CardSystem.GetMessageInsertCard(source))
			
			If source = EPaperSource.EStackerRead Then
				If MsgBox(CardSystem.GetMessageInsertCard(EPaperSource.EStackerRead), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, FormBasicTitle) = MsgBoxResult.Cancel Then
					AddStatusMessage(EfrmCreate.EInterrupted)
					' This Exit Do leaves the outer loop at once, skipping the eject step.
					Exit Do
				End If
			End If
			Dim EtapeOk As Boolean
			Do
                status = CardSystem.ReadCard(info, "", False, source)
                EtapeOk = True
                If Not (status) And (IsOutOfMedia(CType(UpgradeSupport.GCardGCGlobal_definst.GC.Error.ErrNumber, ERequestStatus)) And Not (source = EPaperSource.EStackerRead) Or (source = EPaperSource.EReader)) Then
                    If MsgBox(GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EEndInsertMessage), MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, FormBasicTitle) = MsgBoxResult.No Then
                        AddStatusMessage(EfrmCreate.EInterrupted)
                        Abort = True
                        ' This Exit Do leaves only the read loop. Abort then makes the outer loop
                        ' end after the current card is ejected.
                        Exit Do
                    Else
                        EtapeOk = False
                    End If
                End If
            Loop Until EtapeOk = True

            If Not Abort Then
                If status Then status = UpgradeSupport.GCardGCGlobal_definst.GC.MPrivateCard.DecodeInfoCard(info, CardSystem, Card)

                If status Then
                    status = ControlCard()
                End If
                If status Then

                    DisplayStatus(EfrmCreate.ECoding, "...")
                    ' With both boxes checked, Reload runs before Reset on the same card.
                    ' UpdateContext requires at least one of them before Start is enabled.
                    If chkEndValidity.CheckState = System.Windows.Forms.CheckState.Checked Then
                        CType(Card, GBCard.GMoneticCard).Reload(EndValidity.Value)
                    End If
                    If chkReset.CheckState = System.Windows.Forms.CheckState.Checked Then
                        CType(Card, GBCard.GMoneticCard).Reset()
                    End If

                    status = UpgradeSupport.GCardGCGlobal_definst.GC.MPrivateCard.CodeInfoCard(CardSystem, CType(Card, GBCard.GMoneticCard), info)
                    If status Then status = CardSystem.WriteCard(info, "", True, source)


                End If
                If status Then
                    ToDisplay = Card.CardNumber & " : " & GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ESuccess)
                    NbTreated = NbTreated + 1
                Else
                    ToDisplay = MakeErrMessage()
                    NbError = NbError + 1
                End If
                AddStatusMessage(EfrmCreate.ENone, ToDisplay)
                Me.Refresh()
            End If

            DisplayStatus(EfrmCreate.ETake, "")
            'Card is stored
            'if no other EndInsertMessage should be sent to the readers
            status = CardSystem.EjectCard(source)
            'If the stacker could not have received the card, ask the user
            Do
                status = CardSystem.FollowEjectCard
            Loop Until status = True

        Loop Until Abort = True

        'Display global result
        AddStatusMessage(EfrmCreate.ENone, NbTreatedMsg & " : " & CStr(NbTreated))

    End Sub

	''' <summary>
	''' Combines the failure text with the message of the last error recorded on the global error
	''' object. It must therefore be called right after the failing operation.
	''' </summary>
	Private Function MakeErrMessage() As String

		MakeErrMessage = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EFailure) & " - " & UpgradeSupport.GCardGCGlobal_definst.GC.[Error].message.Message

	End Function
	
	''' <summary>
	''' Initial setup before the first Activated. GTSKPrintingOK is still False here, so
	''' UpdateContextMode and UpdateContext leave the inputs disabled.
	''' </summary>
	Private Sub frmCreate_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Integer
		
		bComponentsLoaded = True
		' Create is offered only when the caller allowed it, the cashier holds the SEPCreateCard
		' right, and the owner company is the card system's own. Checking the box fires
		' chkCreate_CheckStateChanged, which switches the mode to create.
		If bAllowCreate And GGlobal.Cashier.Allow("SEPCreateCard") And OwnerCompanyCode = CardSystem.CompanyCode.Value Then
			chkCreate.Visible = True
			chkCreate.Checked = True
		End If
		' Enabled before the range values are set so their Change handlers fill in the count:
		' first 1 and last 1 give a count of 1 - 1 + 1 = 1.
		UpdateInterval = True
		GTSKPrintingOK = False
		UpdateContextMode()
		LoadMessage()
		
		GMaskOwnerCompany.Text = OwnerCompanyCode
		GNumFirstNumber.Text = CStr(1)
		GNumLastNumber.Text = CStr(1)
		
		'date de fin de validité
		EndValidity.Value = EndValidity.EndOfMonth.Value
		' Year and month are assigned while bUpdateEndValidity is still False, so these
		' assignments keep the EndOfMonth value just computed.
		updnYear.Value = Year(EndValidity.Value)
		For i = 1 To 12
            cmbMonth.Items.Add((UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetMonthLabel(CType(i, EGUIMonthLabel))))
		Next 
		
		' The month index is zero-based, so month 1 maps to index 0.
		cmbMonth.SelectedIndex = Month(EndValidity.Value) - 1
		bUpdateEndValidity = True

        bInProcess = False
        UpdateContext()

    End Sub

    Private Sub frmCreate_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If bInProcess Then
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the company into the read-only box shown when GMaskOwnerCompany is hidden.
    ''' </summary>
    Private Sub GMaskOwnerCompany_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GMaskOwnerCompany.Change
        txtDisabledOwnerCompany.Text = GMaskOwnerCompany.Text
        UpdateContext()
    End Sub

    ''' <summary>
    ''' Enables Start only when the count is a positive number, a company is entered and the
    ''' printing service is OK. In reload mode, end validity or reset must also be checked. For
    ''' example, a count of 0 or an empty count disables Start. Show and Cancel depend only on
    ''' GTSKPrintingOK.
    ''' </summary>
    Private Sub UpdateContext()
        Dim number_ok As Boolean
        Dim content_ok As Boolean

        number_ok = GNumNumberOfCard.Text <> ""
        If number_ok Then number_ok = CInt(GNumNumberOfCard.Text) > 0

        content_ok = True
        content_ok = content_ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(number_ok, lblNumberOfCard)
        content_ok = content_ok And UpgradeSupport.GUIGUIGlobal_definst.GU.IsFieldValid(GMaskOwnerCompany.Text <> "", lblCompany)
        content_ok = content_ok And GTSKPrintingOK

        If mode = EMode.EReload Then
            content_ok = content_ok And (chkEndValidity.CheckState = System.Windows.Forms.CheckState.Checked Or chkReset.CheckState = System.Windows.Forms.CheckState.Checked)
            chkEndValidity.Enabled = GTSKPrintingOK
            ' In reload mode, the month and year inputs follow chkEndValidity, overriding the
            ' state UpdateContextMode gave them.
            EnabledEndValidity(chkEndValidity.Checked)
            chkReset.Enabled = GTSKPrintingOK
        End If
        cmdStart.Enabled = content_ok

        cmdShow.Enabled = GTSKPrintingOK
        cmdCancel.Enabled = GTSKPrintingOK

        picCreate.Visible = GTSKPrintingOK

    End Sub

    ''' <summary>
    ''' Sets titles and button text for the current mode and decides which controls are visible and
    ''' editable. Callers run UpdateContext after it to refine the enabled states.
    ''' </summary>
    Private Sub UpdateContextMode()

        Select Case mode
            Case EMode.ECreate
                FormBasicTitle = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ETitleCreate)
                cmdStart.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EcmdCreate)
                NbTreatedMsg = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ENbCreated)
            Case EMode.EReload
                FormBasicTitle = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ETitleReload)
                cmdStart.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EcmdReload)
                NbTreatedMsg = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ENbReload)
            Case EMode.ERead
                FormBasicTitle = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ETitleRead)
                cmdStart.Text = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.EcmdRead)
                NbTreatedMsg = GGlobal.MMessage.FindMessage(EGardeDexDomain.EGWGCDfrmCreate, EfrmCreate.ENbRead)
        End Select

        Me.Text = FormBasicTitle & " - " & CardSystem.Label.Value & " - " & CardComponent.GetCardTypeName

        ' The numbering frame is hidden for numbering-key card systems, whose numbers come back
        ' from WriteCard, and in reload mode.
        fraNumbering.Visible = Not (CardSystem.IsNumberingKeyCard()) And (mode = EMode.ECreate Or mode = EMode.ERead)
        lblNumberOfCard.Visible = mode <> EMode.EReload
        GNumNumberOfCard.Visible = mode <> EMode.EReload
        GNumNumberOfCard.GEnabled = GTSKPrintingOK
        chkCreate.Enabled = GTSKPrintingOK

        chkPrintCard.Visible = mode <> EMode.EReload
        chkPrintCard.Enabled = GTSKPrintingOK And CardSystem.IsPrinterAvailable() And mode = EMode.ECreate And GetPringingFormatCode() <> ""
        chkReset.Visible = mode = EMode.EReload
        chkEndValidity.Visible = mode = EMode.EReload
        lblEndValidity.Visible = mode <> EMode.EReload

        lblCompany.Visible = mode <> EMode.EReload
        ' Only an admin in create mode, with the service OK, can edit the company. Outside reload
        ' mode, everyone else sees the read-only copy instead.
        GMaskOwnerCompany.GEnabled = mode = EMode.ECreate And GTSKPrintingOK And GGlobal.Cashier.IsAdmin
        txtDisabledOwnerCompany.Visible = Not (mode = EMode.ECreate And GTSKPrintingOK And GGlobal.Cashier.IsAdmin) And mode <> EMode.EReload
        GMaskOwnerCompany.Visible = mode = EMode.ECreate And GTSKPrintingOK And GGlobal.Cashier.IsAdmin

        GNumFirstNumber.GEnabled = mode = EMode.ECreate And GTSKPrintingOK
        GNumLastNumber.GEnabled = mode = EMode.ECreate And GTSKPrintingOK
        EnabledEndValidity(mode = EMode.ECreate And GTSKPrintingOK)

    End Sub

    ''' <summary>
    ''' Enables or disables the month and year inputs together and gives both the matching
    ''' background colour.
    ''' </summary>
    Private Sub EnabledEndValidity(ByRef enabled_Renamed As Boolean)
        cmbMonth.Enabled = enabled_Renamed
        updnYear.Enabled = enabled_Renamed
        cmbMonth.BackColor = GetBackColor(cmbMonth.Enabled)
        updnYear.BackColor = GetBackColor(updnYear.Enabled)
    End Sub

    ''' <summary>
    ''' Window colour for editable controls, Control colour for disabled ones.
    ''' </summary>
    Private Function GetBackColor(ByRef enabled_Renamed As Boolean) As System.Drawing.Color
        GetBackColor = CType(IIf(enabled_Renamed, System.Drawing.SystemColors.Window, System.Drawing.SystemColors.Control), System.Drawing.Color)
    End Function

    Private Sub updnYear_ValueChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles updnYear.ValueChanged
        If bUpdateEndValidity Then
            UpdateEndValidity()
        End If
    End Sub

    Private Sub updnYear_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles updnYear.Validated
        Dim i As Integer
        i = updnYear.Value
    End Sub

    ''' <summary>
    ''' Builds the first day of the chosen month and year (month index 2 gives month 3), then
    ''' replaces it with the EndOfMonth value of that date.
    ''' </summary>
    Private Sub UpdateEndValidity()
        EndValidity.Value = DateSerial(updnYear.Value, cmbMonth.SelectedIndex + 1, 1)
        EndValidity.Value = EndValidity.EndOfMonth.Value
    End Sub
End Class
