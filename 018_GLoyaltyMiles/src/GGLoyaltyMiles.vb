' Plugs the miles card type into the card framework. Init chains the startup steps, and each step
' runs only if the one before it succeeded. The database methods pass through to the GMDB that
' ConnectDB creates. The model lookups convert strings to GBString and delegate to
' MManagementModel. The remaining overrides fix the miles card's answers: its card type, its
' screen flags, its right name and no printing.
Imports GBCard

''' <summary>
''' The miles card component: starts the libraries it uses, reads INI\GLoyaltyMiles.ini ([Database]
''' Message and GLoyaltyMiles, the DSN of the models' database) and hands out the models and cards
''' of the miles card type. Right: SEPLoyaltyMilesCard.
''' </summary>
Public Class GGLoyaltyMiles
    Inherits GCardComponent

    ''' <summary>
    ''' Indexes of the messages inside the EgCardType domain of the miles message file.
    ''' </summary>
    Private Enum ECardTypeMessages
        ECTMCardTypeName = 0
        ECTMInvalidCardType = 1
    End Enum

    Friend Sub New()
    End Sub

    Public Overrides Function Init() As Boolean
        Dim Value As String = ""
        If InitOK Then Return True
        ' Init also serves as the running result, so a failed step skips every later one.
        Init = GB.Init(True)
        ' Error is set from GB right after GB.Init, before any later step has run.
        [Error] = GB.Error
        If Init Then Init = GU.Init()
        If Init Then Init = GD.Init()
        If Init Then Config.Init(GB.GPath & "\INI\GLoyaltyMiles.ini")
        If Init Then
            ' With an empty default, a missing Message key fails here and is reported as an INI
            ' file problem.
            Init = Config.ReadString("Database", "Message", "", Value, False)
            If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GLoyaltyMiles.ini", Me.GetType.Name, "Init", "")
        End If
        If Init Then
            Init = MMessage.Init(GB.G7Path & "\" & Value)
            If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GLoyaltyMiles", Me.GetType.Name, "Init", "")
        End If
        If Init Then
            ' The GLoyaltyMiles key names the DSN of the models' database.
            Init = Config.ReadString("Database", "GLoyaltyMiles", "", Value, False)
            If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GLoyaltyMiles.ini", Me.GetType.Name, "Init", "")
        End If
        If Init Then
            DSN = Value
            Init = ConnectDB()
            If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " " & DSN, Me.GetType.Name, "Init", "")
        End If
        ' InitOK is stored only at the end, so a failed Init is attempted again in full on the
        ' next call.
        InitOK = Init
    End Function

    Public Overrides Function BeginTransaction() As Boolean
        Return MDB.BeginTransaction()
    End Function
    Public Overrides Function EndTransaction(ByVal result As Boolean) As Boolean
        Return MDB.EndTransaction(result)
    End Function
    Public Overrides Function ExecuteQueryWithResult(ByVal Query As String, ByRef result As GBasic.GMDBResultSet, ByRef nbr As Integer) As Boolean
        Return MDB.ExecuteQueryWithResult(Query, result, nbr)
    End Function
    Public Overrides Function ExecuteQuery(ByVal Query As String) As Boolean
        Return MDB.ExecuteQuery(Query)
    End Function
    Public Overrides Function ConnectDB() As Boolean
        ' Each call creates a new GMDB. BaseType is copied from it even when MDB.Init fails.
        MDB = New GBasic.GMDB
        ConnectDB = MDB.Init(DSN)
        BaseType = MDB.BaseType
    End Function
    ''' <summary>
    ''' Expects ConnectDB to have run, since MDB stays Nothing until then.
    ''' </summary>
    Public Overrides Sub DisconnectDB()
        MDB.Dispose()
    End Sub

    Public Overrides Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal Code As String, ByRef ManagementModel As GCardManagementModel) As Boolean
        Dim Model As GManagementModel = Nothing
        FindManagementModel = MManagementModel.FindManagementModel(New GBasic.GBString(CompanyCode), CardType, New GBasic.GBString(Code), Model)
        ' The caller's reference changes only when a model was found.
        If FindManagementModel Then ManagementModel = Model
    End Function
    Public Overrides Function GetAllManagementModel(ByVal companycode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModels As Collection) As Boolean
        ' Creates the collection when the caller passes Nothing, so the results have somewhere to
        ' go.
        If ManagementModels Is Nothing Then ManagementModels = New Collection
        Return MManagementModel.GetAllManagementModel(New GBasic.GBString(companycode), CardType, ManagementModels)
    End Function

    Public Overrides Function IsAllowed(ByVal Cashier As GData.GCashier) As Boolean
        ' Cashiers need the SEPLoyaltyMilesCard right to use this card type.
        Return Cashier.Allow("SEPLoyaltyMilesCard")
    End Function
    Public Overrides Function CreateManagementModel() As GCardManagementModel
        Return New GManagementModel
    End Function
    Public Overrides Function CreateCard() As GCardCard
        Return New GType
    End Function
    ''' <summary>
    ''' Every screen option is switched off, and the header text is the card type's name.
    ''' </summary>
    Public Overrides Function ScreenTop(ByRef pass As Boolean, ByRef family As Boolean, ByRef Message As String, ByRef topnew As Boolean, ByRef tcurrency As Boolean) As Boolean
        pass = False
        family = False
        tcurrency = False
        topnew = False
        Message = GetCardTypeName()
        Return True
    End Function
    Public Overrides Sub PrintAllManagementModels(ByVal Param1 As String, ByVal Param2 As String)
        MManagementModel.PrintAllManagementModels(Param1, Param2)
    End Sub
    Public Overrides Function GetCardTypeName() As String
        Return MMessage.FindMessage(eMileDefinitionModels.EgCardType, ECardTypeMessages.ECTMCardTypeName)
    End Function
    Public Overrides Function GetCardType() As GData.GDeclaration.ECardType
        Return GData.GDeclaration.ECardType.EGDCLoyaltyMilesCard
    End Function
    ''' <summary>
    ''' Any other card type fails and puts ECTMInvalidCardType on GB.Error. Its info is "CardType="
    ''' followed by the type's number.
    ''' </summary>
    Public Overrides Function IsCardTypeValid(ByVal CardType As GData.GDeclaration.ECardType) As Boolean
        IsCardTypeValid = (CardType = GetCardType())
        If Not IsCardTypeValid Then GB.Error.Init(MMessage, eMileDefinitionModels.EgCardType, ECardTypeMessages.ECTMInvalidCardType, GBasic.GDeclaration.EErrorLevel.EError, "", "", "CardType=" & CardType, "", 0, "")
    End Function
    ''' <summary>Miles cards are not printed from here.</summary>
    Public Overrides Function ShowCreate(ByVal CardSystem As GGCardSystem.GCardSystem, ByRef NumberList As GBasic.GCollectionString) As Boolean
        Return False
    End Function
End Class
