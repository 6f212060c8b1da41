''' <summary>
''' Keeps GStock items in a Visual Basic Collection that is visible only inside its assembly, since
''' the class is Friend. Every member passes straight to the private inner collection, and the
''' indexers cast each stored Object to GStock. Items are found by a 1-based position or by an
''' optional unique key. FindItem and ExistItem trap the error that a missing key raises and return
''' Nothing or False in its place.
''' </summary>
Friend Class GCollectionGStock
	Implements System.Collections.IEnumerable, System.Collections.ICollection 
	
	Private coll As Collection
	
	Public Sub New()
		MyBase.New()
		coll = New Collection
	End Sub
	''' <summary>
	''' A duplicate key raises an error; Before and After accept either a 1-based index or an
	''' existing key.
	''' </summary>
	Public Sub Add(ByVal Value As GStock, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
		coll.Add(Value, Key, Before, After)
	End Sub
	Public Sub Remove(ByVal Key As String)
		coll.Remove(Key)
	End Sub
	Public Sub Remove(ByVal Index As Integer)
		coll.Remove(Index)
	End Sub
	Default Public ReadOnly Property Item(ByVal Index As Integer) As GStock
		Get 
			' The index must lie between 1 and Count, and the item must be a GStock, or an error
			' is raised.
			Item = CType(coll.Item(Index), GStock)
		End Get
	End Property
	Default Public ReadOnly Property Item(ByVal Key As String) As GStock
		Get 
			' The key match ignores case, and an unknown key raises an error.
			Item = CType(coll.Item(Key), GStock)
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
	
	Public Function Contains(ByVal value As GStock) As Boolean
		Contains = CType(coll, System.Collections.IList).Contains(value)
	End Function
	
	Public Function IndexOf(ByVal value As GStock) As Integer
		' The IList index counts from 0, so 1 is added: 0 becomes 1 for the first item, and -1
		' becomes 0 when the item is absent.
		IndexOf = CType(coll, System.Collections.IList).IndexOf(value) + 1
	End Function
	
	
	
	'-------------------------------------------------------------
	' Retourne Nothing si pas trouvé
	'-------------------------------------------------------------
	Public Function FindItem(ByVal key As String) As GStock
        ' Every error from the lookup is caught and returned as Nothing.
        Try
			FindItem = coll.Item(key)
        Catch
            FindItem = Nothing
            Exit Function
		End Try
	End Function
	'-------------------------------------------------------------
	' Retourne False si pas trouvé
	'-------------------------------------------------------------
	Public Function ExistItem(ByVal key As String) As Boolean
        Try
			Dim o As Object
			' Read only to raise the missing-key error; the result is unused.
			o = coll.Item(key)
			ExistItem = True
		Catch
			ExistItem = False
			Exit Function
		End Try
	End Function

	
End Class
