' Plugs one card type into a shared card framework. A module of shared globals holds the message
' catalog, configuration, help settings and database. CmqCardComponent fills those globals in a
' fixed start-up order, then forwards transaction, query and model calls to them. GManagementModel
' is a plain record whose saving, deleting, sale checks and screens are handed to the shared
' MManagementModel and to forms. Init has to succeed first, because Database stays Nothing until
' ConnectDB runs inside Init, and every database forwarder dereferences it.
Imports GBasic
Imports GData
Imports GBCard
Imports GSale
Imports GGCardSystem

''' <summary>
''' Shared state for the whole card component. It is Friend, so outside code reaches the component
''' only through GardaVanGlobal.GetCardComponent.
''' </summary>
Friend Module GGlobal
  Public Enum ECardTypeMessages
    ECTMCardTypeName = 0
    ECTMInvalidCardType = 1
  End Enum
  ''' <summary>
  ''' Domain numbers passed to MMessage.FindMessage and GB.Error.Init. In this file only
  ''' EGCMQCardType is used, for the card type name and the invalid-type error.
  ''' </summary>
  Public Enum EGCMQDomain
    EGCMQMManagementModel = 0
    FrmCard = 1
    EGCMQmdiManagementModel = 3
    EGCMQReportManagementModel = 4
    EGCMQCardType = 5
  End Enum
  ''' <summary>
  ''' Set at the end of CmqCardComponent.Init to that method's final result.
  ''' </summary>
  Public InitOK As Boolean
  ''' <summary>
  ''' Declared without New, so it is Nothing until ConnectDB assigns it. DisconnectDB and the
  ''' transaction and query forwarders all rely on it being set.
  ''' </summary>
  Public Database As GMDB
  ''' <summary>
  ''' Read by GManagementModel.ShowCard after its dialog closes to decide that method's result.
  ''' </summary>
  Public OperationCard As Boolean
  Public CardComponent As New CmqCardComponent
  Public MManagementModel As New GMManagementModel
  Public Config As New GConfig
  Public MMessage As New GMMessage
  Public MHelp As New GMHelp
End Module
Public Module GardaVanGlobal
  ''' <summary>
  ''' Hands the single shared CmqCardComponent to outside callers as its base type, since GGlobal
  ''' itself is Friend.
  ''' </summary>
  Public Function GetCardComponent() As GCardComponent
    GetCardComponent = GGlobal.CardComponent
  End Function
