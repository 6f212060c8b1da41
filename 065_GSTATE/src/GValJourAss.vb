' Holds one ValJourAss row, made of a price group code and two values. It forwards saving,
' deleting and the row-by-row scan to the GMASSU methods reached through MAssu, passing itself so
' that those methods read and fill its fields. To walk the table, call FindFirst once and then
' FindNext until it returns False.
Option Strict Off
Option Explicit On
Imports GBasic
<System.Runtime.InteropServices.ProgId("GValJourAss_NET.GValJourAss")> Public Class GValJourAss
	'local variable(s) to hold property value(s)
	Private mvarPriceGroup_Code As New GBasic.GBString 'local copy
	Private mvarValAss As New GBasic.GBDouble 'local copy
	Private mvarValSansAss As New GBasic.GBDouble 'local copy
	''' <summary>
	''' Setting a property replaces the wrapper object itself, so a caller who still holds the old
	''' wrapper no longer affects this row.
	''' </summary>
	Public Property PriceGroup_Code() As GBasic.GBString
		Get
			PriceGroup_Code = mvarPriceGroup_Code
		End Get
		Set(ByVal Value As GBasic.GBString)
			mvarPriceGroup_Code = Value
		End Set
	End Property
	
	Public Property ValAss() As GBasic.GBDouble
		Get
			ValAss = mvarValAss
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarValAss = Value
		End Set
	End Property
	
	Public Property ValSansAss() As GBasic.GBDouble
		Get
			ValSansAss = mvarValSansAss
		End Get
		Set(ByVal Value As GBasic.GBDouble)
			mvarValSansAss = Value
		End Set
	End Property
	
	
	Public Function AddNew(ByRef GCommit As Boolean) As Boolean
		AddNew = MAssu.AddnewValAss(Me, GCommit)
	End Function
	
	Public Function Delete(ByRef GCommit As Boolean) As Boolean
		Delete = MAssu.DeleteValAss(Me, GCommit)
	End Function
	
	Public Function Update(ByRef GCommit As Boolean) As Boolean
		Update = MAssu.UpdateValAss(Me, GCommit)
	End Function
	
	Public Function FindFirst() As Boolean
		FindFirst = MAssu.FindFirstValAss(Me)
	End Function
	
	Public Function FindNext() As Boolean
		FindNext = MAssu.FindNextValAss(Me)
	End Function
	
	Private Sub Class_Terminate_Renamed()
		mvarPriceGroup_Code = Nothing
		mvarValAss = Nothing
	End Sub
End Class
