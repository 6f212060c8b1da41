Imports System.Threading

''' <summary>
''' Starts the launcher on an entry and its arguments as a user does (GLauncher.exe Entry ...,
''' login ADMIN) with the suite's folders as the test set them; the entry's windows are waited for
''' (those of an earlier launcher left aside) and clicked as in ContractLauncher, and the test
''' waits for the launcher to end.
''' </summary>
Public NotInheritable Class EntryLauncher
    Private ReadOnly Program As Thread
    Private ReadOnly Stale As New List(Of Form)

    Public Sub New(ByVal ParamArray Args() As String)
        Try
            Stale.AddRange(Application.OpenForms.Cast(Of Form)())
        Catch ex As InvalidOperationException
        End Try
        Program = New Thread(Sub() GLauncher.Program.Main(Args))
        Program.SetApartmentState(ApartmentState.STA)
        Program.IsBackground = True
        Program.Start()
        Dim connect As GLauncher.frmConnect = WaitForm(Of GLauncher.frmConnect)()
        connect.Invoke(Sub()
                           connect.txtUser.Text = "ADMIN"
                           connect.txtPassword.Text = "ADMIN"
                       End Sub)
        ContractLauncher.Click(connect, connect.cmdOK)
    End Sub

    ''' <summary>The first window of type T this launcher shows.</summary>
    Public Function WaitForm(Of T As Form)() As T
        Dim limit As Date = Now.AddSeconds(30)
        Do
            Try
                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) FormHost.Shown(x) AndAlso Not Stale.Contains(x))
                If f IsNot Nothing Then Return f
            Catch ex As InvalidOperationException
            End Try
            If Now > limit Then Throw New TimeoutException(GetType(T).Name & " did not show")
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Waits until the launcher has ended (its entry done and its windows closed).</summary>
    Public Sub WaitForEnd()
        Assert.True(Program.Join(30000), "the launcher did not end")
    End Sub
End Class