End Module
''' <summary>
''' Its constructor is Friend, so the instance held in GGlobal.CardComponent is the one outside code
''' receives.
''' </summary>
Public Class CmqCardComponent
  Inherits GCardComponent
  Friend Sub New()
  End Sub
  ''' <summary>
  ''' Each step runs only if every earlier step succeeded, so the first failure stops the chain and
  ''' is reported once. The order is required: the INI path needs GB.GPath, the DSN must be read
  ''' before ConnectDB, and the message catalog must load before any message lookup.
  ''' </summary>
  Public Overrides Function Init() As Boolean
    Dim lst As String
    Dim ds As New GDsn

    lst = ""
    Init = True

    Init = GBasicGBGlobal_definst.GB.Init(True)
    GCardComponent.Error = GBasicGBGlobal_definst.GB.Error

    If Init Then Init = GGPLApplication_definst.Init()
    If Init Then Init = GUIGUIGlobal_definst.GU.Init()
    If Init Then Init = GDataGDGlobal_definst.GD.Init()
    If Init Then Init = GGCLientGGCGlobal_definst.GGC.Init(False, "GAction")

    ' VB's And does not short-circuit, so IsConnected is read even when an earlier step already
    ' failed. A client that reports itself as not connected fails Init even though its own Init
    ' succeeded.
    Init = Init And GGCLientGGCGlobal_definst.GGC.IsConnected


    If Init Then Config.Init(GBasicGBGlobal_definst.GB.GPath & "\INI\GARDAVAN.ini")

    If Init Then
      ' lst receives the message catalog file name from the INI Database section. The name is then
      ' joined to G7Path, not GPath.
      Init = Config.ReadString("Database", "Message", "", lst, False)
      If Not Init Then
        GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GardaVan.ini", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
      End If

      If Init Then
        Init = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & lst)
        If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMInitComponent) & " GardaVan", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
      End If
    End If

    If Init Then
      ' The same lst variable is reused here, now to receive the DSN.
      Init = Config.ReadString("Database", "GARDAVAN", "", lst, False)
      If Not Init Then
        GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GardaVan.ini", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
      End If
      ' ConnectDB reads DSN, so DSN has to be assigned before the call below.
      DSN = lst

      If Init Then
        Init = ConnectDB()
        If Not Init Then GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GardaVan.mdb", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
      End If

    End If

    Dim Helpfile As String = String.Empty
    If Init Then
      ' The help file name is joined to GHelpPath. A failed read here also makes InitOK False.
      Init = Config.ReadString("Help", "HelpFile", "", Helpfile, False)
      MHelp.FileName = GBasicGBGlobal_definst.GB.GHelpPath & "\" & Helpfile
    End If

    InitOK = Init

  End Function
  ''' <summary>
  ''' This and the next three forwarders go straight to GGlobal.Database, so they need a successful
  ''' ConnectDB first.
  ''' </summary>
  Public Overrides Function BeginTransaction() As Boolean
    BeginTransaction = GGlobal.Database.BeginTransaction()
  End Function
  Public Overrides Function EndTransaction(ByVal result As Boolean) As Boolean
    EndTransaction = GGlobal.Database.EndTransaction(result)
  End Function
  Public Overrides Function ExecuteQueryWithResult(ByVal Query As String, ByRef result As GMDBResultSet, ByRef nbr As Integer) As Boolean
    ExecuteQueryWithResult = GGlobal.Database.ExecuteQueryWithResult(Query, result, nbr)
  End Function
  Public Overrides Function ExecuteQuery(ByVal Query As String) As Boolean
    ExecuteQuery = GGlobal.Database.ExecuteQuery(Query)
  End Function
  ''' <summary>
  ''' Builds a fresh GMDB on every call and replaces the shared one. BaseType is copied from it only
  ''' after its Init has run.
  ''' </summary>
  Public Overrides Function ConnectDB() As Boolean

    GGlobal.Database = New GMDB
    ConnectDB = GGlobal.Database.Init(DSN)
    BaseType = GGlobal.Database.BaseType

  End Function
  Public Overrides Sub DisconnectDB()
    GGlobal.Database.Dispose()
  End Sub
  ''' <summary>
  ''' The permission is decided entirely by the cashier, keyed by a fixed right name.
  ''' </summary>
  Public Overrides Function IsAllowed(ByVal Cashier As GCashier) As Boolean
    IsAllowed = Cashier.Allow("SEPContreMarque")
  End Function
  Public Overrides Function CreateCard() As GCardCard
    CreateCard = New GType
  End Function
  Public Overrides Function CreateManagementModel() As GCardManagementModel
    CreateManagementModel = New GManagementModel
  End Function
  Public Overrides Function GetCardType() As GData.GDeclaration.ECardType
    GetCardType = GData.GDeclaration.ECardType.EGDCCmq
  End Function
  Public Overrides Function GetCardTypeName() As String
    ' Looks up the display name in the message catalog, so it needs MMessage to be loaded by Init
    ' first.
    GetCardTypeName = GGlobal.MMessage.FindMessage(EGCMQDomain.EGCMQCardType, GGlobal.ECardTypeMessages.ECTMCardTypeName)
  End Function
  Public Overrides Function IsCardTypeValid(ByVal CardType As GData.GDeclaration.ECardType) As Boolean

    ' Only the one card type returned by GetCardType is accepted. Any other value also records an
    ' error whose detail text carries the rejected value, for example "CardType=3".
    IsCardTypeValid = (CardType = GetCardType)
    If Not IsCardTypeValid Then
      GBasicGBGlobal_definst.GB.Error.Init(GGlobal.MMessage, GGlobal.EGCMQDomain.EGCMQCardType, GGlobal.ECardTypeMessages.ECTMInvalidCardType, GBasic.GDeclaration.EErrorLevel.EError, "", "", "CardType=" & CardType, "", 0, "")

    End If

  End Function
  Public Overrides Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal Code As String, ByRef ManagementModel As GCardManagementModel) As Boolean
    Dim Model As GManagementModel = Nothing
    ' The lookup fills a local typed as GManagementModel. The caller's ByRef argument is
    ' overwritten only on success, so on failure it keeps whatever value it had.
    FindManagementModel = GGlobal.MManagementModel.FindManagementModel(CompanyCode, CardType, Code, Model)
    If FindManagementModel Then ManagementModel = Model
  End Function
  Public Overrides Function GetAllManagementModel(ByVal companycode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModels As Collection) As Boolean
    ' CByte throws an OverflowException if the enum value lies outside 0 to 255.
    GetAllManagementModel = GGlobal.MManagementModel.GetAllManagementModel(companycode, CByte(CardType), ManagementModels)
  End Function
  Public Overrides Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
    GGlobal.MManagementModel.PrintAllManagementModels(paramCompany, ParamType)
  End Sub
  ''' <summary>
  ''' Always returns True with every flag False. The only message shown is the card type name.
  ''' </summary>
  Public Overrides Function ScreenTop(ByRef pass As Boolean, ByRef family As Boolean, ByRef Message As String, ByRef topnew As Boolean, ByRef tcurrency As Boolean) As Boolean
    pass = False
    family = False
    tcurrency = False
    Message = GetCardTypeName()
    topnew = False
    ScreenTop = True
  End Function
  ''' <summary>
  ''' Always refuses creation and leaves NumberList untouched.
  ''' </summary>
  Public Overrides Function ShowCreate(ByVal CardSystem As GCardSystem, ByRef NumberList As GCollectionString) As Boolean
    ShowCreate = False
  End Function

