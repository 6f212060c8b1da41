Imports System.IO
Imports System.Threading
Imports TestHandshake

''' <summary>
''' The handshake test program against the HS2 server's stand-in (stubs/hs2, started by setup.sh),
''' which its settings name (127.0.0.1:5200) and which answers from its tickets.txt: ticket
''' 1-345678-5 holds permissions JOUR and SAISON (blocked), a passage and a refusal.
''' </summary>
Public Class TestHandshakeTests
    Implements IDisposable

    Private ReadOnly host As FormHost

    Public Sub New()
        SuiteFolders.Register()
        ' Returns only once the form's Shown event has fired, and rethrows any exception from
        ' creating it, so every test starts on a form that is already showing.
        host = New FormHost(Function() New frmMain())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private ReadOnly Property Form As frmMain
        Get
            Return CType(host.Form, frmMain)
        End Get
    End Property

    Private Function Shown() As String
        ' Controls are read on the form's own thread, never on the test thread.
        Return host.Invoke(Function() Form.txtDisplay.Text)
    End Function

    Private Sub Click(ByVal button As Func(Of frmMain, Button))
        ' Because PerformClick runs inside Invoke, the click's handler has finished before Click
        ' returns, so Shown() can be read right after it.
        host.Invoke(Sub() button(Form).PerformClick())
    End Sub

    <Fact>
    Public Sub ServerOfTheSettings_AnswersTheCommunicationTestAndIsAlive()
        Assert.Equal("127.0.0.1", host.Invoke(Function() Form.txtIpAddress.Text))
        Click(Function(f) f.cmdTestComm)
        Click(Function(f) f.cmdIsAlive)
        Assert.Equal("Communication  OK" & vbCrLf & "IsAlive : OK" & vbCrLf, Shown())
    End Sub

    <Fact>
    Public Sub UnknownReceiver_IsReportedByTheServer()
        host.Invoke(Sub() Form.updReceiver.Value = 9)
        Click(Function(f) f.cmdTestComm)
        Assert.StartsWith("Unknown receiver 9", Shown())
    End Sub

    <Fact>
    Public Sub PermissionsOfTheTicketNumber_AreListed_AndOnlyTheBlockedOnesOnRequest()
        host.Invoke(Sub() Form.txtSerialNumber.Text = "1-345678-5")
        Click(Function(f) f.cmdGetPermissions)
        Dim text As String = Shown()
        Assert.Contains("GetAllPermissions for 1-345678-5 (coding=SGETicket)", text)
        Assert.Contains("UPID:0001-2024-000017     TicketCode:JOUR Id:  12 Blocked:False", text)
        Assert.Contains("UPID:0001-2024-000018     TicketCode:SAISON Id:   3 Blocked:True", text)

        ' Clear empties the display first, so the checks below see only the Blocked query's
        ' answer: of the ticket's two permissions only SAISON is blocked, hence one permission and
        ' no JOUR.
        host.Invoke(Sub()
                        Form.cmdClear.PerformClick()
                        Form.cboPermissionStatus.SelectedItem = GHandShake.GGlobal.EACHS2InquiryPermissionStatus.Blocked
                    End Sub)
        Click(Function(f) f.cmdGetPermissions)
        text = Shown()
        Assert.Contains("NumberOfPermission: 1", text)
        Assert.DoesNotContain("JOUR", text)
    End Sub

    <Fact>
    Public Sub TicketNumberWithAWrongCheckDigit_FindsNoPermission()
        ' The same number with check digit 4 instead of 5.
        host.Invoke(Sub() Form.txtSerialNumber.Text = "1-345678-4")
        Click(Function(f) f.cmdGetPermissions)
        Assert.Contains("Error: XMLRequest.Send failed status=ERR_WARNING", Shown())
    End Sub

    <Fact>
    Public Sub TransactionsAndCounters_AreAskedOfTheServer()
        host.Invoke(Sub() Form.txtSerialNumber.Text = "1-345678-5")
        Click(Function(f) f.cmdInquiryTransaction)
        host.Invoke(Sub() Form.chkWithUserCounter.Checked = True)
        Click(Function(f) f.cmdInquiryCounter)
        Dim text As String = Shown()
        Assert.Contains("InquiryTransaction for 1-345678-5 (coding=SGETicket) : SUCCESS", text)
        Assert.Contains("Type=""GetCounter"" Options=""33""", text)
        Assert.DoesNotContain("Error", text)
    End Sub

    <Fact>
    Public Sub RequestFile_IsSentAsItIs_AndTheAnswerShown()
        ' The dialog opens in a folder of the test's own that holds the request alone (FormHost.FileDialogFolder).
        Dim folder As String = Path.Combine(Path.GetTempPath(), "hs2request-" & Guid.NewGuid().ToString("N"))
        Dim file As String = Path.Combine(Directory.CreateDirectory(folder).FullName, "request.xml")
        ' Keeps the dialog's previous folder so that it can be put back at the end of the test.
        Dim before As String = FormHost.FileDialogFolder(folder)
        IO.File.WriteAllText(file, "<HSHRequest Type=""Inquiry"" IssuerID=""1"" ReceiverID=""1""><Inquiry Type=""GetPermissions"" Options=""3"" Coding=""1"" UTID=""1-345678-5"" PermissionStatus=""Valid"" /></HSHRequest>")
        ' BeginInvoke, not Invoke: the click opens a modal dialog, which would block an Invoke
        ' until the dialog closed, so the loop below looks for the dialog among the open forms
        ' instead.
        host.Form.BeginInvoke(Sub() Form.cmdSendRequest.PerformClick())
        Dim dialog As Form = Nothing
        Dim limit As Date = Now.AddSeconds(20)
        Do While dialog Is Nothing AndAlso Now < limit
            ' FormHost.Shown also waits for the dialog's Load, since Mono shows a window before it
            ' raises Load.
            dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) FormHost.Shown(f) AndAlso f IsNot host.Form AndAlso f.GetType().FullName = "System.Windows.Forms.CommonDialog+DialogForm")
            Thread.Sleep(100)
        Loop
        Assert.NotNull(dialog)
        ' Through the main form, whose window lasts the whole test, so that the call cannot wait on a dialog window that is gone.
        host.Invoke(Sub()
                        ' The visible DropDown combo box is the dialog's file-name box; the Open
                        ' button is matched with "&" removed because its text carries a mnemonic
                        ' marker.
                        Dim name As Control = Descendants(dialog).First(Function(c) TypeOf c Is ComboBox AndAlso c.Visible AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown)
                        name.Text = file
                        Descendants(dialog).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                    End Sub)
        ' The answer only appears after the dialog closes and the request goes out, so the test
        ' polls for it rather than reading the display at once.
        host.WaitFor(Function() Form.txtDisplay.Text.Contains("Receive:"))
        Dim text As String = Shown()
        ' Rewrites "/>" to " />" so that the assertion matches either spacing of the answer's XML.
        Assert.Contains("<Permission UPID=""0001-2024-000017"" TicketCode=""JOUR"" TicketId=""12"" Blocked=""0"" />", text.Replace("""/>", """ />"))
        Assert.DoesNotContain("SAISON", text)
        FormHost.FileDialogFolder(before)
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub KDDuoOnItsComPort_ReadsTheTicketsChip_AsNumberWithCheckDigit()
        Using coder As New PtyPair()
            ' The KD Duo is the coding unit on COM1 (KDLibPort.ComPortId): each command a line, answered "0[ data]".
            Environment.SetEnvironmentVariable("COM1", coder.PortName)
            Dim answered As Integer = 0
            Dim unit As New Thread(Sub()
                                       Do While answered < 3
                                           Dim lines() As String = coder.Text().Split(ChrW(13))
                                           If lines.Length - 1 > answered Then
                                               coder.Answer(If(lines(answered).StartsWith("ReadDirectory "), "0 30 4711 0 - 0", "0") & vbCr)
                                               answered += 1
                                           End If
                                           Thread.Sleep(20)
                                       Loop
                                   End Sub) With {.IsBackground = True}
            unit.Start()
            host.Invoke(Sub() CType(Form.Controls.Find("optKDDuo", True).Single(), RadioButton).Checked = True)
            Click(Function(f) f.cmdReadKC)

            ' The unit must have received exactly these three commands, in this order.
            Assert.Equal({"Connect", "EnableChips *", "ReadDirectory " & CInt(GKDLibCS.ReadingUnit.TicketWithSpeed)}, coder.Text().Split({ChrW(13)}, StringSplitOptions.RemoveEmptyEntries))
            ' The chip's answer "30 4711" becomes the number 30-4711 with its Luhn check digit,
            ' and 30 also fills the chip id.
            Assert.Equal("30-4711-" & GBasic.GGBasic.LuhnCheck("30", "4711"), host.Invoke(Function() Form.txtSerialNumber.Text))
            Assert.Equal("30", host.Invoke(Function() Form.txtChipId.Text))
        End Using
    End Sub

    Private Shared Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        ' Walks depth-first, yielding each control before its children.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Descendants(c)))
    End Function
End Class
