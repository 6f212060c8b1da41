Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' The suite's list of an enumeration: the messages of one Domain of a message file
''' (DatabaseName, read through GBasic's GMMessage), each shown by its text, in code order or
''' sorted by text (Sorted). Setting Domain, once DatabaseName is set, reads the list. BoundText is
''' the code of the message chosen, as text ("" when none); setting it chooses the message with
''' that code. Change is raised whenever the choice changes; KeyDown tells each key pressed in the
''' list with its code and its Shift (1), Ctrl (2) and Alt (4) state.
''' </summary>
Public Class GEList
    Inherits UserControl
    Implements ISupportInitialize

    ''' <summary>What KeyDown tells: the key's code and the Shift (1), Ctrl (2) and Alt (4) keys held.</summary>
    Public Class KeyDownEventArgs
        Inherits EventArgs
        Private ReadOnly mvarKeyCode As Short
        Private ReadOnly mvarShift As Short
        Public Sub New(ByVal KeyCode As Short, ByVal Shift As Short)
            mvarKeyCode = KeyCode
            mvarShift = Shift
        End Sub
        Public ReadOnly Property KeyCode() As Short
            Get
                Return mvarKeyCode
            End Get
        End Property
        Public ReadOnly Property Shift() As Short
            Get
                Return mvarShift
            End Get
        End Property
    End Class

    Public Event Change(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event KeyDown(ByVal sender As Object, ByVal e As KeyDownEventArgs)

    ''' <summary>A message of the list: its code and its text.</summary>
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

    Private WithEvents lst As New ListBox()
    Private mvarDatabaseName As String = ""
    Private mvarDomain As String = ""
    Private mvarLanguage As String = ""
    Private mvarGEnabled As Boolean = True
    ' True while the list is read, so that only a changed choice raises Change.
    Private mvarFilling As Boolean

    Public Sub New()
        lst.Dock = DockStyle.Fill
        lst.IntegralHeight = False
        Controls.Add(lst)
        Size = New Size(200, 100)
    End Sub

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

    ''' <summary>The message file (G7Path\Message\X.mdb) the list is read from.</summary>
    Public Property DatabaseName() As String
        Get
            Return mvarDatabaseName
        End Get
        Set(ByVal Value As String)
            mvarDatabaseName = If(Value, "")
        End Set
    End Property

    ''' <summary>The language of the texts; the message file given is already the language's.</summary>
    Public Property Language() As String
        Get
            Return mvarLanguage
        End Get
        Set(ByVal Value As String)
            mvarLanguage = If(Value, "")
        End Set
    End Property

    ''' <summary>The message domain listed. Setting it reads the list.</summary>
    Public Property Domain() As String
        Get
            Return mvarDomain
        End Get
        Set(ByVal Value As String)
            mvarDomain = If(Value, "")
            FillList()
        End Set
    End Property

    ''' <summary>Whether the texts are listed in alphabetical order rather than by code.</summary>
    Public Property Sorted() As Boolean
        Get
            Return lst.Sorted
        End Get
        Set(ByVal Value As Boolean)
            lst.Sorted = Value
        End Set
    End Property

    Private Sub FillList()
        If mvarDatabaseName = "" OrElse Not IsNumeric(mvarDomain) Then Return
        Dim before As String = BoundText
        Dim messages As New GBasic.GMMessage()
        Dim message As GBasic.GMessage = Nothing
        mvarFilling = True
        lst.BeginUpdate()
        lst.Items.Clear()
        If messages.Init(mvarDatabaseName) AndAlso messages.FindFirstMessage(CInt(mvarDomain), message) Then
            Do
                lst.Items.Add(New GItem(CStr(message.Code), message.Message))
            Loop While messages.FindNextMessage(message)
        End If
        lst.EndUpdate()
        lst.SelectedIndex = Find(before)
        mvarFilling = False
        If BoundText <> before Then RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    Private Function Find(ByVal Code As String) As Integer
        Dim wanted As String = Trim(Code)
        For i As Integer = 0 To lst.Items.Count - 1
            If CType(lst.Items(i), GItem).Code = wanted Then Return i
        Next
        Return -1
    End Function

    ''' <summary>The code of the message chosen, "" when none.</summary>
    Public Property BoundText() As String
        Get
            Return If(lst.SelectedIndex >= 0, CType(lst.SelectedItem, GItem).Code, "")
        End Get
        Set(ByVal Value As String)
            lst.SelectedIndex = Find(If(Value, ""))
        End Set
    End Property

    Private Sub lst_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lst.SelectedIndexChanged
        If Not mvarFilling Then RaiseEvent Change(Me, EventArgs.Empty)
    End Sub

    Private Sub lst_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lst.KeyDown
        Dim shift As Short = CShort(If(e.Shift, 1, 0) Or If(e.Control, 2, 0) Or If(e.Alt, 4, 0))
        RaiseEvent KeyDown(Me, New KeyDownEventArgs(CShort(e.KeyCode), shift))
    End Sub

    ''' <summary>The list is read at once, through a connection closed then: nothing stays open.</summary>
    Public Sub GConnectClose()
    End Sub

    ''' <summary>Whether the user may choose.</summary>
    Public Property GEnabled() As Boolean
        Get
            Return mvarGEnabled
        End Get
        Set(ByVal Value As Boolean)
            mvarGEnabled = Value
            lst.Enabled = Value
            TabStop = Value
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

    Public Shadows Function Focus() As Boolean
        Return lst.Focus()
    End Function

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
        MyBase.OnGotFocus(e)
        lst.Focus()
    End Sub
End Class
