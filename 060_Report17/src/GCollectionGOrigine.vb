''' <summary>
''' Keeps GOrigine objects in one Visual Basic Collection, with typed add, remove and lookup by
''' 1-based position or string key, and serves the IEnumerable and ICollection members by forwarding
''' to the same store. Replacing that store through the Collection property changes what every later
''' call sees.
''' </summary>
Friend Class GCollectionGOrigine
Implements System.Collections.IEnumerable
Implements System.Collections.ICollection

 ' local variable to hold collection
 Private coll As Microsoft.VisualBasic.Collection
 Public Sub New()
   MyBase.New()
   coll = New Microsoft.VisualBasic.Collection
 End Sub

 Public Property Collection() As Microsoft.VisualBasic.Collection
   Get
     Collection = coll
   End Get
   Set(ByVal Value As Microsoft.VisualBasic.Collection)
     coll = Value
   End Set
 End Property


 Public Sub Add(ByVal Value As GOrigine, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
   ' The underlying Collection throws on a duplicate key, and only one of Before and After may be
   ' given.
   coll.Add((Value), Key, Before, After)
 End Sub

 Public Sub Remove(ByVal Key As String)

   coll.Remove(Key)

 End Sub
 Public Sub Remove(ByVal Index As Integer)

   coll.Remove(Index)

 End Sub

 Default Public ReadOnly Property Item(ByVal Index As Integer) As GOrigine
   Get
     ' Positions start at 1, so Item(1) is the first element; the CType fails if something other
     ' than a GOrigine was put in through the Collection property.
     Item = CType(coll.Item(Index), GOrigine)
   End Get

 End Property
 Default Public ReadOnly Property Item(ByVal Key As String) As GOrigine
   Get
     Item = CType(coll.Item(Key), GOrigine)
   End Get

 End Property


 Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
   Return coll.GetEnumerator()
 End Function

 Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
   DirectCast(coll, System.Collections.ICollection).CopyTo(array, index)
 End Sub

 Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
   Get
     Return coll.Count
   End Get
 End Property

 Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
   Get
     Return DirectCast(coll, System.Collections.ICollection).IsSynchronized
   End Get
 End Property

 Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
   Get
     Return DirectCast(coll, System.Collections.ICollection).SyncRoot
   End Get
 End Property

 Public Function Contains(ByVal value As GOrigine) As Boolean
   Return DirectCast(coll, System.Collections.IList).Contains(value)
 End Function

 Public Function IndexOf(ByVal value As GOrigine) As Integer
   ' The IList view numbers from 0, so adding 1 matches the 1-based Item and Remove; a missing
   ' value gives -1 + 1 = 0.
   Return DirectCast(coll, System.Collections.IList).IndexOf(value) + 1
 End Function


Public Function FindItem(ByVal key As String) As GOrigine
   Dim zitem As GOrigine

   ' A failed lookup, for example an absent key, yields Nothing instead of an exception.
   Try
     zitem = CType(coll.Item(key), GOrigine)
   Catch
     zitem = Nothing
   End Try

   FindItem = zitem

End Function

 Public Function ExistItem(ByVal key As String) As Boolean
   Dim zitem As Object

   Try
     zitem = coll.Item(key)
   Catch
     ExistItem = False
     Exit Function
   End Try

   ExistItem = True

 End Function

End Class
