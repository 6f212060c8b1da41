''' <summary>
''' Holds a bar code with its credit and avoir amounts as plain public fields.
''' </summary>
Public Class GDetailCredit
    Public Credit As Double
    Public Avoir As Double
    Public BarCode As String
End Class
