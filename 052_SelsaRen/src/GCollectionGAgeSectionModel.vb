' Wraps a Microsoft.VisualBasic.Collection of GAgeSectionModel items so they can be read by
' one-based position or by string key, and enumerated as an ICollection. Every member forwards to
' the inner collection, which the constructor creates and the Collection property can replace; all
' later calls use whichever instance is current. FindItem and ExistItem turn the exception raised
' for a missing key into Nothing or False.
Option Strict Off
Option Explicit On

Public Class GCollectionGAgeSectionModel
    Implements System.Collections.IEnumerable
    Implements System.Collections.ICollection

    Private coll As Microsoft.VisualBasic.Collection

    ''' <summary>
    ''' Returns the same inner instance, so items added or removed through it are seen by this
    ''' wrapper.
    ''' </summary>
    Public Property Collection() As Microsoft.VisualBasic.Collection
        Get
            Return coll
        End Get
        Set(ByVal Value As Microsoft.VisualBasic.Collection)
            coll = Value
        End Set
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements _
System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = coll.GetEnumerator()
    End Function
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements _
    System.Collections.ICollection.CopyTo
        CType(coll, System.Collections.ICollection).CopyTo(array, index)
    End Sub
    Public ReadOnly Property Count() As Integer Implements _
    System.Collections.ICollection.Count
        Get
            Count = coll.Count
        End Get
    End Property
    Public ReadOnly Property IsSynchronized() As Boolean Implements _
    System.Collections.ICollection.IsSynchronized
        Get
            IsSynchronized = CType(coll, System.Collections.ICollection).IsSynchronized
        End Get
    End Property
    Public Function Contains(ByVal value As GAgeSectionModel) As Boolean
        Return CType(coll, System.Collections.IList).Contains(value)
    End Function
    Public Function IndexOf(ByVal value As GAgeSectionModel) As Integer
        ' IList.IndexOf is zero-based, so adding 1 gives the one-based position that Item(Integer)
        ' expects; a missing item (-1) yields 0.
        Return CType(coll, System.Collections.IList).IndexOf(value) + 1
    End Function

    '-Initialisations et terminaisons de la classe-----------------------
    Public Sub New()
        MyBase.New()
        coll = New Microsoft.VisualBasic.Collection
    End Sub

    Public ReadOnly Property SyncRoot() As Object Implements _
        System.Collections.ICollection.SyncRoot
        Get
            Return CType(coll, System.Collections.ICollection).SyncRoot
        End Get
    End Property

    ''' <summary>
    ''' Before and After position the new item. A Key already in the collection makes the inner Add
    ''' raise an error.
    ''' </summary>
    Public Overloads Sub Add(ByVal Value As GAgeSectionModel, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
        coll.Add(Value, Key, Before, After)
    End Sub

    Public Overloads Sub Remove(ByVal Key As String)
        coll.Remove(Key)
    End Sub

    Public Overloads Sub Remove(ByVal Index As Integer)
        coll.Remove(Index)
    End Sub

    ''' <summary>
    ''' Index is one-based, as Microsoft.VisualBasic.Collection uses.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As GAgeSectionModel
        Get
            Item = CType(coll(Index), GAgeSectionModel)
        End Get
    End Property

    ''' <summary>
    ''' Raises an error when the key is absent; FindItem is the non-throwing alternative.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As String) As GAgeSectionModel
        Get
            Item = CType(coll(Key), GAgeSectionModel)
        End Get
    End Property

    Public Function FindItem(ByVal key As String) As GAgeSectionModel
        Try
            ' Any exception from the lookup, such as a missing key, is caught and turned into
            ' Nothing.
            FindItem = CType(coll.Item(key), GAgeSectionModel)
        Catch
            FindItem = Nothing
        End Try
    End Function

    Public Function ExistItem(ByVal key As String) As Boolean
        Dim Elm As Object
        Try
            ' The value is read only to trigger the lookup; only whether it throws matters.
            Elm = coll.Item(key)
            ExistItem = True
        Catch
            ExistItem = False
        End Try
    End Function

End Class
