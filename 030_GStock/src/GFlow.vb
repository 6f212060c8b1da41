' Holds one stock movement in memory and moves it to and from the database through MFlow. Each
' GBString and GBDate field is created once with the object. The setters copy the incoming Value
' into that existing instance, so the references returned by the getters stay bound to this flow.
' AddNew, Update, Delete and Find pass the object itself to MFlow with GCommit unchanged, and
' return MFlow's success flag. GetMirror builds the counterpart movement on the linked stock,
' which the caller must then save.
Option Strict On
Option Explicit On
Option Compare Binary
Imports GBasic.GDeclaration

Public Class GFlow
	'Database mapped variables
	Private mvarCompanyCode As New GBasic.GBString 'Local copy
	Private mvarInternalRef As Double 'Local copy
	''' <summary>
	''' A new flow stays EManagement until the Type setter is called.
	''' </summary>
	Private mvarType As EFlowType = EFlowType.EManagement 'Local copy
	Private mvarStock_CompanyCode As New GBasic.GBString 'Local copy
	Private mvarStock_Code As New GBasic.GBString 'Local copy
	Private mvarLinkedStock_CompanyCode As New GBasic.GBString 'Local copy
	Private mvarLinkedStock_Code As New GBasic.GBString 'Local copy
	Private mvarReasonCode As New GBasic.GBString 'Local copy
	Private mvarFlowDate As New GBasic.GBDate 'Local copy
	''' <summary>
	''' Signed count; GetMirror stores its negation on the counterpart, so a flow of 5 mirrors to
	''' -5.
	''' </summary>
	Private mvarQuantity As Integer 'Local copy
	Private mvarInsertUserCode As New GBasic.GBString 'Local copy
	Private mvarInsertCashDeskCompanyCode As New GBasic.GBString 'Local copy
	Private mvarInsertCashDeskCode As New GBasic.GBString 'Local copy
	Private mvarInsertCashDeskModelCompanyCode As New GBasic.GBString 'Local copy
	Private mvarInsertCashDeskModelCode As New GBasic.GBString 'Local copy
	Private mvarInsertCompanyCode As New GBasic.GBString 'Local copy
	''' <summary>
	''' Exposed only through a read-only property, so callers change it through the returned
	''' GBDate's Value, as GetMirror does.
	''' </summary>
	Private mvarInsertDate As New GBasic.GBDate 'Local copy
	
	Public Sub New()
	End Sub
	
	''' <summary>
	''' Returns a new, unsaved flow that is the counterpart of this one. Stock and linked stock are
	''' swapped, the quantity is negated and a fresh InternalRef is taken, while company, type,
	''' reason, dates and insert audit fields are copied. For example, 10 units on stock A linked to
	''' B yield -10 units on stock B linked to A. Nothing is written until AddNew is called on the
	''' result.
	''' </summary>
	Public Function GetMirror() As GFlow
		Dim NewFlow As New GFlow
		
		NewFlow.CompanyCode.Value = CompanyCode.Value
		' The mirror takes its own reference instead of copying this one, since Find identifies a
		' flow by CompanyCode and InternalRef and a copy would give both rows the same key.
		NewFlow.InternalRef = GBasicGBGlobal.GB.InternalRef
		NewFlow.Type = Type
		' This line and the next three do the swap: the mirror's own stock is this flow's linked
		' stock, and the other way round.
		NewFlow.Stock_CompanyCode.Value = LinkedStock_CompanyCode.Value
		NewFlow.Stock_Code.Value = LinkedStock_Code.Value
		NewFlow.LinkedStock_CompanyCode.Value = Stock_CompanyCode.Value
		NewFlow.LinkedStock_Code.Value = Stock_Code.Value
		NewFlow.ReasonCode.Value = ReasonCode.Value
		NewFlow.Quantity = -Quantity
		NewFlow.InsertUserCode.Value = InsertUserCode.Value
		NewFlow.InsertCashDeskCompanyCode.Value = InsertCashDeskCompanyCode.Value
		NewFlow.InsertCashDeskCode.Value = InsertCashDeskCode.Value
		NewFlow.InsertCashDeskModelCompanyCode.Value = InsertCashDeskModelCompanyCode.Value
		NewFlow.InsertCashDeskModelCode.Value = InsertCashDeskModelCode.Value
		NewFlow.InsertCompanyCode.Value = InsertCompanyCode.Value
		NewFlow.FlowDate.Value = FlowDate.Value
		' InsertDate has no setter, so its value goes through the
		' GBDate object.
		NewFlow.InsertDate.Value = InsertDate.Value
		
		Return NewFlow
	End Function

