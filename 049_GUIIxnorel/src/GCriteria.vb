''' <summary>
''' Holds one report criterion: criterion text, label, value (initially "*"), an equality flag
''' (initially True), a comparison code and a name. Clone builds a new instance with its own wrapper
''' objects and copies the string and flag values into them.
''' </summary>
Public Class GCriteria
    Public Criteria As New GBasic.GBString
    Public Label As New GBasic.GBString
    Public Value As New GBasic.GBString
    Public Egality As New GBasic.GBBoolean
    Public Comparaison As Short
    Public Name As New GBasic.GBString

    Public Sub New()
        Criteria.Value = ""
        Label.Value = ""
        Value.Value = "*"
        Egality.Value = True
        Name.Value = ""
    End Sub

    Public Function Clone() As GCriteria
        Clone = New GCriteria
        Clone.Criteria.Value = Criteria.Value
        Clone.Egality.Value = Egality.Value
        Clone.Label.Value = Label.Value
        Clone.Value.Value = Value.Value
        Clone.Name.Value = Name.Value
    End Function
End Class
