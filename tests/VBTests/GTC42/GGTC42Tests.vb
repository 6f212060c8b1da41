' Drives the TC42 reader driver created by GReaderFactory against a pseudo-terminal that plays the
' terminal. The constructor first writes a temporary local folder with a one-reader GDevice.ini
' and GTC42.ini and points COM7 and the registry's GLocalPath at it. It then initialises GB, loads
' the device configuration and creates reader 1's driver, in that order. Each test starts Answers
' on a background task that waits for every expected command frame and sends the scripted answer
' while the test calls the driver; waiting on the task afterwards surfaces any failure there.
Imports System.IO
Imports System.Threading.Tasks
Imports GBasic
Imports GDevice
Imports GDriverFactory
Imports GTC42

''' <summary>
''' The TC42 card terminal as the card systems get it: reader 1 of GDevice.ini, of type TC42 on
''' COM7, its driver created by GDriverFactory; a socat pseudo-terminal (COM7 of the MSComm
''' stand-in) plays the terminal, answering each framed command.
''' </summary>
<Collection("GDevice")>
Public Class GGTC42Tests
    Implements IDisposable

    ''' <summary>
    ''' A new folder per instance, so tests never share local ini files.
    ''' </summary>
    Private ReadOnly localPath As String = Path.Combine(Path.GetTempPath(), "GTC42Tests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly terminal As New PtyPair()
    Private ReadOnly reader As GReader

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(localPath, "LocalIni"))
        ' Reader 1 is of type 1, named TC42, on COM7 with the given port settings and TimeOut 2.
        File.WriteAllLines(Path.Combine(localPath, "LocalIni", "GDevice.ini"), {"[Device]", "NumberOfReader=1", "[Reader1]", "Type=1", "Name=TC42", "Param=COM7,9600,n,8,1", "TimeOut=2"})
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "MODELLOCALINI", "GTC42.ini"), Path.Combine(localPath, "LocalIni", "GTC42.ini"))
        ' The driver's COM7 is mapped to the pseudo-terminal through this variable.
        Environment.SetEnvironmentVariable("COM7", terminal.PortName)
        SuiteFolders.Register()
        ' GLocalPath sends GB.Init to the temporary folder, so the files written above are the
        ' ones read.
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
            k.SetValue("GLocalPath", localPath)
        End Using
        Dim GB As GGBasic = New GBGlobal().GB
        Assert.True(GB.Init(True), GB.Error.ToString())
        Call New GDevGlobal().GDev.LoadConfig()
        reader = GReader.GetReader(1)
        Assert.True(GReaderFactory.InitReaderDriver(reader), New GDevGlobal().GDev.Error.ToString() & GB.Error.ToString())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If reader IsNot Nothing AndAlso reader.ReaderDriver IsNot Nothing Then reader.ReaderDriver.Dispose()
        terminal.Dispose()
        ' Runs the start-up sequence again without this test's reader, so later tests of the
        ' collection reload their globals, then removes the temporary folder.
        SuiteFolders.Register()
        Dim GB As GGBasic = New GBGlobal().GB
        GB.Init(True)
        Call New GDevGlobal().GDev.LoadConfig()
        Directory.Delete(localPath, True)
    End Sub

    Private Shared Function Hex2(ByVal n As Integer) As String
        Return n.ToString("X2")
    End Function

    Private Shared Function Lrc(ByVal s As String) As Integer
        Dim r As Integer = 0
        For Each c As Char In s
            ' XOR of all character codes; for "102", 0x31 Xor 0x30 Xor 0x32 gives 0x33.
            r = r Xor AscW(c)
        Next
        Return r
    End Function

    ''' <summary>A command as the host frames it.</summary>
    Private Shared Function Command(ByVal payload As String) As String
        ' Frame: {A, the payload length in two hex digits, the payload, the LRC in two hex digits,
        ' CR; Command("102") is "{A03102" & "33" & CR.
        Return "{A" & Hex2(payload.Length) & payload & Hex2(Lrc(payload)) & vbCr
    End Function

    ''' <summary>The terminal's answer to the command it waits for.</summary>
    Private Function Answers(ByVal ParamArray exchange() As String) As Task
        ' Runs on a pool thread because the driver call blocks the test thread until its answer
        ' arrives.
        Return Task.Run(Sub()
                            ' exchange is read in pairs: the expected command payload, then the
                            ' answer payload.
                            For i As Integer = 0 To exchange.Length - 1 Step 2
                                terminal.WaitFor(Command(exchange(i)))
                                ' Answer frame: }A, length, payload, LRC, then ?; for "00" the LRC
                                ' is 00, giving "}A020000?".
                                terminal.Answer("}A" & Hex2(exchange(i + 1).Length) & exchange(i + 1) & Hex2(Lrc(exchange(i + 1))) & "?")
                            Next
                        End Sub)
    End Function

    <Fact>
    Public Sub InsertedCard_IsRead_AsTheTerminalGivesItsTrack()
        Dim device As Task = Answers("102", "00", "202", "0B" & "12345678901")
        Dim data As String = "", serial As String = ""

        Assert.True(reader.ReaderDriver.InsertCard(EPaperSource.EReader))
        ' The answer 0B12345678901 starts with the track's length, 0B being 11, and ReadCard
        ' returns the 11 characters after it.
        Assert.True(reader.ReaderDriver.ReadCard(EPaperSource.EReader, data, serial, False))

        Assert.Equal("12345678901", data)
        device.Wait()
    End Sub

    <Fact>
    Public Sub WrittenTrack_GoesToTheTerminal_ThenTheCardIsEjected()
        ' WriteCard sends 3 followed by the track; EjectCard then sends 4.
        Dim device As Task = Answers("3" & "99887766", "08", "4", "00")

        Assert.True(reader.ReaderDriver.WriteCard(EPaperSource.EReader, "99887766", "", False))
        Assert.True(reader.ReaderDriver.EjectCard(EPaperSource.EReader))
        device.Wait()
    End Sub

    <Fact>
    Public Sub CodeTyped_OnTheTerminal_IsReturned_AfterTheTwoLinesAreShown()
        ' The command carries 602, ten spaces, then both lines as given.
        Dim device As Task = Answers("602" & Space(10) & "Code PIN ?" & "Tapez le code", "01" & "4321")
        Dim code As String = ""
        Dim lines As New Collection()
        lines.Add("Code PIN ?")
        lines.Add("Tapez le code")

        Assert.True(reader.ReaderDriver.InputReader(lines, code))

        Assert.Equal("4321", code)
        device.Wait()
    End Sub

    <Fact>
    Public Sub AnswerWithAWrongCheck_IsRefused_AsACommunicationError()
        Dim device As Task = Task.Run(Sub()
                                          terminal.WaitFor(Command("202"))
                                          ' The LRC with its lowest bit flipped never matches, so
                                          ' the driver must refuse the answer.
                                          terminal.Answer("}A0D0B12345678901" & Hex2(Lrc("0B12345678901") Xor 1) & "?")
                                      End Sub)
        Dim data As String = "", serial As String = ""

        Assert.False(reader.ReaderDriver.ReadCard(EPaperSource.EReader, data, serial, False))

        Assert.Equal("", data)
        Dim err As GError = New GDevGlobal().GDev.Error
        Assert.Equal("Erreur de communication avec le terminal TC42", err.message.Message)
        ' Info carries the driver's code for this failure.
        Assert.Equal("-4", err.Info)
        device.Wait()
    End Sub

    <Fact>
    Public Sub TestWindow_ReadsACard_AndShowsItsTrack()
        Dim device As Task = Answers("102", "00", "202", "05" & "ABCDE")
        ' The window is created on the host's thread with the driver already made; its controls
        ' are reached only through Invoke.
        Using host As New FormHost(Function() New frmConfigureAndTest() With {.ObjTc = CType(reader.ReaderDriver, GGTC42)})
            Assert.Equal("Test du terminal TC42", host.Invoke(Function() host.Form.Text))
            ' Clicking Read sends the insert and read commands scripted by Answers.
            host.Invoke(Sub() CType(host.Form, frmConfigureAndTest).cmdRead.PerformClick())
            device.Wait()
            ' The track is shown asynchronously, so the test polls until it appears.
            host.WaitFor(Function() CType(host.Form, frmConfigureAndTest).txtData.Text = "ABCDE")
            Assert.Equal("Commande réussie", host.Invoke(Function() CType(host.Form, frmConfigureAndTest).lblResult.Text))
        End Using
    End Sub
End Class
