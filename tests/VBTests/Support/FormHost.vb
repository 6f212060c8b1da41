Imports System.Threading

''' <summary>
''' Runs a form on its own STA thread with a message loop, as a program's Application.Run does, so
''' that its Load, Activated and serial events happen as they do for a user; the test reaches the
''' form's controls through Invoke.
''' </summary>
Public NotInheritable Class FormHost
    Implements IDisposable

    Private ReadOnly thread As Thread
    Private ReadOnly ready As New ManualResetEventSlim()
    Private failure As Exception
    Public Form As Form

    Public Sub New(ByVal create As Func(Of Form))
        thread = New Thread(Sub()
                                Try
                                    Form = create()
                                    AddHandler Form.Shown, Sub() ready.Set()
                                    Application.Run(Form)
                                Catch ex As Exception
                                    failure = ex
                                    ready.Set()
                                End Try
                            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.IsBackground = True
        thread.Start()
        If Not ready.Wait(30000) Then Throw New TimeoutException("the form did not show")
        If failure IsNot Nothing Then Throw failure
    End Sub

    Public Function Invoke(Of T)(ByVal f As Func(Of T)) As T
        Return CType(Form.Invoke(f), T)
    End Function

    Public Sub Invoke(ByVal a As Action)
        Form.Invoke(a)
    End Sub

    Public ReadOnly Property Closed() As Boolean
        Get
            Return Not thread.IsAlive
        End Get
    End Property

    ''' <summary>Waits until the condition, asked on the form's thread, holds.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal timeoutMs As Integer = 10000)
        Dim limit As Date = Now.AddMilliseconds(timeoutMs)
        Do Until Invoke(condition)
            If Now > limit Then Throw New TimeoutException("condition not met on the form; open: " & Invoke(Function() String.Join(", ", Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).Select(Function(f) f.Name & " """ & f.Text & """ " & CStr(If(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)?.GetValue(f), ""))))))
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>
    ''' True once the form shows and its Load has run: Mono makes a window visible before it raises
    ''' Load, and under load a call through the message loop can come in between.
    ''' </summary>
    Public Shared Function Shown(ByVal f As Form) As Boolean
        Dim loaded As Reflection.FieldInfo = GetType(Form).GetField("is_loaded", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        Return f.Visible AndAlso (loaded Is Nothing OrElse CBool(loaded.GetValue(f)))
    End Function

    ''' <summary>
    ''' False while another modal window is the active one and F is not inside it, or while F is
    ''' disabled (a modal loop that has just ended enables it again as it returns): Mono then ignores
    ''' a Close of F (so an OK that closes F is lost), until the window manager activates the next.
    ''' </summary>
    Public Shared Function Closable(ByVal f As Form) As Boolean
        Dim active As Form = Form.ActiveForm
        Return f.Enabled AndAlso (active Is Nothing OrElse active Is f.TopLevelControl OrElse Not active.Modal)
    End Function

    ''' <summary>
    ''' Makes Mono's file dialogs open in Folder (Nothing: where they open by default) and gives back
    ''' the folder they opened in before. Mono's dialog makes the thumbnails of its folder's pictures on
    ''' a thread that, under a lock, waits on the window, while its Open and Cancel take that lock on the
    ''' window's thread, so that a click can hang for ever; a folder without pictures has none to make.
    ''' </summary>
    Public Shared Function FileDialogFolder(ByVal folder As String) As String
        Dim config As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.MWFConfig")
        Dim before As String = CStr(config.GetMethod("GetValue").Invoke(Nothing, {"FileDialog", "LastFolder"}))
        If folder Is Nothing Then
            config.GetMethod("RemoveClassValue").Invoke(Nothing, {"FileDialog", "LastFolder"})
        Else
            config.GetMethod("SetValue").Invoke(Nothing, {"FileDialog", "LastFolder", folder})
        End If
        Return before
    End Function

    ''' <summary>True once the form has closed and, if it was modal, its ShowDialog has returned.</summary>
    Public Shared Function Gone(ByVal f As Form) As Boolean
        Return f.IsDisposed OrElse Not (f.Visible OrElse f.Modal)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If thread.IsAlive Then
            Try
                Form.BeginInvoke(New Action(AddressOf Form.Close))
            Catch ex As InvalidOperationException
            End Try
            thread.Join(10000)
        End If
    End Sub
End Class
