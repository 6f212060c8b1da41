Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The suite's pick list of entries known by a code and a suffix (the company code): a box for
''' the code beside the list of labels, filled by SetItemList with a GItemList (GData's
''' MakeItemList). The same code may stand in several companies: SelectItemByCodeAndSuffix chooses
''' the entry of that code in that company, GetSelectedCode and GetSelectedSuffix read the chosen
''' entry back ("" when none, SelectedIndex -1). Typing a code in the box (or setting Text) chooses
''' an entry with that code, the chosen one if it has it, else the first. Choosing a label writes
''' its code in the box and raises Click. SelectedItemChanged is raised when the chosen entry
''' changes, Change whenever the box or the choice changes, typed or set.
''' </summary>
Public Class GComboBox
    Inherits GXCombo.GCodeCombo

    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>Puts ItemList's entries in the list, keeping the chosen entry when the new list holds it.</summary>
    Public Sub SetItemList(ByVal ItemList As GItemList)
        Dim before As GItem = SelectedItem
        mvarSync = True
        cboList.BeginUpdate()
        cboList.Items.Clear()
        If ItemList IsNot Nothing Then
            For Each entry As GItem In ItemList
                cboList.Items.Add(entry)
            Next
        End If
        cboList.EndUpdate()
        Dim index As Integer = If(before Is Nothing, -1, IndexOf(before.Code, before.Suffix))
        Dim kept As Boolean = index >= 0
        If Not kept Then index = Find(txtCode.Text)
        cboList.SelectedIndex = index
        mvarSync = False
        If Not kept AndAlso (before IsNot Nothing OrElse index >= 0) Then
            RaiseEvent SelectedItemChanged(Me, EventArgs.Empty)
            RaiseEvent Change(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>Chooses the entry Code of the company Suffix; none when the list has no such entry.</summary>
    Public Sub SelectItemByCodeAndSuffix(ByVal Code As String, ByVal Suffix As String)
        Choose(IndexOf(Code, Suffix))
    End Sub

    ''' <summary>The code of the chosen entry, "" when none.</summary>
    Public Function GetSelectedCode() As String
        Return If(SelectedItem Is Nothing, "", SelectedItem.Code)
    End Function

    ''' <summary>The suffix (company code) of the chosen entry, "" when none.</summary>
    Public Function GetSelectedSuffix() As String
        Return If(SelectedItem Is Nothing, "", SelectedItem.Suffix)
    End Function

    ''' <summary>Whether two codes are the same, blanks and case aside, as the database compares them.</summary>
    Private Shared Function SameCode(ByVal A As String, ByVal B As String) As Boolean
        Return String.Equals(Trim(A), Trim(B), StringComparison.OrdinalIgnoreCase)
    End Function

    Private Function ItemAt(ByVal Index As Integer) As GItem
        Return If(Index >= 0, CType(cboList.Items(Index), GItem), Nothing)
    End Function

    ''' <summary>The entry Code of the company Suffix; -1 when none.</summary>
    Private Function IndexOf(ByVal Code As String, ByVal Suffix As String) As Integer
        For i As Integer = 0 To cboList.Items.Count - 1
            If SameCode(ItemAt(i).Code, Code) AndAlso SameCode(ItemAt(i).Suffix, Suffix) Then Return i
        Next
        Return -1
    End Function

    ''' <summary>An entry with the code typed: the chosen one if it has it, else the first; -1 when none.</summary>
    Private Function Find(ByVal Code As String) As Integer
        If Trim(Code) = "" Then Return -1
        If cboList.SelectedIndex >= 0 AndAlso SameCode(GetSelectedCode(), Code) Then Return cboList.SelectedIndex
        For i As Integer = 0 To cboList.Items.Count - 1
            If SameCode(ItemAt(i).Code, Code) Then Return i
        Next
        Return -1
    End Function

    Protected Overrides Sub Choose(ByVal Index As Integer)
        Dim code As String = If(Index >= 0, ItemAt(Index).Code, "")
        If Index = cboList.SelectedIndex AndAlso txtCode.Text = code Then Return
        Dim moved As Boolean = Index <> cboList.SelectedIndex
        mvarSync = True
        cboList.SelectedIndex = Index
        txtCode.Text = code
        mvarSync = False
        If moved Then RaiseEvent SelectedItemChanged(Me, EventArgs.Empty)
        RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The chosen entry, Nothing when none; setting it chooses the entry of its code and suffix.</summary>
    Public Property SelectedItem() As GItem
        Get
            Return ItemAt(cboList.SelectedIndex)
        End Get
        Set(ByVal Value As GItem)
            Choose(If(Value Is Nothing, -1, IndexOf(Value.Code, Value.Suffix)))
        End Set
    End Property

    Private Sub txtCode_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtCode.TextChanged
        If mvarSync Then Return
        Dim index As Integer = Find(txtCode.Text)
        Dim moved As Boolean = index <> cboList.SelectedIndex
        mvarSync = True
        cboList.SelectedIndex = index
        mvarSync = False
        If moved Then RaiseEvent SelectedItemChanged(Me, EventArgs.Empty)
        RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    Private Sub cboList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboList.SelectedIndexChanged
        If mvarSync Then Return
        ' The user chose a label.
        mvarSync = True
        txtCode.Text = GetSelectedCode()
        mvarSync = False
        OnClick(EventArgs.Empty)
        RaiseEvent SelectedItemChanged(Me, EventArgs.Empty)
        RaiseEvent Change(Me, EventArgs.Empty)
    End Sub
End Class
