''' <summary>
''' Returns the shared GCLUBI instance as a GBCard card component.
''' </summary>
Public Module GCLUBGlobal
	'
	Public Function GetCardComponent() As GBCard.GCardComponent
		'
		GetCardComponent=GCLUBI
		'
	End Function
End Module