End Class
''' <summary>
''' A record of one management model. Persistence goes through GGlobal.MManagementModel, which
''' receives this instance.
''' </summary>
Public Class GManagementModel
  Inherits GMoneticManagementModel

  ''' <summary>
  ''' The fields created with New are not Nothing until a setter replaces them. The setters store
  ''' the passed reference itself, so Nothing can be assigned.
  ''' </summary>
  Private mvarCompanyCode As New GBasic.GBString
  Private mvarCardType As Byte
  Private mvarCode As New GBasic.GBString
  Private mvarLabel As New GBasic.GBString
  Private mvarSwallingCard As New GBasic.GBBoolean
  Private mvarValidity As Short
  Private mvarValid As New GBasic.GBBoolean
  Private mvarMinPerOperation As Short
  Private mvarMaxQuantity As Short
  Private mvarMaxPerDay As Short
  Private mvarTicket_CompanyCode As New GBasic.GBString
  Private mvarTicket_Code As New GBasic.GBString
  Private mvarTicket_MinUnit As Short
  Private mvarContractCustomer_CompanyCode As New GBasic.GBString
  Private mvarContractCustomer_Code As New GBasic.GBString
  Private mvarPriceGroup_CompanyCode As New GBasic.GBString
  Private mvarPriceGroup_Code As New GBasic.GBString
  Private mvarInsertDate As New GBasic.GBDate
  Private mvarUpdateDate As New GBasic.GBDate

  ''' <summary>
  ''' GCommit is passed ByRef, so the shared manager may change the caller's flag.
  ''' </summary>
  Public Overloads Function Update(ByRef GCommit As Boolean) As Boolean

    Return GGlobal.MManagementModel.Update(Me, GCommit)

  End Function

  Public Overloads Function AddNew(ByRef GCommit As Boolean) As Boolean

    Return GGlobal.MManagementModel.AddNew(Me, GCommit)

  End Function
  Public Property MaxPerDay() As Short
    Set(ByVal Val As Short)
      mvarMaxPerDay = Val
    End Set
    Get
      Return mvarMaxPerDay
    End Get
  End Property

  Public Property MaxQuantity() As Short
    Set(ByVal Val As Short)
      mvarMaxQuantity = Val
    End Set
    Get
      Return mvarMaxQuantity
    End Get
  End Property

  Public Property MinPerOperation() As Short
    Set(ByVal Val As Short)
      mvarMinPerOperation = Val
    End Set
    Get
      Return mvarMinPerOperation
    End Get
  End Property

  Public Property Validity() As Short
    Set(ByVal Val As Short)
      mvarValidity = Val
    End Set
    Get
      Return mvarValidity
    End Get
  End Property

  Public Property Label() As GBasic.GBString
    Set(ByVal Val As GBasic.GBString)
      mvarLabel = Val
    End Set
    Get
      Return mvarLabel
    End Get
  End Property

  Public Property Code() As GBasic.GBString
    Set(ByVal Val As GBasic.GBString)
      mvarCode = Val
    End Set
    Get
      Return mvarCode
    End Get
  End Property

  Public Property CardType() As Byte
    Set(ByVal Val As Byte)
      mvarCardType = Val
    End Set
    Get
      Return mvarCardType
    End Get
  End Property

  Public Property Valid() As GBasic.GBBoolean
    Set(ByVal Val As GBasic.GBBoolean)
      mvarValid = Val
    End Set
    Get
      Return mvarValid
    End Get
  End Property

  Public Property SwallingCard() As GBasic.GBBoolean
    Set(ByVal Val As GBasic.GBBoolean)
      mvarSwallingCard = Val
    End Set
    Get
      Return mvarSwallingCard
    End Get
  End Property

  Public Property companycode() As GBasic.GBString
    Set(ByVal Val As GBasic.GBString)
      mvarCompanyCode = Val
    End Set
    Get
      Return mvarCompanyCode
    End Get
  End Property

  Public Property Ticket_CompanyCode() As GBasic.GBString
    Set(ByVal Val As GBasic.GBString)
      mvarTicket_CompanyCode = Val
    End Set
    Get
      Return mvarTicket_CompanyCode
    End Get
  End Property

  Public Property Ticket_Code() As GBasic.GBString
    Set(ByVal Val As GBasic.GBString)
      mvarTicket_Code = Val
    End Set
    Get
      Return mvarTicket_Code
    End Get
  End Property

  Public Property Ticket_MinUnit() As Short
    Set(ByVal Val As Short)
      mvarTicket_MinUnit = Val
    End Set
    Get
      Return mvarTicket_MinUnit
    End Get
  End Property

  Public Property ContractCustomer_CompanyCode() As GBasic.GBString
    Set(ByVal Val As GBasic.GBString)
      mvarContractCustomer_CompanyCode = Val
    End Set
    Get
      Return mvarContractCustomer_CompanyCode
    End Get
  End Property

  Public Property ContractCustomer_Code() As GBasic.GBString
    Set(ByVal Val As GBasic.GBString)
      mvarContractCustomer_Code = Val
    End Set
    Get
      Return mvarContractCustomer_Code
    End Get
  End Property

  Public Property PriceGroup_CompanyCode() As GBasic.GBString
    Set(ByVal Val As GBasic.GBString)
      mvarPriceGroup_CompanyCode = Val
    End Set
    Get
      Return mvarPriceGroup_CompanyCode
    End Get
  End Property

  Public Property PriceGroup_Code() As GBasic.GBString
    Set(ByVal Val As GBasic.GBString)
      mvarPriceGroup_Code = Val
    End Set
    Get
      Return mvarPriceGroup_Code
    End Get
  End Property

  Public Property InsertDate() As GBasic.GBDate
    Set(ByVal Val As GBasic.GBDate)
      mvarInsertDate = Val
    End Set
    Get
      Return mvarInsertDate
    End Get
  End Property

  Public Property UpdateDate() As GBasic.GBDate
    Set(ByVal Val As GBasic.GBDate)
      mvarUpdateDate = Val
    End Set
    Get
      Return mvarUpdateDate
    End Get
  End Property

  ''' <summary>
  ''' Resets the defaults. Valid starts True, and both dates start at the current time. The Ticket,
  ''' ContractCustomer and PriceGroup fields are not set here and keep their freshly constructed
  ''' objects.
  ''' </summary>
  Private Sub Class_Initialize_Renamed()
    mvarCompanyCode.Value = ""
    mvarCardType = 0
    mvarCode.Value = ""
    mvarLabel.Value = ""
    mvarSwallingCard.Value = False
    mvarValidity = 0
    mvarValid.Value = True
    mvarMinPerOperation = 0
    mvarMaxQuantity = 0
    mvarMaxPerDay = 0
    mvarInsertDate.Value = Now
    mvarUpdateDate.Value = Now
  End Sub
  Public Sub New()
    MyBase.New()
    Class_Initialize_Renamed()
  End Sub
  Public Overrides ReadOnly Property GetCode() As String
    Get
      Return (mvarCode.Value)
    End Get
  End Property
  Public Overrides ReadOnly Property GetLabel() As String
    Get
      Return (mvarLabel.Value)
    End Get
  End Property
  ''' <summary>
  ''' This model type always reports an initial amount of 0.
  ''' </summary>
  Public Overrides ReadOnly Property GetInitialAmount() As Integer
    Get
      Return 0
    End Get
  End Property
  Public Overrides Function Delete(ByVal GCommit As Boolean) As Boolean
    Delete = GGlobal.MManagementModel.Delete(Me, GCommit)
  End Function
  Public Overrides Function GetSaleParameter(ByVal Card As GBCard.GCardCard, ByVal SaleParam As GBCard.GSaleParameterCard) As Boolean
    Return GGlobal.MManagementModel.GetSaleParameter(Me, Card, SaleParam)
  End Function
  ''' <summary>
  ''' The enable check for a given date is done wholly by the shared manager.
  ''' </summary>
  Public Overrides Function IsEnabled(ByVal Card As GCardCard, ByVal DateVal As Date) As Boolean
    Return GGlobal.MManagementModel.IsEnabled(Me, Card, DateVal)
  End Function
  ''' <summary>
  ''' Opens a modal card form bound to this model. The result is GGlobal.OperationCard And Not
  ''' bShowError, read after the form closes. For example, OperationCard True and bShowError False
  ''' gives True, while bShowError True always gives False. pAmount is always reset to 0, and
  ''' pTicketCode is never written.
  ''' </summary>
  Public Overrides Function ShowCard(ByVal Card As GMoneticCard, ByVal frm As Form, ByVal bShowError As Boolean, ByRef pTicketCode As String, ByRef pAmount As Double, ByVal bLoad As Boolean, ByVal pClientCode As String) As Boolean
    Dim client As New GGCLient.GClient
    Dim frmCard As New frmCard

    With frmCard

      .ManagementModel = Me
      .Card = Card
      .frmMain = frm
      .bShowError = bShowError
      .CancelOnly = False
      ' The client lookup runs only when a client code is given. If the lookup fails, the form's
      ' Client is simply left unset.
      If pClientCode <> "" Then

        If GGCLientGGCGlobal_definst.GGC.FindClient(New GBasic.GBString(Card.OwnerCompanyCode), New GBasic.GBString(pClientCode), client) Then
          .Client = client
        End If
      End If
      .ShowDialog()
      .Dispose()
    End With
    ShowCard = GGlobal.OperationCard And Not bShowError
    pAmount = 0
  End Function
  ''' <summary>
  ''' Create receives the mode itself, and CreateFrom is True only for ShowCreateFrom. For ShowNew,
  ''' the cashier's company code is copied onto this model before the form opens, so the form starts
  ''' with it filled in.
  ''' </summary>
  Public Overrides Sub ShowModel(ByVal Cashier As GCashier, ByVal mode As GBCard.GCardManagementModel.EShowModel)
    Dim frm As New mdiManagementModel
    With frm
      .Create = mode
      .CreateFrom = (mode = EShowModel.ShowCreateFrom)
      If mode = EShowModel.ShowNew Then
        companycode = Cashier.CompanyCode

      End If
      .Cashier = Cashier
      .ManagementModel = Me
      .ShowDialog()
      .Dispose()
    End With
  End Sub
  ''' <summary>
  ''' This model type never supplies credit parameters.
  ''' </summary>
  Public Overrides Function GetCreditParameterFromTransaction(ByVal Card As GCardCard, ByVal CreditParam As GCreditParameter) As Boolean
    Return False
  End Function
  ''' <summary>
  ''' Nor does it supply debit parameters before payment, since this always returns False.
  ''' </summary>
  Public Overrides Function GetDebitParameterBeforePayment(ByVal Card As GBCard.GCardCard, ByVal DebitParam As GBCard.GDebitParameter) As Boolean
    Return False
  End Function
End Class
