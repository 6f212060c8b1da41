Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing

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
    Inherits UserControl
    Implements ISupportInitialize

    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>A row of the list: its code and the label shown.</summary>
    Private Class GItem
        Public ReadOnly Code As String
        Public ReadOnly Label As String
        Public Sub New(ByVal Code As String, ByVal Label As String)
            Me.Code = Code
            Me.Label = Label
        End Sub
        Public Overrides Function ToString() As String
            Return Label
        End Function
    End Class

    Private WithEvents txtCode As New TextBox()
    Private WithEvents cboList As New ComboBox()
    Private mvarDB As GBasic.GMDB
    Private mvarDSN As String = ""
    Private mvarSQL As String = ""
    Private mvarBoundColumn As String = ""
    Private mvarListField As String = ""
    Private mvarMask As String = ""
    Private mvarMaxLength As Short
    Private mvarUpperLower As Boolean = True
    Private mvarTextProportion As Double = 0.2
    Private mvarVisibleText As Boolean = True
    Private mvarTabul As Boolean = True
    Private mvarGEnabled As Boolean = True
    ' True while one part is set from the other, so that one change raises one Change.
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
                cboList.Items.Add(New GItem(Convert.ToString(row(mvarBoundColumn)), Convert.ToString(row(mvarListField))))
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
            If String.Equals(Trim(CType(cboList.Items(i), GItem).Code), wanted, StringComparison.OrdinalIgnoreCase) Then Return i
        Next
        Return -1
    End Function

    Private Function CodeAt(ByVal Index As Integer) As String
        Return If(Index >= 0, CType(cboList.Items(Index), GItem).Code, "")
    End Function

    ''' <summary>Chooses row Index (-1: none) and writes its code in the box.</summary>
    Private Sub Choose(ByVal Index As Integer)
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
            Return If(cboList.SelectedIndex >= 0, CType(cboList.SelectedItem, GItem).Label, "")
        End Get
    End Property

    Public Property SelectedIndex() As Integer
        Get
            Return cboList.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            If Value < cboList.Items.Count Then Choose(Math.Max(Value, -1))
        End Set
    End Property

    ''' <summary>What the code box holds; setting it chooses the row with that code, if any.</summary>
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
