' Holds one detail row of a contract follow-up: the contract customer, accounting date, quantity,
' group code, amount and invoiced amount. The constructor creates an empty wrapper for every field
' except the Integer quantity, which starts at zero, so the getters of a freshly built row return
' an object rather than Nothing. Saving is handed to the shared contract follow-up manager through
' AddNew.
Option Strict Off
Option Explicit On
Friend Class GContractFollowUpDetail
	
	Private mvarContractCustomer As GBasic.GBString 'local copy
	Private mvarAccountingDate As GBasic.GBDate
	Private mvarQuantity As Integer
	Private mvarGroup_Code As GBasic.GBString
	Private mvarAmount As GBasic.GBDouble
	Private mvarAmountInvoice As GBasic.GBDouble
	
	''' <summary>
	''' Passes this row and the commit flag to GGlobal.MContractFollowUp and returns whatever
	''' Boolean that call reports.
	''' </summary>
	Function AddNew(ByRef GCommit As Boolean) As Boolean
		AddNew = GGlobal.MContractFollowUp.AddNewContractFollowUpDetail(Me, GCommit)
	End Function
	
	Public Property ContractCustomer() As GBasic.GBString
		Get
			'Documentation of ContractCustomer
			'ContractCustomer.Code + '-' + Code.Company
			ContractCustomer = mvarContractCustomer
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarContractCustomer = Value
		End Set
	End Property
	Public Property AccountingDate() As GBasic.GBDate
		Get
			AccountingDate = mvarAccountingDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarAccountingDate = Value
		End Set
	End Property
	Public Property Quantity() As Integer
		Get
			Quantity = mvarQuantity
		End Get
		Set(ByVal Value As Integer)
			mvarQuantity = Value
		End Set
	End Property
	Public Property Group_Code() As GBasic.GBString
		Get
			Group_Code = mvarGroup_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarGroup_Code = Value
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
	Public Property AmountInvoice() As GBasic.GBDouble
		Get
			AmountInvoice = mvarAmountInvoice
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarAmountInvoice = Value
		End Set
	End Property
	
	Public Sub New()
		MyBase.New()
		
		' Each wrapper is built here so callers can read or set its contents on a brand-new row.
		mvarContractCustomer = New GBasic.GBString
		mvarAccountingDate = New GBasic.GBDate
		
		mvarGroup_Code = New GBasic.GBString
		mvarAmount = New GBasic.GBDouble
		mvarAmountInvoice = New GBasic.GBDouble
	End Sub
End Class
