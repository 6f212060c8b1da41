' Holds one club card management model: company, code, label, flags, per-operation and per-day
' limits, price group and contract customer links, and timestamps. New creates the wrapper-typed
' fields before any defaults are applied. Saving, deleting, sale parameters and enable checks are
' forwarded to GGlobal.MManagementModel with the model itself as an argument. ShowCard and
' ShowModel open the card dialog and the model editing dialog modally.
Imports GDevice.GDeviceGlobal
Imports GData.GDataGlobal
Imports GData.GDeclaration
Imports GBasic.GBasicGlobal
Imports GSale.GSaleGlobal
Imports GBCard.GBCardGlobal
Imports GGCLient.GGCLientGlobal
Imports GUI.GUIGlobal
''
''
Public Class GManagementModel
	Inherits GBCard.GMoneticManagementModel
	''' <summary>
	''' Wrapper-typed fields are Nothing until New allocates them; the Short and Byte fields are
	''' plain values.
	''' </summary>
	Private mvarCompanyCode As GBasic.GBString            'local copy
	Private mvarCardType As Byte            'local copy
	Private mvarCode As GBasic.GBString            'local copy
	Private mvarLabel As GBasic.GBString            'local copy
	Private mvarSwallingCard As GBasic.GBBoolean            'local copy
	Private mvarValid As GBasic.GBBoolean            'local copy
	Private mvarMinPerOperation As Short            'local copy
	''' <summary>
	''' The three limits default to 0; IsPrivilege treats a model with all three set to 999 as a
	''' privilege model.
	''' </summary>
	Private mvarMaxQuantity As Short
	Private mvarMaxPerDay As Short
	'
	Private mvarPriceGroup_CompanyCode As GBasic.GBString
	Private mvarPriceGroup_Code As GBasic.GBString
	'	
	Private mvarContractCustomer_Code As GBasic.GBString
	'
	Private mvarInsertDate As GBasic.GBDate
	Private mvarUpdateDate As GBasic.GBDate
	'
	Public Function Update(ByRef Y As GUI.GXArray, ByRef YCount As Short, ByRef GCommit As Boolean) As Boolean
        ' Y and YCount pass through unchanged to the shared manager, together with this model.
        Update = GGlobal.MManagementModel.Update(Me, Y, YCount, GCommit)
	End Function
	'
	Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        AddNew = GGlobal.MManagementModel.AddNew(Me, GCommit)
	End Function
	'
	Public Property MaxPerDay() As Short
		Get
			MaxPerDay = mvarMaxPerDay
		End Get
		Set(ByVal Value As Short)
			mvarMaxPerDay = Value
		End Set
	End Property
	'
	Public Property MaxQuantity() As Short
		Get
			MaxQuantity = mvarMaxQuantity
		End Get
		Set(ByVal Value As Short)
			mvarMaxQuantity = Value
		End Set
	End Property
	'
	Public Property MinPerOperation() As Short
		Get
			MinPerOperation = mvarMinPerOperation
		End Get
		Set(ByVal Value As Short)
			mvarMinPerOperation = Value
		End Set
	End Property
	'
	Public Property Valid() As GBasic.GBBoolean
		Get
			Valid = mvarValid
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarValid = Value
		End Set
	End Property
	'
	Public Property SwallingCard() As GBasic.GBBoolean
		Get
			SwallingCard = mvarSwallingCard
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarSwallingCard = Value
		End Set
	End Property
	'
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
	''' <summary>
	''' Stored as a Byte although Class_Initialize_Renamed sets it from the ECardType enum.
	''' </summary>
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
	'
	Public Property PriceGroup_CompanyCode() As GBasic.GBString
		Get
			PriceGroup_CompanyCode = mvarPriceGroup_CompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarPriceGroup_CompanyCode = Value
		End Set
	End Property
	'
	Public Property PriceGroup_Code() As GBasic.GBString
		Get
			PriceGroup_Code = mvarPriceGroup_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarPriceGroup_Code = Value
		End Set
	End Property
	'
	Public Property ContractCustomer_Code() As GBasic.GBString
		Get
			ContractCustomer_Code = mvarContractCustomer_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarContractCustomer_Code = Value
		End Set
	End Property
	'
	Public Property InsertDate() As GBasic.GBDate
		Get
			InsertDate = mvarInsertDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarInsertDate = Value
		End Set
	End Property
	'
	Public Property UpdateDate() As GBasic.GBDate
		Get
			UpdateDate = mvarUpdateDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarUpdateDate = Value
		End Set
	End Property
	'
	Private Sub Class_Initialize_Renamed()
		' Writes into the objects New has just created, through the property getters, so it must
		' run after allocation or .Value would hit Nothing.
		CompanyCode.Value = ""
		CardType = GData.GDeclaration.ECardType.EGDCLubCard
		Code.Value = ""
		Label.Value = ""
		SwallingCard.Value = False
		Valid.Value = True
		MinPerOperation = 0
		MaxQuantity = 0
		MaxPerDay = 0
		' Both timestamps take the construction time as their starting value.
		mvarInsertDate.Value = Now
		mvarUpdateDate.Value = Now
	End Sub
	'UPGRADE_NOTE: Class_Initialize se actualizó a Class_Initialize_Renamed.
	Public Sub New()
		MyBase.New()
		mvarCompanyCode = New GBasic.GBString
		mvarCode = New GBasic.GBString
		mvarLabel = New GBasic.GBString
		mvarSwallingCard = New GBasic.GBBoolean
		mvarValid = New GBasic.GBBoolean
		mvarPriceGroup_CompanyCode = New GBasic.GBString
		mvarPriceGroup_Code = New GBasic.GBString
		mvarContractCustomer_Code = New GBasic.GBString
        mvarInsertDate = New GBasic.GBDate
        mvarUpdateDate = New GBasic.GBDate
		' Called last so that every wrapper exists before defaults are written into it; the price
		' group and contract customer codes get no defaults here.
		Class_Initialize_Renamed()
	End Sub
	'
	Public Function IsPrivilege() As Boolean
		IsPrivilege = False
		' Requires all three limits to be exactly 999; for example, 999, 999 and 998 leave the
		' result False.
		If mvarMaxQuantity = 999 And mvarMaxPerDay = 999 And mvarMinPerOperation = 999 Then IsPrivilege = True
	End Function
	'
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
	Public Overrides ReadOnly Property GetInitialAmount() As Integer
		Get
			' Club models report no initial amount.
			GetInitialAmount = 0
		End Get
	End Property
	''' <summary>
	''' Delete, GetSaleParameter and IsEnabled pass this model to the shared manager and return
	''' whatever it returns.
	''' </summary>
	Public Overrides Function Delete(ByVal GCommit As Boolean) As Boolean
		Delete = GGlobal.MManagementModel.Delete(Me, GCommit)
	End Function
	Public Overrides Function GetSaleParameter(ByVal Card As GBCard.GCardCard, ByVal SaleParam As GBCard.GSaleParameterCard) As Boolean
		GetSaleParameter = GGlobal.MManagementModel.GetSaleParameter(Me, Card, SaleParam)
	End Function
	Public Overrides Function IsEnabled(ByVal Card As GBCard.GCardCard, ByVal DateVal As Date) As Boolean
		IsEnabled = GGlobal.MManagementModel.IsEnabled(Me, Card, DateVal)
	End Function
	'
	Public Overrides Function ShowCard(ByVal Card As GBCard.GMoneticCard, ByVal frm As System.Windows.Forms.Form, ByVal bShowError As Boolean, ByRef pTicketCode As String, ByRef pAmount As Double, ByVal bLoad As Boolean, ByVal pClientCode As String) As Boolean
		Dim Client As GGCLient.GClient
		Dim Form1 As frmCard
		'
		Client = New GGCLient.GClient
		Form1 = New GClub.frmCard
		With Form1
			.ManagementModel = Me
			' The cast expects a club GType card; any other card class makes CType throw.
			.Card = CType(Card, GType)
			.frmMain = frm
			.bShowError = bShowError
			.CancelOnly = False
			'
			If pClientCode <> "" Then If GGC.FindClient(New GBasic.GBString(Card.OwnerCompanyCode), New GBasic.GBString(pClientCode), Client) Then .Client = Client
			'
			.ShowDialog()
		End With
		'
		ShowCard = OperationCard And Not bShowError
		' After the modal dialog closes, the result is the shared OperationCard flag, forced to
		' False whenever bShowError was set; pAmount always comes back as 0.
		pAmount = 0
	End Function
	Public Overrides Sub ShowModel(ByVal Cashier As GData.GCashier, ByVal mode As GBCard.GCardManagementModel.EShowModel)
		Dim Form1 As mdiManagementModel
		Form1 = New mdiManagementModel
		With Form1
			' Create is True for every mode except ShowExisting, and CreateFrom is True only for
			' ShowCreateFrom; for example, ShowCreateFrom gives True and True.
			.Create = Not (mode = GBCard.GCardManagementModel.EShowModel.ShowExisting)
			.CreateFrom = (mode = GBCard.GCardManagementModel.EShowModel.ShowCreateFrom)
			' Only a brand-new model takes the cashier's company code before the dialog opens.
			If mode = GBCard.GCardManagementModel.EShowModel.ShowNew Then CompanyCode = Cashier.CompanyCode
			.Cashier = Cashier
			.ManagementModel = Me
			.ShowDialog()
		End With
	End Sub
	''' <summary>
	''' Club models never supply credit or debit parameters; both methods return False without
	''' touching their arguments.
	''' </summary>
	Public Overrides Function GetCreditParameterFromTransaction(ByVal Card As GBCard.GCardCard, ByVal CreditParam As GBCard.GCreditParameter) As Boolean
		GetCreditParameterFromTransaction = False
	End Function
	Public Overrides Function GetDebitParameterBeforePayment(ByVal Card As GBCard.GCardCard, ByVal DebitParam As GBCard.GDebitParameter) As Boolean
		GetDebitParameterBeforePayment = False
	End Function
End Class
