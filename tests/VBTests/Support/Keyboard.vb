Imports System.Reflection

''' <summary>
''' Types on the keyboard as a user does: each key goes into the form's message queue as the focused
''' control's key-down and key-up messages, which the form's loop translates into characters,
''' pre-processes and dispatches. Unlike SendKeys, this does not depend on which window the X server
''' gives the focus.
''' </summary>
Public Module Keyboard
    Private Const WM_KEYDOWN As Integer = &H100, WM_KEYUP As Integer = &H101

    Private ReadOnly XplatUI As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
    Private ReadOnly MsgType As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
    Private ReadOnly PostMessage As MethodInfo = XplatUI.GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, New Type() {GetType(IntPtr), MsgType, GetType(IntPtr), GetType(IntPtr)}, Nothing)

    Private Sub Post(ByVal target As Control, ByVal message As Integer, ByVal wParam As Integer)
        PostMessage.Invoke(Nothing, New Object() {target.Handle, [Enum].ToObject(MsgType, message), New IntPtr(wParam), IntPtr.Zero})
    End Sub

    Private Function VirtualKey(ByVal c As Char) As Integer
        Select Case c
            Case "-"c : Return &HBD
            Case "."c : Return &HBE
            Case ","c : Return &HBC
            Case " "c : Return &H20
            Case Else : Return AscW(Char.ToUpperInvariant(c))
        End Select
    End Function

    ''' <summary>Types Keys (characters, and {DOWN} {UP} {ENTER} {TAB} as SendKeys writes them) into the focused control of the host's form (or of Dialog, which the host's thread shows), and waits until the form has handled them.</summary>
    Public Sub TypeInto(ByVal host As FormHost, ByVal keys As String, Optional ByVal dialog As Form = Nothing)
        Dim target As Control = host.Invoke(Function() FocusedControl(If(dialog, host.Form)))
        Dim i As Integer = 0
        Do While i < keys.Length
            If keys(i) = "{"c Then
                Dim name As String = keys.Substring(i + 1, keys.IndexOf("}"c, i) - i - 1)
                Dim key As Integer = CInt([Enum].Parse(GetType(Keys), If(name = "ENTER", "Return", name), True))
                Post(target, WM_KEYDOWN, key)
                Post(target, WM_KEYUP, key)
                i += name.Length + 2
            Else
                Post(target, WM_KEYDOWN, VirtualKey(keys(i)))
                Post(target, WM_KEYUP, VirtualKey(keys(i)))
                i += 1
            End If
        Loop
        ' Invoke goes through the same queue: it returns once the keys before it are handled.
        host.Invoke(Sub() Application.DoEvents())
    End Sub

    Private Function FocusedControl(ByVal parent As Control) As Control
        For Each child As Control In parent.Controls
            If child.ContainsFocus Then Return FocusedControl(child)
        Next
        Return parent
    End Function
End Module
