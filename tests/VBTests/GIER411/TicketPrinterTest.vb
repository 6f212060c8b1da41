Imports System.IO
Imports System.Threading
Imports GBasic
Imports GDevice

''' <summary>
''' A cash desk's machine with one ticket printer, [Printer1] of its GDevice.ini, played by a
''' pseudo-terminal: its driver is the one GDriverFactory gives the printer's type, and the test
''' reads what the driver sends and answers as the printer (Answers). This machine's LocalIni is a
''' folder of the test's (the registry's GLocalPath), holding the driver's settings as the suite
''' ships them (data/MODELLOCALINI); the requests' table is on the GData stand-in.
''' </summary>
Public MustInherit Class TicketPrinterTest
    Implements IDisposable

    Protected Shared ReadOnly Latin1 As Text.Encoding = Text.Encoding.GetEncoding(28591)
    Protected ReadOnly LocalPath As String = Path.Combine(Path.GetTempPath(), "TicketPrinter-" & Guid.NewGuid().ToString("N"))
    Protected ReadOnly Pty As New PtyPair()
    Protected ReadOnly GB As GGBasic = New GBGlobal().GB
    Protected ReadOnly GDev As GGDevice = New GDevGlobal().GDev
    ''' <summary>The printer's answer to what it has just received (Nothing: it says nothing).</summary>
    Protected Answers As Func(Of String, String) = Function(received) Nothing
    Private ReadOnly listener As Thread
    Private stopping As Boolean
    Private siteAccessControl As GConfig
    Private siteAccessControlDatabase As GMDB

    Public Sub New()
        listener = New Thread(AddressOf Listen) With {.IsBackground = True}
        listener.Start()
    End Sub

    ''' <summary>Hands Answers each burst the driver sends (bytes followed by 30 ms of silence).</summary>
    Private Sub Listen()
        Dim seen As Integer = 0
        Do Until stopping
            Dim n As Integer = Pty.Bytes().Length
            Thread.Sleep(If(n > seen, 30, 10))
            If n > seen AndAlso Pty.Bytes().Length = n Then
                Dim reply As String = Answers(Latin1.GetString(Pty.Bytes(), seen, n - seen))
                seen = n
                If reply IsNot Nothing Then Pty.Answer(reply)
            End If
        Loop
    End Sub

    ''' <summary>
    ''' This machine: cash desk T1 and its printer 1 (Tickets) of type PrinterType on Param, with
    ''' the driver's settings file DriverIni from the suite's models ("": none) and more lines for
    ''' [Printer1] (TimeOut 20 s unless they give one).
    ''' </summary>
    Protected Sub Configure(ByVal PrinterType As EPrinterType, ByVal Param As String, ByVal DriverIni As String, ByVal ParamArray PrinterLines() As String)
        Dim localIni As String = Path.Combine(LocalPath, "LocalIni")
        Directory.CreateDirectory(localIni)
        Dim lines As New List(Of String) From {"[Device]", "NumberOfPrinter=1", "CashDeskCode=T1",
            "[Printer1]", "Type=" & CInt(PrinterType), "Name=Tickets", "Param=" & Param}
        lines.AddRange(PrinterLines)
        If Not lines.Any(Function(l) l.StartsWith("TimeOut=")) Then lines.Add("TimeOut=20")
        File.WriteAllLines(Path.Combine(localIni, "GDevice.ini"), lines)
        If DriverIni <> "" Then File.Copy(Path.Combine(SuiteFolders.DataFolder, "MODELLOCALINI", DriverIni), Path.Combine(localIni, DriverIni))
        SuiteFolders.Register()
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
            k.SetValue("GLocalPath", LocalPath)
        End Using
        Assert.True(GB.Init(True), GB.Error.ToString())
        Assert.True(GDev.Init(), GDev.Error.ToString())
        GDev.LoadConfig()
    End Sub

    ''' <summary>A ticket of the format F1 for printer 1, as a cash desk makes it, with its fields and backgrounds.</summary>
    Protected Function NewRequest(ByVal Quantity As Integer, ByVal ParamArray Fields() As GRField) As GRequest
        Dim r As New GRequest()
        r.Code.Value = "T" & GB.InternalRef()
        r.CashDeskCode.Value = "T1"
        r.CompanyCode.Value = "1"
        r.PrintingFormatCode.Value = "F1"
        r.Quantity = Quantity
        r.LocalPrinterCode = 1
        r.SerialNumber.Value = "12-345678"
        r.Fields.AddRange(Fields)
        Return r
    End Function

    ''' <summary>Queues the request for the printing task and waits until it ends; True when it ended well.</summary>
    Protected Function Print(ByVal Request As GRequest) As Boolean
        Assert.True(GTskPrinting.StartTskPrinting(), GDev.Error.ToString())
        Assert.True(Request.AddNew(), GDev.Error.ToString())
        Return Request.WaitingStatus("Ticket", "Tickets", 1)
    End Function

    ''' <summary>Queues the request as Print does and checks that it failed with Status, no copy printed.</summary>
    Protected Sub AssertNotPrinted(ByVal Request As GRequest, ByVal Status As ERequestStatus)
        Assert.False(Print(Request))

        Assert.Equal(Status, Request.Status)
        Assert.Equal(0, Request.NumberOfPrinted)
    End Sub

    ''' <summary>The digits of a barcode in groups of four, as its readable text prints them.</summary>
    Protected Shared Function InFours(ByVal Digits As String) As String
        Return String.Join(" ", Enumerable.Range(0, (Digits.Length + 3) \ 4).Select(Function(i) Digits.Substring(i * 4, Math.Min(4, Digits.Length - i * 4))))
    End Function

    ''' <summary>
    ''' Opens printer 1's configure-and-test window as the device settings do (its driver from
    ''' GDriverFactory, then ConfigureAndTest), runs Test on it once it shows, and closes it; what
    ''' ConfigureAndTest returned.
    ''' </summary>
    Protected Function ConfigureAndTest(Of TForm As Form)(ByVal Test As Action(Of TForm)) As Boolean
        Dim printer As GPrinter = GPrinter.GetPrinter(1)
        Assert.True(GDriverFactory.GPrinterFactory.InitPrinterDriver(printer), GDev.Error.ToString())
        Dim failure As Exception = Nothing
        Dim result As Boolean
        ' The window's thread goes idle once the window has loaded and shows.
        Dim idle As New ManualResetEventSlim()
        Dim dialog As New Thread(Sub()
                                     AddHandler Application.Idle, Sub() idle.Set()
                                     Try
                                         result = printer.PrinterDriver.ConfigureAndTest(True)
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                 End Sub)
        dialog.SetApartmentState(ApartmentState.STA)
        dialog.IsBackground = True
        dialog.Start()
        Try
            Dim form As TForm = Nothing
            Dim limit As Date = Now.AddSeconds(30)
            Do While form Is Nothing OrElse Not form.Visible
                Assert.True(Now < limit AndAlso dialog.IsAlive, "no window: " & If(failure Is Nothing, "", failure.ToString()))
                Thread.Sleep(50)
                form = Application.OpenForms.OfType(Of TForm)().FirstOrDefault()
            Loop
            idle.Reset()
            Assert.True(idle.Wait(30000), "the window did not finish loading")
            form.Invoke(Sub() Test(form))
            form.BeginInvoke(New Action(AddressOf form.Close))
            Assert.True(dialog.Join(10000), "the window did not close")
        Finally
            printer.PrinterDriver.Dispose()
        End Try
        Return result
    End Function

    ''' <summary>In the IER printers' test window: the fifth harlequin ("Arlequin 5") is chosen and Test clicked.</summary>
    Protected Shared Sub TestHarlequin5(ByVal List As ComboBox, ByVal Test As Button)
        Assert.Equal("Arlequin 5", List.Items(4))
        List.SelectedIndex = 4
        Test.PerformClick()
    End Sub

    ''' <summary>
    ''' The site's access control (data/INI/GSDControl.ini) prints the barcode of the permissions it
    ''' makes on each ticket that sells some ([Barcode] Print), at XPos, YPos; its own settings come
    ''' back at Dispose.
    ''' </summary>
    Protected Sub PrintAccessControlBarcodes(ByVal XPos As Integer, ByVal YPos As Integer)
        Dim sd As GSDControl.GGSDControl = New GSDControl.GSDGlobal().GGSDC
        Assert.True(sd.Init(), sd.Error.ToString())
        Assert.NotNull(GSDControl.GAccessControl.CurrentAccessControl)
        siteAccessControl = sd.Config
        Dim ini As String = Path.Combine(LocalPath, "GSDControl.ini")
        File.WriteAllLines(ini, {"[Barcode]", "Print=1", "XPos=" & XPos, "YPos=" & YPos})
        sd.Config = New GConfig(ini)
    End Sub

    ''' <summary>
    ''' The access control's database is out of reach (a connection never opened), so the permissions
    ''' of a ticket can't be recorded; the site's comes back at Dispose.
    ''' </summary>
    Protected Sub LoseAccessControlDatabase()
        siteAccessControlDatabase = GSDControl.GGSDControl.Instance.MDB
        GSDControl.GGSDControl.Instance.MDB = New GMDB()
    End Sub

    ''' <summary>The frames the driver sent: each text from Start to End (both kept).</summary>
    Protected Function Frames(ByVal Start As String, ByVal [End] As String) As List(Of String)
        Dim list As New List(Of String)
        Dim text As String = Pty.Text()
        Dim i As Integer = text.IndexOf(Start, StringComparison.Ordinal)
        Do While i >= 0
            Dim j As Integer = text.IndexOf([End], i + Start.Length, StringComparison.Ordinal)
            If j < 0 Then Exit Do
            list.Add(text.Substring(i, j + [End].Length - i))
            i = text.IndexOf(Start, j + [End].Length, StringComparison.Ordinal)
        Loop
        Return list
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        GTskPrinting.StopTskPrinting(True)
        If siteAccessControl IsNot Nothing Then GSDControl.GGSDControl.Instance.Config = siteAccessControl
        If siteAccessControlDatabase IsNot Nothing Then GSDControl.GGSDControl.Instance.MDB = siteAccessControlDatabase
        ' The permissions the access control made for this machine's requests.
        CardSite.Run("GData", "DELETE FROM AccessPermission WHERE CashDeskCode='T1'")
        stopping = True
        listener.Join()
        Pty.Dispose()
        SuiteFolders.Register()
        GB.Init(True)
        GDev.LoadConfig()
        Directory.Delete(LocalPath, True)
    End Sub
End Class
