' Brings up a fixed chain of shared library globals, reads a message file path and a database name
' from INI\GCard.ini, and opens the shared database in GGlobal.MDB. Allow then builds a keyed
' collection of card components enabled for one company; component lookup, card type listing,
' management model search and the connect and disconnect loops all read that collection, so Allow
' must run before them. Many other methods pass straight through to GGlobal.MDB,
' GGlobal.MCardGroup or a management model. The cashier stored by InitAfterConnect supplies the
' company code for GetAllCardComponents.
Imports GBCard
Imports GBasic
Imports GDevice
Imports GGCardSystem
Imports GPicture
Imports GData
Imports GGCLient
Imports GARDAVAN
Imports GClub
Imports GAction
Imports GHobbies
Imports GTempo
Imports SelsaRen
Imports GLoyaltyMiles
Imports GFreeTime

Public Class GGCard
    Public MHelp As GMHelp
    Public [Error] As GError
    ''' <summary>
    ''' Database name read from the Database/GCard key during Init; ConnectDB opens whatever this
    ''' holds when it is called.
    ''' </summary>
    Public DSN As String
    Public IsControlAllowed As Boolean
    Public IsSD370Allowed As Boolean
    Public FirstConnect As Boolean
    Public MPrivateCard As New GMPrivateCard
    Public MLoyaltyCard As New GMLoyaltyCard

    ''' <summary>
    ''' Card components keyed by the trimmed numeric card type; stays Nothing until the first Allow
    ''' call.
    ''' </summary>
    Private CardComponents As GCollectionCardComponent

    Private DriverType As String
    Private PathFile As String

    ''' <summary>
    ''' Guards Init so that the library chain and database connection run only until one full pass
    ''' succeeds.
    ''' </summary>
    Private InitOK As Boolean
    Private InitAfterConnectOK As Boolean

    ''' <summary>
    ''' Falls back to ODBC when no shared database object exists.
    ''' </summary>
    Public ReadOnly Property BaseType() As GBasic.GDeclaration.EDBDriverType
        Get
            If GGlobal.MDB IsNot Nothing Then
                BaseType = GGlobal.MDB.BaseType
            Else
                BaseType = GBasic.GDeclaration.EDBDriverType.EODBC
            End If
        End Get
    End Property

    Public Function Init() As Boolean
        Dim DsnInfo As New GDsn
        Dim Result As Boolean

        Result = True

        ' After a successful pass, later calls skip everything and return True.
        If Not InitOK Then
            ' Each step runs only if every earlier one succeeded, so the first failure stops the
            ' chain and leaves Result False.
            Result = UpgradeSupport.GBasicGBGlobal_definst.GB.Init(True)
            ' Error is taken from the basic library right after its init, whatever that init
            ' returned.
            [Error] = UpgradeSupport.GBasicGBGlobal_definst.GB.Error

            If Result Then
                Result = UpgradeSupport.GDataGDGlobal_definst.GD.Init()
            End If
            If Result Then
                Result = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.Init()
            End If
            If Result Then
                Result = UpgradeSupport.GPictureGPGlobal_definst.GP.Init()
            End If
            If Result Then
                Result = UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.Init()
            End If
            If Result Then
                Result = UpgradeSupport.GGCLientGGCGlobal_definst.GGC.Init(False, "GCard")
            End If
            If Result Then
                Result = UpgradeSupport.GSDControlGSDGlobal_definst.GGSDC.Init()
            End If

            ' The return value of Config.Init is not checked; a bad path shows up as a failed
            ' ReadString below.
            If Result Then
                GGlobal.Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath & "\INI\GCard.ini")
            End If
            If Result Then
                ' PathFile first holds the message file name, which is resolved against G7Path
                ' rather than GPath.
                Result = GGlobal.Config.ReadString("Database", "Message", "", PathFile, False)
                If Not Result Then
                    UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GCard.ini", Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, "")
                End If
                If Result Then
                    Result = GGlobal.MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & PathFile)
                    If Not Result Then
                        UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GCard", Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, "")
                    End If
                End If
            End If
            If Result Then
                ' PathFile is reused here and now holds the database name for ConnectDB.
                Result = GGlobal.Config.ReadString("Database", "GCard", "", PathFile, False)
                If Not Result Then
                    UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GCard.ini", Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, "")
                End If
                ' ConnectDB reads DSN rather than PathFile, so DSN must be set before that call.
                DSN = PathFile
                If Result Then
                    Result = ConnectDB()
                    If Not Result Then
                        UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GCard.mdb", Me.GetType().Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, "")
                    End If
                End If
            End If

            ' Set only when every step succeeded, so a later call after a failure runs the steps
            ' again.
            InitOK = Result
        End If

        Init = Result
    End Function
    ''' <summary>
    ''' GetAllCardComponents builds its query from GGlobal.Cashier's company code, so this must run
    ''' before it.
    ''' </summary>
    Public Sub InitAfterConnect(ByVal Cashier As GCashier)

        If Not InitAfterConnectOK Then
            GGlobal.Cashier = Cashier
        End If


    End Sub
    ''' <summary>
    ''' The collection is built only on the first call; later calls do nothing, even for another
    ''' company, and a company that is not found leaves an empty collection that is not rebuilt.
    ''' </summary>
    Public Sub Allow(ByVal CompanyCode As GBString)
        Dim Company As New GCompany
        Dim CardComponent As GCardComponent

        If CardComponents Is Nothing Then
            CardComponents = New GCollectionCardComponent
            If UpgradeSupport.GDataGDGlobal_definst.GD.FindCompany(CompanyCode, Company) Then
                If Company.Allow("SEPContreMarque") Then
                    CardComponent = GardaVanGlobal.GetCardComponent
                    ' Trim turns the enum into its numeric text, so a card type of value 3 is
                    ' stored under the key "3".
                    CardComponents.Add(CardComponent, Trim(GData.GDeclaration.ECardType.EGDCCmq), Nothing, Nothing)
                End If
                If Company.Allow("SEPClubCard") Then
                    CardComponent = GCLUBGlobal.GetCardComponent
                    CardComponents.Add(CardComponent, Trim(GData.GDeclaration.ECardType.EGDCLubCard), Nothing, Nothing)
                End If
                If Company.Allow("SEPActionCard") Then
                    CardComponent = GActionGlobal.GetCardComponent
                    CardComponents.Add(CardComponent, Trim(GData.GDeclaration.ECardType.EGDCActionCard), Nothing, Nothing)
                End If
                If Company.Allow("SEPHobbiesCard") Then
                    CardComponent = GHobbiesGlobal.GetCardComponent
                    CardComponents.Add(CardComponent, Trim(GData.GDeclaration.ECardType.EGDCHobbiesCard), Nothing, Nothing)
                End If
                If Company.Allow("SSkiTime") Then
                    CardComponent = GTempoGlobal.GetCardComponent
                    CardComponents.Add(CardComponent, Trim(GData.GDeclaration.ECardType.EGDCSkiTimeCard), Nothing, Nothing)
                End If
                If Company.Allow("SEPSTGMLoyaltyCard") Then
                    CardComponent = GLSTGMGlobal.GetCardComponent
                    CardComponents.Add(CardComponent, Trim(GData.GDeclaration.ECardType.EGDCSTGMLoyaltyCard), Nothing, Nothing)
                End If
                If Company.Allow("SEPLoyaltyMilesCard") Then
                    CardComponent = GLMilesGlobal.GetCardComponent
                    CardComponents.Add(CardComponent, Trim(GData.GDeclaration.ECardType.EGDCLoyaltyMilesCard), Nothing, Nothing)
                End If
                If Company.Allow("SEPFreeTimeCard") Then
                    CardComponent = GFreeTimeGlobal.GetCardComponent
                    CardComponents.Add(CardComponent, Trim(GData.GDeclaration.ECardType.EGDCFreeTimeCard), Nothing, Nothing)
                End If

                ' Components are initialized only after every enabled one has been added; Nothing
                ' entries are skipped.
                For Each CardComponent In CardComponents
                    If CardComponent IsNot Nothing Then CardComponent.Init()
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' Str puts a leading space before a positive number and Trim removes it, so the key matches
    ''' the one Allow used. A missing key, or a collection that Allow never created, raises an error
    ''' that jumps to the handler below.
    ''' </summary>
    Public Function GetCardComponent(ByVal CardType As GData.GDeclaration.ECardType) As GCardComponent
        Dim Name As String

        Name = Trim(Str(CardType))
        On Error GoTo Error_Renamed
        GetCardComponent = CardComponents.Item(Name)
        Exit Function

