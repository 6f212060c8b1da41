Imports GBasic

''' <summary>
''' The miles one ticket earns in a price group over one calendar period (table Miles), and the
''' miles each unit above the ticket's minimum adds (-1: none).
''' </summary>
Public Class GMiles
    Public Ticket_CompanyCode As New GBString
    Public Ticket_Code As New GBString
    Public Ticket_MinUnit As Short
    Public Calendar_CompanyCode As New GBString
    Public Calendar_Code As New GBString
    Public Calendar_Type As GData.GDeclaration.ECalendarType
    Public Calendar_PeriodCode As New GBString
    Public Miles As Integer
    Public MoreMiles As Integer
End Class

''' <summary>A model's price groups that earn miles (GContractPriceGroup), keyed by price group code.</summary>
Public Class GContractPriceGroups
    Implements IEnumerable

    Private ReadOnly mvarItems As New Collection

    Public Sub Add(ByVal Item As Object, ByVal Key As String)
        mvarItems.Add(Item, Key)
    End Sub
    Default Public ReadOnly Property Item(ByVal Key As String) As Object
        Get
            Return mvarItems.Item(Key)
        End Get
    End Property
    Public Function Contains(ByVal Key As String) As Boolean
        Return mvarItems.Contains(Key)
    End Function
    Public Sub Remove(ByVal Key As String)
        mvarItems.Remove(Key)
    End Sub
    Public Sub Clear()
        mvarItems.Clear()
    End Sub
    Public ReadOnly Property Count() As Integer
        Get
            Return mvarItems.Count
        End Get
    End Property
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mvarItems.GetEnumerator()
    End Function
End Class
