Imports System.Threading
Imports GLauncher

''' <summary>
''' Starts the launcher on a module's contracts as a user does (GLauncher.exe Module, login ADMIN),
''' and works its windows: they run on the launcher's own thread, so clicks go through BeginInvoke
''' (a window may show a modal list) and the test waits for what they lead to.
''' </summary>
Public NotInheritable Class ContractLauncher

    ''' <summary>The launcher's main window: the windows' thread is reached through it.</summary>
    Public Shared Main As frmMain
    ''' <summary>The launcher's thread: a test starts the launcher once the previous one has ended.</summary>
    Private Shared Launcher As Thread
    ''' <summary>The windows an ended launcher left behind (Mono keeps them listed): never waited for again.</summary>
    Private Shared ReadOnly Stale As New List(Of Form)

    Public Shared Function Start(ByVal ModuleName As String) As frmContractList
        If Launcher IsNot Nothing AndAlso Not Launcher.Join(30000) Then Throw New TimeoutException("the previous launcher did not end")
        Try
            Stale.AddRange(Application.OpenForms.Cast(Of Form)())
        Catch ex As InvalidOperationException
        End Try
        SuiteFolders.Register()
        Dim program As New Thread(Sub() GLauncher.Program.Main(New String() {ModuleName}))
        program.SetApartmentState(ApartmentState.STA)
        program.IsBackground = True
        program.Start()
        Launcher = program
        Dim connect As frmConnect = WaitForm(Of frmConnect)()
        connect.Invoke(Sub()
                           connect.txtUser.Text = "ADMIN"
                           connect.txtPassword.Text = "ADMIN"
                       End Sub)
        Click(connect, connect.cmdOK)
        Main = WaitForm(Of frmMain)()
        Return WaitForm(Of frmContractList)()
    End Function

    ''' <summary>The first visible open form of type T.</summary>
    Public Shared Function WaitForm(Of T As Form)() As T
        Dim limit As Date = Now.AddSeconds(30)
        Do
            Dim f As T = Nothing
            Try
                f = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) FormHost.Shown(x) AndAlso Not Stale.Contains(x))
            Catch ex As InvalidOperationException
            End Try
            If f IsNot Nothing Then Return f
            If Now > limit Then Throw New TimeoutException(GetType(T).Name & " did not show; open: " & OpenWindows())
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>The open windows, for a timeout's message: type, [shown], state, title and the texts of their controls ("(off)" disabled, "(x)" not clickable).</summary>
    Private Shared Function OpenWindows() As String
        Return String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(x) x.GetType().Name & "[" & FormHost.Shown(x) & "]" & If(x.Enabled, "", "(disabled)") & If(x.Modal, "(modal)", "") & x.Text & "/" & String.Join("|", x.Controls.Cast(Of Control)().Select(Function(c) c.Text & If(c.Enabled, "", "(off)") & If(c.CanSelect, "", "(x)")))))
    End Function

    ''' <summary>
    ''' Clicks Button once a user could: PerformClick does nothing while its window is disabled, and
    ''' a Close is lost while the list just hidden is still the active modal window (FormHost.Closable).
    ''' </summary>
    Public Shared Sub Click(ByVal Window As Form, ByVal Button As Button)
        Dim limit As Date = Now.AddSeconds(30)
        Do Until Window.IsHandleCreated AndAlso CBool(Window.Invoke(New Func(Of Boolean)(Function() Button.CanSelect AndAlso FormHost.Closable(Window)))) OrElse Now > limit
            Thread.Sleep(100)
        Loop
        If Not Window.IsHandleCreated Then Throw New TimeoutException(Window.GetType().Name & " has no window to click; open: " & OpenWindows())
        Window.BeginInvoke(New Action(AddressOf Button.PerformClick))
    End Sub

    ''' <summary>Waits until the condition, asked on the windows' thread, holds.</summary>
    Public Shared Sub WaitFor(ByVal Condition As Func(Of Boolean))
        Dim limit As Date = Now.AddSeconds(30)
        Do Until CBool(Main.Invoke(Condition))
            If Now > limit Then Throw New TimeoutException("condition not met; open: " & OpenWindows())
            Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>The contract codes the list shows.</summary>
    Public Shared Function Listed(ByVal List As frmContractList) As String()
        Return CType(Main.Invoke(Function() List.lstContract.Items.Cast(Of String)().Select(Function(s) s.Substring(0, 12).Trim()).ToArray()), String())
    End Function

    ''' <summary>Selects the contract Code in the list and clicks Button (Open, Copy, Delete).</summary>
    Public Shared Sub ClickOn(ByVal List As frmContractList, ByVal Code As String, ByVal Button As Button)
        SelectContract(List, Code)
        Click(List, Button)
    End Sub

    Public Shared Sub SelectContract(ByVal List As frmContractList, ByVal Code As String)
        Main.Invoke(Sub() List.lstContract.SelectedIndex = Array.IndexOf(Listed(List), Code))
    End Sub

    ''' <summary>Deletes the contract Code from the list as a user does (Delete, Yes) and checks its row is gone from the component's database.</summary>
    Public Shared Sub DeleteContract(ByVal List As frmContractList, ByVal Component As GData.GAbstractSYSALIXComponent, ByVal Code As String)
        ClickOn(List, Code, List.cmdDelete)
        MessageBoxes.Answer("Yes")
        WaitFor(Function() Not Listed(List).Contains(Code))
        Assert.Empty(Rows(Component, "SELECT Code FROM Contract WHERE Code='" & Code & "'"))
    End Sub

    ''' <summary>Selects the entry of the list box whose code is Code.</summary>
    Public Shared Sub SelectItem(ByVal Box As ListBox, ByVal Code As String)
        For i As Integer = 0 To Box.Items.Count - 1
            If CType(Box.Items(i), GBasic.GItem).Code = Code Then Box.SelectedIndex = i
        Next
    End Sub

    ''' <summary>
    ''' Clicks Print on the list and returns what the report's window shows (the report stand-in's
    ''' view file, written in a folder of the test's own), then closes that window. With Choice, the
    ''' component first asks what to print: the entry Choice of its list is chosen.
    ''' </summary>
    Public Shared Function PrintedList(ByVal List As frmContractList, Optional ByVal Choice As Integer = -1) As String
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "contracts-" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("CRYSTAL_OUTPUT_DIR", folder)
        Click(List, List.cmdPrint)
        If Choice >= 0 Then
            Dim ask As Form = Nothing
            Dim limit0 As Date = Now.AddSeconds(30)
            Do While ask Is Nothing
                If Now > limit0 Then Throw New TimeoutException("no print choice")
                Thread.Sleep(100)
                Try
                    ask = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) FormHost.Shown(f) AndAlso Not Stale.Contains(f) AndAlso f.Controls.ContainsKey("lstChoice"))
                Catch ex As InvalidOperationException
                End Try
            Loop
            ask.Invoke(Sub()
                           CType(ask.Controls("lstChoice"), ListBox).SelectedIndex = Choice
                           ask.BeginInvoke(New Action(AddressOf CType(ask.Controls("cmdOK"), Button).PerformClick))
                       End Sub)
        End If
        Dim viewer As GUI.GReportViewer = WaitForm(Of GUI.GReportViewer)()
        Dim limit As Date = Now.AddSeconds(30)
        Do Until IO.Directory.Exists(folder) AndAlso IO.Directory.GetFiles(folder).Length > 0
            If Now > limit Then Throw New TimeoutException("no report")
            Thread.Sleep(100)
        Loop
        viewer.BeginInvoke(New Action(AddressOf viewer.Close))
        Return IO.File.ReadAllText(IO.Directory.GetFiles(folder)(0))
    End Function

    ''' <summary>
    ''' Starts the launcher on ModuleName, whose component's database gets the contract Code, Label
    ''' for the time of the print, prints the list (Print) and closes it; returns what was printed.
    ''' </summary>
    Public Shared Function PrintedListWith(ByVal ModuleName As String, ByVal Component As Func(Of GData.GAbstractSYSALIXComponent), ByVal Code As String, ByVal Label As String) As String
        Dim list As frmContractList = Start(ModuleName)
        Dim db As GData.GAbstractSYSALIXComponent = Component()
        db.ExecuteQuery("DELETE FROM Contract WHERE Code='" & Code & "'")
        db.ExecuteQuery("INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate) VALUES ('1','" & Code & "','" & Label & "',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP)")
        Dim printed As String = PrintedList(list)
        db.ExecuteQuery("DELETE FROM Contract WHERE Code='" & Code & "'")
        Click(list, list.cmdClose)
        Return printed
    End Function

    ''' <summary>Runs SQL on the general database (the test's own reference rows).</summary>
    Public Shared Sub GeneralData(ByVal ParamArray Queries() As String)
        SuiteFolders.Register()
        Assert.True(GData.GDataGlobal.GD.Init(), "GData " & GData.GDataGlobal.GD.Error.System)
        For Each q As String In Queries
            Assert.True(GData.GDataGlobal.GD.ExecuteQuery(q), q)
        Next
    End Sub

    ''' <summary>The first column of the rows SQL gives on a component's database, as text.</summary>
    Public Shared Function Rows(ByVal Component As GData.GAbstractSYSALIXComponent, ByVal SQL As String) As String()
        Dim rs As GBasic.GMDBResultSet = Nothing
        Dim found As New List(Of String)
        Assert.True(Component.ExecuteQueryWithResult(SQL, rs), SQL)
        Do While Not rs.EOF
            found.Add(Convert.ToString(rs.rdoColumns(0).Value).Trim())
            rs.MoveNext()
        Loop
        Return found.ToArray()
    End Function
End Class
