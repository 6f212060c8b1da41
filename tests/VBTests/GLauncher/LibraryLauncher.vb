Imports System.Threading
Imports GLauncher

''' <summary>
''' Starts the launcher on a library's entry as a user does (GLauncher.exe Entry arguments, login
''' ADMIN) and gives its main window, over which the library's windows open; the windows are then
''' worked through ContractLauncher's waits and clicks.
''' </summary>
Public NotInheritable Class LibraryLauncher

    Private Shared Launcher As Thread
    ''' <summary>This machine's own folder (GLocalPath: LocalIni's devices) for the next launcher; Nothing: the suite's.</summary>
    Public Shared LocalPath As String

    Public Shared Function Start(ByVal ParamArray Args() As String) As frmMain
        SuiteFolders.Register()
        If LocalPath IsNot Nothing Then
            Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GBasic.GGBasic.REGISTRY_KEY)
                k.SetValue("GLocalPath", LocalPath)
            End Using
        End If
        Dim program As New Thread(Sub() GLauncher.Program.Main(Args)) With {.IsBackground = True}
        program.SetApartmentState(ApartmentState.STA)
        program.Start()
        Launcher = program
        Dim connect As frmConnect = ContractLauncher.WaitForm(Of frmConnect)()
        connect.Invoke(Sub()
                           connect.txtUser.Text = "ADMIN"
                           connect.txtPassword.Text = "ADMIN"
                       End Sub)
        ContractLauncher.Click(connect, connect.cmdOK)
        ContractLauncher.Main = ContractLauncher.WaitForm(Of frmMain)()
        Return ContractLauncher.Main
    End Function

    ''' <summary>Waits until the launcher has ended (its entry's windows closed).</summary>
    Public Shared Sub WaitEnded()
        Assert.True(Launcher.Join(30000), "the launcher did not end")
    End Sub

    ''' <summary>
    ''' Runs Test with company 1's magnetic card system (code 1) reading the card support Support: the
    ''' site's own (its support set for the time of Test), else one of the test's; put back after.
    ''' </summary>
    Public Shared Sub WithMagneticCardSystem(ByVal Support As String, ByVal Test As Action)
        Dim site As List(Of String) = CardSite.Rows("GGCardSystem", "SELECT ViewSupportCode FROM CardSystem WHERE CompanyCode='1' AND Code=1")
        If site.Count = 0 Then
            CardSite.Run("GGCardSystem", "INSERT INTO CardSystem (CompanyCode, Code, Label, ViewSupportCode, DefaultCardType, WriteClientId) VALUES ('1', 1, 'Cartes magnétiques', '" & Support & "', 4, 0)")
        Else
            CardSite.Run("GGCardSystem", "UPDATE CardSystem SET ViewSupportCode='" & Support & "' WHERE CompanyCode='1' AND Code=1")
        End If
        Try
            Test()
        Finally
            If site.Count = 0 Then
                CardSite.Run("GGCardSystem", "DELETE FROM CardSystem WHERE CompanyCode='1' AND Code=1")
            Else
                CardSite.Run("GGCardSystem", "UPDATE CardSystem SET ViewSupportCode=" & If(site(0) = "", "NULL", "'" & site(0) & "'") & " WHERE CompanyCode='1' AND Code=1")
            End If
        End Try
    End Sub

    ''' <summary>The shown window named Name (a library's form), once it can be clicked.</summary>
    Public Shared Function WaitForWindow(ByVal Name As String) As Form
        Dim found As Form = Nothing
        ContractLauncher.WaitFor(Function()
                                     found = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Name = Name AndAlso FormHost.Shown(f) AndAlso FormHost.Closable(f))
                                     Return found IsNot Nothing
                                 End Function)
        Return found
    End Function

    ''' <summary>Clicks the button named Button of the window.</summary>
    Public Shared Sub ClickOn(ByVal Window As Form, ByVal Button As String)
        ContractLauncher.Click(Window, CType(Window.Controls.Find(Button, True).First(), Button))
    End Sub
End Class