#Region " Properties"
	Public Property CompanyCode() As GBasic.GBString
        Get
            CompanyCode = mvarCompanyCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			' Copies the value into the existing field object instead of keeping the caller's
			' reference, so later changes to the argument do not reach this flow.
			mvarCompanyCode.Value = Value.Value
		End Set
	End Property
	Public Property InternalRef() As Double
		Get
			InternalRef = mvarInternalRef
		End Get
		Set(ByVal Value As Double)
			mvarInternalRef = Value
		End Set
	End Property
	Public Property Type() As EFlowType
		Get
			Type = mvarType
		End Get
		Set(ByVal Value As EFlowType)
			mvarType = Value
		End Set
	End Property
	Public Property Stock_CompanyCode() As GBasic.GBString
        Get
            Stock_CompanyCode = mvarStock_CompanyCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarStock_CompanyCode.Value = Value.Value
		End Set
	End Property
	Public Property Stock_Code() As GBasic.GBString
        Get
            Stock_Code = mvarStock_Code
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarStock_Code.Value = Value.Value
		End Set
	End Property
	Public Property LinkedStock_CompanyCode() As GBasic.GBString
        Get
            LinkedStock_CompanyCode = mvarLinkedStock_CompanyCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarLinkedStock_CompanyCode.Value = Value.Value
		End Set
	End Property
	Public Property LinkedStock_Code() As GBasic.GBString
        Get
            LinkedStock_Code = mvarLinkedStock_Code
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarLinkedStock_Code.Value = Value.Value
		End Set
	End Property
	Public Property ReasonCode() As GBasic.GBString
        Get
            ReasonCode = mvarReasonCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarReasonCode.Value = Value.Value
		End Set
	End Property
	Public Property FlowDate() As GBasic.GBDate
        Get
            FlowDate = mvarFlowDate
        End Get
		Set(ByVal Value As GBasic.GBDate)
			mvarFlowDate.Value = Value.Value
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
	Public Property InsertUserCode() As GBasic.GBString
        Get
            InsertUserCode = mvarInsertUserCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarInsertUserCode.Value = Value.Value
		End Set
	End Property
	Public Property InsertCashDeskCompanyCode() As GBasic.GBString
        Get
            InsertCashDeskCompanyCode = mvarInsertCashDeskCompanyCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarInsertCashDeskCompanyCode.Value = Value.Value
		End Set
	End Property
	Public Property InsertCashDeskCode() As GBasic.GBString
        Get
            InsertCashDeskCode = mvarInsertCashDeskCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarInsertCashDeskCode.Value = Value.Value
		End Set
	End Property
	Public Property InsertCashDeskModelCompanyCode() As GBasic.GBString
        Get
            InsertCashDeskModelCompanyCode = mvarInsertCashDeskModelCompanyCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarInsertCashDeskModelCompanyCode.Value = Value.Value
		End Set
	End Property
	Public Property InsertCashDeskModelCode() As GBasic.GBString
        Get
            InsertCashDeskModelCode = mvarInsertCashDeskModelCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarInsertCashDeskModelCode.Value = Value.Value
		End Set
	End Property
	Public Property InsertCompanyCode() As GBasic.GBString
        Get
            InsertCompanyCode = mvarInsertCompanyCode
        End Get
		Set(ByVal Value As GBasic.GBString)
			mvarInsertCompanyCode.Value = Value.Value
		End Set
	End Property
	Public ReadOnly Property InsertDate() As GBasic.GBDate
		Get
            InsertDate = mvarInsertDate
		End Get
	End Property
#End Region
	'Add new into the database
	Public Function AddNew(ByVal GCommit As Boolean) As Boolean
		' GCommit is passed to MFlow unchanged and the result is MFlow's success flag; Delete and
		' Update below follow the same pattern.
		AddNew = MFlow.AddNew(Me, GCommit)
	End Function
	
	'Delete the current object from the database
	Public Function Delete(ByVal GCommit As Boolean) As Boolean
		Delete = MFlow.Delete(Me, GCommit)
	End Function
	
	'Update the object in the database
    Public Function Update(ByVal GCommit As Boolean) As Boolean
        Update = MFlow.Update(Me, GCommit)
    End Function
	
	'Find the row and initialize the object with the found values
    Public Function Find(ByVal CompanyCode As GBasic.GBString, ByVal InternalRef As Double) As Boolean
        ' Fills this object in place from the row found by company code and internal reference.
        ' The parameters shadow the properties of the same name, so the arguments select the row,
        ' not this object's current values.
        Find = MFlow.Find(CompanyCode, InternalRef, Me)
    End Function
End Class
