Option Strict Off
Option Explicit On

Imports System.Collections.Generic
Imports System.Data.Odbc
Imports C1.Win.C1TrueDBGrid
Imports GBasic

''' <summary>
''' A list a grid shows: the rows the query Req returns from the database DSN (Init), read again
''' by Refresh. The grid's columns take the query's columns by their DataField, else in order.
''' </summary>
Public Class GTDBGrid
    Private mvarList As C1TrueDBGrid
    Private mvarDSN As String = ""
    Private mvarRowCount As Integer = -1
    Private ReadOnly mvarTable As New DataTable("List")

    Public Sub New()
    End Sub
    Public Sub New(ByVal List As C1TrueDBGrid)
        mvarList = List
    End Sub

    Public Property List() As C1TrueDBGrid
        Get
            Return mvarList
        End Get
        Set(ByVal Value As C1TrueDBGrid)
            mvarList = Value
        End Set
    End Property

    ''' <summary>The query the list shows.</summary>
    Public Property Req() As String = ""

    ''' <summary>The number of rows the last Refresh read (-1 before the first); a caller may set the count it expects.</summary>
    Public Property RowCount() As Integer
        Get
            Return mvarRowCount
        End Get
        Set(ByVal Value As Integer)
            mvarRowCount = Value
        End Set
    End Property

    Public Property MultipleSelect() As Boolean
        Get
            Return mvarList.MultiSelect <> MultiSelectEnum.None
        End Get
        Set(ByVal Value As Boolean)
            mvarList.MultiSelect = If(Value, MultiSelectEnum.Simple, MultiSelectEnum.None)
        End Set
    End Property

    ''' <summary>
    ''' Names the list's database, shapes the grid (NbCol columns, the first WidthRatio of its
    ''' width) and reads the list.
    ''' </summary>
    Public Sub Init(ByVal DSN As String, Optional ByVal NbCol As Integer = 0, Optional ByVal WidthRatio As Double = 0)
        mvarDSN = DSN
        SetStandardStyle(mvarList, False)
        Do While NbCol > 0 AndAlso mvarList.Columns.Count < NbCol
            mvarList.Columns.Add(New C1DataColumn())
        Loop
        If WidthRatio > 0 AndAlso mvarList.Columns.Count > 0 Then mvarList.Splits(0).DisplayColumns(0).Width = CInt(mvarList.Width * WidthRatio)
        Refresh()
    End Sub

    ''' <summary>Reads Req again and shows its rows; a failure is recorded on GB.Error and leaves the list empty.</summary>
    Public Sub Refresh()
        mvarTable.Clear()
        mvarTable.Columns.Clear()
        If Req <> "" Then
            Dim cs As String = "DSN=" & mvarDSN
            If GBasicGlobal.GB.UserName <> "" Then cs &= ";UID=" & GBasicGlobal.GB.UserName & ";PWD=" & GBasicGlobal.GB.Password
            Try
                Using cn As New OdbcConnection(cs), adapter As New OdbcDataAdapter(Req, cn)
                    adapter.Fill(mvarTable)
                End Using
            Catch ex As Exception
                GBasicGlobal.GB.Error.InitWithString(ex.Message, EErrorLevel.EError, "GTDBGrid", "Refresh", Req, ex.Message, 0, mvarDSN)
            End Try
        End If
        mvarRowCount = mvarTable.Rows.Count
        mvarList.SetDataBinding(mvarTable, "", True)
    End Sub

    ''' <summary>The rows the user selected (bookmarks); adding one selects it.</summary>
    Public ReadOnly Property SelBookmarks() As GSelBookmarks
        Get
            Return New GSelBookmarks(mvarList)
        End Get
    End Property

    Public Sub SelectAllRows()
        For row As Integer = 0 To mvarTable.Rows.Count - 1
            mvarList.SelectedRows.Add(row)
        Next
    End Sub

    ''' <summary>Column Index of the list: its field, width, visibility and colour.</summary>
    Public Function MapColumn(ByVal Index As Integer) As GTDBGridColumn
        Return New GTDBGridColumn(mvarList, Index)
    End Function

    ''' <summary>The rows selected in Grid, or its current row when none is selected.</summary>
    Public Shared Function GetSelBookmarks(ByVal Grid As C1TrueDBGrid) As List(Of Integer)
        Dim rows As New List(Of Integer)
        For Each row As Integer In Grid.SelectedRows
            rows.Add(row)
        Next
        If rows.Count = 0 AndAlso Grid.Bookmark >= 0 Then rows.Add(Grid.Bookmark)
        Return rows
    End Function

    ''' <summary>The suite's look of a grid: grey headings, the current row highlighted.</summary>
    Public Shared Sub SetFlatStyle(ByVal Grid As C1TrueDBGrid)
        Grid.HeadingStyle.BackColor = SystemColors.Control
        Grid.MarqueeStyle = MarqueeEnum.HighlightRow
    End Sub

    ''' <summary>The suite's look of a list (Editable False) or of a grid the user fills in.</summary>
    Public Shared Sub SetStandardStyle(ByVal Grid As C1TrueDBGrid, ByVal Editable As Boolean)
        SetFlatStyle(Grid)
        Grid.AllowUpdate = Editable
        Grid.MarqueeStyle = If(Editable, MarqueeEnum.FloatingEditor, MarqueeEnum.HighlightRow)
    End Sub
