' Two classes cooperate here. GGTEMPO is a card component. Its Init brings up the shared global
' subsystems in a fixed order, then reads GTEMPO.ini for the message file, the database DSN and
' the help file name, and opens the database. Almost every other method forwards to
' MManagementModel or to the MDB connection that Init creates. GManagementModel holds one model's
' settings and sets its defaults in its constructor. It opens frmCard in debit, credit,
' instant-credit or show mode, and after the dialog closes it returns results through ByRef
' parameters and the NewCard and OperationCard values. Init must succeed before MMessage or MDB is
' used, and InitOK makes repeated Init calls return at once.
Option Strict Off
Option Explicit On

Public Class GGTEMPO
       Inherits GBCard.GCardComponent
	
	''' <summary>
	''' Does nothing, so all setup waits for Init, and only code in this assembly can create the
	''' component.
	''' </summary>
	Friend Sub New()
           
	End Sub
       
       ''' <summary>
       ''' Each step runs only while Init is still True, so the first failure skips every later
       ''' step. File, message and database failures are reported through GB.ErrorInitMessage with
       ''' this class and method name.
       ''' </summary>
       Public Overrides Function Init() As Boolean
           Dim DatabaseIni As String = ""
           Dim UnusedDsn As New GBasic.GDsn
           ' Init is set before the InitOK test so that the early Exit Function reports success.
           Init = True
           Dim NotUsed As String = ""
           If InitOK Then
               Exit Function
           End If
           ' GB is initialised first, and its Error object is copied to this component whether or
           ' not its Init succeeded.
           Init = UpgradeSupport.GBasicGBGlobal_definst.GB.Init(True)
           [Error] = UpgradeSupport.GBasicGBGlobal_definst.GB.Error
           If Init Then Init = UpgradeSupport.GGPLApplication_definst.Init()
           If Init Then Init = UpgradeSupport.GUIGUIGlobal_definst.GU.Init()
           If Init Then Init = UpgradeSupport.GSaleGSLGlobal_definst.GSL.Init()
           If Init Then Init = UpgradeSupport.GDataGDGlobal_definst.GD.Init()
           If Init Then Init = UpgradeSupport.GUIGUIGlobal_definst.GU.Init()
           ' The return value of Config.Init is not captured. Whether Init stays True is decided
           ' by the ReadString calls that follow.
           If Init Then Config.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.GPath & "\INI\GTEMPO.ini")
           If Init Then
               ' The Message key holds a file name relative to GB.G7Path, which is loaded into
               ' MMessage below. GetCardTypeName and IsCardTypeValid read their texts from
               ' MMessage, so they depend on this step.
               Init = Config.ReadString("Database", "Message", "", DatabaseIni, False)
               If Not Init Then
                   UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GTempo.ini", MyBase.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
               End If
               If Init Then
                   Init = MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & DatabaseIni)
                   If Not Init Then
                       UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GTempo", MyBase.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
                   End If
               End If
           End If
           If Init Then
               ' DatabaseIni is reused, and the Message value is overwritten here with the DSN.
               Init = Config.ReadString("Database", "GTEMPO", "", DatabaseIni, False)
               If Not Init Then
                   UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GTempo.ini", MyBase.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
               End If
               ' DSN is assigned even when the read failed. It must be set before ConnectDB, which
               ' builds the connection from it.
               DSN = DatabaseIni
               If Init Then
                   Init = ConnectDB()
                   If Not Init Then
                       UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GTempo.mdb", MyBase.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
                   End If
               End If
           End If
           ' These two counters are reset on every call that gets past the InitOK check, including
           ' calls that later fail.
           LastQuarter = 0
           LastSecond = 0
           If Init Then
               ' If the HelpFile key can't be read, Init becomes False, yet MHelp.FileName is
               ' still set from GHelpPath plus whatever NotUsed holds.
               Init = Config.ReadString("Help", "HelpFile", "", NotUsed, False)
               MHelp.FileName = UpgradeSupport.GBasicGBGlobal_definst.GB.GHelpPath & "\" & NotUsed
           End If
           ' InitOK becomes True only after a full success, so a failed Init reruns every step on
           ' the next call.
           InitOK = Init
       End Function
       
	''' <summary>
	''' The transaction and query methods all use MDB, so ConnectDB (run by Init) must have created
	''' it first.
	''' </summary>
	Public Overrides Function BeginTransaction() As Boolean
		BeginTransaction = MDB.BeginTransaction
	End Function
	
	Public Overrides Function EndTransaction(ByVal result As Boolean) As Boolean
		EndTransaction = MDB.EndTransaction(result)
	End Function
	
       ''' <summary>
       ''' MDB fills result and nbr by reference, and the Boolean from MDB is passed straight back.
       ''' </summary>
       Public Overrides Function ExecuteQueryWithResult(ByVal Query As String, ByRef result As GBasic.GMDBResultSet, ByRef nbr As Integer) As Boolean
           Return MDB.ExecuteQueryWithResult(Query, result, nbr)
       End Function
	
	Public Overrides Function ExecuteQuery(ByVal Query As String) As Boolean
		ExecuteQuery = MDB.ExecuteQuery(Query)
	End Function
	
       ''' <summary>
       ''' A new GMDB is built from the current DSN on each call. BaseType is copied from it even
       ''' when MDB.Init returns False.
       ''' </summary>
       Public Overrides Function ConnectDB() As Boolean
           ConnectDB = True
           MDB = New GBasic.GMDB
           ConnectDB = MDB.Init(DSN)
           BaseType = MDB.BaseType
       End Function
	
	''' <summary>
	''' After Dispose, ConnectDB must run again before any further query or transaction.
	''' </summary>
	Public Overrides Sub DisconnectDB()
		MDB.Dispose()
	End Sub
	
	Public Overrides Function GetAllManagementModel(ByVal companycode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModels As Collection) As Boolean
		GetAllManagementModel = MManagementModel.GetAllManagementModel(companycode, CardType, ManagementModels)
	End Function
	
	Public Overrides Function FindManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByVal Code As String, ByRef ManagementModel As GBCard.GCardManagementModel) As Boolean
		FindManagementModel = MManagementModel.FindManagementModel(CompanyCode, CardType, Code, ManagementModel)
	End Function
	
	Public Function FindDefaultManagementModel(ByVal CompanyCode As String, ByVal CardType As GData.GDeclaration.ECardType, ByRef ManagementModel As GBCard.GCardManagementModel) As Boolean
		FindDefaultManagementModel = MManagementModel.FindDefaultManagementModel(CompanyCode, CardType, ManagementModel)
	End Function
	
	''' <summary>
	''' The two factory methods return this module's concrete GManagementModel and GType to the base
	''' component.
	''' </summary>
	Public Overrides Function CreateManagementModel() As GBCard.GCardManagementModel
		CreateManagementModel = New GTempo.GManagementModel
	End Function
	
	Public Overrides Function CreateCard() As GBCard.GCardCard
		CreateCard = New GTempo.GType
	End Function
	
	''' <summary>
	''' Sets fixed flags: Pass False, Family, tcurrency and topnew True. Message is set to the card
	''' type name, and the method always returns True.
	''' </summary>
	Public Overrides Function ScreenTop(ByRef Pass As Boolean, ByRef Family As Boolean, ByRef Message As String, ByRef topnew As Boolean, ByRef tcurrency As Boolean) As Boolean
		Pass = False
		Family = True
		tcurrency = True
		Message = GetCardTypeName
		topnew = True
		ScreenTop = True
	End Function
	
	''' <summary>
	''' The fixed card type is also the default that GManagementModel's constructor gives
	''' mvarCardType.
	''' </summary>
	Public Overrides Function GetCardType() As GData.GDeclaration.ECardType
		GetCardType = GData.GDeclaration.ECardType.EGDCSkiTimeCard
	End Function
	
	''' <summary>
	''' The text is message 11,0 from the file that Init loaded into MMessage.
	''' </summary>
	Public Overrides Function GetCardTypeName() As String
           GetCardTypeName = MMessage.FindMessage(11, 0)
	End Function
	
	Public Overrides Sub PrintAllManagementModels(ByVal paramCompany As String, ByVal ParamType As String)
		MManagementModel.PrintAllManagementModels(paramCompany, ParamType)
	End Sub
	
	''' <summary>
	''' Access depends only on the cashier holding the "SSkitime" right.
	''' </summary>
	Public Overrides Function IsAllowed(ByVal Cashier As GData.GCashier) As Boolean
           IsAllowed = Cashier.Allow("SSkitime")
	End Function
	
	''' <summary>
	''' On a mismatch, the global error is initialised with message 11,1 at level EError, with
	''' detail text such as "CardType=5" when the passed value is 5.
	''' </summary>
	Public Overrides Function IsCardTypeValid(ByVal CardType As GData.GDeclaration.ECardType) As Boolean
		IsCardTypeValid = (CardType = GetCardType())
		If Not IsCardTypeValid Then
			UpgradeSupport.GBasicGBGlobal_definst.GB.Error.Init(MMessage, 11, 1, GBasic.GDeclaration.EErrorLevel.EError, "", "", "CardType=" & CStr(CardType), "", 0, "")
		End If
	End Function
	
	''' <summary>
	''' Always returns False without showing any dialog, so NumberList is never filled.
	''' </summary>
	Public Overrides Function ShowCreate(ByVal CardSystem As GGCardSystem.GCardSystem, ByRef NumberList As GBasic.GCollectionString) As Boolean
		Return False
	End Function
	
	Public Function CreateTicketTempo() As GTicketTempo
		CreateTicketTempo = New GTicketTempo
	End Function
	
	''' <summary>
	''' The flag is overwritten on every call, so it reflects the last cashier passed to this
	''' method.
	''' </summary>
	Public Sub AllowCashierUpdateWaitTime(ByVal Cashier As GData.GCashier)
		If Cashier.Allow("SSTWaitTime") Then
			IsAllowCashierUpdateWaitTime = True
		Else
			IsAllowCashierUpdateWaitTime = False
		End If
	End Sub
	
	Public Function FindConfigTempo(ByRef CompanyCode As GBasic.GBString, ByRef CreditCompanies As Collection) As Boolean
		FindConfigTempo = MManagementModel.FindConfigTempo(CompanyCode, CreditCompanies)
	End Function
	
	Public Function SaveConfigTempo(ByRef CompanyCode As GBasic.GBString, ByRef CreditCompanies As Collection) As Boolean
		SaveConfigTempo = MManagementModel.SaveConfigTempo(CompanyCode, CreditCompanies)
	End Function
	
	Public Function IsCompanyAllowedForCredit(ByRef CurrentCompanyCode As GBasic.GBString, ByRef CreditCompanyCode As GBasic.GBString) As Boolean
		IsCompanyAllowedForCredit = MManagementModel.IsCompanyAllowedForCredit(CurrentCompanyCode, CreditCompanyCode)
	End Function
	
	''' <summary>
	''' The dialog is modal, and it is disposed only after ShowDialog returns.
	''' </summary>
	Public Sub ShowAuthorization(ByRef CompanyCode As GBasic.GBString)
		Dim frm As New frmAuthorization
		frm.CompanyCode = CompanyCode
		frm.ShowDialog()
		frm.Dispose()
	End Sub
	
	''' <summary>
	''' The ticket found is returned untyped through TicketTempo, so callers must cast it.
	''' </summary>
	Public Function FindTicketTempo(ByRef CompanyCode As GBasic.GBString, ByRef CardType As Byte, ByRef Code As GBasic.GBString, ByRef Ticket_Code As GBasic.GBString, ByRef Ticket_usage As Short, ByRef TicketTempo As Object) As Boolean
		FindTicketTempo = MManagementModel.FindTicketTempo(CompanyCode, CardType, Code, Ticket_Code, Ticket_usage, TicketTempo)
	End Function
	
	Public Function DeleteAllPeriod(ByVal TicketTempo As GTicketTempo, ByVal GCommit As Boolean) As Boolean
		DeleteAllPeriod = MManagementModel.DeleteAllPeriod(TicketTempo, GCommit)
	End Function
	
	''' <summary>
	''' Decoding and encoding are both done in MManagementModel. CodeBarCode below takes the same
	''' ticket code, usage, cash desk and date that this method returns.
	''' </summary>
	Public Function DecodeBarCode(ByVal BarCode As String, ByRef TicketCode As GBasic.GBString, ByRef TicketUsage As Short, ByRef CashDesk As GBasic.GBString, ByRef BCDate As GBasic.GBDate) As Boolean
		DecodeBarCode = MManagementModel.DecodeBarCode(BarCode, TicketCode, TicketUsage, CashDesk, BCDate)
	End Function
	
	Public Function CodeBarCode(ByVal ValidityDate As GBasic.GBDate, ByVal Ticket_Code As GBasic.GBString, ByVal Ticket_usage As Short, ByVal CashDesk As GBasic.GBString, ByRef BarCode As String) As Boolean
           CodeBarCode = MManagementModel.CodeBarCode(ValidityDate, Ticket_Code, Ticket_usage, CashDesk, BarCode)
	End Function
	
	Public Function IsTempo(ByVal TicketCode As String, ByVal TicketUsage As Short) As Boolean
		IsTempo = MManagementModel.IsTempo(TicketCode, TicketUsage)
	End Function
	
	''' <summary>
	''' All arguments are passed by reference, and the computed amount comes back in Credit.
	''' </summary>
	Public Function CalculateCredit(ByRef CompanyCode As GBasic.GBString, ByRef CardType As Byte, ByRef TicketCode As GBasic.GBString, ByRef TicketUsage As Short, ByRef WaitTime As Short, ByRef GetHour As GBasic.GBDate, ByRef Credit As Double) As Boolean
		CalculateCredit = MManagementModel.CalculateCredit(CompanyCode, CardType, TicketCode, TicketUsage, WaitTime, GetHour, Credit)
	End Function
	
	''' <summary>
	''' The two limits are returned through MaxDebit and MaxNumberOfCard.
	''' </summary>
	Public Function CalculateDebit(ByVal CompanyCode As GBasic.GBString, ByVal TTickets As GCollectionGTTicket, ByRef MaxDebit As Double, ByRef MaxNumberOfCard As Integer) As Boolean
		CalculateDebit = MManagementModel.CalculateDebit(CompanyCode, TTickets, MaxDebit, MaxNumberOfCard)
	End Function
	
	''' <summary>
	''' GCommit is passed through unchanged to MManagementModel, for both quarters and periods.
	''' </summary>
	Public Function AddNewQuarter(ByVal TicketTempo As GTicketTempo, ByVal Calendar_Type As Short, ByVal Calendar_Code As GBasic.GBString, ByVal period As GBasic.GBString, ByVal hour_Renamed As GBasic.GBDate, ByVal Amount As Double, ByVal GCommit As Boolean) As Boolean
		AddNewQuarter = MManagementModel.AddNewQuarter(TicketTempo, Calendar_Type, Calendar_Code, period, hour_Renamed, Amount, GCommit)
	End Function
	
	Public Function AddNewPeriod(ByVal TicketTempo As GTicketTempo, ByVal Calendar_Type As Short, ByVal Calendar_Code As GBasic.GBString, ByVal period As GBasic.GBString, ByVal Amount As Double, ByVal MinPayment As Double, ByVal GCommit As Boolean) As Boolean
		AddNewPeriod = MManagementModel.AddNewPeriod(TicketTempo, Calendar_Type, Calendar_Code, period, Amount, MinPayment, GCommit)
	End Function
	
End Class

''' <summary>
''' Holds the stored settings of one management model. Update, AddNew and Delete each pass Me to
''' MManagementModel, and Debit, Credit, CreditInstant and ShowCard drive frmCard with this object
''' as its model.
''' </summary>
Public Class GManagementModel
	Inherits GBCard.GMoneticManagementModel
	
	''' <summary>
	''' The wrapper fields are created at declaration, so Class_Initialize_Renamed can assign their
	''' Value without a null check.
	''' </summary>
	Private mvarCompanyCode As New GBasic.GBString
       Private mvarCardType As Byte
       Private mvarCode As New GBasic.GBString
       Private mvarLabel As New GBasic.GBString
       Private mvarValid As New GBasic.GBBoolean
       Private mvarControlNbCard As New GBasic.GBBoolean
       Private mvarUpdateCDTime As New GBasic.GBBoolean
       ''' <summary>
       ''' The default and maximum wait times are read by AllowUpdateWaitTime, depending on
       ''' mvarUpdateCDTime.
       ''' </summary>
       Private mvarDefaultCDTime As Short
       Private mvarMaxCDTime As Short
       Private mvarTicketMaxReturn As Short
       Private mvarReturnInvalidCard As New GBasic.GBBoolean
       Private mvarInvalidcardOther As New GBasic.GBBoolean
       Private mvarReturnToDate As New GBasic.GBDate
       Private mvarYearReference As Short
       Private mvarNewDateEnd As New GBasic.GBDate
       Private mvarCalendar_CompanyCode As New GBasic.GBString
       Private mvarCalendar_Type As Short
       Private mvarCalendar_Code As New GBasic.GBString
       Private mvarTicket_CompanyCode As New GBasic.GBString
       ''' <summary>
       ''' Ticket code and usage are handed out by GetDebitTicket.
       ''' </summary>
       Private mvarTicket_Code As New GBasic.GBString
       Private mvarTicket_Usage As Short
       Private mvarInsertDate As New GBasic.GBDate
       Private mvarUpdateDate As New GBasic.GBDate
       Private mvarControlUniqueTicket As New GBasic.GBBoolean
	
	''' <summary>
	''' GCommit is ByRef here, unlike Delete, which takes it ByVal.
	''' </summary>
	Public Function Update(ByRef GCommit As Boolean) As Boolean
		Update = MManagementModel.Update(Me, GCommit)
	End Function
	
	Public Function AddNew(ByRef GCommit As Boolean) As Boolean
		AddNew = MManagementModel.AddNew(Me, GCommit)
	End Function
	
	Public Property YearReference() As Short
		Get
			YearReference = mvarYearReference
		End Get
		Set(ByVal Value As Short)
			mvarYearReference = Value
		End Set
	End Property
	
	Public Property TicketMaxReturn() As Short
		Get
			TicketMaxReturn = mvarTicketMaxReturn
		End Get
		Set(ByVal Value As Short)
			mvarTicketMaxReturn = Value
		End Set
	End Property
	
	Public Property MaxCDTime() As Short
		Get
			MaxCDTime = mvarMaxCDTime
		End Get
		Set(ByVal Value As Short)
			mvarMaxCDTime = Value
		End Set
	End Property
	
	Public Property DefaultCDTime() As Short
		Get
			DefaultCDTime = mvarDefaultCDTime
		End Get
		Set(ByVal Value As Short)
			mvarDefaultCDTime = Value
		End Set
	End Property
	
	Public Property NewDateEnd() As GBasic.GBDate
		Get
			NewDateEnd = mvarNewDateEnd
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarNewDateEnd = Value
		End Set
	End Property
	
	Public Property ReturnToDate() As GBasic.GBDate
		Get
			ReturnToDate = mvarReturnToDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarReturnToDate = Value
		End Set
	End Property
	
	Public Property ReturnInvalidCard() As GBasic.GBBoolean
		Get
			ReturnInvalidCard = mvarReturnInvalidCard
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarReturnInvalidCard = Value
		End Set
	End Property
	
	Public Property InvalidcardOther() As GBasic.GBBoolean
		Get
			InvalidcardOther = mvarInvalidcardOther
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarInvalidcardOther = Value
		End Set
	End Property
	
	Public Property UpdateCDTime() As GBasic.GBBoolean
		Get
			UpdateCDTime = mvarUpdateCDTime
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarUpdateCDTime = Value
		End Set
	End Property
	
	Public Property ControlNbCard() As GBasic.GBBoolean
		Get
			ControlNbCard = mvarControlNbCard
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarControlNbCard = Value
		End Set
	End Property
	
	Public Property Valid() As GBasic.GBBoolean
		Get
			Valid = mvarValid
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarValid = Value
		End Set
	End Property
	
	Public Property Label() As GBasic.GBString
		Get
			Label = mvarLabel
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarLabel = Value
		End Set
	End Property
	
	Public Property Code() As GBasic.GBString
		Get
			Code = mvarCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCode = Value
		End Set
	End Property
	
	Public Property CardType() As Byte
		Get
			CardType = mvarCardType
		End Get
		Set(ByVal Value As Byte)
			mvarCardType = Value
		End Set
	End Property
	
	Public Property CompanyCode() As GBasic.GBString
		Get
			CompanyCode = mvarCompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCompanyCode = Value
		End Set
	End Property
	
	Public Property InsertDate() As GBasic.GBDate
		Get
			InsertDate = mvarInsertDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarInsertDate = Value
		End Set
	End Property
	
	Public Property UpdateDate() As GBasic.GBDate
		Get
			UpdateDate = mvarUpdateDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarUpdateDate = Value
		End Set
	End Property
	
	Public Property Calendar_Code() As GBasic.GBString
		Get
			Calendar_Code = mvarCalendar_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCalendar_Code = Value
		End Set
	End Property
	
	Public Property Calendar_Type() As Short
		Get
			Calendar_Type = mvarCalendar_Type
		End Get
		Set(ByVal Value As Short)
			mvarCalendar_Type = Value
		End Set
	End Property
	
	Public Property Calendar_CompanyCode() As GBasic.GBString
		Get
			Calendar_CompanyCode = mvarCalendar_CompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCalendar_CompanyCode = Value
		End Set
	End Property
	
	Public Property Ticket_CompanyCode() As GBasic.GBString
		Get
			Ticket_CompanyCode = mvarTicket_CompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarTicket_CompanyCode = Value
		End Set
	End Property
	
	Public Property Ticket_Code() As GBasic.GBString
		Get
			Ticket_Code = mvarTicket_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarTicket_Code = Value
		End Set
	End Property
	
	Public Property Ticket_usage() As Short
		Get
			Ticket_usage = mvarTicket_Usage
		End Get
		Set(ByVal Value As Short)
			mvarTicket_Usage = Value
		End Set
	End Property
	
	Public Property ControlUniqueTicket() As GBasic.GBBoolean
		Get
			ControlUniqueTicket = mvarControlUniqueTicket
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarControlUniqueTicket = Value
		End Set
	End Property
	
	''' <summary>
	''' Defaults for a new model: empty codes and label, card type EGDCSkiTimeCard, all flags True,
	''' wait times and counts 0, every date Now, and calendar type 3.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		mvarCompanyCode.Value = ""
		mvarCardType = GData.GDeclaration.ECardType.EGDCSkiTimeCard
		mvarCode.Value = ""
		mvarLabel.Value = ""
		mvarValid.Value = True
		mvarControlNbCard.Value = True
		mvarUpdateCDTime.Value = True
		mvarDefaultCDTime = 0
		mvarMaxCDTime = 0
		mvarTicketMaxReturn = 0
		mvarReturnToDate.Value = Now
		mvarReturnInvalidCard.Value = True
		mvarInvalidcardOther.Value = True
		mvarYearReference = 0
		mvarNewDateEnd.Value = Now
		mvarCalendar_CompanyCode.Value = ""
           mvarCalendar_Type = 3
		mvarCalendar_Code.Value = ""
           mvarInsertDate.Value = Now
		mvarUpdateDate.Value = Now
		mvarControlUniqueTicket.Value = True
	End Sub
	
	''' <summary>
	''' The base constructor runs first, then the defaults are applied.
	''' </summary>
	Public Sub New()
		MyBase.New()
		
		Class_Initialize_Renamed()
	End Sub
	
	''' <summary>
	''' [Continue] goes in as the form's bShowError and comes back as NewCard. MaxDebit and
	''' PaymentAmount are sent to the form and read back after it closes, the debited amount goes to
	''' PDebit, and the method returns OperationCard.
	''' </summary>
	Public Overloads Function Debit(ByVal Card As GType, ByVal frm As Windows.Forms.Form, ByRef [Continue] As Boolean, ByRef PDebit As Double, ByRef PaymentAmount As Double, ByRef MaxDebit As Double) As Boolean
		Dim mfrm As New frmCard
		With mfrm
			.ManagementModel = Me
			.Card = Card
			.frmMain = frm
			.Mode = GDeclaration.EShowMode.ESMDebit
			.bShowError = [Continue]
			.CancelOnly = False
			.MaxDebit = MaxDebit
			.PaymentAmount = PaymentAmount
			.ShowDialog()
			PDebit = .Debit
			MaxDebit = .MaxDebit
			PaymentAmount = .PaymentAmount
		End With
		' The form is disposed only after all of its values have been copied out.
		mfrm.Dispose()
		[Continue] = NewCard
		Debit = OperationCard
	End Function
	
	''' <summary>
	''' Follows the same flow as Debit but in credit mode, with no payment or debit limits. The
	''' amount and its detail collection come back from the form.
	''' </summary>
	Public Overloads Function Credit(ByVal Card As GType, ByVal frm As Windows.Forms.Form, ByRef [Continue] As Boolean, ByRef PCredit As Double, ByRef PDetailCredits As GCollectionGDetailCredit) As Boolean
		Dim mfrm As New frmCard
		With mfrm
			.ManagementModel = Me
			.Card = Card
			.frmMain = frm
			.Mode = GDeclaration.EShowMode.ESMCredit
			.bShowError = [Continue]
			.CancelOnly = False
			.ShowDialog()
			PCredit = .Credit
			PDetailCredits = .DetailCredits
		End With
		mfrm.Dispose()
		[Continue] = NewCard
		Credit = OperationCard
	End Function
	
	''' <summary>
	''' Error display is always off, and [Continue] is not returned. CShort throws an
	''' OverflowException if MaxNumberOfCard exceeds 32767.
	''' </summary>
	Public Overloads Function CreditInstant(ByVal Card As GType, ByVal frm As Windows.Forms.Form, ByRef PCredit As Double, ByRef PDetailCredits As GCollectionGDetailCredit, ByRef PaymentAmount As Double, ByRef MaxDebit As Double, ByRef MaxNumberOfCard As Integer) As Boolean
		Dim mfrm As New frmCard
		With mfrm
			.ManagementModel = Me
			.Card = Card
			.frmMain = frm
			.Mode = GDeclaration.EShowMode.ESMCreditInst
			.bShowError = False
			.CancelOnly = False
			.MaxNumberOfCard = CShort(MaxNumberOfCard)
			.PaymentAmount = PaymentAmount
			.MaxDebit = MaxDebit
			.ShowDialog()
			PCredit = .Credit
			PDetailCredits = .DetailCredits
			PaymentAmount = .PaymentAmount
			MaxDebit = .MaxDebit
		End With
		mfrm.Dispose()
		CreditInstant = OperationCard
	End Function
	
	''' <summary>
	''' Copies the value into the caller's existing TicketCode object rather than replacing it, so
	''' TicketCode must not be Nothing.
	''' </summary>
	Public Sub GetDebitTicket(ByRef TicketCode As GBasic.GBString, ByRef TicketUsage As Short)
		TicketCode.Value = mvarTicket_Code.Value
		TicketUsage = mvarTicket_Usage
	End Sub
	
	''' <summary>
	''' With Default 10, Max 30 and UpdateCDTime False, the result is DefaultWaitTime 10,
	''' MaxWaitTime 0 and a return of False. When UpdateCDTime is True, it returns 10, 30 and True.
	''' </summary>
	Public Function AllowUpdateWaitTime(ByRef DefaultWaitTime As Short, ByRef MaxWaitTime As Short) As Boolean
		If mvarUpdateCDTime.Value Then
			MaxWaitTime = mvarMaxCDTime
			DefaultWaitTime = mvarDefaultCDTime
			AllowUpdateWaitTime = True
		Else
			MaxWaitTime = 0
			DefaultWaitTime = mvarDefaultCDTime
			AllowUpdateWaitTime = False
		End If
	End Function
	
       Public Overrides ReadOnly Property GetCode() As String
           Get
               GetCode = mvarCode.Value
           End Get
       End Property
       Public Overrides ReadOnly Property GetLabel() As String
           Get
               GetLabel = mvarLabel.Value
           End Get
       End Property
       ''' <summary>
       ''' Always 0 for this model type.
       ''' </summary>
       Public Overrides ReadOnly Property GetInitialAmount() As Integer
           Get
               GetInitialAmount = 0
           End Get
       End Property
       Public Overrides Function Delete(ByVal GCommit As Boolean) As Boolean
           Return MManagementModel.Delete(Me, GCommit)
       End Function
       ''' <summary>
       ''' The body is empty, so the function returns the Boolean default False.
       ''' </summary>
       Public Overrides Function GetSaleParameter(ByVal Card As GBCard.GCardCard, ByVal SaleParam As GBCard.GSaleParameterCard) As Boolean

       End Function
       ''' <summary>
       ''' Only Me and Card are forwarded, and the result is decided by MManagementModel.
       ''' </summary>
       Public Overrides Function IsEnabled(ByVal Card As GBCard.GCardCard, ByVal DateVal As Date) As Boolean
           Return MManagementModel.IsEnabled(Me, Card)
       End Function
       ''' <summary>
       ''' Opens frmCard in show mode with only cancel allowed.
       ''' </summary>
       Public Overrides Function ShowCard(ByVal Card As GBCard.GMoneticCard, ByVal frm As Windows.Forms.Form, ByVal bShowError As Boolean, ByRef pTicketCode As String, ByRef pAmount As Double, ByVal bLoad As Boolean, ByVal pClientCode As String) As Boolean
           Dim mfrm As New frmCard
           With mfrm
               .ManagementModel = Me
               .Card = CType(Card, GType)
               .frmMain = frm
               .bShowError = bShowError
               .Mode = GDeclaration.EShowMode.ESMShow
               .CancelOnly = True
               .ShowDialog()
           End With
           mfrm.Dispose()
           ' The = comparison binds tighter than And, so this returns OperationCard And
           ' (bShowError = False), which is False whenever bShowError is True.
           ShowCard = OperationCard And bShowError = False
       End Function
       ''' <summary>
       ''' Create is True for every mode whose numeric value isn't zero. CreateFrom is set only for
       ''' ShowCreateFrom, and ShowNew also copies the cashier's company code into this model before
       ''' the dialog opens.
       ''' </summary>
       Public Overrides Sub ShowModel(ByVal Cashier As GData.GCashier, ByVal mode As GBCard.GCardManagementModel.EShowModel)
           Dim frm As New mdiManagementModel
           With frm
               .Create = CBool(mode)
               .CreateFrom = (mode = GBCard.GCardManagementModel.EShowModel.ShowCreateFrom)
               If mode = GBCard.GCardManagementModel.EShowModel.ShowNew Then
                   CompanyCode = Cashier.CompanyCode
               End If
               .Cashier = Cashier
               .ManagementModel = Me
               .ShowDialog()
               .Dispose()
           End With
       End Sub
       ''' <summary>
       ''' Always returns False, and CreditParam is not filled.
       ''' </summary>
       Public Overrides Function GetCreditParameterFromTransaction(ByVal Card As GBCard.GCardCard, ByVal CreditParam As GBCard.GCreditParameter) As Boolean
           GetCreditParameterFromTransaction = False
       End Function
       ''' <summary>
       ''' Always returns False, and DebitParam is not filled.
       ''' </summary>
       Public Overrides Function GetDebitParameterBeforePayment(ByVal Card As GBCard.GCardCard, ByVal DebitParam As GBCard.GDebitParameter) As Boolean
           GetDebitParameterBeforePayment = False
       End Function
   End Class
