Imports System.Data.Odbc
Imports System.Globalization
Imports System.IO

''' <summary>
''' What the stock and article programs' tests share: rows read and written in a database by its
''' DSN, the dialog a click opens (modal on the window's thread), and the Crystal stand-in's output.
''' </summary>
Public NotInheritable Class StockData
    Private Shared ReadOnly French As CultureInfo = CultureInfo.GetCultureInfo("fr-FR")

    ''' <summary>Runs the form as the menu opens it, in the suite's French culture; what the window throws fails the test.</summary>
    Public Shared Sub WithForm(Of T As Form)(ByVal create As Func(Of T), ByVal test As Action(Of FormHost, T))
        Dim culture As CultureInfo = CultureInfo.DefaultThreadCurrentCulture
        CultureInfo.DefaultThreadCurrentCulture = French
        Try
            Dim failures As New List(Of Exception)
            Using host As New FormHost(Function()
                                           AddHandler Application.ThreadException, Sub(sender, e) failures.Add(e.Exception)
                                           Return create()
                                       End Function)
                test(host, CType(host.Form, T))
            End Using
            If failures.Count > 0 Then Throw New AggregateException(failures)
        Finally
            CultureInfo.DefaultThreadCurrentCulture = culture
        End Try
    End Sub

    ''' <summary>
    ''' Runs the program's main window (Create, as main does) and gives test the window its menu item
    ''' opens; the main window is then closed, answering its question with Yes.
    ''' </summary>
    Public Shared Sub WithMenu(Of TMain As Form, T As Form)(ByVal create As Func(Of TMain), ByVal menu As Func(Of TMain, MenuItem), ByVal test As Action(Of FormHost, T))
        WithForm(create,
                 Sub(host, main)
                     Dim item As MenuItem = menu(main)
                     host.Form.BeginInvoke(New Action(AddressOf item.PerformClick))
                     test(host, WaitForForm(Of T)(host))
                     WaitClosed(Of T)(host)
                     host.Form.BeginInvoke(New Action(AddressOf host.Form.Close))
                     AnswerBox(host)
                     WaitHostClosed(host)
                 End Sub)
    End Sub

    Public Shared Sub Execute(ByVal dsn As String, ByVal ParamArray statements() As String)
        Using cn As New OdbcConnection("DSN=" & dsn)
            cn.Open()
            For Each sql As String In statements
                Using cmd As New OdbcCommand(sql, cn)
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>The first column of the first row ("" when there is none).</summary>
    Public Shared Function Scalar(ByVal dsn As String, ByVal sql As String) As String
        Using cn As New OdbcConnection("DSN=" & dsn), cmd As New OdbcCommand(sql, cn)
            cn.Open()
            Dim v As Object = cmd.ExecuteScalar()
            Return If(v Is Nothing OrElse IsDBNull(v), "", CStr(v).Trim())
        End Using
    End Function

    ''' <summary>Clicks the button later (its handler may show a modal dialog) and gives the dialog of type T once shown.</summary>
    Public Shared Function ClickFor(Of T As Form)(ByVal host As FormHost, ByVal button As Button) As T
        host.Form.BeginInvoke(New Action(AddressOf button.PerformClick))
        Return WaitForForm(Of T)(host)
    End Function

    Public Shared Function WaitForForm(Of T As Form)(ByVal host As FormHost) As T
        host.WaitFor(Function() Application.OpenForms.OfType(Of T)().Any(Function(f) FormHost.Shown(f)))
        Return host.Invoke(Function() Application.OpenForms.OfType(Of T)().First(Function(f) FormHost.Shown(f)))
    End Function

    ''' <summary>Waits until no dialog of type T is open any more, and for the code that showed it to go on.</summary>
    Public Shared Sub WaitClosed(Of T As Form)(ByVal host As FormHost)
        host.WaitFor(Function() Application.OpenForms.OfType(Of T)().All(Function(f) FormHost.Gone(f)))
        ' ShowDialog returns to its caller (which then refreshes its list, ...) a moment after the dialog is gone.
        Threading.Thread.Sleep(500)
    End Sub

    ''' <summary>Waits until the host's own window has closed (its thread ends with it).</summary>
    Public Shared Sub WaitHostClosed(ByVal host As FormHost)
        Dim limit As Date = Now.AddSeconds(20)
        Do Until host.Closed
            If Now > limit Then Throw New TimeoutException("the window did not close")
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    ''' <summary>A new folder the Crystal stand-in writes its output files to.</summary>
    Public Shared Function NewReportFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "M7_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("CRYSTAL_OUTPUT_DIR", folder)
        Return folder
    End Function

    ''' <summary>The first output file written in the folder (30 s at most).</summary>
    Public Shared Function WaitForReport(ByVal folder As String) As String
        Dim limit As Date = Now.AddSeconds(30)
        Do Until Directory.Exists(folder) AndAlso Directory.GetFiles(folder).Length > 0
            If Now > limit Then Throw New TimeoutException("no report written")
            Threading.Thread.Sleep(100)
        Loop
        Threading.Thread.Sleep(300)
        Return File.ReadAllText(Directory.GetFiles(folder)(0)).Replace(vbCr, "")
    End Function

    ''' <summary>The Row= lines of the report's table section.</summary>
    Public Shared Function Rows(ByVal report As String, ByVal table As String) As List(Of String)
        Dim section As String = report.Substring(report.IndexOf("[Table " & table & "]"))
        Dim nextSection As Integer = section.IndexOf(vbLf & "[", 1)
        If nextSection > 0 Then section = section.Substring(0, nextSection)
        Return section.Split(ChrW(10)).Where(Function(l) l.StartsWith("Row=")).Select(Function(l) l.Substring(4)).ToList()
    End Function

    ''' <summary>Clicks the button later and answers Yes to the question it asks.</summary>
    Public Shared Sub ClickAndAnswerYes(ByVal host As FormHost, ByVal button As Button)
        host.Form.BeginInvoke(New Action(AddressOf button.PerformClick))
        AnswerBox(host)
    End Sub

    ''' <summary>Waits for a message box and presses its first button (OK, or Yes); gives its text.</summary>
    Public Shared Function AnswerBox(ByVal host As FormHost) As String
        Dim box As Form = Nothing
        Dim limit As Date = Now.AddSeconds(20)
        Do While box Is Nothing
            If Now > limit Then Throw New TimeoutException("no message box")
            Threading.Thread.Sleep(100)
            box = host.Invoke(Function() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(f)))
        Loop
        Dim text As String = host.Invoke(Function() CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(box)))
        host.Invoke(Sub() box.Controls.OfType(Of Button)().First().PerformClick())
        ' A window closed while the box's modal loop has not yet returned stays open under Mono.
        limit = Now.AddSeconds(20)
        Do Until FormHost.Gone(box) OrElse host.Closed OrElse Now > limit
            Threading.Thread.Sleep(50)
        Loop
        Return text
    End Function
End Class
