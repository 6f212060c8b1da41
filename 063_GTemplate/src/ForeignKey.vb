''' <summary>
''' A foreign key of a model script with the ALTER TABLE statement that creates it, so that
''' GScript.ChangeCompany can drop it and create it again.
''' </summary>
Public Class ForeignKey
    Public ReadOnly DBName As String
    Public ReadOnly TableName As String
    Public ReadOnly Name As String
    Public ReadOnly Script As String

    Public Sub New(ByVal DBName As String, ByVal TableName As String, ByVal Name As String, ByVal Script As String)
        Me.DBName = DBName
        Me.TableName = TableName
        Me.Name = Name
        Me.Script = Script
    End Sub
End Class
