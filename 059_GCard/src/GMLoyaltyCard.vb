' Manages loyalty cards for the cashier's company. Init loads and filters the card systems and
' starts their readers. ShowLoyaltyCard builds a card from a badge history record and resolves its
' management model to return a privileged price group. CreateCard does several things in order: it
' copies client and badge details into the shared edit fields of the GD object, builds a device
' request, prepares the printing format with that request, and waits for the result before
' extracting the card number. Card, ManagementModel and CardSystemComponent are class state that
' ShowLoyaltyCard overwrites on every call that reaches them.
Option Strict Off
Option Explicit On
Public Class GMLoyaltyCard
    ''' <summary>
    ''' Replaced with a new card each time ShowLoyaltyCard finds a card component for the badge's
    ''' card type.
    ''' </summary>
    Public Card As GBCard.GLoyaltyCard
    ''' <summary>
    ''' Cleared in ShowLoyaltyCard right before the model lookup, so an earlier badge's model is not
    ''' handed into FindManagementModel.
    ''' </summary>
    Public ManagementModel As GBCard.GLoyaltyManagementModel
    ''' <summary>
    ''' Filled by GetCardSystemComponent in ShowLoyaltyCard and then used there to read the default
    ''' contract and label for the card type.
    ''' </summary>
    Private CardSystemComponent As GGCardSystem.GCardSystem
    ''' <summary>
    ''' Copied from the cashier's company code on the first successful entry into Init's loading
    ''' branch.
    ''' </summary>
    Private CompanyCode As New GBasic.GBString
    Private InitOK As Boolean
    ''' <summary>
    ''' Error numbers passed as the third argument of GCI.Error.Init, alongside the fixed value 6.
    ''' </summary>
    Private Enum Error_
        ECardUnknown = 0
        EReadCardForbidden = 1
        EReadCardUnknown = 2
        EErrPFNotFound = 4
        EErrPrinterNotFound = 5
        EErrSupportNotFound = 6
    End Enum
    ''' <summary>
    ''' Once a call has succeeded, later calls skip all loading and return True straight away. The
    ''' loaded card systems stay in the shared GGCS object, not in this class.
    ''' </summary>
    Public Function Init() As Boolean
        Dim AllCSComponent As GGCardSystem.GCollectionGCardSystem = Nothing
        Dim NumCS As GBasic.GBInteger = New GBasic.GBInteger
        Dim _Init As Boolean
        Dim CptCS As Integer
        _Init = True
        If Not InitOK Then
            ' InitOK is set before any loading, and kept only if that loading succeeds. If a call
            ' fails, the next call tries again.
            InitOK = True
            CptCS = 0
            CompanyCode.Value = GGlobal.Cashier.CompanyCode.Value
            ' Its result is overwritten by the filtered-list call below, so only the second call's
            ' outcome reaches the reader step.
            _Init = GGCardSystemGCSGlobal_definst.GGCS.LoadCardSystemList(GGlobal.Cashier)
            ' Passed as the third filter argument of MakeCardSystemFilteredList; the other filters
            ' are Nothing.
            NumCS.Value = 2
            _Init = GGCardSystemGCSGlobal_definst.GGCS.MakeCardSystemFilteredList( _
                                                               GGlobal.Cashier.CompanyCode, _
                                                               Nothing, _
                                                               NumCS, _
                                                               Nothing, _
                                                               AllCSComponent _
                                                             )
            If _Init Then
                ' A reader that fails to initialise does not stop the loop, so every remaining
                ' card system still gets its InitReader call.
                For Each CSComponent As GGCardSystem.GCardSystem In AllCSComponent
                    If CSComponent.InitReader Then
                        CptCS = CptCS + 1
                    End If
                Next CSComponent
            End If
            ' For example, three card systems with no reader started give False; one started
            ' reader out of three gives True.
            _Init = _Init And (CptCS > 0)
            InitOK = _Init
        End If
        Init = _Init
    End Function
    Public Function ShowLoyaltyCard( _
                                   ByVal BadgeHisto As GGCLient.GBadgeHisto, _
                                   ByRef PrivilegedPriceGroup As GBasic.GBString _
                                   ) As Boolean
        Dim LoyaltyContract As New GBasic.GBString
        Dim CardLabel As New GBasic.GBString
        Dim CardType As GData.GDeclaration.ECardType
        Dim iCS As GGCardSystem.GDeclaration.ECardSystem
        Dim iCardComponent As GBCard.GCardComponent
        ' A card system code of 0 on the badge means none is stored, so the client configuration's
        ' default card system is used instead.
        iCS = BadgeHisto.CardSystemCode
        If iCS = 0 Then
            iCS = GGCLientGGCGlobal_definst.GGC.CConfig.CardSystemCode.Value
        End If
        If GGCardSystemGCSGlobal_definst.GGCS.GetCardSystemComponent(iCS, CardSystemComponent) Then
            CardType = BadgeHisto.CardType
            ' A card type of 0 or below skips everything, and the function keeps its default False
            ' result.
            If CardType > 0 Then
                iCardComponent = GGlobal.GCI.GetCardComponent(CardType)
                If Not iCardComponent Is Nothing Then
                    Card = iCardComponent.CreateCard
                    ' The header uses the GGC company code, while the management model lookup
                    ' below uses the badge's own company code.
                    Card.SetHeaderInfos(CardType, GGCLientGGCGlobal_definst.GGC.CompanyCode.Value, BadgeHisto.NumBadge.Value)
                    ' Fills the default contract and label for the card type; its return value is
                    ' not checked, so the contract may stay empty.
                    CardSystemComponent.FindCardTypeInfos(CardType, LoyaltyContract, CardLabel)
                    ' A contract stored on the badge overrides the card type's default. For
                    ' example, default "C1" and badge "C9" gives a lookup with "C9".
                    If BadgeHisto.ContractCode.Value <> "" Then
                        LoyaltyContract.Value = BadgeHisto.ContractCode.Value
                    End If
                    ManagementModel = Nothing
                    If Not GGlobal.GCI.FindManagementModel( _
                                                              BadgeHisto.CompanyCode.Value, _
                                                              CardType, _
                                                              LoyaltyContract.Value, _
                                                              ManagementModel _
                                                            ) Then
                        ' Logs the unknown-card error at level 1; the function still returns
                        ' False.
                        GGlobal.GCI.Error.Init( _
                                                GGlobal.MMessage, _
                                                6, _
                                                Error_.EReadCardUnknown, _
                                                CType(1, GBasic.GDeclaration.EErrorLevel), _
                                                "GMCard", _
                                                "ShowLoyaltyCard" _
                                             )
                    Else
                        ' PrivilegedPriceGroup is written only on this path, so on any failure the
                        ' caller's value is left unchanged.
                        PrivilegedPriceGroup.Value = ManagementModel.GetPrivilegedPriceGroup
                        ShowLoyaltyCard = True
                    End If
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns True whenever a printing format is found, even if printing then fails; callers must
    ''' check bPrintOk for the print outcome and CardNumber for the serial.
    ''' </summary>
    Public Function CreateCard( _
                                 ByVal bCreate As Boolean, _
                                 ByVal CardSystem As GGCardSystem.GCardSystem, _
                                 ByVal BadgeHisto As GGCLient.GBadgeHisto, _
                                 ByVal ps As GData.GPrintSupport, _
                                 ByVal previewPathFile As String, _
                                 ByVal CSClient As GGCardSystem.GCSClient, _
                                 ByRef CardNumber As String, _
                                 ByRef bPrintOk As Boolean _
                               ) As Boolean
        Dim Request As GDevice.GRequest = New GDevice.GRequest
        Dim PF As New GData.GPrintingFormat
        Dim oModel As GBCard.GLoyaltyManagementModel = Nothing
        Dim TicketCode As String = "", LoyaltyContract As New GBasic.GBString
        Dim LoyaltyLabel As New GBasic.GBString, LoyaltyGuaranteeCode As New GBasic.GBString
        Dim LPC As GBasic.GGenericCollection(Of String)
        Dim CLT As GGCLient.GClient
        Dim _ticket As Boolean, Numero As Integer
        Dim cptTickets As Integer
        Dim tRTC As GDevice.GRTicketCode
        Dim SupportLabel As GBasic.GBString
        Dim iP As Integer
        With CardSystem
            ' The guarantee code is the card type label, or the card system's printing format code
            ' when the label is empty. It stays empty if the card type is not found.
            If .FindCardTypeInfos(BadgeHisto.CardType, LoyaltyContract, LoyaltyLabel) Then
                LoyaltyGuaranteeCode.Value = IIf(LoyaltyLabel.Value = "", _
                                                 CardSystem.PrintingFormatCode.Value, _
                                                 LoyaltyLabel.Value _
                                                )
            End If
        End With
        ' When no format is found, the error is logged, the function returns False, and CardNumber
        ' and bPrintOk keep their incoming values.
        If Not GDataGDGlobal_definst.GD.FindPrintingFormat(CSClient.CompanyCode, LoyaltyGuaranteeCode, PF) Then
            GGlobal.GCI.Error.Init( _
                            GGlobal.MMessage, _
                            6, _
                            Error_.EErrPFNotFound, _
                            CType(0, GBasic.GDeclaration.EErrorLevel), _
                            "GMLoyaltyCard", _
                            "CreateCard", CardSystem.PrintingFormatCode.Value _
                          )
        Else
            ' The preview name joins cash desk and client code, e.g. cash desk "12" and client
            ' "345" give "12_345".
            If previewPathFile <> "" Then
                GPictureGPGlobal_definst.GP.PrepareToEdit(ps.Printer, previewPathFile, CSClient.CashDeskCode.Value & "_" & CSClient.ClientCode.Value)
            End If
            ' These edit fields live on the shared GD object, so each call overwrites the values
            ' left by the previous one.
            GDataGDGlobal_definst.GD.CashDeskModelToEdit.Value = CSClient.CDMCode.Value
            GDataGDGlobal_definst.GD.CashDeskToEdit.Value = CSClient.CashDeskCode.Value
            GDataGDGlobal_definst.GD.UserToEdit.Value = CSClient.UserCode.Value
            GDataGDGlobal_definst.GD.CompanyToEdit.Value = CSClient.CompanyCode.Value
            Request.CashDeskCode.Value = CSClient.CashDeskCode.Value
            Request.UserCode.Value = CSClient.UserCode.Value
            Request.CompanyCode.Value = CSClient.CompanyCode.Value
            Request.PrintingFormatCode.Value = PF.Code.Value
            Request.Quantity = 1
            Request.LocalPrinterCode = ps.Printer.LocalPrinterCode
            Request.DistantPrinterCode = ps.Printer.DistantPrinterCode
            Request.TicketCode.Value = ""
            Request.RequestType = CType(1, GDevice.GDeclaration.ERequestType)
            Request.PaperSource = ps.PrinterSource.Value
            Request.Support = New GBasic.GCodeAndCompany(ps.Support.Code.Value, ps.Support.CompanyCode.Value)
            Request.IsSpecimen = False
            ' Start and stop validity both take the current time.
            Request.StartValidityDate.Value = Now
            Request.StopValidityDate.Value = Now
            Request.SerialNumber.Value = ""
            ' A new card has no serial to check; re-encoding passes the badge's existing number.
            Request.SerialNumberToCheck.Value = IIf(bCreate, "", BadgeHisto.NumBadge.Value)
            Request.ContractCustomerCode.Value = CSClient.ContractCustomerCode.Value
            Request.ClientCode.Value = CSClient.ClientCode.Value
            LPC = New GBasic.GGenericCollection(Of String)
            ' Each client value is stored under the field name it is keyed by, and the whole set
            ' is passed to SetAllClientValues.
            LPC.Add(CSClient.ClientName.Value, "ClientNameToEdit")
            LPC.Add(CSClient.ClientSurname.Value, "ClientSurnameToEdit")
            LPC.Add(CSClient.GuaranteeTypeCode.Value, "ClientGuaranteeTypeToEdit")
            LPC.Add(CSClient.GuaranteeCode.Value, "ClientGuaranteeToEdit")
            LPC.Add(CSClient.ClientTypeCode.Value, "ClientTypeListToEdit")
            CLT = New GGCLient.GClient
            ' Address, birth date and list labels are added only when the client record is found;
            ' otherwise only the five CSClient values above are sent.
            If GGCLientGGCGlobal_definst.GGC.FindClient(CSClient.CompanyCode, CSClient.ClientCode, CLT) Then
                LPC.Add(CLT.Address1.Value, "ClientAddress1")
                LPC.Add(CLT.Address2.Value, "ClientAddress2")
                LPC.Add(CLT.Address3.Value, "ClientAddress3")
                LPC.Add(CLT.Address4.Value, "ClientAddress4")
                LPC.Add(CLT.Town.Value, "ClientCity")
                LPC.Add(CLT.PostCode.Value, "ClientZipCode")
                LPC.Add(CLT.BirthDate.ConvertToISO8601DateTime, "ClientBirthDate")
                ' A list code of "*" skips the label lookup, so no title entry is added; the same
                ' holds for nationality and country.
                If CLT.Heading_ListCode.Value <> "*" Then
                    LPC.Add(GGCLientGGCGlobal_definst.GGC.GetHeadingLabel(CLT.Heading_ListCode), "ClientTitle")
                End If
                If CLT.Nationality_ListCode.Value <> "*" Then
                    LPC.Add(GGCLientGGCGlobal_definst.GGC.GetNationalityLabel(CLT.Nationality_ListCode), "ClientNationality")
                End If
                If CLT.Country_ListCode.Value <> "*" Then
                    LPC.Add(GGCLientGGCGlobal_definst.GGC.GetCountryLabel(CLT.Country_ListCode), "ClientCountry")
                End If
            End If

            GDataGDGlobal_definst.GD.SetAllClientValues(LPC)
            If Not BadgeHisto Is Nothing Then
                With BadgeHisto
                    GDataGDGlobal_definst.GD.CardNumberToEdit.Value = ""
                    GDataGDGlobal_definst.GD.LoyaltyCardCreationToEdit.Value = .CreationDate.Value
                    GDataGDGlobal_definst.GD.LoyaltyCardDeliveryToEdit.Value = .DeliveryDate.Value
                    GDataGDGlobal_definst.GD.LoyaltyCardExpirationToEdit.Value = .EndValidityDate.Value
                    GDataGDGlobal_definst.GD.LoyaltyContractCodeToEdit.Value = .ContractCode.Value
                    GDataGDGlobal_definst.GD.LoyaltyContractLabelToEdit.Value = ""
                    ' oModel is set only here, so the ticket step below depends on the badge
                    ' having a contract whose management model is found.
                    If .ContractCode.Value <> "" Then
                        If GGlobal.GCI.FindManagementModel(.CompanyCode.Value, .CardType, .ContractCode.Value, oModel) Then
                            GDataGDGlobal_definst.GD.LoyaltyContractLabelToEdit.Value = DirectCast(oModel, GBCard.GCardManagementModel).GetLabel
                        End If
                    End If
                End With
            End If
            ' Client personalisation data is attached to the request only when the card system is
            ' configured to write the client id.
            If CardSystem.WriteClientId.Value Then
                Request.PersoClient = New GDevice.GPersoClient
                With Request.PersoClient
                    .CardType = BadgeHisto.CardType
                    .ClientCode = BadgeHisto.Client_Code.Value
                    .ContractCode = BadgeHisto.ContractCode.Value
                    .EndValidityDate = BadgeHisto.EndValidityDate.Value
                End With
            End If
            _ticket = False
            If Not oModel Is Nothing Then
                ' A ticket is attached only when the model supplies a non-empty ticket code.
                If oModel.GetInfoCreateCard(TicketCode) Then
                    If TicketCode <> "" Then
                        _ticket = True
                        tRTC = New GDevice.GRTicketCode
                        tRTC.TicketCode = TicketCode
                        tRTC.StartValidity = Request.StartValidityDate.Value
                        tRTC.EndValidity = BadgeHisto.EndValidityDate.Value
                        tRTC.Price = 0
                        ' The ticket is valid from the request's start time to the badge's end
                        ' validity, at price 0.
                        CType(Request.RTicketsCodes, GBasic.GGenericCollection(Of GDevice.GRTicketCode)).Add(tRTC)
                    End If
                End If
            End If
            cptTickets = 1
            Numero = 1
            ' The control number advances only when creating a card with a ticket; otherwise it
            ' stays 1. When GGUISale is not initialised, the local counter is used: a counter of 7
            ' gives Numero 7 and leaves the counter at 8.
            If bCreate And _ticket Then
                If GGGUISaleGUISaleGlobal_definst.GGUISale.InitOk Then
                    If Not GGGUISaleGUISaleGlobal_definst.GGUISale.GetNextNumTicket( _
                                                    CSClient.CompanyCode, _
                                                    CSClient.CashDeskCode, _
                                                    Numero _
                                                    ) Then
                        ' If the sale counter cannot supply a number, 1 is used.
                        Numero = 1
                    End If
                Else
                    Numero = GGCLientGGCGlobal_definst.GGC.NumTicketControl
                    GGCLientGGCGlobal_definst.GGC.NumTicketControl = GGCLientGGCGlobal_definst.GGC.NumTicketControl + 1
                End If
            End If
            GDataGDGlobal_definst.GD.NumControlTicketToEdit = Numero
            ' With cptTickets 1 and Numero 7 the request code is "Badge-1-7".
            Request.Code.Value = "Badge-" & cptTickets & "-" & Numero
            Request.Status = CType(4, GDevice.GDeclaration.ERequestStatus)
            Request.DeleteInProcess(False)
            Request.Status = CType(0, GDevice.GDeclaration.ERequestStatus)

            ' Prepared only after all edit fields, client values and the request are filled, since
            ' the format receives the finished request.
            PF.PrepareToEdit(Request)
            SupportLabel = New GBasic.GBString(ps.Support.Label.Value)
            bPrintOk = Request.WaitingStatus(SupportLabel.Value, ps.Printer.PrinterName, ps.Printer.LocalPrinterCode)
            ' A print counts as successful only when WaitingStatus succeeded and the request ends
            ' with status 4 or 22; any other status forces bPrintOk to False.
            If (bPrintOk = True) And _
                (Request.Status = CType(4, GDevice.GDeclaration.ERequestStatus) Or _
                 Request.Status = CType(22, GDevice.GDeclaration.ERequestStatus) _
                 ) _
            Then
                ' The loop keeps the text after the last underscore, e.g. serial "A_B_123" gives
                ' "123"; a serial without underscores is returned whole.
                CardNumber = Request.SerialNumber.Value
                '--- extra le numéro de carte
                Do
                    iP = InStr(CardNumber, "_")
                    If iP > 0 Then
                        CardNumber = Mid(CardNumber, iP + 1)
                    End If
                Loop Until iP = 0
            Else
                bPrintOk = False
            End If
            CreateCard = True
        End If
    End Function
End Class
