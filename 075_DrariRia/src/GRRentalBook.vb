' Models one rental book entry as a set of GBasic-wrapped fields: company, client, badge and
' ticket codes, article details, estimated and real dates, discount rates, prices and paid flags,
' exchange codes, a rent state and six unnamed columns. The constructor runs an initializer that
' puts every field into a known start state: empty strings, zero amounts, false flags, a null
' estimate end date and the stock state. Saving goes through AddNew, which hands the whole object
' to MRRentalBook. The InteropServices import supplies the ProgId attribute that registers the
' class for COM.
Imports System.Runtime.InteropServices

''' <summary>
''' COM clients create the class by this ProgId string, so renaming it breaks them.
''' </summary>
<ProgId("GRRentalBook_NET.GRRentalBook")> Public Class GRRentalBook
	
	''' <summary>
	''' Passes this record and the commit flag to MRRentalBook.AddNewGRRentalBook and returns its
	''' result unchanged; GCommit is ByRef, so the callee can change the caller's variable.
	''' </summary>
	Public Function AddNew(ByRef GCommit As Boolean) As Boolean
		AddNew = MRRentalBook.AddNewGRRentalBook(Me, GCommit)
	End Function
	
	''' <summary>
	''' Each field gets its own wrapper instance at construction, so a property read returns Nothing
	''' only if a setter stored Nothing.
	''' </summary>
	Private mvarCompanyCode As New GBasic.GBString
	Private mvarClientCode As New GBasic.GBString
	Private mvarBadgeNumber As New GBasic.GBString
	Private mvarTicketCode As New GBasic.GBString
	Private mvarArticleCode As New GBasic.GBString
	Private mvarArticleSize As New GBasic.GBString
	Private mvarArticleModel As New GBasic.GBString
	Private mvarArticleLabel As New GBasic.GBString
	''' <summary>
	''' The start date and the real end date are held as strings, while the estimated end date is a
	''' GBDate, so the two end dates are not the same type.
	''' </summary>
	Private mvarStartDate As New GBasic.GBString
	Private mvarEstimateDiscountRate As New GBasic.GBDouble
	Private mvarEstimateEndDate As New GBasic.GBDate
	Private mvarRealDiscountRate As New GBasic.GBDouble
	Private mvarRealEndDate As New GBasic.GBString
	Private mvarEstimatePrice As New GBasic.GBDouble
	Private mvarRealPrice As New GBasic.GBDouble
	Private mvarEstimatePayed As New GBasic.GBBoolean
	Private mvarRealPayed As New GBasic.GBBoolean
	Private mvarPackagePriceGroup As New GBasic.GBString
	Private mvarOldExchangeCode As New GBasic.GBString
	Private mvarNewExchangeCode As New GBasic.GBString
	''' <summary>
	''' A plain enum rather than a wrapper; the initializer sets it to ERSStock, so a new record
	''' counts as in stock until a caller changes it.
	''' </summary>
	Private mvarState As GDeclaration.ERentState
	
	''' <summary>
	''' Six columns with no fixed meaning in this class; they start empty and are only stored and
	''' returned here.
	''' </summary>
	Private mvarCol1 As New GBasic.GBString
	Private mvarCol2 As New GBasic.GBString
	Private mvarCol3 As New GBasic.GBString
	Private mvarCol4 As New GBasic.GBString
	Private mvarCol5 As New GBasic.GBString
	Private mvarCol6 As New GBasic.GBString
	
	Public Property CompanyCode() As GBasic.GBString
		Get
			CompanyCode = mvarCompanyCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCompanyCode = Value
		End Set
	End Property
	
	Public Property ClientCode() As GBasic.GBString
		Get
			ClientCode = mvarClientCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarClientCode = Value
		End Set
	End Property
	
	Public Property BadgeNumber() As GBasic.GBString
		Get
			BadgeNumber = mvarBadgeNumber
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarBadgeNumber = Value
		End Set
	End Property
	
	Public Property TicketCode() As GBasic.GBString
		Get
			TicketCode = mvarTicketCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			' Unlike the other setters, this one keeps the field's own instance and copies only
			' Value into it, so later changes to the passed object do not reach TicketCode, and
			' passing Nothing throws here where the other setters would store it.
			mvarTicketCode.Value = Value.Value
		End Set
	End Property
	
	Public Property ArticleCode() As GBasic.GBString
		Get
			ArticleCode = mvarArticleCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarArticleCode = Value
		End Set
	End Property
	
	Public Property ArticleSize() As GBasic.GBString
		Get
			ArticleSize = mvarArticleSize
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarArticleSize = Value
		End Set
	End Property
	
	Public Property ArticleModel() As GBasic.GBString
		Get
			ArticleModel = mvarArticleModel
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarArticleModel = Value
		End Set
	End Property
	
	Public Property ArticleLabel() As GBasic.GBString
		Get
			ArticleLabel = mvarArticleLabel
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarArticleLabel = Value
		End Set
	End Property
	
	Public Property startDate() As GBasic.GBString
		Get
			startDate = mvarStartDate
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarStartDate = Value
		End Set
	End Property
	
	Public Property EstimateDiscountRate() As GBasic.GBDouble
		Get
			EstimateDiscountRate = mvarEstimateDiscountRate
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarEstimateDiscountRate = Value
		End Set
	End Property
	
	Public Property EstimateEndDate() As GBasic.GBDate
		Get
			EstimateEndDate = mvarEstimateEndDate
		End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarEstimateEndDate = Value
		End Set
	End Property
	
	Public Property RealDiscountRate() As GBasic.GBDouble
		Get
			RealDiscountRate = mvarRealDiscountRate
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarRealDiscountRate = Value
		End Set
	End Property
	
	Public Property RealEndDate() As GBasic.GBString
		Get
			RealEndDate = mvarRealEndDate
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarRealEndDate = Value
		End Set
	End Property
	
	Public Property EstimatePrice() As GBasic.GBDouble
		Get
			EstimatePrice = mvarEstimatePrice
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarEstimatePrice = Value
		End Set
	End Property
	
	Public Property realPrice() As GBasic.GBDouble
		Get
			realPrice = mvarRealPrice
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarRealPrice = Value
		End Set
	End Property
	
	Public Property EstimatePayed() As GBasic.GBBoolean
		Get
			EstimatePayed = mvarEstimatePayed
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarEstimatePayed = Value
		End Set
	End Property
	
	Public Property RealPayed() As GBasic.GBBoolean
		Get
			RealPayed = mvarRealPayed
		End Get
		Set(ByVal Value As GBasic.GBBoolean)
			mvarRealPayed = Value
		End Set
	End Property
	
	Public Property PackagePriceGroup() As GBasic.GBString
		Get
			PackagePriceGroup = mvarPackagePriceGroup
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarPackagePriceGroup = Value
		End Set
	End Property
	
	Public Property OldExchangeCode() As GBasic.GBString
		Get
			OldExchangeCode = mvarOldExchangeCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarOldExchangeCode = Value
		End Set
	End Property
	
	Public Property NewExchangeCode() As GBasic.GBString
		Get
			NewExchangeCode = mvarNewExchangeCode
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarNewExchangeCode = Value
		End Set
	End Property
	
	Public Property State() As GDeclaration.ERentState
		Get
			State = mvarState
		End Get
		Set(ByVal Value As GDeclaration.ERentState)
			mvarState = Value
		End Set
	End Property
	
	Public Property Col1() As GBasic.GBString
		Get
			Col1 = mvarCol1
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCol1 = Value
		End Set
	End Property
	
	Public Property Col2() As GBasic.GBString
		Get
			Col2 = mvarCol2
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCol2 = Value
		End Set
	End Property
	
	Public Property Col3() As GBasic.GBString
		Get
			Col3 = mvarCol3
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCol3 = Value
		End Set
	End Property
	
	Public Property Col4() As GBasic.GBString
		Get
			Col4 = mvarCol4
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCol4 = Value
		End Set
	End Property
	
	Public Property Col5() As GBasic.GBString
		Get
			Col5 = mvarCol5
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCol5 = Value
		End Set
	End Property
	
	Public Property Col6() As GBasic.GBString
		Get
			Col6 = mvarCol6
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarCol6 = Value
		End Set
	End Property
	
	''' <summary>
	''' Sets every field to its start value: empty strings, zero doubles, false booleans, a null
	''' estimate end date and the ERSStock state. New is its only caller.
	''' </summary>
	Private Sub Class_Initialize_Renamed()
		mvarCompanyCode.Value = ""
		mvarClientCode.Value = ""
		mvarBadgeNumber.Value = ""
		mvarTicketCode.Value = ""
		mvarArticleCode.Value = ""
		mvarArticleSize.Value = ""
		mvarArticleModel.Value = ""
		mvarArticleLabel.Value = ""
		mvarStartDate.Value = ""
		mvarEstimateDiscountRate.Value = CDbl(0)
		' The one date field starts null instead of at some default date.
		mvarEstimateEndDate.SetDateNull()
		mvarRealDiscountRate.Value = CDbl(0)
		mvarRealEndDate.Value = ""
		mvarEstimatePrice.Value = CDbl(0)
		mvarRealPrice.Value = CDbl(0)
		mvarEstimatePayed.Value = False
		mvarRealPayed.Value = False
		mvarPackagePriceGroup.Value = ""
		mvarOldExchangeCode.Value = ""
		mvarNewExchangeCode.Value = ""
		mvarState = GDeclaration.ERentState.ERSStock
		mvarCol1.Value = ""
		mvarCol2.Value = ""
		mvarCol3.Value = ""
		mvarCol4.Value = ""
		mvarCol5.Value = ""
		mvarCol6.Value = ""
	End Sub
	
	Sub New()
		' The base constructor runs first, then the field initializers create the wrappers, so by
		' the time the initializer runs it only has to assign their values.
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
End Class
