Option Strict Off
Option Explicit On

''' <summary>
''' A two-dimensional array of values that a grid shows (BindToGrid): rows and columns between
''' the bounds Redim gives (dimension 1 the rows, 2 the columns). It is kept in a DataTable, one
''' row per array row, so that a bound grid shows and edits the array itself.
''' </summary>
Public Class GXArray
    Private ReadOnly mvarTable As New DataTable("GXArray")
    Private mvarLower1 As Integer
    Private mvarLower2 As Integer

    ''' <summary>
    ''' Gives the array rows Lower1 to Upper1 and columns Lower2 to Upper2, keeping the values of the
    ''' rows and columns it still has: callers grow a list one row at a time.
    ''' </summary>
    Public Sub [Redim](ByVal Lower1 As Integer, ByVal Upper1 As Integer, ByVal Lower2 As Integer, ByVal Upper2 As Integer)
        mvarLower1 = Lower1
        mvarLower2 = Lower2
        Do While mvarTable.Columns.Count > Math.Max(Upper2 - Lower2 + 1, 0)
            mvarTable.Columns.RemoveAt(mvarTable.Columns.Count - 1)
        Loop
        AddColumn(GetType(Object), Upper2 - Lower2 + 1 - mvarTable.Columns.Count)
        NumberOfRows = Upper1 - Lower1 + 1
    End Sub

    ''' <summary>Adds Count columns of values of the Type.</summary>
    Public Sub AddColumn(ByVal Type As System.Type, Optional ByVal Count As Integer = 1)
        For i As Integer = 1 To Count
            mvarTable.Columns.Add("C" & CStr(mvarTable.Columns.Count), Type)
        Next
    End Sub

    ''' <summary>Adds one column per type.</summary>
    Public Sub AddColumnsRange(ByVal Types() As System.Type)
        For Each t As System.Type In Types
            AddColumn(t)
        Next
    End Sub

    Public Property NumberOfRows() As Integer
        Get
            Return mvarTable.Rows.Count
        End Get
        Set(ByVal Value As Integer)
            Do While mvarTable.Rows.Count > Math.Max(Value, 0)
                mvarTable.Rows.RemoveAt(mvarTable.Rows.Count - 1)
            Loop
            Do While mvarTable.Rows.Count < Value
                mvarTable.Rows.Add(mvarTable.NewRow())
            Loop
        End Set
    End Property

    Public Function LowerBound(ByVal Dimension As Integer) As Integer
        Return If(Dimension = 1, mvarLower1, mvarLower2)
    End Function

    Public Function UpperBound(ByVal Dimension As Integer) As Integer
        If Dimension = 1 Then Return mvarLower1 + mvarTable.Rows.Count - 1
        Return mvarLower2 + mvarTable.Columns.Count - 1
    End Function

    ''' <summary>The values: Value(Row, Column), DBNull for a cell never set (or set to Nothing), as the callers test it.</summary>
    Public ReadOnly Property Value() As GXArrayValues
        Get
            Return New GXArrayValues(Me)
        End Get
    End Property

    ''' <summary>Sets the value at Row, Column (as Value(Row, Column) = Item).</summary>
    Public Sub set_Value(ByVal Row As Integer, ByVal Column As Integer, ByVal Item As Object)
        mvarTable.Rows(Row - mvarLower1)(Column - mvarLower2) = If(Item Is Nothing, DBNull.Value, Item)
    End Sub

    ''' <summary>The value at Row, Column, as X(Row, Column).</summary>
    Default Public Property Item(ByVal Row As Integer, ByVal Column As Integer) As Object
        Get
            Return GetValue(Row, Column)
        End Get
        Set(ByVal Value As Object)
            set_Value(Row, Column, Value)
        End Set
    End Property

    Friend Function GetValue(ByVal Row As Integer, ByVal Column As Integer) As Object
        Return mvarTable.Rows(Row - mvarLower1)(Column - mvarLower2)
    End Function

    Public Function IsEmpty(ByVal Row As Integer, ByVal Column As Integer) As Boolean
        Return GetValue(Row, Column) Is DBNull.Value
    End Function

    ''' <summary>Inserts an empty row before Index (Dimension 1, the rows).</summary>
    Public Sub Insert(ByVal Dimension As Integer, ByVal Index As Integer)
        mvarTable.Rows.InsertAt(mvarTable.NewRow(), Index - mvarLower1)
    End Sub

    ''' <summary>Deletes the row at Index (Dimension 1, the rows).</summary>
    Public Sub Delete(ByVal Dimension As Integer, ByVal Index As Integer)
        mvarTable.Rows.RemoveAt(Index - mvarLower1)
    End Sub

    ''' <summary>Makes Grid show the array: its columns keep their layout and take the array's columns in order.</summary>
    Public Sub BindToGrid(ByVal Grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid)
        Grid.SetDataBinding(mvarTable, "", True)
    End Sub
End Class

''' <summary>The values of a GXArray, by row and column.</summary>
Public Class GXArrayValues
    Private ReadOnly mvarArray As GXArray

    Friend Sub New(ByVal Array As GXArray)
        mvarArray = Array
    End Sub

    Default Public Property Item(ByVal Row As Integer, ByVal Column As Integer) As Object
        Get
            Return mvarArray.GetValue(Row, Column)
        End Get
        Set(ByVal Value As Object)
            mvarArray.set_Value(Row, Column, Value)
        End Set
    End Property
End Class

''' <summary>GXArrays by key (1-based, as a Collection).</summary>
Public Class GCollectionGXArray
    Private ReadOnly mvarItems As New Collection()

    Public Sub Add(ByVal Item As GXArray, Optional ByVal Key As String = Nothing)
        If Key Is Nothing Then mvarItems.Add(Item) Else mvarItems.Add(Item, Key)
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Object) As GXArray
        Get
            Return CType(mvarItems(Index), GXArray)
        End Get
    End Property

End Class
