''' <summary>
''' GetCardComponent exposes the single shared GGFreeTime instance held in GGlobal, which implements
''' the free-time card component for the card framework. Init must run first: it starts the library
''' globals in order, reads GFreeTime.ini for the message file and the database DSN, loads messages
''' and opens the Access database through ConnectDB. After that, the transaction and query overrides
''' pass straight to the shared MDB connection. Labels come from the shared MMessage catalogue, and
''' management-model lookups go to the shared MManagementModel. Every caller of GetCardComponent
''' gets the same object, so connection and configuration state are shared process-wide.
''' </summary>
Public Module GFreeTimeGlobal

  Public Function GetCardComponent() As GBCard.GCardComponent
    GetCardComponent = GFREETIME_I
  End Function

End Module

Public Class GGFreeTime
  Inherits GBCard.GCardComponent

  ''' <summary>
  ''' The enum values are passed as message ids to MMessage.FindMessage and GB.Error.Init, so
  ''' reordering them changes which text is looked up.
  ''' </summary>
  Private Enum ELabel
    ETitle
    EInvalidCardType
  End Enum

  ''' <summary>
  ''' Friend keeps construction inside the assembly, where GGlobal creates the one instance.
  ''' </summary>
  Friend Sub New()
  End Sub

  Public Overrides Function Init() As Boolean
    Dim Sdsn As String = ""
    Dim Sls As String = ""

    Dim DsnInfo As New GBasic.GDsn

    ' Overwritten by the next line; the real result is GB.Init's value, and each later step runs
    ' only while Init is still True.
    Init = True

    ' GB must start first because GPath, G7Path and ErrorInitMessage used below all come from it.
    Init = UpgradeSupport.GBasicGBGlobal_definst.GB.Init(True)

    If Init Then
      Init = UpgradeSupport.GDataGDGlobal_definst.GD.Init
    End If

    If Init Then
      Init = UpgradeSupport.GUIGUIGlobal_definst.GU.Init
    End If

    If Init Then
      Init = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.Init
    End If

    If Init Then
      ' The result of Config.Init is not checked; a missing ini file surfaces as a failed
      ' ReadString just below.
      Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath & "\Ini\GFreeTime.ini")
    End If

    If Init Then
      Init = Config.ReadString("Database", "Message", "", Sls, False)
      If Not Init Then
        UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage((GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " GFreeTime.ini"), Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
      End If

      If Init Then
        ' The message file name from the ini is joined to G7Path with a backslash, so the ini must
        ' hold a name relative to that folder.
        Init = MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & Sls)
        If Not Init Then
          UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage((GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GFreeTime"), Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
        End If
      End If
    End If

    'Le handle de la base n'est pas close à la fin du programme

    If Init Then
      Init = Config.ReadString("Database", "GFreeTime", "", Sdsn, False)
      If Not Init Then
        UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage((GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " GFreeTime.ini"), Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
      End If
      ' DSN and BaseType are assigned even when the ini read failed; ConnectDB then overwrites
      ' BaseType with whatever the opened GMDB reports.
      BaseType = GBasic.GDeclaration.EDBDriverType.EAccess
      DSN = Sdsn

      If Init Then
        Init = ConnectDB()
        If Not Init Then
          UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage((GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMDatabase) & " GFreeTime.mdb"), Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
        End If
      End If


    End If

    ' Copies GB's error object after any failure above so callers of the component can read why
    ' Init returned False.
    [Error] = UpgradeSupport.GBasicGBGlobal_definst.GB.Error

    ' InitOK records the same result as the return value.
    InitOK = Init
  End Function

  ''' <summary>
  ''' These four methods need ConnectDB to have run, because MDB stays Nothing until then.
  ''' </summary>
  Public Overrides Function BeginTransaction() As Boolean
    BeginTransaction = MDB.BeginTransaction
  End Function

  Public Overrides Function EndTransaction(ByVal result As Boolean) As Boolean
    EndTransaction = MDB.EndTransaction(result)
  End Function

  Public Overrides Function ExecuteQueryWithResult(ByVal Query As String, ByRef result As GBasic.GMDBResultSet, ByRef nbr As Integer) As Boolean
    ExecuteQueryWithResult = MDB.ExecuteQueryWithResult(Query, result, nbr)
  End Function

  Public Overrides Function ExecuteQuery(ByVal Query As String) As Boolean
    ExecuteQuery = MDB.ExecuteQuery(Query)
  End Function

  'executed when the cash register connects to the Loyalty Card dll
  Public Overrides Function ConnectDB() As Boolean
    ' Replaces the shared MDB that the transaction and query methods use.
    MDB = New GBasic.GMDB
    ConnectDB = MDB.Init(DSN)
    BaseType = MDB.BaseType
  End Function

  Public Overrides Sub DisconnectDB()
    ' Only disposes; ConnectDB must be called again before any further query or transaction.
    MDB.Dispose()
  End Sub

  Public Overrides Function IsAllowed(ByVal Cashier As GData.GCashier) As Boolean
    ' Rights are checked under the fixed key "SEPFreeTimeCard" on the cashier.
    IsAllowed = Cashier.Allow("SEPFreeTimeCard")
  End Function

  Public Overrides Function CreateCard() As GBCard.GCardCard
    CreateCard = New GType
  End Function

  Public Overrides Function CreateManagementModel() As GBCard.GCardManagementModel
    CreateManagementModel = New GManagementModel
  End Function

  Public Overrides Function GetCardType() As GData.GDeclaration.ECardType
    GetCardType = GData.GDeclaration.ECardType.EGDCFreeTimeCard
  End Function

  Public Overrides Function GetCardTypeName() As String
    ' The same title label also serves as the ScreenTop message.
    GetCardTypeName = MMessage.FindMessage(ELabel.ETitle, GBasic.GMessage.ESubIdMessage.ELabel)
  End Function

  Public Overrides Function IsCardTypeValid(ByVal CardType As GData.GDeclaration.ECardType) As Boolean
    ' Passing EGDCFreeTimeCard gives True; any other value gives False and fills GB.Error with
    ' "CardType=" followed by the numeric value.
    IsCardTypeValid = (CardType = GetCardType())
    If Not IsCardTypeValid Then
      UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Init(GGlobal.MMessage, EGFreeTimeDomain.EDGGFreeTime, ELabel.EInvalidCardType, GBasic.GDeclaration.EErrorLevel.EError, "", "", "CardType=" & CardType, "", 0, "")
    End If
  End Function

  Public Overrides Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal Code As String, ByRef ManagementModel As GBCard.GCardManagementModel) As Boolean
    ' The plain strings are wrapped in new GBString objects before the shared model lookup;
    ' PrintAllManagementModels below passes its strings unwrapped.
    FindManagementModel = MManagementModel.FindManagementModel(New GBasic.GBString(CompanyCode), CardType, New GBasic.GBString(Code), ManagementModel)
  End Function

  Public Overrides Function GetAllManagementModel(ByVal companycode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModels As Collection) As Boolean
    GetAllManagementModel = MManagementModel.GetAllManagementModel(New GBasic.GBString(companycode), CardType, ManagementModels)
  End Function

  Public Overrides Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
    Call GGlobal.MManagementModel.PrintAllManagementModels(paramCompany, ParamType)
  End Sub

  ''' <summary>
  ''' All option flags are cleared and only the title is returned, so the result is always True.
  ''' </summary>
  Public Overrides Function ScreenTop(ByRef pass As Boolean, ByRef family As Boolean, ByRef Message As String, ByRef topnew As Boolean, ByRef tcurrency As Boolean) As Boolean
    pass = False
    family = False
    tcurrency = False
    Message = MMessage.FindMessage(ELabel.ETitle, GBasic.GMessage.ESubIdMessage.ELabel)
    topnew = False
    Return True
  End Function

  Public Overrides Function ShowCreate(ByVal CardSystem As GGCardSystem.GCardSystem, ByRef NumberList As GBasic.GCollectionString) As Boolean
    ' Always declines and leaves NumberList untouched.
    Return False
  End Function

End Class
