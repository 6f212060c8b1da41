Imports System.IO
Imports GBasic

''' <summary>
''' The site the GUICard tests run on, made once for their class: a central cash desk on this
''' machine, its reader 1 (GDevice.ini) a TC42 terminal on COM8 played by CardTerminal, which reads
''' the site's card support CARD for its magnetic card system (start rows), a management
''' model of the counter-mark component (061 GARDAVAN); then the program's start (GGUICard.Init), its login as ADMIN and its main window.
''' </summary>
Public NotInheritable Class CardSite
    Implements IDisposable

    Public Const MachineKey As String = "CARDTEST"
    Private SiteKey As Object
    Public ReadOnly Terminal As New CardTerminal()
    Public ReadOnly LocalPath As String = Path.Combine(Path.GetTempPath(), "GUICardTests-" & Guid.NewGuid().ToString("N"))
    Public Main As FormHost

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(LocalPath, "LocalIni"))
        File.WriteAllLines(Path.Combine(LocalPath, "LocalIni", "GDevice.ini"), {"[Device]", "NumberOfReader=1", "[Reader1]", "Type=1", "Name=TC42", "Param=COM8,9600,n,8,1", "TimeOut=2", "CardSupport=1"})
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "MODELLOCALINI", "GTC42.ini"), Path.Combine(LocalPath, "LocalIni", "GTC42.ini"))
        Environment.SetEnvironmentVariable("COM8", Terminal.Port.PortName)
        SuiteFolders.Register()
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
            k.SetValue("GLocalPath", LocalPath)
        End Using
        SiteKey = SuiteFolders.SetMachineKey(MachineKey)
        Clean()
        Run("GData", "INSERT INTO CashDesk (CompanyCode, Code, Label, LockKey, IsCentral) VALUES ('1', 'CARDS', 'Cartes', '" & MachineKey & "', 1)")
        Run("GARDAVAN", "INSERT INTO ManagementModel (CompanyCode, CardType, Code, Label, Valid) VALUES ('1', 0, 'M1', 'Modèle 1', 1)")
        Dim GB As GGBasic = New GBGlobal().GB
        Assert.True(GB.Init(True), GB.Error.ToString())
        Call New GDevice.GDevGlobal().GDev.LoadConfig()

        Main = StartGUICard()
    End Sub

    ''' <summary>GUICard's start (GGUICard.Init), its login as ADMIN of company 1 and its main window.</summary>
    Public Shared Function StartGUICard() As FormHost
        GUICard.GGlobal.UI = New GUICard.GGUICard()
        Assert.True(GUICard.GGlobal.UI.Init(), New GBGlobal().GB.Error.ToString())
        Using connect As New FormHost(Function() New GUICard.frmConnect())
            Dim f As GUICard.frmConnect = CType(connect.Form, GUICard.frmConnect)
            connect.Invoke(Sub()
                               f.GComboExp.BoundText = "1"
                               f.mskUserCode.Text = "ADMIN"
                               f.mskPassword.Text = "ADMIN"
                               f.cmdOK.PerformClick()
                           End Sub)
            Dim limit As Date = Now.AddSeconds(60)
            Do Until connect.Closed OrElse f.IsDisposed OrElse Not f.Visible OrElse Now > limit
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal(DialogResult.OK, f.DialogResult)
        End Using
        Return New FormHost(Function()
                                GUICard.GGlobal.MDIMainWindow = New GUICard.frmCard()
                                Return GUICard.GGlobal.MDIMainWindow
                            End Function)
    End Function

    ''' <summary>Closes GUICard's main window, answering its question.</summary>
    Public Shared Sub CloseGUICard(ByVal Main As FormHost)
        Main.Form.BeginInvoke(New Action(AddressOf Main.Form.Close))
        Dim box As Form = Nothing
        Dim limit As Date = Now.AddSeconds(20)
        Do While box Is Nothing AndAlso Now < limit AndAlso Not Main.Closed
            Threading.Thread.Sleep(100)
            box = Main.Invoke(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(f)))
        Loop
        If box IsNot Nothing Then Main.Invoke(Sub() box.Controls.OfType(Of Button)().First().PerformClick())
        Main.Dispose()
        ' The tickets the login extracted for the card windows (frmConnect).
        Run("GData", "DELETE FROM TmpAllTicket")
    End Sub

    ''' <summary>
    ''' Company 1's card systems as the site's start rows have them (db/GGCardSystem/059_GCard.sql):
    ''' a login adds the others, the card-system window changes them.
    ''' </summary>
    Public Shared Sub RestoreCardSystems()
        Run("GGCardSystem", "DELETE FROM CardSystemCardType WHERE CompanyCode='1'")
        Run("GGCardSystem", "DELETE FROM CardSystem WHERE CompanyCode='1'")
        Run("GGCardSystem", File.ReadAllText(Path.Combine(SuiteFolders.DataFolder, "..", "db", "GGCardSystem", "059_GCard.sql")))
    End Sub

    Public Shared Sub Run(ByVal dsn As String, ByVal sql As String)
        Using db As New GMDB()
            Assert.True(db.Init(dsn) AndAlso db.ExecuteQuery(sql), New GBGlobal().GB.Error.ToString())
        End Using
    End Sub
    Public Shared Function Rows(ByVal dsn As String, ByVal sql As String) As List(Of String)
        Dim list As New List(Of String)
        Using db As New GMDB()
            Dim r As GMDBResultSet = Nothing
            Assert.True(db.Init(dsn) AndAlso db.ExecuteQueryWithResultNoNbr(sql, r), New GBGlobal().GB.Error.ToString())
            Do While Not r.EOF
                Dim cells As New List(Of String)
                For i As Integer = 0 To r.Table.Columns.Count - 1
                    cells.Add(If(IsDBNull(r.rdoColumns(i).Value), "", CStr(r.rdoColumns(i).Value)))
                Next
                list.Add(String.Join("|", cells))
                r.MoveNext()
            Loop
        End Using
        Return list
    End Function

    ''' <summary>Clicks later (the click may open a dialog) and gives back the dialog of type T once shown.</summary>
    Public Function ClickFor(Of T As Form)(ByVal click As Action) As T
        Main.Form.BeginInvoke(click)
        Return WaitForForm(Of T)()
    End Function
    ''' <summary>The window of type T once shown and closable: the test closes each one it takes (FormHost.Closable).</summary>
    Public Function WaitForForm(Of T As Form)() As T
        Main.WaitFor(Function() Application.OpenForms.OfType(Of T)().Any(Function(f) FormHost.Shown(f) AndAlso FormHost.Closable(f)), 20000)
        Return Main.Invoke(Function() Application.OpenForms.OfType(Of T)().Last(Function(f) FormHost.Shown(f)))
    End Function
    Public Sub WaitClosed(ByVal f As Form)
        Main.WaitFor(Function() FormHost.Gone(f), 20000)
    End Sub

    Private Shared Sub Clean()
        Run("GData", "DELETE FROM CashDesk WHERE CompanyCode='1' AND Code='CARDS'")
        RestoreCardSystems()
        Run("GARDAVAN", "DELETE FROM ManagementModel WHERE CompanyCode='1'")
        For Each t As String In {"CardGroupCardNumber", "CardCashDeskModel", "CardCashDesk", "CardGroup"}
            Run("GCard", "DELETE FROM " & t & " WHERE CompanyCode='1'")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseGUICard(Main)
        Clean()
        SuiteFolders.SetMachineKey(SiteKey)
        Terminal.Dispose()
        SuiteFolders.Register()
        Dim GB As GGBasic = New GBGlobal().GB
        GB.Init(True)
        Call New GDevice.GDevGlobal().GDev.LoadConfig()
        Directory.Delete(LocalPath, True)
    End Sub
End Class
