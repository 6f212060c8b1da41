' Holds one extra commission entry as a set of GBasic value wrappers and passes itself to
' GGlobal.MInvoice for storage. AddNew stamps InternalRef from the shared GB.InternalRef and
' checks it through ValidateAddNew and Mandatory. Only after that check does it call
' AddNewMoreCommission. UpdateAdjustment passes straight through to
' UpdateAdjustmentMoreCommission. The constructor creates every wrapper before the defaults are
' set, because the defaults are written into the wrappers' Value.
Option Strict Off
Option Explicit On
''' <summary>
''' The ProgId lets COM clients create this class under that name.
''' </summary>
<System.Runtime.InteropServices.ProgId("GMoreCommission_NET.GMoreCommission")> _
Public Class GMoreCommission
	
	Private mvarCompanyCode As GBasic.GBString 'local copy
	''' <summary>
	''' Plain Double rather than a wrapper; a value of zero is rejected by Mandatory.
	''' </summary>
	Private mvarInternalRef As Double 'local copy
	Private mvarContractCustomerCode As GBasic.GBString 'local copy
	Private mvarInformationDate As GBasic.GBDate 'local copy
	Private mvarReference As GBasic.GBString 'local copy
	Private mvarLabel As GBasic.GBString 'local copy
	Private mvarTaxRate As GBasic.GBDouble 'local copy
	Private mvarAmount As GBasic.GBDouble 'local copy
	Private mvarSaleAmount As GBasic.GBDouble 'local copy
	Private mvarMonthAmount As GBasic.GBDouble 'local copy
	Private mvarDiscountByPeriod As GBasic.GBDouble 'local copy
	Private mvarAdjustment As GBasic.GBBoolean
	
	Public Property CompanyCode() As GBasic.GBString
		Get
			CompanyCode = mvarCompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCompanyCode = Value
		End Set
	End Property
	''' <summary>
	''' AddNew overwrites any value set here before validation runs.
	''' </summary>
	Public Property InternalRef() As Double
		Get
			InternalRef = mvarInternalRef
		End Get
		Set(ByVal Value As Double)
			mvarInternalRef = Value
		End Set
	End Property
	Public Property ContractCustomerCode() As GBasic.GBString
		Get
			ContractCustomerCode = mvarContractCustomerCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarContractCustomerCode = Value
		End Set
	End Property
	Public Property InformationDate() As GBasic.GBDate
		Get
			InformationDate = mvarInformationDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarInformationDate = Value
		End Set
	End Property
	Public Property Reference() As GBasic.GBString
		Get
			Reference = mvarReference
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarReference = Value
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
	
	Public Property TaxRate() As GBasic.GBDouble
		Get
			TaxRate = mvarTaxRate
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarTaxRate = Value
		End Set
	End Property
	Public Property Amount() As GBasic.GBDouble
		Get
			Amount = mvarAmount
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarAmount = Value
		End Set
	End Property
	Public Property SaleAmount() As GBasic.GBDouble
		Get
			SaleAmount = mvarSaleAmount
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarSaleAmount = Value
		End Set
	End Property
	Public Property MonthAmount() As GBasic.GBDouble
		Get
			MonthAmount = mvarMonthAmount
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarMonthAmount = Value
		End Set
	End Property
	Public Property DiscountByPeriod() As GBasic.GBDouble
		Get
			DiscountByPeriod = mvarDiscountByPeriod
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarDiscountByPeriod = Value
		End Set
	End Property
	Public Property Adjustment() As GBasic.GBBoolean
		Get
			Adjustment = mvarAdjustment
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarAdjustment = Value
		End Set
	End Property
	''' <summary>
	''' InternalRef is taken from the global GB.InternalRef before validation, so Mandatory tests
	''' that value and not one set by the caller.
	''' </summary>
	Public Function AddNew(ByRef GCommit As Boolean) As Boolean
		Dim IResult As Boolean
		
		
		IResult = True
		
		mvarInternalRef = UpgradeSupport.GBasicGBGlobal_definst.GB.InternalRef
		
		IResult = ValidateAddNew
		If IResult = True Then
			IResult = GGlobal.MInvoice.AddNewMoreCommission(Me, GCommit)
		End If
		
		AddNew = IResult
	End Function
	
	''' <summary>
	''' No validation runs here; Adj and GCommit go unchanged to the data layer.
	''' </summary>
	Public Function UpdateAdjustment(ByRef Adj As GBasic.GBBoolean, ByRef GCommit As Boolean) As Boolean
		UpdateAdjustment = GGlobal.MInvoice.UpdateAdjustmentMoreCommission(Me, Adj, GCommit)
	End Function
	''' <summary>
	''' Only InternalRef is required. A zero value records an EMandatory error in GGlobal.GII and
	''' returns False.
	''' </summary>
	Private Function Mandatory() As Boolean
		Dim IResult As Boolean
		
		IResult = True
		If mvarInternalRef = 0 Then
			Call GGlobal.GII.Error_Renamed.Init(GGlobal.MMessage, GGlobal.EError.EMandatory, 0, GBasic.GDeclaration.EErrorLevel.EError, "GMoreCommission", "Mandatory", "", "", 0, "")
			IResult = False
		End If
		
		Mandatory = IResult
	End Function
	''' <summary>
	''' Always returns True, since nothing is checked before a delete.
	''' </summary>
	Private Function ValidateDelete() As Boolean
		Dim IResult As Boolean
		
		
		IResult = True
		
		ValidateDelete = IResult
	End Function
	
	Private Function ValidateUpdate() As Boolean
		Dim IResult As Boolean
		
		
		IResult = Mandatory
		
		ValidateUpdate = IResult
	End Function
	
	Private Function ValidateAddNew() As Boolean
		Dim IResult As Boolean
		
		
		IResult = Mandatory
		
		ValidateAddNew = IResult
	End Function
	''' <summary>
	''' Sets the starting values: empty strings, zero amounts and Adjustment False. InformationDate
	''' and TaxRate are set to null rather than to a date or zero.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		
		mvarCompanyCode.Value = ""
		mvarContractCustomerCode.Value = ""
		mvarInformationDate.SetDateNull()
		
		mvarReference.Value = ""
		mvarLabel.Value = ""
		mvarTaxRate.SetNull()
		
		mvarAmount.Value = 0
		mvarSaleAmount.Value = 0
		mvarMonthAmount.Value = 0
		mvarDiscountByPeriod.Value = 0
		mvarAdjustment.Value = False
	End Sub
	''' <summary>
	''' Each wrapper is created before Class_Initialize_Renamed runs, because that routine writes
	''' into their Value members and would hit a null reference otherwise. InternalRef needs no
	''' object and starts at 0.
	''' </summary>
	Public Sub New()
		MyBase.New()
		mvarCompanyCode = New GBasic.GBString
		mvarContractCustomerCode = New GBasic.GBString
		mvarInformationDate = New GBasic.GBDate
		mvarReference = New GBasic.GBString
		mvarLabel = New GBasic.GBString
		mvarTaxRate = New GBasic.GBDouble
		mvarAmount = New GBasic.GBDouble
		mvarSaleAmount = New GBasic.GBDouble
		mvarMonthAmount = New GBasic.GBDouble
		mvarDiscountByPeriod = New GBasic.GBDouble
		mvarAdjustment = New GBasic.GBBoolean
		Call Class_Initialize_Renamed()
	End Sub
	''' <summary>
	''' Drops the references to every wrapper field; InternalRef is a value type and keeps its
	''' number.
	''' </summary>
	Private Sub Class_Terminate_Renamed()
		mvarCompanyCode = Nothing
		mvarContractCustomerCode = Nothing
		mvarInformationDate = Nothing
		mvarReference = Nothing
		mvarLabel = Nothing
		mvarTaxRate = Nothing
		mvarAmount = Nothing
		mvarSaleAmount = Nothing
		mvarMonthAmount = Nothing
		mvarDiscountByPeriod = Nothing
		mvarAdjustment = Nothing
	End Sub
	Private Enum Error_Renamed
		EMandatoryInternalref
	End Enum
End Class
