''' <summary>
''' An empty class whose public constructor does nothing.
''' </summary>
Public Class GDeclaration
	'
	Public Sub New()
		'
	End Sub
	'
End Class
