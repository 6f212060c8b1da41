' Keeps GAdjAccount items in a private Visual Basic Collection and exposes them typed, by 1-based
' position, by case-insensitive key and by enumeration. Each member forwards to coll, so the
' Collection's own rules on order, keys and errors apply unchanged. FindItem and ExistItem give
' key lookups that report absence instead of throwing.
Option Strict On
Option Explicit On

Public Class GCollectionGAdjAccount
    Implements System.Collections.IEnumerable, System.Collections.ICollection
    'local variable to hold colection
    Private coll As New Collection

    ''' <summary>
    ''' Left at their defaults, Key, Before and After append the item without a key; adding a key
    ''' that is already present throws.
    ''' </summary>
    Public Sub Add(ByVal Value As GAdjAccount, Optional ByVal Key As String = vbNullString, Optional ByVal Before As Object = vbNullString, Optional ByVal After As Object = vbNullString)
        coll.Add(Value, Key, Before, After)
    End Sub

    Public Sub Remove(ByVal Key As String)
        coll.Remove(Key)
    End Sub

    ''' <summary>
    ''' Later items move down one position, so indexes read before a Remove no longer point at the
    ''' same items.
    ''' </summary>
    Public Sub Remove(ByVal Index As Integer)
        coll.Remove(Index)
    End Sub

    ''' <summary>
    ''' Positions start at 1; 0 or anything above Count throws.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As GAdjAccount
        Get
            Item = CType(coll.Item(Index), GAdjAccount)
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As String) As GAdjAccount
        Get
            Item = CType(coll.Item(Key), GAdjAccount)
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = coll.GetEnumerator
    End Function

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        CType(coll, System.Collections.ICollection).CopyTo(array, index)
    End Sub

    ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Count = coll.Count
        End Get
    End Property

    ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            IsSynchronized = CType(coll, System.Collections.ICollection).IsSynchronized
        End Get
    End Property

    ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            SyncRoot = CType(coll, System.Collections.ICollection).SyncRoot
        End Get
    End Property

    Public Function Contains(ByVal value As GAdjAccount) As Boolean
        Return CType(coll, IList).Contains(value)
    End Function

    Public Function IndexOf(value As GAdjAccount) As Integer
        ' Converts the 0-based IList result to the 1-based scheme used by Item: position 0 becomes
        ' 1, and not found (-1) becomes 0.
        Return CType(coll, IList).IndexOf(value) + 1
    End Function

    ''' <summary>
    ''' Returns Nothing rather than throwing when the key cannot be found.
    ''' </summary>
    Public Function FindItem(ByVal key As String) As GAdjAccount
        Dim ele As GAdjAccount

        Try
            ele = CType(coll.Item(key), GAdjAccount)
        Catch
            ele = Nothing
        End Try

        Return ele
    End Function

    Public Function ExistItem(ByVal key As String) As Boolean
        Dim ele As Object

        Try
            ele = coll.Item(key)
            Return True
        Catch
            Return False
        End Try

    End Function


End Class
