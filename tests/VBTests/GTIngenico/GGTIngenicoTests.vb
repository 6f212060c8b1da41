' Drives the GGTIngenico payment driver through Init and a waiting Debit run on a window thread,
' while the test thread plays the terminal over a pseudo-terminal mapped to COM8. Debit hands the
' driver's result back through a task, and TakePaymentAndCallBack plays the exchange up to the
' terminal calling back. Each test then sends an answer frame or a corrupted one, or cancels on
' the driver's wait window. The registry's GLocalPath points at a temporary folder holding
' GTIngenico.ini.
Imports System.IO
Imports System.Threading
Imports System.Threading.Tasks
Imports GBasic
Imports GTIngenico

''' <summary>
''' The Ingenico payment terminal as the cash desk drives it (Init on COM8, then Debit waiting for
''' the answer, on the cash desk's window thread); a socat pseudo-terminal (COM8 of the MSComm
''' stand-in) plays the terminal: ENQ/ACK, STX data ETX LRC, EOT both ways.
''' </summary>
<Collection("GDevice")>
Public Class GGTIngenicoTests
    Implements IDisposable

    ''' <summary>
    ''' Control characters of the link, given by their codes.
    ''' </summary>
    Private Const ENQ As String = ChrW(5), ACK As String = ChrW(6), NAK As String = ChrW(21), STX As String = ChrW(2), ETX As String = ChrW(3), EOT As String = ChrW(4)
    ''' <summary>
    ''' Passed as Debit's data and expected unchanged inside the host's frame.
    ''' </summary>
    Private Const Payment As String = "0100001500978"
    Private ReadOnly localPath As String = Path.Combine(Path.GetTempPath(), "GTIngenicoTests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly terminal As New PtyPair()
    ''' <summary>
    ''' Set by Debit and disposed in Dispose, which closes the window thread.
    ''' </summary>
    Private host As FormHost

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(localPath, "LocalIni"))
        File.Copy(Path.Combine(SuiteFolders.DataFolder, "MODELLOCALINI", "GTIngenico.ini"), Path.Combine(localPath, "LocalIni", "GTIngenico.ini"))
        Environment.SetEnvironmentVariable("COM8", terminal.PortName)
        SuiteFolders.Register()
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
            k.SetValue("GLocalPath", localPath)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If host IsNot Nothing Then host.Dispose()
        terminal.Dispose()
        SuiteFolders.Register()
        Directory.Delete(localPath, True)
    End Sub

    ''' <summary>A frame with its LRC: the XOR of the data and ETX.</summary>
    Private Shared Function Frame(ByVal data As String) As String
        ' Starting from 3, ETX's code, folds ETX into the XOR; Frame("010") gives STX, 010, ETX
        ' and ChrW(&H32).
        Dim lrc As Integer = 3
        For Each c As Char In data
            lrc = lrc Xor AscW(c)
        Next
        Return STX & data & ETX & ChrW(lrc)
    End Function

    ''' <summary>Init and Debit in wait mode from the cash desk's window, as the cash desk calls them.</summary>
    Private Function Debit(ByVal data As String) As Task(Of Boolean)
        Dim result As New TaskCompletionSource(Of Boolean)
        host = New FormHost(Function() New Form())
        ' BeginInvoke runs Init and Debit on the window's thread and returns at once, so the test
        ' thread can play the terminal while Debit waits.
        host.Form.BeginInvoke(Sub()
                                  Try
                                      Using driver As New GGTIngenico()
                                          Assert.True(driver.Init(8))
                                          result.SetResult(driver.Debit(data, True))
                                      End Using
                                  Catch ex As Exception
                                      ' An exception, including a failed Init assertion, is
                                      ' carried by the task and rethrown when the test reads its
                                      ' result.
                                      result.SetException(ex)
                                  End Try
                              End Sub)
        Return result.Task
    End Function

    ''' <summary>The terminal takes the payment message, then calls back: ENQ, waits for the ACK.</summary>
    Private Sub TakePaymentAndCallBack()
        ' Each expected string starts with the end of the previous one, so the host's bytes are
        ' checked in order: ENQ, the framed payment after the ACK, then EOT; the terminal then
        ' sends ENQ and waits for the host's ACK.
        terminal.WaitFor(ENQ)
        terminal.Answer(ACK)
        terminal.WaitFor(ENQ & Frame(Payment))
        terminal.Answer(ACK)
        terminal.WaitFor(Frame(Payment) & EOT)
        terminal.Answer(ENQ)
        terminal.WaitFor(EOT & ACK)
    End Sub

    <Theory>
    <InlineData("0", True)>
    <InlineData("7", False)>
    Public Sub Debit_IsAnsweredByTheTerminal_AcceptedByTheStatusInItsAnswer(ByVal status As String, ByVal accepted As Boolean)
        Dim result As Task(Of Boolean) = Debit(Payment)
        TakePaymentAndCallBack()
        ' Answer frame whose third character is the status: 0 is accepted, 7 refused.
        terminal.Answer(Frame("01" & status & "00001500978"))

        Assert.True(result.Wait(10000))
        Assert.Equal(accepted, result.Result)
        ' The host acknowledges the answer frame with a further ACK.
        terminal.WaitFor(EOT & ACK & ACK)
    End Sub

    <Fact>
    Public Sub AnswerWithAWrongCheck_IsRefused_AndTakenWhenSentAgain()
        Dim result As Task(Of Boolean) = Debit(Payment)
        TakePaymentAndCallBack()
        Dim good As String = Frame("010")
        ' The last character, the LRC, with its lowest bit flipped.
        terminal.Answer(good.Substring(0, good.Length - 1) & ChrW(AscW(good(good.Length - 1)) Xor 1))
        ' The host answers the bad frame with NAK and keeps waiting; the good frame sent again is
        ' accepted and acknowledged with ACK.
        terminal.WaitFor(EOT & ACK & NAK)
        terminal.Answer(good)

        Assert.True(result.Wait(10000))
        Assert.True(result.Result)
        terminal.WaitFor(EOT & ACK & NAK & ACK)
    End Sub

    <Fact>
    Public Sub CancelOnTheWaitWindow_EndsTheDebit_Refused()
        Dim result As Task(Of Boolean) = Debit(Payment)
        TakePaymentAndCallBack()
        Dim pause As Form = Nothing
        Dim limit As Date = Now.AddSeconds(10)
        ' Polls for up to 10 seconds for the driver's frmPause window, found by type name among
        ' the open forms.
        Do While pause Is Nothing AndAlso Now < limit
            pause = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "frmPause")
            Thread.Sleep(50)
        Loop
        Assert.NotNull(pause)
        Assert.Equal("Annuler", pause.Invoke(Function() pause.Controls.OfType(Of Button)().Single().Text))

        ' The button is clicked on the window's own thread; Debit then returns False.
        pause.Invoke(Sub() pause.Controls.OfType(Of Button)().Single().PerformClick())

        Assert.True(result.Wait(10000))
        Assert.False(result.Result)
    End Sub
End Class