Error_Renamed:
        ' The failure is recorded on the global instance's Error and the caller receives Nothing.
        GGlobal.GCI.Error.InitWithString("Type de contrat non reconnu", GBasic.GDeclaration.EErrorLevel.EError, GetType(GGCard).Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, "CardType=" & CardType, "", 0, "")
        GetCardComponent = Nothing

    End Function
    ''' <summary>
    ''' Returns False with an empty list when the query fails. Otherwise it keeps, in card type
    ''' order, each type configured for the cashier's company and this card system that Allow also
    ''' enabled. Types that were not enabled are skipped, and each one logs an error through
    ''' GetCardComponent.
    ''' </summary>
    Public Function GetAllCardComponents(ByVal CardSystemCode As GGCardSystem.GDeclaration.ECardSystem, ByRef list As GCollectionCardComponent) As Boolean
        Dim Query As String
        Dim result As GMDBResultSet = Nothing
        Dim nbr As Integer
        Dim CardType As GData.GDeclaration.ECardType
        Dim CardComponent As GCardComponent

        list = New GCollectionCardComponent

        Query = "SELECT CardType"
        Query = Query & " FROM CardSystemCardType"
        Query = Query & " WHERE CompanyCode" & GGlobal.Cashier.CompanyCode.VBtoSQLEgal
        Query = Query & " AND CardSystem_Code=" & CardSystemCode
        Query = Query & " ORDER BY CardType"

        If Not UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.ExecuteQueryWithResult(Query, result, nbr) Then
            Exit Function
        End If

        While Not result.EOF
            CardType = CInt(result.rdoColumns("CardType").Value)
            ' The lookup goes through the global GCI instance, not Me.
            CardComponent = GCI.GetCardComponent(CardType)
            If CardComponent IsNot Nothing Then
                ' This list is keyed with Str, so a positive type keeps its leading space, for
                ' example " 3", unlike the keys in CardComponents.
                list.Add(CardComponent, Str(CardType), Nothing, Nothing)
            End If
            result.MoveNext()
        End While
        result.Close()

        GetAllCardComponents = True

    End Function
    Public Function BeginTransaction() As Boolean

        BeginTransaction = GGlobal.MDB.BeginTransaction

    End Function
    Public Function EndTransaction(ByVal result As Boolean) As Boolean

        EndTransaction = GGlobal.MDB.EndTransaction(result)

    End Function
    Public Function ExecuteQueryWithResult(ByVal Query As String, ByRef result As GMDBResultSet, ByRef nbr As Integer) As Boolean

        ExecuteQueryWithResult = GGlobal.MDB.ExecuteQueryWithResult(Query, result, nbr)

    End Function
    Public Function ExecuteQuery(ByVal Query As String) As Boolean

        ExecuteQuery = GGlobal.MDB.ExecuteQuery(Query)

    End Function
    ''' <summary>
    ''' Replaces the shared GGlobal.MDB, so BaseType and every pass-through query method use the new
    ''' connection from then on.
    ''' </summary>
    Public Function ConnectDB() As Boolean
        Dim Database As String

        Database = DSN

        GGlobal.MDB = New GMDB
        ConnectDB = GGlobal.MDB.Init(Database)

    End Function
    Public Sub DisconnectDB()

        GGlobal.MDB.Dispose()

    End Sub
    ''' <summary>
    ''' Stops at the first component that fails to connect and records a fatal error; components
    ''' connected before it remain connected. An empty collection returns True.
    ''' </summary>
    Public Function ConnectAllCardComponents() As Boolean
        Dim CardComponent As GCardComponent

        For Each CardComponent In CardComponents
            If Not CardComponent.ConnectDB() Then
                GGlobal.GCI.Error.InitWithString("Connection echouée", GBasic.GDeclaration.EErrorLevel.EErrorFatal, GetType(GGCard).Name, System.Reflection.MethodInfo.GetCurrentMethod().Name, "", "", 0, "")
                ConnectAllCardComponents = False
                Exit Function
            End If
        Next CardComponent

        ConnectAllCardComponents = True

    End Function
    Public Sub DisconnectAllCardComponents()
        Dim CardComponent As GCardComponent

        For Each CardComponent In CardComponents
            CardComponent.DisconnectDB()
        Next CardComponent

    End Sub
    Public Function FindCardGroup(ByVal CompanyCode As GBString, ByVal InternalRef As GBDouble, ByVal CardGroup As GCardGroup) As Boolean

        FindCardGroup = GGlobal.MCardGroup.FindCardGroup(CompanyCode, InternalRef, CardGroup)

    End Function
    Public Function FindCardGroupWithCard(ByVal CompanyCode As GBString, ByVal CardSystem As GGCardSystem.GCardSystem, ByVal Card As GCardCard, ByVal CardGroup As GCardGroup) As Boolean

        FindCardGroupWithCard = GGlobal.MCardGroup.FindCardGroupWithCard(CompanyCode, CardSystem, Card, CardGroup)

    End Function
    ''' <summary>
    ''' Returns False without querying when the card type has no enabled component.
    ''' </summary>
    Public Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal MMCode As String, ByRef MM As GCardManagementModel) As Boolean
        Dim CardComponent As GCardComponent

        CardComponent = GetCardComponent(CardType)
        If CardComponent Is Nothing Then
            FindManagementModel = False
        Else
            FindManagementModel = CardComponent.FindManagementModel(CompanyCode, CardType, MMCode, MM)
        End If

    End Function
    ''' <summary>
    ''' Builds an 11-character chain by zero-padding the company code to 3, the card type to 2 and
    ''' the number to 6 digits. For example, "7", 4 and 123 give "007" &amp; "04" &amp; "000123" =
    ''' "00704000123". A value wider than its field makes the Left length negative, which Left
    ''' rejects.
    ''' </summary>
    Public Function CalcSecret(ByVal CompanyCode As String, ByVal CardType As Short, ByVal Number As Integer) As Short
        Dim Chain As String

        Chain = Left("00", 3 - Len(CompanyCode)) & CompanyCode
        Chain = Chain & Left("0", 2 - Len(CStr(CardType))) & CardType
        Chain = Chain & Left("00000", 6 - Len(CStr(Number))) & Number

        CalcSecret = GGlobal.MCardGroup.CalcSecret(Chain)

    End Function
    ''' <summary>
    ''' Reads the value stored under the CardMoreInfo key in the MoreInfo section. MoreInfoCode is
    ''' assigned even when the read fails, and in that case it gets whatever Value holds after the
    ''' call.
    ''' </summary>
    Public Function GetMoreInfoCode(ByVal CardMoreInfo As String, ByRef MoreInfoCode As GBString) As Boolean
        Dim Value As String

        Value = ""
        GetMoreInfoCode = GGlobal.Config.ReadString("MoreInfo", CardMoreInfo, "", Value, False)
        MoreInfoCode.Value = Value

    End Function
    ''' <summary>
    ''' Tests whether the code equals one of the key names, not the values, in the MoreInfo section.
    ''' </summary>
    Public Function IsCardMoreInfoCode(ByVal MoreInfoCode As GBString) As Boolean
        Dim Config As GBasic.GConfig
        Dim Result As Boolean
        Dim i As Short
        Dim Count As Short
        Dim SectionList As String() = Nothing
        Dim KeyList As String() = Nothing

        ' Before a successful Init, the shared Config may not be loaded, so a private reader is
        ' opened on the same INI file.
        If InitOK Then
            Config = GGlobal.Config
        Else
            Config = New GBasic.GConfig
            Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath & "\INI\GCard.ini")
        End If

        Result = Config.ReadSection("MoreInfo", Count, SectionList, KeyList)

        ' The ReadSection result is discarded; only Count and KeyList decide the answer.
        Result = False
        For i = 0 To Count - 1
            If MoreInfoCode.Value = KeyList(i) Then
                Result = True
                Exit For
            End If
        Next i

        IsCardMoreInfoCode = Result

    End Function
    Public Function IsIntervalValid(ByVal CardGroup As GCardGroup) As Boolean

        IsIntervalValid = GGlobal.MCardGroup.IsIntervalValid(CardGroup)

    End Function
    Public Function IsEnumerationValid(ByVal CardGroup As GCardGroup) As Boolean

        IsEnumerationValid = GGlobal.MCardGroup.IsEnumerationValid(CardGroup)

    End Function
    ''' <summary>
    ''' Gives the model a fresh Tickets collection to fill, then splits each ticket string into a
    ''' code and a usage. These are appended in order to TicketCodes and TicketUsages, so the same
    ''' 1-based index refers to the same ticket in both. These two lists are not cleared here, and
    ''' the loop runs whatever the model returned.
    ''' </summary>
    Public Function GetSaleParameter(ByVal ManagementModel As GCardManagementModel, ByVal Card As GCardCard, ByVal SaleParam As GSaleParameterCard) As Boolean
        Dim i As Integer

        SaleParam.Tickets = New GCollectionString
        GetSaleParameter = ManagementModel.GetSaleParameter(Card, SaleParam)
        With SaleParam
            If Not .Tickets Is Nothing Then
                For i = 1 To .Tickets.Count
                    Dim TicketCodeUsage As GTicketCodeUsage = New GTicketCodeUsage("", .Tickets.Item(i))
                    .TicketCodes.Add(TicketCodeUsage.Code, Nothing, Nothing, Nothing)
                    .TicketUsages.Add(TicketCodeUsage.Usage.ToString(), Nothing, Nothing, Nothing)
                Next i
            End If
        End With

    End Function
    Public Function GetCreditParameterFromTransaction(ByVal ManagementModel As GCardManagementModel, ByVal Card As GCardCard, ByVal CreditParameter As GCreditParameter) As Boolean

        GetCreditParameterFromTransaction = ManagementModel.GetCreditParameterFromTransaction(Card, CreditParameter)

    End Function
    Public Function GetDebitParameterBeforePayment(ByVal ManagementModel As GCardManagementModel, ByVal Card As GCardCard, ByVal DebitParameter As GDebitParameter) As Boolean

        GetDebitParameterBeforePayment = ManagementModel.GetDebitParameterBeforePayment(Card, DebitParameter)

    End Function
    ''' <summary>
    ''' Returns an empty string when the card type has no enabled component.
    ''' </summary>
    Public Function GetCardTypeLabel(ByVal CardType As GData.GDeclaration.ECardType) As String
        Dim CardComponent As GCardComponent

        CardComponent = GGlobal.GCI.GetCardComponent(CardType)
        If CardComponent IsNot Nothing Then
            GetCardTypeLabel = CardComponent.GetCardTypeName
        Else
            GetCardTypeLabel = ""
        End If

    End Function
    ''' <summary>
    ''' Falls back to the code itself when it is empty or no management model is found.
    ''' </summary>
    Public Function GetManagementModelLabel(ByVal CompanyCode As GBString, ByVal CardType As GData.GDeclaration.ECardType, ByVal MMCode As String) As String
        Dim MM As GCardManagementModel = Nothing

        GetManagementModelLabel = MMCode
        If MMCode <> "" Then
            If GGlobal.GCI.FindManagementModel(CompanyCode.Value, CardType, MMCode, MM) Then
                GetManagementModelLabel = MM.GetLabel
            End If
        End If

    End Function
    ''' <summary>
    ''' Returns Nothing when there is no client or current badge history, no card system component,
    ''' or no print support. The last two failures leave a message on GCI.Error. Otherwise it looks
    ''' up the ticket through the support's ticket company, code and minimum unit.
    ''' </summary>
    Public Function GetGuaranteeTicket(ByVal Client As GClient) As GTicket
        Dim CardSystem As GCardSystem = Nothing

        If Client Is Nothing OrElse Client.CurrentBadgeHisto Is Nothing Then
            Return Nothing
        End If

        If Not UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.GetCardSystemComponent(Client.CurrentBadgeHisto.CardSystemCode, CardSystem) Then
            ' Only the message text is copied from the card system library's error into the shared
            ' error.
            GGlobal.GCI.Error.message.message = UpgradeSupport.GGCardSystemGCSGlobal_definst.GGCS.Error.message.message
            Return Nothing
        End If

        ' The print support is chosen by the client's company and the card system's view support
        ' code.
        Dim PrintSupport As GPrintSupport = GPrintSupport.FindValidPrintSupport(Client.CompanyCode.Value, CardSystem.ViewSupportCode.Value, 0)
        If PrintSupport Is Nothing Then
            GCI.Error.Init(GGlobal.MMessage, 2, 0, GBasic.GDeclaration.EErrorLevel.EError, "GMLoyaltyCard", "GetGuarenteeTicket", "", "", 0, "")
            Return Nothing
        End If

        Dim Ticket As GTicket = GDataProxy.GetTicket(PrintSupport.Support.Ticket_CompanyCode, PrintSupport.Support.Ticket_Code, PrintSupport.Support.Ticket_MinUnit.Value)
        Return Ticket

    End Function


    Private Enum EError
        EESupportNotFound
    End Enum

End Class
