Option Strict Off
Option Explicit On

Imports System.Drawing

''' <summary>
''' The suite's list of an enumeration (GXECombo's GEnumControl: the messages of one Domain of a
''' message file), in code order or sorted by text (Sorted). KeyDown tells each key pressed in the
''' list with its code and its Shift (1), Ctrl (2) and Alt (4) state. Moving through the list with
''' the keys raises no Change: the user picks with Return, which KeyDown tells.
''' </summary>
Public Class GEList
    Inherits GXECombo.GEnumControl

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

    Public Shadows Event KeyDown(ByVal sender As Object, ByVal e As KeyDownEventArgs)

    Private WithEvents lst As New ListBox()
    ' True while a key is down in the list.
    Private mvarKeyDown As Boolean

    Public Sub New()
        lst.Dock = DockStyle.Fill
        lst.IntegralHeight = False
        AddList(False, lst, lst.Items)
        Size = New Size(200, 100)
    End Sub

    ''' <summary>Whether the texts are listed in alphabetical order rather than by code.</summary>
    Public Property Sorted() As Boolean
        Get
            Return lst.Sorted
        End Get
        Set(ByVal Value As Boolean)
            lst.Sorted = Value
        End Set
    End Property

    Private Sub lst_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lst.SelectedIndexChanged
        If Not mvarKeyDown Then ChoiceChanged()
    End Sub

    Private Sub lst_KeyUp(ByVal sender As Object, ByVal e As EventArgs) Handles lst.KeyUp, lst.Leave
        mvarKeyDown = False
    End Sub

    Private Sub lst_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lst.KeyDown
        mvarKeyDown = True
        Dim shift As Short = CShort(If(e.Shift, 1, 0) Or If(e.Control, 2, 0) Or If(e.Alt, 4, 0))
        RaiseEvent KeyDown(Me, New KeyDownEventArgs(CShort(e.KeyCode), shift))
    End Sub
End Class
