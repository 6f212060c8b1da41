' Holds one rental record in wrapper-typed fields (GBString, GBDouble, GBDate, GBBoolean) and
' hands every persistence, pricing, return, exchange and payment operation to GGlobal.MRental,
' passing itself as the record. AddNew, Update and Delete first run a private validation function
' and call MRental only when it returns True. The other operations call MRental directly. The
' constructor fills every wrapper field with a default, so a new instance can be sent to MRental
' right away. GRentGlobal creates a single GDrariRia in GRentI on first construction and returns
' that shared object through its GRent property.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports GDeclaration
Imports GBasic


''' <summary>
''' The ProgId attribute lets COM clients create this class under the name "GRental_NET.GRental".
''' Each wrapper field is created with New at declaration, so the getters never return Nothing
''' unless a setter has stored Nothing.
''' </summary>
<ProgId("GRental_NET.GRental")> Public Class GRental
	
	Private mvarCompanyCode As New GBString
	
	Private mvarInternalRef As New GBDouble
	
	Private mvarClientCode As New GBString
	Private mvarBadgeNumber As New GBString
    ''' <summary>
    ''' Starts at -1 in Class_Initialize_Renamed, while the other numeric wrappers start at 0.
    ''' </summary>
    Private mvarDivisionBadgeNumber As New GBInteger
	
	Private mvarTicketCode As New GBString
    Private mvarTicketMinUnit As New GBInteger
	
	Private mvarArticleCode As New GBString
    Private mvarArticleSize As New GBString
	Private mvarArticleModelCode As New GBString
	
	''' <summary>
	''' The start, estimate end, real end and exchange dates start as null dates through
	''' SetDateNull. The insert and update dates start at Now.
	''' </summary>
	Private mvarStartDate As New GBDate
	
	Private mvarEstimateDiscountRate As New GBDouble
	Private mvarEstimateEndDate As New GBDate
	
	Private mvarRealDiscountRate As New GBDouble
	Private mvarRealEndDate As New GBDate
	
	Private mvarEstimatePrice As New GBDouble
    Private mvarRealPrice As New GBDouble
	Private mvarEstimatePayed As New GBBoolean
	Private mvarRealPayed As New GBBoolean
	
	Private mvarPackagePriceGroup As New GBString
	
	Private mvarOldExchangeCode As New GBString
	Private mvarNewExchangeCode As New GBString
	Private mvarDurationExchange As New GBDouble
	Private mvarSeveralDayExchange As New GBBoolean
	Private mvarExchangeDate As New GBDate
	
	Private mvarCalculate As New GBBoolean
	
	''' <summary>
	''' A plain enum rather than a wrapper object, so a caller reading State gets a copy. It starts
	''' as ERentState.ERSStock.
	''' </summary>
	Private mvarState As ERentState
	
	Private mvarInsertDate As New GBDate
	Private mvarUpdateDate As New GBDate
	
	''' <summary>
	''' These public fields are not touched by Class_Initialize_Renamed, so they start at the
	''' language defaults: False for the Booleans and Nothing for the strings.
	''' </summary>
	Public WithStick As Boolean
    Public ArticleLabel As String
    Public XKey As String
    Public IsOnBadge As Boolean


    ''' <summary>
    ''' Returns False without calling MRental when ValidateAddNew fails. Otherwise it returns the
    ''' result of MRental.AddNewRental.
    ''' </summary>
    Public Function AddNew(ByRef GCommit As Boolean) As Boolean
        Dim ReturnValue As Boolean
        ReturnValue = True
        ReturnValue = ValidateAddNew()
        If ReturnValue = True Then
            ' GCommit is passed by reference all the way through, so any change MRental makes to
            ' it is visible to the caller.
            ReturnValue = GGlobal.MRental.AddNewRental(Me, GCommit)
        End If
        AddNew = ReturnValue
    End Function

    ''' <summary>
    ''' ValidateDelete returns True without checking any field, so DeleteRental is reached whatever
    ''' the record holds. The result is MRental's.
    ''' </summary>
    Public Function Delete(ByRef GCommit As Boolean) As Boolean
        Dim ReturnValue As Boolean
        ReturnValue = True
        ReturnValue = ValidateDelete()
        If ReturnValue = True Then
            ReturnValue = GGlobal.MRental.DeleteRental(Me, GCommit)
        End If
        Delete = ReturnValue
    End Function

    ''' <summary>
    ''' The update time is stamped in ValidateUpdate before UpdateRental receives the record, so the
    ''' record MRental stores carries the new time. If validation fails, UpdateDate keeps its old
    ''' value and MRental is not called.
    ''' </summary>
    Public Function Update(ByRef GCommit As Boolean) As Boolean
        Dim ReturnValue As Boolean
        ReturnValue = True
        ReturnValue = ValidateUpdate()
        If ReturnValue = True Then
            ReturnValue = GGlobal.MRental.UpdateRental(Me, GCommit)
        End If
        Update = ReturnValue
    End Function

    ''' <summary>
    ''' No validation step runs. EndDate, the real flag and the Price object go unchanged to
    ''' MRental.CalculatePrice, and its Boolean result is returned as-is.
    ''' </summary>
    Public Function CalculatePrice(ByRef EndDate As GBDate, ByRef real As Boolean, ByRef Price As GBDouble) As Boolean
        Dim ReturnValue As Boolean

        ReturnValue = GGlobal.MRental.CalculatePrice(Me, EndDate, real, Price)
        CalculatePrice = ReturnValue
    End Function

    ''' <summary>
    ''' Passes only this record to MRental.CalculateExchange, so any input it uses comes from this
    ''' object's fields, such as the exchange codes, duration and dates.
    ''' </summary>
    Public Function CalculateExchange() As Boolean
        Dim ReturnValue As Boolean

        ReturnValue = GGlobal.MRental.CalculateExchange(Me)
        CalculateExchange = ReturnValue
    End Function
    ''' <summary>
    ''' RealPayed is a separate GBBoolean argument, not this object's RealPayed property. Both it
    ''' and GCommit are passed by reference to MRental.ReturnArticle.
    ''' </summary>
    Public Function ReturnArticle(ByRef RealPayed As GBBoolean, ByRef GCommit As Boolean) As Boolean
         Dim ReturnValue As Boolean

        ReturnValue = GGlobal.MRental.ReturnArticle(Me, RealPayed, GCommit)
        ReturnArticle = ReturnValue
    End Function

    ''' <summary>
    ''' Follows the same pattern as ReturnArticle, with MRental.TerminateExchange receiving the
    ''' record, the payment flag and the commit flag.
    ''' </summary>
    Public Function TerminateExchange(ByRef RealPayed As GBBoolean, ByRef GCommit As Boolean) As Boolean
        Dim ReturnValue As Boolean

        ReturnValue = GGlobal.MRental.TerminateExchange(Me, RealPayed, GCommit)
        TerminateExchange = ReturnValue
    End Function


    ''' <summary>
    ''' No validation is done here. The result of MRental.PaymentArticle is returned directly.
    ''' </summary>
    Public Function PaymentArticle(ByRef GCommit As Boolean) As Boolean
        Dim ReturnValue As Boolean

        ReturnValue = GGlobal.MRental.PaymentArticle(Me, GCommit)
        PaymentArticle = ReturnValue
    End Function

    Public Property ArticleModelCode() As GBString
        Get
            ' Like the other getters, this returns the held wrapper object itself. A caller that
            ' sets its Value changes this record directly, without going through the setter.
            ArticleModelCode = mvarArticleModelCode
        End Get

        Set(ByVal Value As GBString)
            mvarArticleModelCode = Value

        End Set
    End Property

    Public Property ArticleSize() As GBString
        Get
            ArticleSize = mvarArticleSize
        End Get

        Set(ByVal Value As GBString)
            mvarArticleSize = Value

        End Set
    End Property


    Public Property CompanyCode() As GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get

        Set(ByVal Value As GBString)
            mvarCompanyCode = Value

        End Set
    End Property

    Public Property InternalRef() As GBDouble
        Get
            InternalRef = mvarInternalRef
        End Get

        Set(ByVal Value As GBDouble)
            mvarInternalRef = Value

        End Set
    End Property

    Public Property ClientCode() As GBString
        Get
            ClientCode = mvarClientCode
        End Get

        Set(ByVal Value As GBString)
            mvarClientCode = Value

        End Set
    End Property

    Public Property BadgeNumber() As GBString
        Get
            BadgeNumber = mvarBadgeNumber
        End Get

        Set(ByVal Value As GBString)
            mvarBadgeNumber = Value
        End Set
    End Property

    Public Property DivisionBadgeNumber() As GBInteger
        Get
            DivisionBadgeNumber = mvarDivisionBadgeNumber
        End Get

        Set(ByVal Value As GBInteger)
            mvarDivisionBadgeNumber = Value
        End Set
    End Property

    Public Property TicketCode() As GBString
        Get
            TicketCode = mvarTicketCode
        End Get

        Set(ByVal Value As GBString)
            ' Unlike the other setters, this one copies Value.Value into the wrapper already held
            ' instead of replacing the field. Later changes to the caller's object therefore do
            ' not reach this record.
            mvarTicketCode.Value = Value.Value
        End Set
    End Property

    Public Property TicketMinunit() As GBInteger
        Get
            TicketMinunit = mvarTicketMinUnit
        End Get

        Set(ByVal Value As GBInteger)
            mvarTicketMinUnit = Value
        End Set
    End Property

    Public Property articleCode() As GBString
        Get
            articleCode = mvarArticleCode
        End Get

        Set(ByVal Value As GBString)
            mvarArticleCode = Value
        End Set
    End Property

    ''' <summary>
    ''' The lower-case property names (articleCode, startDate, realPrice) are the names callers must
    ''' use, even though the fields they read are named differently.
    ''' </summary>
    Public Property startDate() As GBDate
        Get
            startDate = mvarStartDate
        End Get

        Set(ByVal Value As GBDate)
            mvarStartDate = Value
        End Set
    End Property

    Public Property EstimateDiscountRate() As GBDouble
        Get
            EstimateDiscountRate = mvarEstimateDiscountRate
        End Get

        Set(ByVal Value As GBDouble)
            mvarEstimateDiscountRate = Value

        End Set
    End Property
    Public Property EstimateEndDate() As GBDate
        Get
            EstimateEndDate = mvarEstimateEndDate
        End Get

        Set(ByVal Value As GBDate)
            mvarEstimateEndDate = Value
        End Set
    End Property
    Public Property RealDiscountRate() As GBDouble
        Get
            RealDiscountRate = mvarRealDiscountRate
        End Get

        Set(ByVal Value As GBDouble)
            mvarRealDiscountRate = Value
        End Set
    End Property
    Public Property RealEndDate() As GBDate
        Get
            RealEndDate = mvarRealEndDate
        End Get

        Set(ByVal Value As GBDate)
            mvarRealEndDate = Value
        End Set
    End Property
    Public Property EstimatePrice() As GBDouble
        Get
            EstimatePrice = mvarEstimatePrice
        End Get

        Set(ByVal Value As GBDouble)
            mvarEstimatePrice = Value
        End Set
    End Property
    Public Property realPrice() As GBDouble
        Get
            realPrice = mvarRealPrice
        End Get

        Set(ByVal Value As GBDouble)
            mvarRealPrice = Value
        End Set
    End Property
    Public Property EstimatePayed() As GBBoolean
        Get
            EstimatePayed = mvarEstimatePayed
        End Get

        Set(ByVal Value As GBBoolean)
            mvarEstimatePayed = Value
        End Set
    End Property
    Public Property RealPayed() As GBBoolean
        Get
            RealPayed = mvarRealPayed
        End Get

        Set(ByVal Value As GBBoolean)
            mvarRealPayed = Value
        End Set
    End Property
    Public Property PackagePriceGroup() As GBString
        Get
            PackagePriceGroup = mvarPackagePriceGroup
        End Get

        Set(ByVal Value As GBString)
            mvarPackagePriceGroup = Value
        End Set
    End Property

    Public Property OldExchangeCode() As GBString
        Get
            OldExchangeCode = mvarOldExchangeCode
        End Get

        Set(ByVal Value As GBString)
            mvarOldExchangeCode = Value
        End Set
    End Property

    Public Property NewExchangeCode() As GBString
        Get
            NewExchangeCode = mvarNewExchangeCode
        End Get

        Set(ByVal Value As GBString)
            mvarNewExchangeCode = Value
        End Set
    End Property

    Public Property SeveralDayExchange() As GBBoolean
        Get
            SeveralDayExchange = mvarSeveralDayExchange
        End Get

        Set(ByVal Value As GBBoolean)
            mvarSeveralDayExchange = Value
        End Set
    End Property


    Public Property DurationExchange() As GBDouble
        Get
            DurationExchange = mvarDurationExchange
        End Get

        Set(ByVal Value As GBDouble)
            mvarDurationExchange = Value
        End Set
    End Property


    Public Property ExchangeDate() As GBDate
        Get
            ExchangeDate = mvarExchangeDate
        End Get

        Set(ByVal Value As GBDate)
            mvarExchangeDate = Value
        End Set
    End Property



    Public Property Calculate() As GBBoolean
        Get
            Calculate = mvarCalculate
        End Get

        Set(ByVal Value As GBBoolean)
            mvarCalculate = Value
        End Set
    End Property

    Public Property State() As ERentState
        Get
            State = mvarState
        End Get

        Set(ByVal Value As ERentState)
            mvarState = Value
        End Set
    End Property

    Public Property UpdateDate() As GBDate
        Get
            UpdateDate = mvarUpdateDate
        End Get

        Set(ByVal Value As GBDate)
            mvarUpdateDate = Value

        End Set
    End Property
    Public Property InsertDate() As GBDate
        Get
            InsertDate = mvarInsertDate
        End Get

        Set(ByVal Value As GBDate)
            mvarInsertDate = Value

        End Set
    End Property

    ''' <summary>
    ''' Returns True without checking any field. Both ValidateAddNew and ValidateUpdate depend on
    ''' it, so any required-field check added here would gate AddNew and Update together.
    ''' </summary>
    Private Function Mandatory() As Boolean
        Dim ReturnValue As Boolean
        ReturnValue = True

        Mandatory = ReturnValue
    End Function

    Private Function ValidateDelete() As Boolean
        Dim ReturnValue As Boolean
        ReturnValue = True

        ValidateDelete = ReturnValue
    End Function

    Private Function ValidateUpdate() As Boolean
        Dim ReturnValue As Boolean
        ReturnValue = Mandatory()
        If ReturnValue = True Then
            ' Sets Value on the object returned by the UpdateDate getter, which is mvarUpdateDate.
            ' The stored wrapper is changed in place.
            UpdateDate.Value = Now
        End If
        ValidateUpdate = ReturnValue
    End Function

    ''' <summary>
    ''' Unlike ValidateUpdate, this leaves InsertDate and UpdateDate as they were, so a new record
    ''' keeps the time it was constructed.
    ''' </summary>
    Private Function ValidateAddNew() As Boolean
        Dim ReturnValue As Boolean
        ReturnValue = Mandatory()

        ValidateAddNew = ReturnValue
    End Function

    ''' <summary>
    ''' Called from New, so these defaults are set before any caller can use the object. The public
    ''' fields WithStick, ArticleLabel, XKey and IsOnBadge are left out.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Dim MCurrentDate As New GBDate

        mvarCompanyCode.Value = ""
        mvarInternalRef.Value = 0
        mvarClientCode.Value = ""
        mvarBadgeNumber.Value = ""
        mvarDivisionBadgeNumber.Value = -1
        mvarTicketCode.Value = ""
        mvarTicketMinUnit.Value = 0
        mvarArticleCode.Value = ""
        mvarArticleSize.Value = ""
        mvarArticleModelCode.Value = ""
        mvarStartDate.SetDateNull()
        mvarEstimateDiscountRate.Value = 0
        mvarEstimateEndDate.SetDateNull()
        mvarRealDiscountRate.Value = 0
        mvarRealEndDate.SetDateNull()
        mvarEstimatePrice.Value = 0
        mvarRealPrice.Value = 0
        mvarEstimatePayed.Value = False
        mvarRealPayed.Value = False
        mvarPackagePriceGroup.Value = ""
        mvarOldExchangeCode.Value = ""
        mvarNewExchangeCode.Value = ""
        mvarDurationExchange.Value = 0
        mvarSeveralDayExchange.Value = False
        mvarExchangeDate.SetDateNull()
        mvarCalculate.Value = False
        ' A new rental begins in the ERSStock state. Code that changes the state must set State
        ' explicitly.
        mvarState = ERentState.ERSStock
        ' Both timestamps use the same call time, so on a new object InsertDate and UpdateDate
        ' differ by at most the time between the two Now calls.
        mvarInsertDate.Value = Now
        mvarUpdateDate.Value = Now


    End Sub
    ''' <summary>
    ''' Runs Class_Initialize_Renamed right after the base constructor, so all defaults are in place
    ''' when New returns.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class
''' <summary>
''' Gives access to a single GDrariRia held in GRentI.
''' </summary>
Public Class GRentGlobal
    ''' <summary>
    ''' Returns whatever GRentI holds at that moment. A GRentGlobal instance has already set it in
    ''' its constructor.
    ''' </summary>
    Public ReadOnly Property GRent() As GDrariRia
        Get
            GRent = GRentI
        End Get
    End Property

    Private Sub Class_Initialize_Renamed()
        ' The shared GDrariRia is created once. Later GRentGlobal instances find GRentI already
        ' set and reuse it.
        If GRentI Is Nothing Then
            GRentI = New GDrariRia
            ' InitOk is reset to False only when the GDrariRia is first created, so building a
            ' second GRentGlobal does not clear it.
            InitOk = False
        End If

    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub


End Class
