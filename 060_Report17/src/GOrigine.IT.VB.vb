''' <summary>
''' Plain data record for one origin entry: origin and sector text, a quantity and a number of days.
''' The text fields start as new GBString objects, while the two counts start at zero until set.
''' </summary>
Class GOrigine

  ' local variable(s) to hold property value(s)
  Private mvarOrigine As New GBasic.GBString
  Private mvarSector As New GBasic.GBString ' local copy
  Private mvarQuantity As Int32 ' local copy
  Private mvarNbDays As Int32 ' local copy
Public Property Origine() As GBasic.GBString
Get
    Origine = mvarOrigine
End Get
Set(ByVal Value As GBasic.GBString)
      mvarOrigine = Value
End Set
End Property


Public Property Sector() As GBasic.GBString
Get
    Sector = mvarSector
End Get
Set(ByVal Value As GBasic.GBString)
      mvarSector = Value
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


Public Property NbDays() As Integer
Get
    NbDays = mvarNbDays
End Get
Set(ByVal Value As Integer)
      mvarNbDays = Value
End Set
End Property


End Class
