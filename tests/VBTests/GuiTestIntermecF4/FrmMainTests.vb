' Drives the form that talks to the printer through a pseudo-terminal whose far end stands in for
' the printer, reading what the form wrote and writing answers back. Start builds the form with
' the pseudo-terminal's port and Display reads its text box on the form's thread. Each test first
' waits for the CR-framed FILES request the form writes once it is up, then acts on the form and
' checks the bytes or the display.
Imports System.IO
Imports System.Reflection
Imports GuiTestIntermecF4

''' <summary>The Intermec F4 utility against a pseudo-terminal playing the printer.</summary>
Public Class FrmMainTests

    ''' <summary>
    ''' Creates the form inside the host, so it is built and run on the host's thread, already aimed
    ''' at the pseudo-terminal's port.
    ''' </summary>
    Private Shared Function Start(ByVal printer As PtyPair) As FormHost
        Return New FormHost(Function() New frmMain() With {.PortName = printer.PortName})
    End Function

    ''' <summary>
    ''' Invoke reads the text on the form's own thread, so the test thread never touches the control
    ''' directly.
    ''' </summary>
    Private Shared Function Display(ByVal host As FormHost) As String
        Return host.Invoke(Function() CType(host.Form, frmMain).txtDisplay.Text)
    End Function

    <Fact>
    Public Sub StartedWithItsPort_LeavesProtocolModeAndListsFiles()
        Using printer As New PtyPair()
            Dim program As Process = StartProgram("GuiTestIntermecF4.exe", printer.PortName)
            Try
                ' WaitFor returns everything received up to FILES within 30 seconds, and that text
                ' must begin with the escape sequence.
                Assert.StartsWith("^[^*GOODBYE^]", printer.WaitFor(vbCr & "FILES" & vbCr, 30000))
            Finally
                program.Kill()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Answers_AreShownAsTheyArrive_AndImagesListedOnRequest()
        Using printer As New PtyPair(), host As FormHost = Start(printer)
            printer.WaitFor(vbCr & "FILES" & vbCr)
            ' The trailing Chr(8) is a backspace, so the form must erase the C, giving LOGO.PCX,
            ' CRLF, AB.
            printer.Answer("LOGO.PCX" & vbCrLf & "ABC" & Chr(8))
            host.WaitFor(Function() Display(host) = "LOGO.PCX" & vbCrLf & "AB")
            ' Checking the image box must make the form send IMAGES and empty its display.
            host.Invoke(Sub() CType(host.Form, frmMain).chkViewImage.CheckState = CheckState.Checked)
            printer.WaitFor(vbCr & "IMAGES" & vbCr)
            host.WaitFor(Function() Display(host) = "")
        End Using
    End Sub

    <Fact>
    Public Sub LoadingAFile_SendsItsHeaderAndItsBytes()
        ' Four random hex characters keep the file name short and unique per run.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "LOGO" & Guid.NewGuid().ToString("N").Substring(0, 4) & ".PCX")
        ' The five bytes include a CR (13) and a zero, which must pass through unaltered.
        File.WriteAllBytes(path, New Byte() {1, 2, 250, 13, 0})
        Using printer As New PtyPair(), host As FormHost = Start(printer)
            printer.WaitFor(vbCr & "FILES" & vbCr)
            ' LoadFile is a non-public instance method, so it is reached by reflection and invoked
            ' on the form's thread; it returns a Boolean.
            Dim loadFile As MethodInfo = GetType(frmMain).GetMethod("LoadFile", BindingFlags.Instance Or BindingFlags.NonPublic)
            Assert.True(host.Invoke(Function() CBool(loadFile.Invoke(host.Form, New Object() {path}))))
            ' The 5 after the quoted name is the byte count of the file written above.
            Dim header As String = vbCr & "FILE& LOAD """ & IO.Path.GetFileName(path) & """,5" & vbCr
            ' The expected text holds each file byte as the character of the same code, straight
            ' after the header.
            printer.WaitFor(header & ChrW(1) & ChrW(2) & ChrW(250) & vbCr & ChrW(0))
        End Using
        File.Delete(path)
    End Sub

    <Fact>
    Public Sub TerminalMode_SendsEachKey_AndClearEmptiesTheScreen()
        Using printer As New PtyPair(), host As FormHost = Start(printer)
            printer.WaitFor(vbCr & "FILES" & vbCr)
            printer.Answer("x")
            host.WaitFor(Function() Display(host) = "x")
            host.Invoke(Sub() CType(host.Form, frmMain).cmdClear.PerformClick())
            host.WaitFor(Function() Display(host) = "")
            ' The key handler is non-public, so it is called by reflection with a made-up key
            ' event.
            Dim keyPress As MethodInfo = GetType(frmMain).GetMethod("frmMain_KeyPress", BindingFlags.Instance Or BindingFlags.NonPublic)
            host.Invoke(Sub() keyPress.Invoke(host.Form, New Object() {host.Form, New KeyPressEventArgs("Q"c)}))
            ' Checked immediately, while terminal mode is still off: the Q must not have reached
            ' the printer.
            Assert.DoesNotContain("Q", printer.Text())
            host.Invoke(Sub() CType(host.Form, frmMain).chkTerminal.CheckState = CheckState.Checked)
            host.Invoke(Sub() keyPress.Invoke(host.Form, New Object() {host.Form, New KeyPressEventArgs("P"c)}))
            ' P must follow FILES directly, so nothing else was sent in between.
            printer.WaitFor(vbCr & "FILES" & vbCr & "P")
        End Using
    End Sub

    <Fact>
    Public Sub Quitting_RebootsThePrinterAndCloses()
        Using printer As New PtyPair(), host As FormHost = Start(printer)
            printer.WaitFor(vbCr & "FILES" & vbCr)
            host.Invoke(Sub() CType(host.Form, frmMain).cmdQuit.PerformClick())
            printer.WaitFor(vbCr & "REBOOT" & vbCr)
            ' Polls every 50 ms for up to 10 seconds, because the form closes only after it has
            ' written REBOOT.
            Dim limit As Date = Now.AddSeconds(10)
            Do Until host.Closed OrElse Now > limit
                Threading.Thread.Sleep(50)
            Loop
            Assert.True(host.Closed)
        End Using
    End Sub
End Class
