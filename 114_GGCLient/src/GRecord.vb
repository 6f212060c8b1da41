Option Strict Off
Option Explicit On

Imports System.Reflection
Imports GBasic

''' <summary>
''' Reads and writes a record object's properties as the columns of the same names (GBString,
''' GBDate, GBBoolean, GBDouble, GBInteger, numbers and enumerations), with the values passed as
''' parameters. Linked into the customer, sale and accounting libraries.
''' </summary>
Friend Module GRecord

    Private Function Prop(ByVal Target As Object, ByVal Column As String) As PropertyInfo
        Return Target.GetType().GetProperty(Column, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
    End Function

    ''' <summary>The parameter value of a property: Nothing (NULL) for an empty text, a null date or number.</summary>
    Friend Function ParameterValue(ByVal Value As Object) As Object
        If TypeOf Value Is GBString Then Return If(CType(Value, GBString).Value = "", Nothing, CType(Value, GBString).Value)
        If TypeOf Value Is GBDate Then Return If(CType(Value, GBDate).DateIsNull(), Nothing, CObj(CType(Value, GBDate).Value))
        If TypeOf Value Is GBBoolean Then Return CShort(If(CType(Value, GBBoolean).Value, 1, 0))
        If TypeOf Value Is GBDouble Then Return If(CType(Value, GBDouble).DoubleIsNull(), Nothing, CObj(CType(Value, GBDouble).Value))
        If TypeOf Value Is GBInteger Then Return CType(Value, GBInteger).Value
        If TypeOf Value Is Boolean Then Return CShort(If(CBool(Value), 1, 0))
        If Value IsNot Nothing AndAlso Value.GetType().IsEnum Then Return Convert.ToInt32(Value)
        Return Value
    End Function

    ''' <summary>The values of Target's properties named in Columns, in order.</summary>
    Friend Function Values(ByVal Target As Object, ByVal Columns() As String) As Object()
        Return Array.ConvertAll(Columns, Function(c) ParameterValue(Prop(Target, c).GetValue(Target, Nothing)))
    End Function

    ''' <summary>Sets Target's properties named in Columns from the current row of Result.</summary>
    Friend Sub Fill(ByVal Target As Object, ByVal Columns() As String, ByVal Result As GMDBResultSet)
        For Each c As String In Columns
            Dim p As PropertyInfo = Prop(Target, c)
            Dim v As Object = Result.rdoColumns(c).Value
            Dim current As Object = p.GetValue(Target, Nothing)
            If TypeOf current Is GBString Then
                CType(current, GBString).Value = GBString.ConvertFromSQL(v).TrimEnd()
            ElseIf TypeOf current Is GBDate Then
                CType(current, GBDate).SQLToVB(v)
            ElseIf TypeOf current Is GBBoolean Then
                CType(current, GBBoolean).SQLToVB(v)
            ElseIf TypeOf current Is GBDouble Then
                CType(current, GBDouble).SQLToVB(v)
            ElseIf TypeOf current Is GBInteger Then
                CType(current, GBInteger).SQLToVB(v)
            ElseIf IsDBNull(v) Then
                If p.PropertyType.IsValueType Then p.SetValue(Target, Activator.CreateInstance(p.PropertyType), Nothing) Else p.SetValue(Target, Nothing, Nothing)
            ElseIf p.PropertyType.IsEnum Then
                p.SetValue(Target, [Enum].ToObject(p.PropertyType, Convert.ToInt32(v)), Nothing)
            ElseIf p.PropertyType Is GetType(Object) Then
                p.SetValue(Target, Convert.ToInt32(v), Nothing)
            Else
                p.SetValue(Target, Convert.ChangeType(v, p.PropertyType, Globalization.CultureInfo.InvariantCulture), Nothing)
            End If
        Next
    End Sub

    ''' <summary>Copies the columns' properties of Source into Target (records of the same columns).</summary>
    Friend Sub CopyFrom(ByVal Target As Object, ByVal Source As Object, ByVal Columns() As String)
        For Each c As String In Columns
            Dim p As PropertyInfo = Prop(Target, c)
            Dim v As Object = Prop(Source, c).GetValue(Source, Nothing)
            Dim current As Object = p.GetValue(Target, Nothing)
            If TypeOf current Is GBString Then
                CType(current, GBString).Value = CType(v, GBString).Value
            ElseIf TypeOf current Is GBDate Then
                CType(current, GBDate).Value = CType(v, GBDate).Value
            ElseIf TypeOf current Is GBBoolean Then
                CType(current, GBBoolean).Value = CType(v, GBBoolean).Value
            ElseIf TypeOf current Is GBDouble Then
                If CType(v, GBDouble).DoubleIsNull() Then CType(current, GBDouble).SetNull() Else CType(current, GBDouble).Value = CType(v, GBDouble).Value
            ElseIf TypeOf current Is GBInteger Then
                CType(current, GBInteger).Value = CType(v, GBInteger).Value
            Else
                p.SetValue(Target, v, Nothing)
            End If
        Next
    End Sub

    ''' <summary>The rows of Table that Condition (with ? for Parameters) selects; Nothing when the query fails.</summary>
    Friend Function FindAll(Of T As New)(ByVal MDB As GMDB, ByVal Table As String, ByVal Columns() As String, ByVal Condition As String, ByVal ParamArray Parameters() As Object) As List(Of T)
        If MDB Is Nothing Then Return Nothing
        Dim rs As GMDBResultSet = Nothing
        Dim query As String = "SELECT " & String.Join(",", Columns) & " FROM " & Table & If(Condition = "", "", " WHERE " & Condition)
        If Not MDB.ExecuteParameterQueryWithResult(query, rs, Parameters) Then Return Nothing
        Dim list As New List(Of T)
        While Not rs.EOF
            Dim item As New T()
            Fill(item, Columns, rs)
            list.Add(item)
            rs.MoveNext()
        End While
        Return list
    End Function

    ''' <summary>Inserts Source's columns as a row of Table.</summary>
    Friend Function Insert(ByVal MDB As GMDB, ByVal Table As String, ByVal Source As Object, ByVal Columns() As String) As Boolean
        If MDB Is Nothing Then Return False
        Dim marks As String = String.Join(",", Array.ConvertAll(Columns, Function(c) "?"))
        Return MDB.ExecuteParameterQuery("INSERT INTO " & Table & " (" & String.Join(",", Columns) & ") VALUES (" & marks & ")", Values(Source, Columns))
    End Function

    ''' <summary>Writes Source's columns into the row of Table whose Keys are Source's.</summary>
    Friend Function Update(ByVal MDB As GMDB, ByVal Table As String, ByVal Source As Object, ByVal Columns() As String, ByVal Keys() As String) As Boolean
        If MDB Is Nothing Then Return False
        Dim sets As String = String.Join(",", Array.ConvertAll(Columns, Function(c) c & "=?"))
        Dim where As String = String.Join(" AND ", Array.ConvertAll(Keys, Function(c) c & "=?"))
        Dim all As New List(Of Object)(Values(Source, Columns))
        all.AddRange(Values(Source, Keys))
        Return MDB.ExecuteParameterQuery("UPDATE " & Table & " SET " & sets & " WHERE " & where, all.ToArray())
    End Function

    ''' <summary>Runs Action in a transaction of MDB when GCommit (committed only if it succeeds).</summary>
    Friend Function InTransaction(ByVal MDB As GMDB, ByVal GCommit As Boolean, ByVal Action As Func(Of Boolean)) As Boolean
        If MDB Is Nothing Then Return False
        If GCommit AndAlso Not MDB.BeginTransaction() Then Return False
        Dim ok As Boolean = Action()
        If GCommit Then ok = MDB.EndTransaction(ok) AndAlso ok
        Return ok
    End Function
End Module
