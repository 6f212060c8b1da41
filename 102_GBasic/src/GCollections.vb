Option Strict Off
Option Explicit On

''' <summary>
''' A keyed list numbered from 1, as VB's Collection: items are found by position or by key
''' (keys match whatever their case). FindItem answers Nothing for an unknown key.
''' </summary>
Public Class GGenericCollection(Of T)
    Implements IEnumerable(Of T)

    Private ReadOnly mvarItems As New List(Of T)
    Private ReadOnly mvarKeys As New List(Of String)

    Public ReadOnly Property Count() As Integer
        Get
            Return mvarItems.Count
        End Get
    End Property

    Private Function IndexOfKey(ByVal Key As String) As Integer
        If Key Is Nothing Then Return -1
        For i As Integer = 0 To mvarKeys.Count - 1
            If mvarKeys(i) IsNot Nothing AndAlso String.Equals(mvarKeys(i), Key, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function
    Private Function IndexOf(ByVal Index As Object) As Integer
        If TypeOf Index Is String Then
            Dim i As Integer = IndexOfKey(CStr(Index))
            If i < 0 Then Throw New ArgumentException("Unknown key: " & CStr(Index))
            Return i
        End If
        Return CInt(Index) - 1
    End Function

    ''' <summary>Adds Item under Key (optional), before or after the item Before/After names.</summary>
    Public Sub Add(ByVal Item As T, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
        If Key IsNot Nothing AndAlso IndexOfKey(Key) >= 0 Then Throw New ArgumentException("Key already in the collection: " & Key)
        Dim at As Integer = mvarItems.Count
        If Before IsNot Nothing Then
            at = IndexOf(Before)
        ElseIf After IsNot Nothing Then
            at = IndexOf(After) + 1
        End If
        mvarItems.Insert(at, Item)
        mvarKeys.Insert(at, Key)
    End Sub
    ''' <summary>The item at Index (from 1) or under the key Index.</summary>
    Default Public ReadOnly Property Item(ByVal Index As Object) As T
        Get
            Return mvarItems(IndexOf(Index))
        End Get
    End Property
    Public Sub Remove(ByVal Index As Object)
        Dim i As Integer = IndexOf(Index)
        mvarItems.RemoveAt(i)
        mvarKeys.RemoveAt(i)
    End Sub
    Public Sub Clear()
        mvarItems.Clear()
        mvarKeys.Clear()
    End Sub
    Public Function ExistItem(ByVal Key As String) As Boolean
        Return IndexOfKey(Key) >= 0
    End Function
    Public Function FindItem(ByVal Key As String) As T
        Dim i As Integer = IndexOfKey(Key)
        If i < 0 Then Return Nothing
        Return mvarItems(i)
    End Function
    Public Function ToArray() As T()
        Return mvarItems.ToArray()
    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return mvarItems.GetEnumerator()
    End Function
    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mvarItems.GetEnumerator()
    End Function
End Class

''' <summary>A collection of any objects.</summary>
Public Class GCollection
    Inherits GGenericCollection(Of Object)
End Class

Public Class GCollectionString
    Inherits GGenericCollection(Of String)
End Class

Public Class GCollectionInteger
    Inherits GGenericCollection(Of Integer)
End Class

Public Class GCollectionDouble
    Inherits GGenericCollection(Of Double)
End Class

Public Class GCollectionGMessage
    Inherits GGenericCollection(Of GMessage)
End Class

''' <summary>Typed strings, usually keyed by their value.</summary>
Public Class GCollectionGBString
    Inherits GGenericCollection(Of GBString)
End Class

''' <summary>Typed numbers, keyed by a code.</summary>
Public Class GCollectionGBDouble
    Inherits GGenericCollection(Of GBDouble)
End Class

''' <summary>An object's key: its code within its company.</summary>
Public Class GCodeAndCompany
    Public Property CompanyCode() As String = ""
    Public Property Code() As String = ""

    Public Sub New()
    End Sub
    Public Sub New(ByVal Code As String, ByVal CompanyCode As String)
        Me.CompanyCode = CompanyCode
        Me.Code = Code
    End Sub
End Class

Public Class GCollectionGCodeAndCompany
    Inherits GGenericCollection(Of GCodeAndCompany)

    ''' <summary>
    ''' The condition, added to a WHERE clause (" AND ..."; with IsFirst, alone), selecting rows
    ''' whose (CodeField, CompanyField) is one of the items: " AND ((K='b' AND C='a') OR ...)";
    ''' with no items it selects nothing ("1=0").
    ''' </summary>
    Public Function MakeSQLLimitEgal(ByVal CodeField As String, ByVal CompanyField As String, Optional ByVal IsFirst As Boolean = False) As String
        Dim parts As New List(Of String)
        For Each i As GCodeAndCompany In Me
            parts.Add("(" & CodeField & GBString.VBtoSQLEgal(i.Code) & " AND " & CompanyField & GBString.VBtoSQLEgal(i.CompanyCode) & ")")
        Next
        Dim s As String = If(parts.Count = 0, "1=0", "(" & String.Join(" OR ", parts.ToArray()) & ")")
        Return If(IsFirst, s, " AND " & s)
    End Function
    ''' <summary>The condition excluding every item, added as MakeSQLLimitEgal's; with no items it keeps all rows ("1=1").</summary>
    Public Function MakeSQLLimitDiff(ByVal CodeField As String, ByVal CompanyField As String, Optional ByVal IsFirst As Boolean = False) As String
        Dim parts As New List(Of String)
        For Each i As GCodeAndCompany In Me
            parts.Add("NOT (" & CodeField & GBString.VBtoSQLEgal(i.Code) & " AND " & CompanyField & GBString.VBtoSQLEgal(i.CompanyCode) & ")")
        Next
        Dim s As String = If(parts.Count = 0, "1=1", "(" & String.Join(" AND ", parts.ToArray()) & ")")
        Return If(IsFirst, s, " AND " & s)
    End Function
End Class

''' <summary>An entry of a pick list: its code, the suffix that completes it (a company code, ...) and its label.</summary>
Public Class GItem
    Public Property Code() As String = ""
    Public Property Suffix() As String = ""
    Public Property Label() As String = ""

    Public Sub New()
    End Sub
    Public Sub New(ByVal Code As String, ByVal Suffix As String, ByVal Label As String)
        Me.Code = Code
        Me.Suffix = Suffix
        Me.Label = Label
    End Sub
    Public Overrides Function ToString() As String
        Return Label
    End Function
End Class

''' <summary>A pick list's entries; Sorted keeps them in code order, DisplaySuffix shows the suffix in the labels.</summary>
Public Class GItemList
    Inherits GGenericCollection(Of GItem)

    Public Property Sorted() As Boolean
    Public Property DisplaySuffix() As Boolean

    Public Sub New()
    End Sub
    Public Sub New(ByVal Sorted As Boolean, Optional ByVal DisplaySuffix As Boolean = False)
        Me.Sorted = Sorted
        Me.DisplaySuffix = DisplaySuffix
    End Sub

    Public Overloads Sub Add(ByVal Item As GItem)
        If Sorted Then
            Dim i As Integer = 1
            Do While i <= Count AndAlso String.Compare(Me.Item(i).Code & Me.Item(i).Suffix, Item.Code & Item.Suffix, StringComparison.OrdinalIgnoreCase) <= 0
                i += 1
            Loop
            If i <= Count Then
                MyBase.Add(Item, Nothing, i)
                Return
            End If
        End If
        MyBase.Add(Item)
    End Sub

    ''' <summary>Adds the entries of Items after (or, Sorted, among) those already there.</summary>
    Public Sub AddRange(ByVal Items As GItemList)
        If Items Is Nothing Then Return
        For Each i As GItem In Items
            Add(i)
        Next
    End Sub

    ''' <summary>The position (from 1) of the entry Code with Suffix; -1 when absent.</summary>
    Public Function SearchItem(ByVal Code As String, ByVal Suffix As String) As Integer
        For i As Integer = 1 To Count
            If Item(i).Code = Code AndAlso Item(i).Suffix = Suffix Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The list of Query's rows: code, company code (the suffix) and label columns (empty when the query fails).</summary>
    Public Shared Function MakeListCodeAndCompany(ByVal MDB As GMDB, ByVal Sorted As Boolean, ByVal DisplaySuffix As Boolean, ByVal Query As String, ByVal CodeField As String, ByVal CompanyCodeField As String, ByVal LabelField As String) As GItemList
        Dim list As New GItemList(Sorted, DisplaySuffix)
        Dim rs As GMDBResultSet = Nothing
        If Not MDB.ExecuteQueryWithResultNoNbr(Query, rs) Then Return list
        Do While Not rs.EOF
            Dim label As String = GBString.ConvertFromSQL(rs.rdoColumns(LabelField))
            Dim company As String = GBString.ConvertFromSQL(rs.rdoColumns(CompanyCodeField))
            If DisplaySuffix Then label &= " (" & company & ")"
            list.Add(New GItem(GBString.ConvertFromSQL(rs.rdoColumns(CodeField)), company, label))
            rs.MoveNext()
        Loop
        Return list
    End Function
End Class

''' <summary>
''' A ticket's code and usage read from the text that joins them (the code followed by the
''' usage's digits, as pick lists show a ticket), with the company it belongs to.
''' </summary>
Public Class GTicketCodeUsage
    Public ReadOnly Property CompanyCode() As String
    Public ReadOnly Property Code() As String
    Public ReadOnly Property Usage() As Short

    Public Sub New(ByVal CompanyCode As String, ByVal CodeAndUsage As String)
        Me.CompanyCode = If(CompanyCode, "")
        CodeAndUsage = If(CodeAndUsage, "").Trim()
        Dim i As Integer = CodeAndUsage.Length
        Do While i > 0 AndAlso Char.IsDigit(CodeAndUsage(i - 1))
            i -= 1
        Loop
        Code = CodeAndUsage.Substring(0, i)
        If i < CodeAndUsage.Length Then Usage = CShort(CodeAndUsage.Substring(i))
    End Sub
End Class
