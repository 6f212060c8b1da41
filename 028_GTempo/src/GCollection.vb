' Typed wrappers around a Visual Basic Collection: one holds GTTicket objects and one holds
' GDetailCredit objects. Each class forwards adds, removes and lookups to its private collection.
' Positions are therefore 1-based, and keys follow that collection's rules. Enumeration and the
' ICollection members are delegated to the same collection. FindItem and ExistItem turn a failed
' key lookup into Nothing or False instead of an exception.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Public Class GCollectionGTTicket
    Implements System.Collections.IEnumerable, System.Collections.ICollection

    ''' <summary>
    ''' Add is the only member that puts items in, and it accepts only GTTicket, so every item read
    ''' back through Item converts to GTTicket.
    ''' </summary>
    Dim coll As New VB.Collection
    ''' <summary>
    ''' Key may be omitted, and a duplicate key makes the underlying Add throw. Before and After
    ''' name a 1-based position or an existing key, and at most one of them may be given.
    ''' </summary>
    Public Sub Add(ByVal Value As GTTicket, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)

        coll.Add(Value, Key, Before, After)

    End Sub
    Public Sub Remove(ByVal Key As String)

        coll.Remove(Key)

    End Sub
    ''' <summary>
    ''' Index is 1-based: Remove(1) drops the first item, and the items after it move down by one
    ''' position.
    ''' </summary>
    Public Sub Remove(ByVal Index As Integer)

        coll.Remove(Index)

    End Sub
    ''' <summary>
    ''' Position lookup is 1-based and throws when Index is outside 1 to Count. The String overload
    ''' below looks up by key instead.
    ''' </summary>
    Default ReadOnly Property Item(ByVal Index As Integer) As GTTicket
        Get

            Item = coll.Item(Index)

        End Get
    End Property
    Default ReadOnly Property Item(ByVal Key As String) As GTTicket
        Get

            Item = coll.Item(Key)

        End Get
    End Property
    ''' <summary>
    ''' Items are enumerated in stored order, which the Before and After arguments of Add can
    ''' control.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        GetEnumerator = coll.GetEnumerator

    End Function
    ''' <summary>
    ''' Here index is the starting slot in the target array, not a position in the collection.
    ''' </summary>
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo

        CType(coll, System.Collections.ICollection).CopyTo(array, index)

    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get

            Count = coll.Count

        End Get
    End Property
    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get

            IsSynchronized = CType(coll, System.Collections.ICollection).IsSynchronized

        End Get
    End Property
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get

            SyncRoot = CType(coll, System.Collections.ICollection).SyncRoot

        End Get
    End Property

    ''' <summary>
    ''' The IList view of the collection matches items with Equals.
    ''' </summary>
    Public Function Contains(ByVal value As GTTicket) As Boolean

        Dim ctl As System.Collections.IList

        ctl = coll
        Contains = ctl.Contains(value)

    End Function
    Public Function IndexOf(ByVal value As GTTicket) As Integer

        Dim ctl As System.Collections.IList

        ctl = coll
        ' IList.IndexOf is 0-based and returns -1 when the item is absent. Adding 1 lines the
        ' result up with Item(Index): the first item gives 0 + 1 = 1, and a missing one gives -1 +
        ' 1 = 0.
        IndexOf = ctl.IndexOf(value) + 1

    End Function
    ''' <summary>
    ''' Any exception from the key lookup, including a missing key, yields Nothing, so callers test
    ''' the result instead of catching.
    ''' </summary>
    Public Function FindItem(ByVal key As String) As GTTicket

        Try

            FindItem = coll.Item(key)

        Catch e As System.Exception

            FindItem = Nothing

        End Try

    End Function

    Public Function ExistItem(ByVal key As String) As Boolean

        Try

            Dim i As Object

            ' The fetched item is discarded; only whether the lookup threw matters, so True means
            ' the key is present.
            i = coll.Item(key)

            ExistItem = True

        Catch e As System.Exception

            ExistItem = False

        End Try

    End Function

End Class 'GCollectionGTTicket

''' <summary>
''' Same wrapper as GCollectionGTTicket, typed for GDetailCredit; positions, keys and the 1-based
''' IndexOf behave identically.
''' </summary>
Public Class GCollectionGDetailCredit
    Implements System.Collections.IEnumerable, System.Collections.ICollection

    Dim coll As New VB.Collection
    Public Sub Add(ByVal Value As GDetailCredit, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)

        coll.Add(Value, Key, Before, After)

    End Sub
    Public Sub Remove(ByVal Key As String)

        coll.Remove(Key)

    End Sub
    Public Sub Remove(ByVal Index As Integer)

        coll.Remove(Index)

    End Sub
    Default ReadOnly Property Item(ByVal Index As Integer) As GDetailCredit
        Get

            Item = coll.Item(Index)

        End Get
    End Property
    Default ReadOnly Property Item(ByVal Key As String) As GDetailCredit
        Get

            Item = coll.Item(Key)

        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

        GetEnumerator = coll.GetEnumerator

    End Function
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo

        CType(coll, System.Collections.ICollection).CopyTo(array, index)

    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get

            Count = coll.Count

        End Get
    End Property
    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get

            IsSynchronized = CType(coll, System.Collections.ICollection).IsSynchronized

        End Get
    End Property
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get

            SyncRoot = CType(coll, System.Collections.ICollection).SyncRoot

        End Get
    End Property

    Public Function Contains(ByVal value As GDetailCredit) As Boolean

        Dim ctl As System.Collections.IList

        ctl = coll
        Contains = ctl.Contains(value)

    End Function
    Public Function IndexOf(ByVal value As GDetailCredit) As Integer

        Dim ctl As System.Collections.IList

        ctl = coll
        ' Returns 0 when value is absent and 1 for the first item, as in the ticket collection.
        IndexOf = ctl.IndexOf(value) + 1

    End Function
    Public Function FindItem(ByVal key As String) As GDetailCredit

        Try

            FindItem = coll.Item(key)

        Catch e As System.Exception

            FindItem = Nothing

        End Try

    End Function

    Public Function ExistItem(ByVal key As String) As Boolean

        Try

            Dim i As Object

            i = coll.Item(key)

            ExistItem = True

        Catch e As System.Exception

            ExistItem = False

        End Try

    End Function

End Class 'GCollectionGDetailCredit
