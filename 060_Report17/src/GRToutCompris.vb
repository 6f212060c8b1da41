' Describes one row with six text columns and a quantity, and hands saving and clearing to the
' shared GGlobal.MRToutCompris object: AddNew passes this row to AddNewGRToutCompris and DeleteAll
' calls its DeleteAll, each returning that call's Boolean result.
Imports GBasic

Class GRToutCompris

  ''' <summary>
  ''' Runs from the constructor after the field initialisers, so the GBString objects already exist
  ''' when their Value is set; it empties the first five columns and zeroes the quantity, while Col6
  ''' keeps its fresh GBString untouched.
  ''' </summary>
  Private Sub Class_Initialize_Renamed()
    mvarCol1.Value = ""
    mvarCol2.Value = ""
    mvarCol3.Value = ""
    mvarCol4.Value = ""
    mvarCol5.Value = ""
    mvarQuantity = 0
  End Sub
  Public Sub New()
    Class_Initialize_Renamed()
  End Sub
	
	' local variable(s) to hold property value(s)
	Private mvarCol1 As New GBString
	Private mvarCol2 As New GBString
  Private mvarCol3 As New GBString
  Private mvarCol4 As New GBString
  Private mvarCol5 As New GBString
  Private mvarCol6 As New GBString
  Private mvarQuantity As Int32
	Public Property Col1() As GBString
		Get
			Col1= mvarCol1
		End Get
		Set(ByVal Value As GBString)
			mvarCol1 = Value
		End Set
	End Property

	Public Property Col2() As GBString
		Get
			Col2 = mvarCol2
		End Get
		Set(ByVal Value As GBString)
			mvarCol2 = Value
		End Set
	End Property
	Public Property Col3() As GBString
		Get
      Col3 = mvarCol3
    End Get
    Set(ByVal Value As GBString)
      mvarCol3 = Value
    End Set
  End Property
  Public Property Col4() As GBString
    Get
      Col4 = mvarCol4
    End Get
    Set(ByVal Value As GBString)
      mvarCol4 = Value
    End Set
  End Property
  Public Property Col5() As GBString
    Get
      Col5 = mvarCol5
    End Get
    Set(ByVal Value As GBString)
      mvarCol5 = Value
    End Set
  End Property
  Public Property Col6() As GBString
    Get
      Col6 = mvarCol6
    End Get
    Set(ByVal Value As GBString)
      mvarCol6 = Value
    End Set
  End Property

  Public Property Quantity() As Int32
    Get
      Quantity = mvarQuantity
    End Get
    Set(ByVal Value As Int32)
      mvarQuantity = Value
    End Set
  End Property

  Public Function AddNew() As Boolean
    AddNew = GGlobal.MRToutCompris.AddNewGRToutCompris(Me)
  End Function
  ''' <summary>
  ''' Does not depend on this row's values; it only forwards to the shared object.
  ''' </summary>
  Public Function DeleteAll() As Boolean
    DeleteAll = GGlobal.MRToutCompris.DeleteAll
  End Function
End Class
