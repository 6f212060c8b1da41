' Plugs the club card type into the card framework by overriding GBCard.GCardComponent. Init
' starts dependent subsystems in order, then reads GCLUB.ini for the message file, the Access
' database path and the help file, and records the outcome in GGlobal.InitOK. Database calls are
' forwarded to the shared GGlobal.MDB connection that ConnectDB creates, and model lookups go to
' GGlobal.MManagementModel, so Init must succeed before either is used. The card type name and
' card type errors use GGlobal.MMessage, which Init also loads.
Imports GBasic.GBasicGlobal
Imports GBCard.GBCardGlobal
Imports GData.GDataGlobal
Imports GData.GDeclaration
Imports GGCLient.GGCLientGlobal
Imports GGCardSystem.GGCardSystemGlobal
Imports GSale.GSaleGlobal
Imports GUI.GUIGlobal
Imports GPLApplication.GPLApplicationGlobal
Imports GDevice.GDeviceGlobal
Imports GSafe.GSafeGlobal
Imports GClub.GGlobal

Public Class GGClub
	Inherits GBCard.GCardComponent
	'
	Dim DriverType As String
	Dim PathFile As String
	'
	Friend Sub New()
		'
	End Sub
	'
	Public Overrides Function Init() As Boolean
		Dim DSN1 As GBasic.GDsn
		'
		DSN1 = New GBasic.GDsn
		Init = True
		'
		Init = GB.Init(True)
		If Init Then Init = GGPLApplication_definst.Init()
		If Init Then Init = GU.Init
		If Init Then Init = GD.Init
		If Init Then Init = GGC.Init(False, "GAction")
		' Even when every Init call succeeds, initialization still fails if GGC reports no
		' connection.
		Init = Init And GGC.IsConnected
		'
		If Init Then GGlobal.Config.Init(GB.GPath & "\INI\GCLUB.ini")
		If Init Then
			' PathFile is reused: it first holds the message file name, taken relative to
			' GB.G7Path, and the database path below overwrites it.
			Init = GGlobal.Config.ReadString("Database", "Message", "", PathFile, False)
			If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GClub.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
			If Init Then
				Init = GGlobal.MMessage.Init(GB.G7Path & "\" & PathFile)
				If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMInitComponent) & " GClub", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
			End If
		End If
		'
		If Init Then
			Init = GGlobal.Config.ReadString("Database", "GCLUB", "", PathFile, False)
			' DSN and the Access driver type are set before the read result is checked; ConnectDB
			' then replaces BaseType with the value the opened connection reports.
			DSN = PathFile
			BaseType = GBasic.GDeclaration.EDBDriverType.EAccess
			If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GClub.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
			If Init Then
				Init = ConnectDB
				If Not Init Then GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GClub.mdb", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
			End If
		End If
		'
		Dim HelpFile As String
		If Init Then
			' A missing HelpFile entry makes Init False; the help file name is joined under
			' GB.GHelpPath.
			Init = GGlobal.Config.ReadString("Help", "HelpFile", "", HelpFile, False)
			GGlobal.MHelp.FileName = GB.GHelpPath & "\" & HelpFile
		End If
		' Runs whatever the outcome, so on success and failure alike the component's shared Error
		' refers to the same object as GB.Error.
		GBCard.GCardComponent.Error = GB.Error
		'
		' GGlobal declarations
		'
		GGlobal.InitOK = Init
		Return Init
	End Function
	'
	Public Overrides Function BeginTransaction() As Boolean
		BeginTransaction = GGlobal.MDB.BeginTransaction()
	End Function
	'
	Public Overrides Function EndTransaction(ByVal result As Boolean) As Boolean
		EndTransaction = GGlobal.MDB.EndTransaction(result)
	End Function
	'
	Public Overrides Function ExecuteQueryWithResult(ByVal Query As String, ByRef result As GBasic.GMDBResultSet, ByRef nbr As Integer) As Boolean
		ExecuteQueryWithResult = GGlobal.MDB.ExecuteQueryWithResult(Query, result, nbr)
	End Function
	'
	Public Overrides Function ExecuteQuery(ByVal Query As String) As Boolean
		ExecuteQuery = GGlobal.MDB.ExecuteQuery(Query)
	End Function
	'
	Public Overrides Function ConnectDB() As Boolean
		' Each call replaces the shared connection object, so every forwarding method below uses
		' the connection from the latest ConnectDB.
		GGlobal.MDB = New GBasic.GMDB
		ConnectDB = GGlobal.MDB.Init(DSN)
		BaseType = GGlobal.MDB.BaseType
	End Function
	'
	Public Overrides Sub DisconnectDB()
		' Disposes the shared connection in place; GGlobal.MDB still refers to the disposed object
		' until ConnectDB runs again.
		GGlobal.MDB.Dispose()
	End Sub
	'
	Public Overrides Function CreateManagementModel() As GBCard.GCardManagementModel
		CreateManagementModel = New GClub.GManagementModel
	End Function
	'
	Public Overrides Function CreateCard() As GBCard.GCardCard
		CreateCard = New GType
	End Function
	'
	Public Overrides Function IsAllowed(ByVal Cashier As GData.GCashier) As Boolean
		IsAllowed = Cashier.Allow("SEPClubCard")
	End Function
	'
	Public Overrides Function ScreenTop(ByRef pass As Boolean, ByRef family As Boolean, ByRef Message As String, ByRef topnew As Boolean, ByRef tcurrency As Boolean) As Boolean
		'
		pass = False
		family = False
		tcurrency = False
		Message = GetCardTypeName()
		topnew = False
		ScreenTop = True
		'
	End Function
	'
	Public Overrides Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal Code As String, ByRef ManagementModel As GBCard.GCardManagementModel) As Boolean
		FindManagementModel = GGlobal.MManagementModel.FindManagementModel(CompanyCode, CardType, Code, ManagementModel)
	End Function
	'
	Public Overrides Function GetAllManagementModel(ByVal companycode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModels As Collection) As Boolean
		GetAllManagementModel = GGlobal.MManagementModel.GetAllManagementModel(companycode, CardType, ManagementModels)
	End Function
	'
	Public Overrides Sub PrintAllManagementModels(ByVal Param1 As String, ByVal Param2 As String)
		GGlobal.MManagementModel.PrintAllManagementModels(Param1, Param2)
	End Sub
	'
	Public Overrides Function GetCardTypeName() As String
		' Looked up under the card-type domain in the message file that Init loaded.
		GetCardTypeName = GGlobal.MMessage.FindMessage(GGlobal.EGCLUBDomain.EGCLUBCardType, GGlobal.ECardTypeMessages.ECTMCardTypeName)
	End Function
	'
	Public Overrides Function GetCardType() As GData.GDeclaration.ECardType
		GetCardType = GData.GDeclaration.ECardType.EGDCLubCard
	End Function
	'
	Public Overrides Function IsCardTypeValid(ByVal CardType As GData.GDeclaration.ECardType) As Boolean
		' Only the club card type matches; for a mismatched type with value 2, the error recorded
		' on GB.Error carries the detail CardType=2.
		IsCardTypeValid = (CardType = GetCardType)
		If Not IsCardTypeValid Then GB.Error.Init(GGlobal.MMessage, GGlobal.EGCLUBDomain.EGCLUBCardType, GGlobal.ECardTypeMessages.ECTMInvalidCardType, GBasic.GDeclaration.EErrorLevel.EError, "", "", "CardType=" & CardType, "", 0, "")
	End Function
	'
	Public Overrides Function ShowCreate(ByVal CardSystem As GGCardSystem.GCardSystem, ByRef NumberList As GBasic.GCollectionString) As Boolean
		' Club cards never offer creation from a card system, so NumberList is left untouched.
		ShowCreate = False
	End Function
	'
End Class
