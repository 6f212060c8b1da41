''' <summary>A table of a database with its columns and keys, each by its GetKey.</summary>
Public Class DBTable
    Public ReadOnly DBName As String
    Public ReadOnly Name As String
    Public ReadOnly Fields As New Dictionary(Of String, DBField)
    Public ReadOnly Keys As New Dictionary(Of String, DBKey)

    Public Sub New(ByVal DBName As String, ByVal Name As String)
        Me.DBName = DBName
        Me.Name = Name
    End Sub

    Public Function GetKey() As String
        Return (DBName & "." & Name).ToUpper()
    End Function

    Public Overrides Function ToString() As String
        Return DBName & "." & Name
    End Function
End Class
