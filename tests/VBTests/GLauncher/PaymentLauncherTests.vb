' Plays an Ingenico terminal on a pseudo-terminal mapped to COM8 while the launcher's GTIngenico
' entry sends it a payment message. The constructor gives the launcher a temporary machine folder
' holding the model GTIngenico.ini and points GLocalPath at it. Dispose registers the suite's
' folders again, then deletes that folder. The test answers each step of the exchange in turn and
' expects the acceptance message.
Imports System.IO
Imports GBasic

''' <summary>
''' A payment on the Ingenico terminal through the launcher (GLauncher.exe GTIngenico 8 data), the
''' terminal on COM8 played by a pseudo-terminal: it takes the payment message, then calls back
''' with its answer.
''' </summary>
<Collection("GDevice")>
Public Class PaymentLauncherTests
    Implements IDisposable

    Private Const ENQ As String = ChrW(5), ACK As String = ChrW(6), STX As String = ChrW(2), ETX As String = ChrW(3), EOT As String = ChrW(4)
    Private Const Payment As String = "0100001500978"
    Private ReadOnly localPath As String = Path.Combine(Path.GetTempPath(), "PaymentLauncher-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly terminal As New PtyPair()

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
        terminal.Dispose()
        SuiteFolders.Register()
        Directory.Delete(localPath, True)
    End Sub

    ''' <summary>
    ''' The check byte is the XOR of the data and ETX (the start value 3), with STX left out. For
    ''' data "A" (0x41) it is 3 Xor 0x41 = 0x42.
    ''' </summary>
    Private Shared Function Frame(ByVal data As String) As String
        Dim lrc As Integer = 3
        For Each c As Char In data
            lrc = lrc Xor AscW(c)
        Next
        Return STX & data & ETX & ChrW(lrc)
    End Function

    <Fact>
    Public Sub PaymentGiven_GoesToTheTerminal_AndItsAcceptanceIsShown()
        Dim launcher As New EntryLauncher("GTIngenico", "8", Payment)
        ' Each WaitFor names the end of what the launcher has sent so far: its ENQ, then the
        ' framed message once acknowledged, then EOT. The terminal then bids with its own ENQ and
        ' sends its answer frame once the launcher acknowledges.
        terminal.WaitFor(ENQ)
        terminal.Answer(ACK)
        terminal.WaitFor(ENQ & Frame(Payment))
        terminal.Answer(ACK)
        terminal.WaitFor(Frame(Payment) & EOT)
        terminal.Answer(ENQ)
        terminal.WaitFor(EOT & ACK)
        terminal.Answer(Frame("010" & "00001500978"))

        Assert.Equal("OK", MessageBoxes.Answer("OK"))
        launcher.WaitForEnd()
    End Sub
End Class
