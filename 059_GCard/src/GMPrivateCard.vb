' Reads payment cards through a card system, checks them against card groups and management
' models, and hands each card to its management model to show, credit or debit it. Each read path
' decodes the raw card string with DecodeInfoCard and looks up the card group for the cashier's
' company. It then checks that the group is allowed and enabled for the date and cash desk, and
' resolves the management model. The Card, ManagementModel, CardSystem and CardGroup fields carry
' that state between calls. WriteCard encodes whatever card and card system a previous read left,
' and EjectCard clears the card and model. Init loads and filters the card systems once and can
' start their readers.
Option Strict Off
Option Explicit On

Imports GBasic.GDeclaration
Imports GCard.GDeclaration
Imports GData.GDeclaration
Imports GGCardSystem.GDeclaration
Imports GTempo.GDeclaration
Imports GDevice.GDeclaration
Imports GBasic

Public Class GMPrivateCard

    ''' <summary>
    ''' Codes passed to GCI.Error.Init when a read method rejects a card.
    ''' </summary>
    Private Enum Error_Renamed
        EReadCardForbidden
        EReadCardUnknown
        ENotMonetique
        ENotTemposki
        ECardUnknown
        ENotSameClient
        ENotSameCustomer
        ETypeNotAllowNow
    End Enum
    ''' <summary>
    ''' Set by the read methods and by CreditInstantTemposkiCard, encoded by WriteCard, and cleared
    ''' by EjectCard.
    ''' </summary>
    Public Card As GBCard.GMoneticCard
    ''' <summary>
    ''' Resolved from the card group, or from the card type fallback, during a read; whether it is
    ''' Nothing decides if the card goes through the model or is only displayed.
    ''' </summary>
    Public ManagementModel As GBCard.GMoneticManagementModel
    ''' <summary>
    ''' Either passed in to ShowMonetiqueCard or fetched as the G7 magnetic card system component by
    ''' the credit and debit methods; WriteCard, EjectCard and FollowEjectCard use whichever was set
    ''' last.
    ''' </summary>
    Private CardSystem As GGCardSystem.GCardSystem
    ''' <summary>
    ''' Created once in the constructor and refilled by each card group lookup, so values from an
    ''' earlier card remain unless a path overwrites them.
    ''' </summary>
    Private CardGroup As GCardGroup

    ''' <summary>
    ''' Becomes True only after a successful Init; later calls then skip loading and return True.
    ''' </summary>
    Private InitOK As Boolean

    Public Sub New()
        CardGroup = New GCardGroup

    End Sub

    ''' <summary>
    ''' Loads the card system list for the cashier and builds a filtered list for the cashier's
    ''' company, passing a per-type maximum of 1. When InitReaders is set, it then starts each
    ''' reader. A failed call leaves InitOK False, so the next call tries again.
    ''' </summary>
    Public Function Init(ByVal InitReaders As Boolean) As Boolean
        Dim CardSystems As GGCardSystem.GCollectionGCardSystem
        Dim i As Short
        Dim MaxCardSystemForEachType As New GBInteger
        Dim OK As Boolean

        CardSystems = Nothing
        OK = True
        If Not InitOK Then
            i = 0
            OK = GGCardSystemGCSGlobal_definst.GGCS.LoadCardSystemList(Cashier)

            MaxCardSystemForEachType.Value = 1
            OK = GGCardSystemGCSGlobal_definst.GGCS.MakeCardSystemFilteredList(Cashier.CompanyCode, Nothing, MaxCardSystemForEachType, Nothing, CardSystems)
            ' Without reader initialization the result is that of the filtered list alone.
            If OK And InitReaders Then
                For Each LoopCardSystem As GGCardSystem.GCardSystem In CardSystems
                    If LoopCardSystem.InitReader() Then
                        i = i + 1
                    End If
                Next

                ' Only readers whose InitReader returned True are counted; e.g. three systems with
                ' one working reader succeed, while none fails Init even though the list was
                ' built.
                OK = i > 0
            End If


            InitOK = OK
        End If

        Init = OK
    End Function

    ''' <summary>
    ''' Checks a payment card and, when ShowCard is set, lets its management model display it.
    ''' Returns whether the card was accepted, or the model's ShowCard result when that runs. Any
    ''' rejection jumps to the exit label with Handled still False, which also restores the client
    ''' that was current on entry. TicketCode and Amount are only filled through the model's
    ''' ShowCard.
    ''' </summary>
    Public Function ShowMonetiqueCard(ByVal myCardSystem As GGCardSystem.GCardSystem, ByVal DateVal As Date, ByVal CashDeskCode As GBasic.GBString, ByVal CashDeskModelCode As GBasic.GBString, ByVal frmMain As System.Windows.Forms.Form, ByRef TicketCode As String, ByRef Amount As Double, ByVal Load As Boolean, ByVal bNewTransaction As Boolean, ByVal bAllowChangeClient As Boolean, ByVal ContractCustomerCode As String, ByVal InfoCard As String, ByVal ShowCard As Boolean, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = Nothing) As Boolean
        Dim SaleParameterCard As New GBCard.GSaleParameterCard
        Dim Handled As Boolean
        Dim AllowedPaymentTypeCode As New GBString
        Dim StringNil As New GBString
        Dim Client As New GGCLient.GClient
        Dim ClientCurrent As GGCLient.GClient
        Dim bChooseClient As Boolean
        Dim ClientCode As String
        Dim CustomerCode As String
        Dim I2 As New GBInteger

        Dim Repon As String

        Handled = False
        ' Stored in the field so that WriteCard and EjectCard later use the same card system.
        CardSystem = myCardSystem
        ' Cleared first so the exit label does not show a card or model from a previous call when
        ' reading or decoding fails.
        Card = Nothing
        ManagementModel = Nothing
        ' Saved so that a rejected card can restore the original client at the end.
        ClientCurrent = GGCLientGGCGlobal_definst.GGC.Client
        ClientCode = ""
        If Not GGCLientGGCGlobal_definst.GGC.Client Is Nothing Then
            ClientCode = GGCLientGGCGlobal_definst.GGC.Client.Code.Value
        End If
        CustomerCode = ""
        Repon = ""
        ' An empty InfoCard means the card is read from the reader now; otherwise the given string
        ' is decoded directly.
        If InfoCard = "" Then
            If Not CardSystem.ReadCard(InfoCard, Repon, True, PaperSource) Then
                GoTo JumpOutOfShowMonetiqueCard
            End If
        End If

        If Not DecodeInfoCard(InfoCard, CardSystem, Card) Then
            GoTo JumpOutOfShowMonetiqueCard
        End If
        ' Ski time cards are refused here without a jump; Handled stays False and, with ShowCard
        ' set, the exit label displays the card itself because no model was found.
        If Card.CardType = ECardType.EGDCSkiTimeCard Then
            GCI.Error.Init(MMessage, 1, Error_Renamed.ENotMonetique, EErrorLevel.EErrorWarning, "GMCard", "ShowMonetiqueCard")
        Else
            ' Outside a new transaction only card types 0, 3 and 4 pass; e.g. type 1 is rejected
            ' with ETypeNotAllowNow.
            If Not bNewTransaction Then
                Select Case Card.CardType
                    Case 0, 3, 4
                    Case Else
                        GCI.Error.Init(MMessage, 1, Error_Renamed.ETypeNotAllowNow, EErrorLevel.EErrorWarning, "GMCard", "ShowMonetiqueCard")
                        GoTo JumpOutOfShowMonetiqueCard
                End Select
            End If
            ' A matching card group must be of the allowed type and enabled for the date and cash
            ' desk before its management model is used.
            If MCardGroup.FindCardGroupWithCard(Cashier.CompanyCode, CardSystem, Card, CardGroup) Then
                If CardGroup.CardGroupType <> GDeclaration.ECardGroupType.ECGTAllowed Then
                    GCI.Error.Init(MMessage, 1, Error_Renamed.EReadCardForbidden, EErrorLevel.EErrorWarning, "GMCard", "ShowMonetiqueCard")
                    GoTo JumpOutOfShowMonetiqueCard
                Else
                    If Not CardGroup.IsEnabled(Card, DateVal, CashDeskCode, CashDeskModelCode) Then
                        GoTo JumpOutOfShowMonetiqueCard
                    Else
                        CardGroup.FindManagementModel(ManagementModel)
                    End If
                End If
            Else
                ' Fallback when no group matches the card: the shared CardGroup is filled from the
                ' card system's type information instead, with an empty client code so that no
                ' client is chosen below.
                CardGroup.ClientCode.Value = ""
                AllowedPaymentTypeCode.Value = ""
                StringNil.Value = ""
                ' All three must hold: the type information is found, it gives a non-empty payment
                ' type code, and the card's owner company equals the card system's company;
                ' otherwise ManagementModel stays Nothing and the card is rejected as unknown.
                If CardSystem.FindCardTypeInfos(Card.CardType, AllowedPaymentTypeCode, StringNil) And AllowedPaymentTypeCode.Value <> "" And CardSystem.CompanyCode.Value = Card.OwnerCompanyCode Then

                    CardGroup.ManagementModel_CompanyCode.Value = CardSystem.CompanyCode.Value
                    CardGroup.ManagementModel_Type = Card.CardType
                    CardGroup.CardType = Card.CardType


                    CardGroup.ManagementModel_Code.Value = AllowedPaymentTypeCode.Value
                    CardGroup.FindManagementModel(ManagementModel)
                End If
                If ManagementModel Is Nothing Then
                    GCI.Error.Init(MMessage, 1, Error_Renamed.EReadCardUnknown, EErrorLevel.EErrorWarning, "GMCard", "ShowMonetiqueCard")
                    GoTo JumpOutOfShowMonetiqueCard
                End If
            End If
            ' The chosen model is attached to the card before sale parameters are read from both.
            Card.CurrentManagementModel = ManagementModel
            GCI.GetSaleParameter(ManagementModel, Card, SaleParameterCard)
            ' Only the first contract customer code counts, read at index 1; with none,
            ' CustomerCode stays empty.
            If SaleParameterCard.ContractCustomerCodes.Count >= 1 Then
                CustomerCode = SaleParameterCard.ContractCustomerCodes.Item(1)
            End If

            bChooseClient = False
            ' A client is chosen only when the card group names one and it is found for the
            ' cashier's company.
            If CardGroup.ClientCode.Value <> "" Then
                bChooseClient = GGCLientGGCGlobal_definst.GGC.FindClient(Cashier.CompanyCode, CardGroup.ClientCode, Client)
            End If
            ' Within an ongoing transaction the card must keep the current client, unless a change
            ' is allowed, and must match the contract customer; e.g. an empty ContractCustomerCode
            ' passes only for a card with no contract customer codes.
            If Not bNewTransaction Then
                If bChooseClient And Not bAllowChangeClient And ClientCode <> Client.Code.Value Then
                    GCI.Error.Init(MMessage, 1, Error_Renamed.ENotSameClient, EErrorLevel.EErrorWarning, "GMCard", "ShowMonetiqueCard")
                    GoTo JumpOutOfShowMonetiqueCard
                End If
                If ContractCustomerCode <> CustomerCode Then
                    GCI.Error.Init(MMessage, 1, Error_Renamed.ENotSameCustomer, EErrorLevel.EErrorWarning, "GMCard", "ShowMonetiqueCard")
                    GoTo JumpOutOfShowMonetiqueCard
                End If

            End If

            ' The global client is switched only after every check has passed.
            If bChooseClient Then
                GGCLientGGCGlobal_definst.GGC.Client = Client
            End If
            Handled = True
        End If

JumpOutOfShowMonetiqueCard:
        ' Runs for accepted and rejected cards alike; Handled is replaced by the model's ShowCard
        ' result, and a rejected card reaches ShowCard with True in the Not Handled argument.
        If ShowCard Then 'C'est pas génial...
            If Not ManagementModel Is Nothing Then
                Handled = ManagementModel.ShowCard(Card, frmMain, Not Handled, TicketCode, Amount, Load, CardGroup.ClientCode.Value)
            ElseIf Not Card Is Nothing Then
                Card.Show(frmMain, True)
            End If
        End If

        ' Restores the client saved on entry, also when the model's ShowCard returned False.
        If Not Handled Then
            GGCLientGGCGlobal_definst.GGC.Client = ClientCurrent
        End If

        ShowMonetiqueCard = Handled
    End Function


    ''' <summary>
    ''' Credits a new ski time card without reading one. It creates the card for CompanyCode with
    ''' card number "0", finds the component's default management model through a late-bound call,
    ''' and returns the model's CreditInstant result. If no default model is found the function
    ''' returns False and the ByRef amounts are not assigned.
    ''' </summary>
    Public Function CreditInstantTemposkiCard(ByVal D As Date, ByVal CompanyCode As GBasic.GBString, ByVal CashDeskCode As GBasic.GBString, ByVal CasDeskModelCode As GBasic.GBString, ByVal frmMain As System.Windows.Forms.Form, ByRef Credit As Double, ByRef DetailCredits As Object, ByRef PaymentAmount As Double, ByRef MaxDebit As Double, ByRef MaxNumberOfCard As Integer) As Boolean
        Dim TCC As GBCard.GCardComponent
        Dim TemposkiComp As Object

        TCC = GGlobal.GCI.GetCardComponent(ECardType.EGDCSkiTimeCard)
        Card = CType(TCC.CreateCard, GBCard.GMoneticCard)
        Card.SetHeaderInfos(ECardType.EGDCSkiTimeCard, CompanyCode.Value, "0")

        TemposkiComp = TCC
        If TemposkiComp.FindDefaultManagementModel(CompanyCode.Value, ECardType.EGDCSkiTimeCard, ManagementModel) Then
            ' Clears earlier error text so that only what CreditInstant reports remains.
            GCI.Error.message.Message = ""
            GCI.Error.Info = ""
            CreditInstantTemposkiCard = CObj(ManagementModel).CreditInstant(Card, _
                                                        frmMain, _
                                                        Credit, _
                                                        DetailCredits, _
                                                        PaymentAmount, _
                                                        MaxDebit, _
                                                        MaxNumberOfCard)
        End If
    End Function


    ''' <summary>
    ''' Reads a card from the G7 magnetic card system and requires it to be a ski time card in an
    ''' allowed, enabled card group, then passes it to the management model's Credit. [Continue]
    ''' reports whether these checks passed and is handed on to Credit. The return value is Credit's
    ''' result, or False when the card is only shown.
    ''' </summary>
    Public Function CreditTemposkiCard(ByVal d As Date, ByVal CashDeskCode As GBasic.GBString, ByVal CashDeskModelCode As GBasic.GBString, ByVal frmMain As System.Windows.Forms.Form, ByRef [Continue] As Boolean, ByRef Credit As Double, ByRef DetailCredits As Object) As Boolean
        Dim Repon As String
        Dim Repon_CardNumber As String
        Dim Continue2 As Boolean
        Dim TypeCard As Object

        GGCardSystemGCSGlobal_definst.GGCS.GetCardSystemComponent(ECardSystem.ECSG7MagCard, CardSystem)
        Repon = ""
        Repon_CardNumber = ""

        [Continue] = False

        Continue2 = True


        If Continue2 Then
            ' ReadCard fills Repon with the card data that DecodeInfoCard then parses.
            Continue2 = CardSystem.ReadCard(Repon, Repon_CardNumber, True)
        End If

        If Continue2 Then
            GCI.Error.message.Message = ""
            GCI.Error.Info = ""
            Continue2 = DecodeInfoCard(Repon, CardSystem, Card)

            ' A Nothing card means no card object was built, so the card is reported unknown.
            If Not Card Is Nothing Then
                If Card.CardType = ECardType.EGDCSkiTimeCard Then 'ok
                    Continue2 = True
                Else
                    GCI.Error.Init(MMessage, 1, Error_Renamed.ENotTemposki, EErrorLevel.EErrorWarning, "GMCard", "CreditTemposkiCard")
                    Continue2 = False
                End If
            Else
                GCI.Error.Init(MMessage, 1, Error_Renamed.ECardUnknown, EErrorLevel.EErrorWarning, "GMCard", "ShowMonetiqueCard")
                Continue2 = False
            End If
        End If


        If Continue2 Then
            ' Unlike ShowMonetiqueCard, there is no card type fallback here; a card without a
            ' group is reported unknown.
            Continue2 = MCardGroup.FindCardGroupWithCard(Cashier.CompanyCode, CardSystem, Card, CardGroup)
            If Continue2 Then
                If CardGroup.CardGroupType <> GDeclaration.ECardGroupType.ECGTAllowed Then
                    GCI.Error.Init(MMessage, 1, Error_Renamed.EReadCardForbidden, EErrorLevel.EErrorWarning, "GMCard", "CreditTemposkiCard")
                    Continue2 = False
                End If
            Else
                GCI.Error.Init(MMessage, 1, Error_Renamed.EReadCardUnknown, EErrorLevel.EErrorWarning, "GMCard", "CreditTemposkiCard")
            End If
            If Continue2 Then
                Continue2 = CardGroup.IsEnabled(Card, d, CashDeskCode, CashDeskModelCode)
                ' The model is looked up even when IsEnabled fails, so Credit below can still run,
                ' with [Continue] set to False.
                CardGroup.FindManagementModel(ManagementModel)
            End If
        End If

        [Continue] = Continue2

        ' With a model, the card must also be enabled for credit; otherwise, or without a model,
        ' the card is only displayed and both results are False.
        If Not ManagementModel Is Nothing Then
            ' Assigned to an Object so that IsEnabledForCredit and Credit are resolved late-bound.
            TypeCard = Card
            If TypeCard.IsEnabledForCredit Then
                Continue2 = CObj(ManagementModel).Credit(TypeCard, frmMain, [Continue], Credit, DetailCredits)
            Else
                Card.Show(frmMain, True)
                Continue2 = False
                [Continue] = False
            End If
        ElseIf Not Card Is Nothing Then
            Card.Show(frmMain, True)
            Continue2 = False
            [Continue] = False
        End If

        CreditTemposkiCard = Continue2
    End Function

    ''' <summary>
    ''' Follows the same read and check sequence as CreditTemposkiCard and ends in the management
    ''' model's Debit. The local Card and ManagementModel are Object copies of the fields, so Debit
    ''' and IsEnabledForDebit are called late-bound, while Me. refers to the fields themselves.
    ''' MaxDebit may be replaced by the card group's limit before Debit sees it.
    ''' </summary>
    Public Function DebitTemposkiCard(ByVal D As Date, ByVal CashDeskCode As GBasic.GBString, ByVal CashDeskModelCode As GBasic.GBString, ByVal frmMain As System.Windows.Forms.Form, ByRef [Continue] As Boolean, ByRef Debit As Double, ByRef PaymentAmount As Double, ByRef MaxDebit As Double) As Boolean
        Dim Repon As String
        Dim Repon_CardNumber As String
        Dim ManagementModel As Object
        Dim Card As Object
        Dim Continue2 As Boolean

        GGCardSystemGCSGlobal_definst.GGCS.GetCardSystemComponent(ECardSystem.ECSG7MagCard, CardSystem)
        Repon = ""

        Repon_CardNumber = ""

        [Continue] = False
        Continue2 = True

        If Continue2 Then
            Continue2 = CardSystem.ReadCard(Repon, Repon_CardNumber, True)
        End If

        If Continue2 Then
            GCI.Error.message.Message = ""
            GCI.Error.Info = ""
            Continue2 = DecodeInfoCard(Repon, CardSystem, Me.Card)
            If Not Me.Card Is Nothing Then
                If Me.Card.CardType = ECardType.EGDCSkiTimeCard Then
                    Continue2 = True
                Else
                    GCI.Error.Init(MMessage, 1, Error_Renamed.ENotTemposki, EErrorLevel.EErrorWarning, "GMCard", "DebitTemposkiCard")
                    Continue2 = False
                End If
            Else
                GCI.Error.Init(MMessage, 1, Error_Renamed.ECardUnknown, EErrorLevel.EErrorWarning, "GMCard", "ShowMonetiqueCard")
                Continue2 = False
            End If
        End If

        If Continue2 Then
            Continue2 = MCardGroup.FindCardGroupWithCard(Cashier.CompanyCode, CardSystem, Me.Card, CardGroup)
            If Continue2 Then
                If CardGroup.CardGroupType <> GDeclaration.ECardGroupType.ECGTAllowed Then
                    GCI.Error.Init(MMessage, 1, Error_Renamed.EReadCardForbidden, EErrorLevel.EErrorWarning, "GMCard", "DebitTemposkiCard")
                    Continue2 = False
                End If
            Else
                GCI.Error.Init(MMessage, 1, Error_Renamed.EReadCardUnknown, EErrorLevel.EErrorWarning, "GMCard", "DebitTemposkiCard")
            End If
            If Continue2 Then
                Continue2 = CardGroup.IsEnabled(Me.Card, D, CashDeskCode, CashDeskModelCode)
                CardGroup.FindManagementModel(Me.ManagementModel)
            End If
        End If


        ManagementModel = Me.ManagementModel
        Card = Me.Card

        [Continue] = Continue2
        If Not Me.ManagementModel Is Nothing Then
            ' Not binds tightest, then And, then Or: with OneDebitOnly False the debit always
            ' proceeds; with it True, IsEnabledForDebit(True) must also return True.
            If Not CardGroup.OneDebitOnly.Value Or Card.IsEnabledForDebit(CardGroup.OneDebitOnly.Value) And CardGroup.OneDebitOnly.Value Then
                ' A non-zero group limit replaces the caller's MaxDebit, which the caller also
                ' sees because it is ByRef; e.g. a limit of 50 turns MaxDebit 200 into 50, while a
                ' limit of 0 keeps 200.
                If CardGroup.MaxDebitForCard.Value <> 0 Then
                    'Si l'on n'a pas de montant spéficié dans la carte
                    MaxDebit = CardGroup.MaxDebitForCard.Value
                End If
                Continue2 = ManagementModel.Debit(Card, frmMain, [Continue], Debit, PaymentAmount, MaxDebit)
            Else
                Me.Card.Show(frmMain, True)
                Continue2 = False
                [Continue] = False
            End If
        ElseIf Not Card Is Nothing Then
            Me.Card.Show(frmMain, True)
            Continue2 = False
            [Continue] = False
        End If
        DebitTemposkiCard = Continue2
    End Function

    ''' <summary>
    ''' Encodes the current Card with the current CardSystem and writes it, passing SerialNumber to
    ''' the card system. On success it ejects the card, which clears Card and ManagementModel, so a
    ''' read must have set both fields first.
    ''' </summary>
    Public Function WriteCard(ByRef SerialNumber As String, Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = Nothing) As Boolean
        Dim S As String
        Dim OK As Boolean

        S = ""
        OK = CodeInfoCard(CardSystem, Card, S)
        If OK Then
            OK = CardSystem.WriteCard(S, SerialNumber, True, PaperSource)
        End If

        If OK Then
            ' EjectCard's own result is ignored; WriteCard reports only the encode and write
            ' steps.
            EjectCard(PaperSource)
        End If

        WriteCard = OK
    End Function

    ''' <summary>
    ''' Card and ManagementModel are cleared even without a card system, in which case the result is
    ''' False.
    ''' </summary>
    Public Function EjectCard(Optional ByVal PaperSource As GDevice.GDeclaration.EPaperSource = Nothing) As Boolean
        Card = Nothing
        ManagementModel = Nothing
        If Not CardSystem Is Nothing Then
            EjectCard = CardSystem.EjectCard(PaperSource)
        End If
    End Function

    ''' <summary>
    ''' Needs CardSystem to have been set by an earlier read.
    ''' </summary>
    Public Function FollowEjectCard() As Boolean
        Dim Answer As Boolean

        Answer = CardSystem.FollowEjectCard
        'permet de savoir au dialogue qu'il a suivi la carte a la sortie
        FollowEjectCard = Answer
    End Function

    ''' <summary>
    ''' Splits the raw string with the card system's header decoder into type, company, card number
    ''' and remaining data. It then builds a card from the component registered for that type and
    ''' lets the card decode the remaining data. The ByRef Card is replaced only once header
    ''' decoding and component lookup succeed; otherwise the caller's value is kept and False is
    ''' returned.
    ''' </summary>
    Function DecodeInfoCard(ByVal InfoCard As String, ByVal CardSystem As GGCardSystem.GCardSystem, ByRef Card As GBCard.GMoneticCard) As Boolean
        Dim Val_Renamed As String
        Dim CardComponent As GBCard.GCardComponent
        Dim CardType As GData.GDeclaration.ECardType
        Dim CardNumber As String
        Dim CompanyCode As String

        Val_Renamed = ""
        CardNumber = ""
        CompanyCode = ""
        If Not CardSystem.DecodeHeader(InfoCard, CardType, CompanyCode, CardNumber, Val_Renamed) Then
            DecodeInfoCard = False
            Exit Function
        End If

        CardComponent = GCI.GetCardComponent(CardType)
        If CardComponent Is Nothing Then
            DecodeInfoCard = False
            Exit Function
        End If

        Card = CType(CardComponent.CreateCard, GBCard.GMoneticCard)
        Card.SetHeaderInfos(CardType, CompanyCode, CardNumber)
        ' Card.Decode receives the remaining data behind 13 spaces, so that data starts at the
        ' 14th character of the string it sees.
        Val_Renamed = Space(13) & Val_Renamed
        DecodeInfoCard = Card.Decode(Val_Renamed)
    End Function

    ''' <summary>
    ''' Reverses DecodeInfoCard: the card first codes its own data into InfoCard, then the card
    ''' system adds the header from the card's type, owner company and number. The header step is
    ''' skipped when the card's coding fails.
    ''' </summary>
    Function CodeInfoCard(ByVal CardSystem As GGCardSystem.GCardSystem, ByVal Card As GBCard.GMoneticCard, ByRef InfoCard As String) As Boolean
        Dim OK As Boolean

        InfoCard = ""
        OK = Card.Code(InfoCard)
        If OK Then
            OK = CardSystem.CodeHeader(InfoCard, Card.CardType, Card.OwnerCompanyCode, Card.CardNumber)
        End If

        CodeInfoCard = OK
    End Function
End Class
