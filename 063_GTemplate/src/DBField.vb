Imports System.Text.RegularExpressions

''' <summary>
''' A column of a table, read from a model script (GScript) or from a database (GUIChangeCompany):
''' its type, size and whether it must hold a value. Two fields are the same field when database,
''' table and name match without regard to case (GetKey).
''' </summary>
Public Class DBField
    Public DBName As String
    Public TableName As String
    Public Name As String
    Public Type As FieldTypeEnum
    Public Size As Integer
    Public Required As Boolean

    Public Sub New(ByVal DBName As String, ByVal TableName As String, ByVal Name As String)
        Me.DBName = DBName
        Me.TableName = TableName
        Me.Name = GetCleanName(Name)
    End Sub

    ''' <summary>
    ''' A name as scripts write it without its brackets and spaces: "[Company]" gives "Company".
    ''' </summary>
    Public Shared Function GetCleanName(ByVal Name As String) As String
        Return Name.Replace("[", "").Replace("]", "").Trim()
    End Function

    ''' <summary>
    ''' The field of a column line of a CREATE TABLE, e.g. "[Code] char(5) NOT NULL ," gives Code,
    ''' a String of 5 that is required. Nothing when the line is not a column of a known type.
    ''' </summary>
    Public Shared Function GetFromScript(ByVal DBName As String, ByVal TableName As String, ByVal Line As String) As DBField
        Dim m As Match = Regex.Match(Line.Trim().TrimEnd(","c).Trim(), "^(\[[^\]]+\]|\w+)\s+(\w+)\s*(?:\(\s*(\d+)\s*(?:,\s*\d+\s*)?\))?(.*)$")
        If Not m.Success Then
            Return Nothing
        End If
        Dim fld As New DBField(DBName, TableName, m.Groups(1).Value)
        Select Case m.Groups(2).Value.ToUpper()
            Case "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT", "STRING"
                ' Jet's TEXT with no size is a 255-character column.
                fld.Type = FieldTypeEnum.dbString
                fld.Size = If(m.Groups(3).Success, CInt(m.Groups(3).Value), 255)
            Case "MEMO", "NTEXT", "LONGTEXT"
                fld.Type = FieldTypeEnum.dbMemo
            Case "BIT", "YESNO", "LOGICAL", "BOOLEAN"
                fld.Type = FieldTypeEnum.dbBoolean
                fld.Size = 1
            Case "TINYINT", "BYTE"
                fld.Type = FieldTypeEnum.dbByte
                fld.Size = 1
            Case "SMALLINT", "SHORT"
                fld.Type = FieldTypeEnum.dbInteger
                fld.Size = 2
            Case "INT", "INTEGER", "LONG", "COUNTER", "AUTOINCREMENT", "IDENTITY"
                fld.Type = FieldTypeEnum.dbLong
                fld.Size = 4
            Case "MONEY", "CURRENCY"
                fld.Type = FieldTypeEnum.dbCurrency
                fld.Size = 8
            Case "REAL", "SINGLE"
                fld.Type = FieldTypeEnum.dbSingle
                fld.Size = 4
            Case "FLOAT", "DOUBLE"
                fld.Type = FieldTypeEnum.dbDouble
                fld.Size = 8
            Case "DATETIME", "DATE", "SMALLDATETIME"
                fld.Type = FieldTypeEnum.dbDate
                fld.Size = 8
            Case "BINARY", "VARBINARY"
                fld.Type = FieldTypeEnum.dbBinary
                fld.Size = If(m.Groups(3).Success, CInt(m.Groups(3).Value), 255)
            Case "IMAGE", "LONGBINARY", "OLEOBJECT"
                fld.Type = FieldTypeEnum.dbImage
            Case "DECIMAL", "NUMERIC"
                fld.Type = FieldTypeEnum.dbDecimal
                fld.Size = 16
            Case Else
                Return Nothing
        End Select
        fld.Required = Regex.IsMatch(m.Groups(4).Value, "\bNOT\s+NULL\b", RegexOptions.IgnoreCase)
        Return fld
    End Function

    Public Function GetKey() As String
        Return (DBName & "." & TableName & "." & Name).ToUpper()
    End Function

    ''' <summary>Same field with the same type, size and requirement.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other As DBField = TryCast(obj, DBField)
        Return other IsNot Nothing AndAlso other.GetKey() = GetKey() AndAlso other.Type = Type AndAlso other.Size = Size AndAlso other.Required = Required
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return GetKey().GetHashCode()
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("{0}.{1}.{2} {3}({4}){5}", DBName, TableName, Name, Type, Size, If(Required, " NOT NULL", ""))
    End Function
End Class
