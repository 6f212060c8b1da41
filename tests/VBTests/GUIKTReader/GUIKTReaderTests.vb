' Runs the real program for each test. The constructor builds its text database from an SQL
' script, links COM1 in a fresh working folder to a pseudo-terminal, starts Main on an STA thread
' and waits for the main window. The tests open menus with BeginInvoke, because the menus show
' modal dialogs, then find those dialogs with WaitForm. Dispose closes the program and restores
' the working folder and the ini text, so settings saved by one test do not carry over to the
' next.
Imports System.IO
Imports System.Threading
Imports GUIKTReader

''' <summary>
''' The KT reader program started by its Main beside its settings (GuiKTReader.ini: DSN SD370, port
''' COM1) and its texts (GuiKtReader.mdb, made from db/mdb); the SD370 dictionary is the database
''' stand-in's (db/SD370), and COM1, the file of that name in the working folder, is a link to a
''' socat pseudo-terminal playing the key terminal.
''' </summary>
Public Class GUIKTReaderTests
    Implements IDisposable

    Private ReadOnly exeDir As String = AppDomain.CurrentDomain.BaseDirectory
    Private ReadOnly iniFile As String = Path.Combine(exeDir, "GuiKTReader.ini")
    ''' <summary>
    ''' The ini text is read before the program runs, so that Dispose can write it back after a test
    ''' saves Pool or Language.
    ''' </summary>
    Private ReadOnly iniText As String = File.ReadAllText(iniFile)
    Private ReadOnly workDir As String = Path.Combine(Path.GetTempPath(), "GUIKTReaderTests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly savedDir As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Its PortName is what COM1 links to, and Bytes() is read back as what the program sent.
    ''' </summary>
    Private ReadOnly terminal As New PtyPair()
    Private ReadOnly program As Thread
    Private ReadOnly main As frmMain

    Public Sub New()
        Dim mdb As String = Path.Combine(exeDir, "GuiKtReader.mdb")
        ' The old file is removed so that the script builds the database from empty. File.Delete
        ' does nothing when the file is missing.
        File.Delete(mdb)
        ' sqlite3 reads the script through the shell's redirection. WaitForExit makes sure the
        ' database exists before Main opens it.
        Dim sqlite As Process = Process.Start(New ProcessStartInfo("sh", "-c ""sqlite3 '" & mdb & "' < '" & Path.Combine(SuiteFolders.DataFolder, "..", "db", "mdb", "043_GUIKTReader", "GuiKtReader.mdb.sql") & "'""") With {.UseShellExecute = False})
        sqlite.WaitForExit()
        Directory.CreateDirectory(workDir)
        Process.Start("ln", "-s " & terminal.PortName & " " & Path.Combine(workDir, "COM1")).WaitForExit()
        ' The working folder is set after the link exists and before Main starts, so the program's
        ' relative COM1 resolves to the link.
        Environment.CurrentDirectory = workDir
        program = New Thread(AddressOf [Global].Main)
        ' WinForms needs an STA thread. A background thread cannot keep the test process alive if
        ' the window is left open.
        program.SetApartmentState(ApartmentState.STA)
        program.IsBackground = True
        program.Start()
        Dim limit As Date = Now.AddSeconds(30)
        Do Until [Global].MainWindow IsNot Nothing AndAlso FormHost.Shown([Global].MainWindow)
            If Now > limit Then Throw New TimeoutException("the main window did not show")
            Thread.Sleep(50)
        Loop
        main = [Global].MainWindow
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Invoke throws InvalidOperationException when the window's handle is already gone
            ' because the program ended; that case is ignored.
            main.Invoke(Sub() main.Close())
        Catch ex As InvalidOperationException
        End Try
        program.Join(10000)
        ' MainWindow is cleared so that the next instance's wait cannot see this window.
        [Global].MainWindow = Nothing
        Environment.CurrentDirectory = savedDir
        terminal.Dispose()
        File.WriteAllText(iniFile, iniText)
        Directory.Delete(workDir, True)
    End Sub

    ''' <summary>The program's open window of type T (a dialog the program shows).</summary>
    Private Shared Function WaitForm(Of T As Form)() As T
        Dim limit As Date = Now.AddSeconds(20)
        Do
            Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
            If f IsNot Nothing AndAlso FormHost.Shown(f) Then Return f
            If Now > limit Then Throw New TimeoutException("no " & GetType(T).Name)
            Thread.Sleep(50)
        Loop
    End Function

    Private Shared Function Int16BE(ByVal n As Integer) As Byte()
        ' The high byte comes first: 10 gives {0, 10}, and -1 gives {255, 255} because -1 >> 8
        ' stays -1.
        Return {CByte(n >> 8 And 255), CByte(n And 255)}
    End Function

    Private Shared Function Label(ByVal s As String) As Byte()
        ' The label field is 30 bytes, zero-padded. A text longer than 30 bytes makes CopyTo
        ' throw.
        Dim b(29) As Byte
        Text.Encoding.ASCII.GetBytes(s).CopyTo(b, 0)
        Return b
    End Function

    <Fact>
    Public Sub Download_SendsTheTickedStationsKeysToTheTerminal_InOneFrame()
        Assert.Equal("Chargement des terminaux KT", main.Invoke(Function() main.Text))
        ' BeginInvoke is used because the menu shows a modal dialog, which would block an Invoke.
        main.BeginInvoke(Sub() main.mnuDownload.PerformClick())
        Dim download As frmDownload = WaitForm(Of frmDownload)()
        Assert.Equal({"1: Télésiège Sud", "2: Caisse Nord"}, download.Invoke(Function() download.lstPool.Items.Cast(Of String)().ToArray()))

        download.Invoke(Sub() download.lstPool.SetItemChecked(0, True))
        download.BeginInvoke(Sub() download.cmdSend.PerformClick())
        Dim limit As Date = Now.AddSeconds(20)
        ' The frame ends with 254. On timeout, the byte comparison below reports the difference.
        Do Until terminal.Bytes().LastOrDefault() = 254 OrElse Now > limit
            Thread.Sleep(50)
        Loop

        ' Version; all stations (the ticked one enabled); then station 1's pools, real keys, free
        ' keys, the studio keys, and its free keys of kinds 51, 53 (studio 1 of the list) and 54.
        Dim expected As New List(Of Byte) From {253}
        ' Each number is two big-endian bytes and each label is 30 bytes; {3, 0} is sent raw.
        For Each part As Byte() In {Int16BE(1),
                                   Int16BE(2), Int16BE(1), Int16BE(10), Int16BE(-1), Label("TELESIEGE SUD"), Int16BE(2), Int16BE(20), Int16BE(0), Label("CAISSE NORD"),
                                   Int16BE(1), Int16BE(1), Int16BE(100),
                                   Int16BE(1), Int16BE(1), Int16BE(5), Label("CLE REELLE"),
                                   Int16BE(2), Int16BE(1), Int16BE(7), Label("FORFAIT JOUR"), Int16BE(1), Int16BE(8), Label("STUDIO"),
                                   Int16BE(1), Label("STUDIO A"),
                                   Int16BE(1), Int16BE(1), Int16BE(7), New Byte() {3, 0},
                                   Int16BE(1), Int16BE(1), Int16BE(8), Int16BE(1), Int16BE(0), Int16BE(0), Int16BE(0), Int16BE(0), Int16BE(0), Int16BE(0),
                                   Int16BE(0), New Byte() {254}}
            expected.AddRange(part)
        Next
        ' The whole frame must match exactly, so a single extra or missing byte fails the test.
        Assert.Equal(expected.ToArray(), terminal.Bytes())
        ' The ticked pool is saved to the ini, which Dispose puts back.
        Assert.Contains("Pool=1", File.ReadAllText(iniFile))
        ' The program tells that the download is complete.
        limit = Now.AddSeconds(10)
        Dim done As Form = Nothing
        Do While done Is Nothing AndAlso Now < limit
            ' The message is found by its type name, MessageBoxForm, once it is shown.
            done = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm" AndAlso FormHost.Shown(f))
            Thread.Sleep(50)
        Loop
        Assert.NotNull(done)
        ' The message is closed before the download dialog, so the program is back at its main
        ' window when Dispose runs.
        done.Invoke(Sub() done.Close())
        download.Invoke(Sub() download.Close())
    End Sub

    <Fact>
    Public Sub Settings_ChangeTheLanguage_OfTheCaptionsAndTheSavedSettings()
        main.BeginInvoke(Sub() main.mnuConfig.PerformClick())
        Dim config As frmConfig = WaitForm(Of frmConfig)()

        config.Invoke(Sub()
                          ' Index 1 is the language that the captions and the ini checked below
                          ' show as English.
                          config.cboLanguage.SelectedIndex = 1
                          config.cmdOk.PerformClick()
                      End Sub)

        Dim limit As Date = Now.AddSeconds(10)
        ' The caption changes on the program's thread after OK, so it is polled here.
        Do Until CStr(main.Invoke(Function() main.Text)) = "KT terminal loader" OrElse Now > limit
            Thread.Sleep(50)
        Loop
        Assert.Equal("KT terminal loader", main.Invoke(Function() main.Text))
        Assert.Equal("&Download", main.Invoke(Function() main.mnuDownload.Text))
        Assert.Contains("Language=English", File.ReadAllText(iniFile))
    End Sub
End Class
