''' <summary>
''' The GX controls' tests type on the keyboard into a form that must hold the focus:
''' they run alone, one after another.
''' </summary>
<CollectionDefinition("GXKeyboard", DisableParallelization:=True)>
Public Class GXKeyboardCollection
End Class

Public Module GXKeyboard
    ''' <summary>Gives Target the focus on the host's form, then types Keys there.</summary>
    Public Sub TypeKeys(ByVal host As FormHost, ByVal target As Control, ByVal keys As String)
        host.Invoke(Sub()
                        host.Form.Activate()
                        target.Focus()
                    End Sub)
        ' The focus moves through the form's queue: the keys go once it has.
        host.WaitFor(Function() target.ContainsFocus)
        host.Invoke(Sub() Application.DoEvents())
        If keys <> "" Then TypeInto(host, keys)
    End Sub

    ''' <summary>Waits until Actual gives Expected; fails with the last value when it does not.</summary>
    Public Sub AssertSoon(Of T)(ByVal host As FormHost, ByVal expected As T, ByVal actual As Func(Of T))
        Try
            host.WaitFor(Function() Object.Equals(actual(), expected), 5000)
        Catch ex As TimeoutException
        End Try
        Assert.Equal(expected, host.Invoke(actual))
    End Sub
End Module