End Class

''' <summary>The selected rows of a grid, as a collection of their bookmarks.</summary>
Public Class GSelBookmarks
    Implements IEnumerable

    Private ReadOnly mvarGrid As C1TrueDBGrid

    Friend Sub New(ByVal Grid As C1TrueDBGrid)
        mvarGrid = Grid
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return mvarGrid.SelectedRows.Count
        End Get
    End Property

    ''' <summary>Selects row Bookmark (Key, Before and After, as a Collection takes them, are not used).</summary>
    Public Sub Add(ByVal Bookmark As Object, Optional ByVal Key As Object = Nothing, Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing)
        mvarGrid.SelectedRows.Add(CInt(Bookmark))
    End Sub

    Public Sub Clear()
        mvarGrid.SelectedRows.Clear()
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mvarGrid.SelectedRows.GetEnumerator()
    End Function
End Class

''' <summary>A column of a list: its data field, its width (in twips, as the forms give it), whether shown, its colour.</summary>
Public Class GTDBGridColumn
    Private ReadOnly mvarGrid As C1TrueDBGrid
    Private ReadOnly mvarIndex As Integer

    Friend Sub New(ByVal Grid As C1TrueDBGrid, ByVal Index As Integer)
        mvarGrid = Grid
        mvarIndex = Index
    End Sub

    Public Property DataField() As String
        Get
            Return mvarGrid.Columns(mvarIndex).DataField
        End Get
        Set(ByVal Value As String)
            mvarGrid.Columns(mvarIndex).DataField = Value
        End Set
    End Property

    Public Property Width() As Integer
        Get
            Return mvarGrid.Splits(0).DisplayColumns(mvarIndex).Width * TWIPS_PER_PIXEL
        End Get
        Set(ByVal Value As Integer)
            mvarGrid.Splits(0).DisplayColumns(mvarIndex).Width = Value \ TWIPS_PER_PIXEL
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return mvarGrid.Splits(0).DisplayColumns(mvarIndex).Visible
        End Get
        Set(ByVal Value As Boolean)
            mvarGrid.Splits(0).DisplayColumns(mvarIndex).Visible = Value
        End Set
    End Property

    Public Property BackColor() As Color
        Get
            Return mvarGrid.Splits(0).DisplayColumns(mvarIndex).Style.BackColor
        End Get
        Set(ByVal Value As Color)
            mvarGrid.Splits(0).DisplayColumns(mvarIndex).Style.BackColor = Value
        End Set
    End Property

    Private Const TWIPS_PER_PIXEL As Integer = 15
End Class
