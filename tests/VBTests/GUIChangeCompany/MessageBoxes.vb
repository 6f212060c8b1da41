''' <summary>Answers the message boxes a program under test shows, as its user would.</summary>
Public Module MessageBoxes
    ''' <summary>
    ''' Waits for a message box, presses its button captioned button and returns the box's message.
    ''' It may be called before the box shows, from a thread of its own.
    ''' </summary>
    Public Function Answer(ByVal button As String, Optional ByVal timeoutMs As Integer = 30000) As String
        Dim limit As Date = Now.AddMilliseconds(timeoutMs)
        Do
            Dim boxes() As Form = {}
            Try
                boxes = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
            Catch ex As InvalidOperationException
                ' The list changed while it was read: read it again.
            End Try
            For Each box As Form In boxes
                If box.IsHandleCreated AndAlso FormHost.Shown(box) Then
                    Dim message As String = CStr(box.Invoke(New Func(Of String)(Function() Press(box, button))))
                    If message IsNot Nothing Then
                        ' The answered box goes before the next one can be looked for.
                        Do While box.Visible AndAlso Not box.IsDisposed AndAlso Now < limit
                            Threading.Thread.Sleep(50)
                        Loop
                        Return message
                    End If
                End If
            Next
            If Now > limit Then Throw New TimeoutException("no message box with a button " & button)
            Threading.Thread.Sleep(100)
        Loop
    End Function

    Private Function Press(ByVal box As Form, ByVal button As String) As String
        For Each b As Button In box.Controls.OfType(Of Button)()
            If b.Text = button AndAlso b.Visible Then
                Dim message As String = CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box))
                b.PerformClick()
                Return message
            End If
        Next
        Return Nothing
    End Function
End Module
