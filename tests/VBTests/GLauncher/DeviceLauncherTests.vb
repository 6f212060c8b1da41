Imports GDevice

''' <summary>
''' The device settings through the launcher (GLauncher.exe GDevice ...), on a machine whose
''' GDevice.ini has a TM-88 ticket printer and a Citizen customer display, each played by a
''' pseudo-terminal.
''' </summary>
<Collection("GDevice")>
Public Class DeviceLauncherTests
    Inherits TicketPrinterTest

    Private Const GS As String = ChrW(29), DLE_EOT As String = ChrW(16) & ChrW(4)
    Private ReadOnly Display As New PtyPair()

    Public Sub New()
        ' The printer is ready (0x12) whenever it is asked its state.
        Answers = Function(received) If(received.Length >= 3 AndAlso received.Substring(received.Length - 3, 2) = DLE_EOT, ChrW(&H12), Nothing)
        Configure(EPrinterType.TM88, Pty.PortName & ",9600", "", "TimeOut=20", "[Display]", "Type=" & CInt(EDisplayType.EDTCitizen), "Name=Client", "Param=" & Display.PortName)
    End Sub

    Public Overrides Sub Dispose()
        Display.Dispose()
        MyBase.Dispose()
    End Sub

    <Fact>
    Public Sub PrinterOfGDeviceIni_PrintsItsTestPage_FromItsWindow()
        Dim launcher As New EntryLauncher("GDevice", "Printer", "1")
        Dim window As GDrvTM88.frmConfigureAndTest = launcher.WaitForm(Of GDrvTM88.frmConfigureAndTest)()
        ContractLauncher.Click(window, window.cmdTest)

        Assert.Contains("TEST Tickets", Pty.WaitFor(ChrW(12) & GS & "V1"))
        ContractLauncher.Click(window, window.cmdQuit)
        launcher.WaitForEnd()
    End Sub

    <Fact>
    Public Sub TextGiven_ShowsOnTheCustomerDisplay_UntilTheMessageIsClosed()
        Dim launcher As New EntryLauncher("GDevice", "Display", "Bonjour", "12,50")

        Dim shown As String = ChrW(12) & vbCr & "Bonjour".PadRight(20) & "12,50".PadLeft(20)
        Display.WaitFor(shown)
        Assert.Equal("OK", MessageBoxes.Answer("OK"))
        launcher.WaitForEnd()
        ' Closing the display clears it.
        Assert.EndsWith(shown & ChrW(12), Display.WaitFor(shown & ChrW(12)))
    End Sub
End Class
