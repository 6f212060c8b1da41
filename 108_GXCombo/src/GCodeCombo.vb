Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' What the suite's code combos (GCombo, GComboBox) share: a box for the code (txtCode) beside a
''' list of labels (cboList), laid out side by side. Each combo keeps the two parts in step its own
''' way through Choose and its handlers of the parts' changes; Text is what the code box holds.
''' </summary>
Public MustInherit Class GCodeCombo
    Inherits GXMask.GControl

    Protected WithEvents txtCode As New TextBox()
    Protected WithEvents cboList As New ComboBox()
    Private mvarMask As String = ""
    Private mvarMaxLength As Short
    Private mvarUpperLower As Boolean = True
    Private mvarTextProportion As Double = 0.2
    Private mvarVisibleText As Boolean = True
    Private mvarTabul As Boolean = True
    ' True while one part is set from the other, so that one change raises its events once.
    Protected mvarSync As Boolean

    Protected Sub New()
        cboList.DropDownStyle = ComboBoxStyle.DropDownList
        txtCode.TabIndex = 0
        cboList.TabIndex = 1
        AddParts(True, txtCode, cboList)
        Size = New Size(300, 24)
        ArrangeParts()
    End Sub

    ''' <summary>Chooses row Index (-1: none) and writes its code in the box.</summary>
    Protected MustOverride Sub Choose(ByVal Index As Integer)

    ''' <summary>The position of the row chosen in the list, -1 when none.</summary>
    Public Property SelectedIndex() As Integer
        Get
            Return cboList.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            If Value < cboList.Items.Count Then Choose(Math.Max(Value, -1))
        End Set
    End Property

    ''' <summary>What the code box holds; setting it chooses a row with that code, if any.</summary>
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text() As String
        Get
            Return If(txtCode Is Nothing, "", txtCode.Text)
        End Get
        Set(ByVal Value As String)
            If txtCode IsNot Nothing Then txtCode.Text = If(Value, "")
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

    ''' <summary>The code box, or the list when the code box is hidden.</summary>
    Protected Overrides ReadOnly Property FocusPart() As Control
        Get
            Return If(mvarVisibleText, CType(txtCode, Control), cboList)
        End Get
    End Property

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
