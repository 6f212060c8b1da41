''' <summary>
''' A key of a table (primary, foreign, unique or a plain index) with its columns in order, read
''' from a model script (GScript) or from a database (GUIChangeCompany).
''' </summary>
Public Class DBKey
    ''' <summary>Primary comes first: a key the script declares without FOREIGN or UNIQUE is primary.</summary>
    Public Enum KeyTypeEnum
        Primary
        Foreign
        Unique
        Index
    End Enum

    Public DBName As String
    Public TableName As String
    Public Name As String
    Public Type As KeyTypeEnum
    ''' <summary>The key's columns by their GetKey, in the key's order.</summary>
    Public ReadOnly Fields As New Dictionary(Of String, DBField)

    Public Function GetKey() As String
        Return (DBName & "." & TableName & "." & Name).ToUpper()
    End Function

    ''' <summary>Same key, of the same type, on the same columns in the same order.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As DBKey = TryCast(obj, DBKey)
        Return other IsNot Nothing AndAlso other.GetKey() = GetKey() AndAlso other.Type = Type AndAlso other.Fields.Keys.SequenceEqual(Fields.Keys)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return GetKey().GetHashCode()
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("{0}.{1}.{2} {3}({4})", DBName, TableName, Name, Type, String.Join(",", Fields.Values.Select(Function(f) f.Name)))
    End Function
End Class
