''' <summary>
''' Holds one criterion as GBString and GBBoolean wrappers; the constructor creates each wrapper
''' first, then defaults Value to "*" and Egality to True, while Comparaison stays 0.
''' </summary>
Public Class GCriteria

	Public Criteria As GBasic.GBString
	Public Label As GBasic.GBString
	Public Value As GBasic.GBString
	Public Egality As GBasic.GBBoolean
	Public Comparaison As Short

	Private Sub Class_Initialize_Renamed()
		Value.Value = "*"
		Egality.Value = True
	End Sub

	Public Sub New()
		Criteria = New GBasic.GBString
		Label = New GBasic.GBString
		Value = New GBasic.GBString
		Egality = New GBasic.GBBoolean
		Class_Initialize_Renamed()
	End Sub
End Class
