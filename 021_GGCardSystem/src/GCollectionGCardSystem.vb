Option Strict Off
Option Explicit On

''' <summary>
''' A list of card systems over a Visual Basic Collection, so indexes start at 1, as the card
''' component list of GBCard does.
''' </summary>
Public Class GCollectionGCardSystem
    Implements IEnumerable

    Private ReadOnly coll As New Collection

    Public Sub Add(ByVal Value As GCardSystem, Optional ByVal Key As String = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
        coll.Add(Value, Key, Before, After)
    End Sub
    Public Sub Remove(ByVal Index As Object)
        coll.Remove(Index)
    End Sub
    Default Public ReadOnly Property Item(ByVal Index As Object) As GCardSystem
        Get
            Return CType(coll(Index), GCardSystem)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Return coll.Count
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return coll.GetEnumerator()
    End Function
End Class
