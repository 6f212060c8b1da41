Option Strict Off
Option Explicit On

''' <summary>
''' The suite's code combo: a box for the code beside a list of labels. The list is filled from a
''' query once DSN, SQL, BoundColumn and ListField are set (ListField last): each row gives a code
''' (its BoundColumn) and a label (its ListField). Typing a code in the box selects the row with
''' that code; choosing a label writes its code in the box. BoundText is the code of the row
''' chosen ("" when none), defText its label, Text what the box holds. On leaving, the box shows
''' the chosen row's code as the list holds it. Change is raised whenever the box or the choice
''' changes, typed or set. The connection stays open for the next query until GConnectClose.
''' </summary>
Public Class GCombo
    Inherits GCodeCombo

    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)

    Private mvarDB As GBasic.GMDB
    Private mvarDSN As String = ""
    Private mvarSQL As String = ""
    Private mvarBoundColumn As String = ""
    Private mvarListField As String = ""

    Public Property DSN() As String
        Get
            Return mvarDSN
        End Get
        Set(ByVal Value As String)
            mvarDSN = If(Value, "")
        End Set
    End Property

    ''' <summary>The query giving the rows: a BoundColumn and a ListField column each.</summary>
    Public Property SQL() As String
        Get
            Return mvarSQL
        End Get
        Set(ByVal Value As String)
            mvarSQL = If(Value, "")
        End Set
    End Property

    Public Property BoundColumn() As String
        Get
            Return mvarBoundColumn
        End Get
        Set(ByVal Value As String)
            mvarBoundColumn = If(Value, "")
        End Set
    End Property

    ''' <summary>The column of the labels. Setting it runs the query and fills the list.</summary>
    Public Property ListField() As String
        Get
            Return mvarListField
        End Get
        Set(ByVal Value As String)
            mvarListField = If(Value, "")
            FillList()
        End Set
    End Property

    ''' <summary>Runs SQL on DSN and puts its rows in the list, keeping the code of the box chosen.</summary>
    Private Sub FillList()
        If mvarDSN = "" OrElse mvarSQL = "" OrElse mvarBoundColumn = "" OrElse mvarListField = "" Then Return
        Dim before As String = BoundText
        Dim table As DataTable = Nothing
        If mvarDB IsNot Nothing AndAlso mvarDB.DSN <> mvarDSN Then GConnectClose()
        If mvarDB Is Nothing Then
            mvarDB = New GBasic.GMDB()
            If Not mvarDB.Init(mvarDSN) Then GConnectClose()
        End If
        If mvarDB IsNot Nothing AndAlso Not mvarDB.ExecuteQueryWithResultNoNbr(mvarSQL, table) Then table = Nothing
        mvarSync = True
        cboList.BeginUpdate()
        cboList.Items.Clear()
        If table IsNot Nothing Then
            For Each row As DataRow In table.Rows
                cboList.Items.Add(New GListItem(Convert.ToString(row(mvarBoundColumn)), Convert.ToString(row(mvarListField))))
            Next
        End If
        cboList.EndUpdate()
        cboList.SelectedIndex = Find(txtCode.Text)
        mvarSync = False
        If BoundText <> before Then RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The row whose code is Code, blanks and case aside; -1 when none.</summary>
    Private Function Find(ByVal Code As String) As Integer
        Dim wanted As String = Trim(Code)
        If wanted = "" Then Return -1
        For i As Integer = 0 To cboList.Items.Count - 1
            If String.Equals(Trim(CType(cboList.Items(i), GListItem).Code), wanted, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Function CodeAt(ByVal Index As Integer) As String
        Return If(Index >= 0, CType(cboList.Items(Index), GListItem).Code, "")
    End Function

    Protected Overrides Sub Choose(ByVal Index As Integer)
        If Index = cboList.SelectedIndex AndAlso txtCode.Text = CodeAt(Index) Then Return
        mvarSync = True
        cboList.SelectedIndex = Index
        txtCode.Text = CodeAt(Index)
        mvarSync = False
        RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The code of the row chosen, "" when none. Setting it chooses the row with that code.</summary>
    Public Property BoundText() As String
        Get
            Return CodeAt(cboList.SelectedIndex)
        End Get
        Set(ByVal Value As String)
            Choose(Find(If(Value, "")))
        End Set
    End Property

    ''' <summary>The label of the row chosen, "" when none.</summary>
    Public ReadOnly Property defText() As String
        Get
            Return If(cboList.SelectedIndex >= 0, CType(cboList.SelectedItem, GListItem).Label, "")
        End Get
    End Property

    Private Sub txtCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCode.TextChanged
        If mvarSync Then Return
        mvarSync = True
        cboList.SelectedIndex = Find(txtCode.Text)
        mvarSync = False
        RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    Private Sub cboList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboList.SelectedIndexChanged
        If mvarSync Then Return
        mvarSync = True
        txtCode.Text = CodeAt(cboList.SelectedIndex)
        mvarSync = False
        RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        ' The entry is over: the box takes the chosen code as the list spells it.
        If cboList.SelectedIndex >= 0 AndAlso txtCode.Text <> BoundText Then
            mvarSync = True
            txtCode.Text = BoundText
            mvarSync = False
        End If
        MyBase.OnLeave(e)
    End Sub

    ''' <summary>Closes the connection the list was read through.</summary>
    Public Sub GConnectClose()
        If mvarDB IsNot Nothing Then mvarDB.Dispose()
        mvarDB = Nothing
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then GConnectClose()
        MyBase.Dispose(disposing)
    End Sub
End Class
