Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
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
    Inherits UserControl
    Implements ISupportInitialize

    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SelectedItemChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private WithEvents txtCode As New TextBox()
    Private WithEvents cboList As New ComboBox()
    Private mvarMask As String = ""
    Private mvarMaxLength As Short
    Private mvarUpperLower As Boolean = True
    Private mvarTextProportion As Double = 0.2
    Private mvarVisibleText As Boolean = True
    Private mvarTabul As Boolean = True
    Private mvarGEnabled As Boolean = True
    ' True while one part is set from the other, so that one change raises its events once.
    Private mvarSync As Boolean

    Public Sub New()
        cboList.DropDownStyle = ComboBoxStyle.DropDownList
        txtCode.TabIndex = 0
        cboList.TabIndex = 1
        Controls.Add(txtCode)
        Controls.Add(cboList)
        Size = New Size(300, 24)
        ArrangeParts()
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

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

    ''' <summary>Chooses entry Index (-1: none) and writes its code in the box.</summary>
    Private Sub Choose(ByVal Index As Integer)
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

    ''' <summary>The position of the chosen entry in the list, -1 when none.</summary>
    Public Property SelectedIndex() As Integer
        Get
            Return cboList.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            If Value < cboList.Items.Count Then Choose(Math.Max(Value, -1))
        End Set
    End Property

    ''' <summary>The chosen entry, Nothing when none; setting it chooses the entry of its code and suffix.</summary>
    Public Property SelectedItem() As GItem
        Get
            Return ItemAt(cboList.SelectedIndex)
        End Get
        Set(ByVal Value As GItem)
            Choose(If(Value Is Nothing, -1, IndexOf(Value.Code, Value.Suffix)))
        End Set
    End Property

    ''' <summary>What the code box holds; setting it chooses an entry with that code, if any.</summary>
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text() As String
        Get
            Return If(txtCode Is Nothing, "", txtCode.Text)
        End Get
        Set(ByVal Value As String)
            If txtCode IsNot Nothing Then txtCode.Text = If(Value, "")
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

    ''' <summary>Whether the user may type a code or choose a label.</summary>
    Public Property GEnabled() As Boolean
        Get
            Return mvarGEnabled
        End Get
        Set(ByVal Value As Boolean)
            mvarGEnabled = Value
            txtCode.Enabled = Value
            cboList.Enabled = Value
            TabStop = Value
        End Set
    End Property

    ''' <summary>The mask of the code box; the code box takes any text.</summary>
    Public Property Mask() As String
        Get
            Return mvarMask
        End Get
        Set(ByVal Value As String)
            mvarMask = If(Value, "")
        End Set
    End Property

    ''' <summary>The longest code the box takes; 0 for no limit.</summary>
    Public Property MaxLength() As Short
        Get
            Return mvarMaxLength
        End Get
        Set(ByVal Value As Short)
            mvarMaxLength = Value
            txtCode.MaxLength = If(Value > 0, CInt(Value), 32767)
        End Set
    End Property

    ''' <summary>False turns the letters typed in the code box to capitals.</summary>
    Public Property UpperLower() As Boolean
        Get
            Return mvarUpperLower
        End Get
        Set(ByVal Value As Boolean)
            mvarUpperLower = Value
            txtCode.CharacterCasing = If(Value, CharacterCasing.Normal, CharacterCasing.Upper)
        End Set
    End Property

    ''' <summary>The share of the width the code box takes.</summary>
    Public Property TextProportion() As Double
        Get
            Return mvarTextProportion
        End Get
        Set(ByVal Value As Double)
            mvarTextProportion = Value
            ArrangeParts()
        End Set
    End Property

    ''' <summary>Whether the code box is shown; without it only the list is.</summary>
    Public Property VisibleText() As Boolean
        Get
            Return mvarVisibleText
        End Get
        Set(ByVal Value As Boolean)
            mvarVisibleText = Value
            ArrangeParts()
        End Set
    End Property

    ''' <summary>Whether Tab goes from the code box to the list (True) or on to the next field.</summary>
    Public Property Tabul() As Boolean
        Get
            Return mvarTabul
        End Get
        Set(ByVal Value As Boolean)
            mvarTabul = Value
            ArrangeParts()
        End Set
    End Property

    Public Property FontSize() As Short
        Get
            Return CShort(Font.SizeInPoints)
        End Get
        Set(ByVal Value As Short)
            Font = New Font(Font.FontFamily, Value, Font.Style)
        End Set
    End Property

    Public Overrides Property BackColor() As Color
        Get
            Return If(txtCode Is Nothing, MyBase.BackColor, txtCode.BackColor)
        End Get
        Set(ByVal Value As Color)
            MyBase.BackColor = Value
            If txtCode Is Nothing Then Return
            txtCode.BackColor = Value
            cboList.BackColor = Value
        End Set
    End Property

    Public Overrides Property ForeColor() As Color
        Get
            Return If(txtCode Is Nothing, MyBase.ForeColor, txtCode.ForeColor)
        End Get
        Set(ByVal Value As Color)
            MyBase.ForeColor = Value
            If txtCode Is Nothing Then Return
            txtCode.ForeColor = Value
            cboList.ForeColor = Value
        End Set
    End Property

    Public Shadows Function Focus() As Boolean
        Return If(mvarVisibleText, txtCode.Focus(), cboList.Focus())
    End Function

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        Focus()
    End Sub

    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        MyBase.OnResize(e)
        ArrangeParts()
    End Sub

    Private Sub ArrangeParts()
        If txtCode Is Nothing OrElse cboList Is Nothing Then Return
        Dim codeWidth As Integer = If(mvarVisibleText, CInt(Width * mvarTextProportion), 0)
        txtCode.Visible = mvarVisibleText
        txtCode.SetBounds(0, 0, codeWidth, Height)
        cboList.SetBounds(codeWidth, 0, Math.Max(Width - codeWidth, 0), Height)
        cboList.TabStop = mvarTabul OrElse Not mvarVisibleText
    End Sub
End Class
