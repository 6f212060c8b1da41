' Drives a test form for a handshake server. A coding unit is chosen by radio button and connected
' by Connect, then read to fill the serial number and chip id boxes. GetCodingAndUTID turns those
' boxes into the coding and UTID used by the permission and transaction inquiries. Every request
' takes its server, port, issuer and receiver from GetHs2Config, which copies the current control
' values into the shared MyHSConfig, so the controls decide where each request goes. Replies are
' written as text to txtDisplay and, as XML, to a temporary file shown in WebBrowser1. Closing the
' form releases the device and deletes the last temporary file.
Imports GHandShake.GGlobal
Imports GHandShake
Imports GKDLibCS
Imports GBasic
Imports GDevice
Imports TorvoZo.Oss.Devices

Public Class frmMain
    '===============================================================================
    '===                                                                         ===
    '=== Application: Test Handshake                                             ===
    '===                                                                         ===
    '===============================================================================
    Private bUTIDWithChipIdAndCheckDigit As Boolean = True
    Private bFormLoaded As Boolean
    ''' <summary>
    ''' Start time for DisplayTimeInfo; SetTimeInfo must run first, otherwise the elapsed time is
    ''' measured from the default Date value.
    ''' </summary>
    Private timeInfo As Date

    ''' <summary>
    ''' Set by Connect and cleared by Disconnect; cmdReadKC_Click refuses to read while it is
    ''' Nothing.
    ''' </summary>
    Dim _kd As BLLDevice
    Dim _datacarrier As RFDataCarrier
    ''' <summary>
    ''' One shared instance: GetHs2Config overwrites its fields from the controls and returns this
    ''' same object on every call.
    ''' </summary>
    Dim MyHSConfig As New GHandShake.GConfig

#Region "Display in the Textbox"

    Private Sub SetTimeInfo()
        timeInfo = Now
    End Sub

    Private Sub DisplayTimeInfo(msg As String)
        Display(Now & " " & Now.Subtract(timeInfo).TotalMilliseconds & " " & msg)
    End Sub

    Public Sub Display(ByVal msg As String)
        DisplayNoCr(msg & ControlChars.CrLf)

    End Sub

    Public Sub DisplayNoCr(ByVal msg As String)
        ' display this string at the end
        With txtDisplay
            ' Putting the caret at the end and replacing the empty selection appends msg without
            ' rewriting the whole Text, and leaves the caret after the new text.
            .SelectionStart = .Text.Length
            .SelectedText = msg
        End With
    End Sub

    Public Sub Display()
        Display("")
    End Sub

    ''' <summary>
    ''' Uses String.Format placeholders, e.g. Display("{0} connected", x) prints x followed by "
    ''' connected".
    ''' </summary>
    Public Sub Display(ByVal format As String, ByVal ParamArray params() As Object)
        Display(String.Format(format, params))
    End Sub

    Public Sub ClearDisplay()
        txtDisplay.ResetText()
    End Sub

    Private _browserTempName As String

    Public Sub DisplayInWebBrowser(ByVal xmldata As String)
        Dim filepath As String
        Dim tempName As String

        ' GetTempFileName creates an empty file with a unique name; the XML goes to a second file
        ' named with .xml appended, so both paths must later be deleted.
        tempName = IO.Path.GetTempFileName()
        filepath = tempName & ".xml"
        System.IO.File.WriteAllText(filepath, xmldata)
        Me.WebBrowser1.Navigate(filepath)
        ' At this point _browserTempName still holds the previous call's name, so the previous
        ' pair is deleted before the new name is recorded; only the file now shown stays on disk.
        DeleteBrowserFile()
        _browserTempName = tempName
    End Sub

    Private Sub DeleteBrowserFile()
        If _browserTempName Is Nothing Then Return
        ' IO and access errors are swallowed, e.g. while the browser still holds the file open;
        ' the name is cleared anyway, so that pair is never retried.
        Try
            IO.File.Delete(_browserTempName & ".xml")
            IO.File.Delete(_browserTempName)
        Catch ex As IO.IOException
        Catch ex As UnauthorizedAccessException
        End Try
        _browserTempName = Nothing
    End Sub

    Public Sub ClearBrowser()
        ' Clearing shows an empty document, which itself creates a new temporary file pair.
        DisplayInWebBrowser(String.Empty)
    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        ClearDisplay()
        ClearBrowser()
    End Sub

#End Region

#Region "Configuration"

    Private Sub cmdTestComm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTestComm.Click
        TestComm()
    End Sub

    Private Sub TestComm()
        Dim resp As GHandShake.GResponseView = GHandShake.GRequest.Test(GetHs2Config())
        If resp.Status = GHandShake.GResponseView.StatusEnum.ERR_SUCCESS Then
            Display("Communication  OK")
        Else
            DisplayErrorResponse(resp)
        End If
    End Sub

    Private Sub cmdIsAlive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdIsAlive.Click
        Dim hsconfig As GHandShake.GConfig = GetHs2Config()

        ' Only server name and port go into the alive check; issuer and receiver play no part.
        Dim resp As GHandShake.GResponseView = GHandShake.GGlobal.IsAlive(hsconfig.HS2ServerName.Value, hsconfig.HS2ServerPort)
        If resp.Status = GHandShake.GResponseView.StatusEnum.ERR_SUCCESS Then
            Display("IsAlive : OK")
        Else
            DisplayErrorResponse(resp)
        End If

    End Sub

    Private Sub DisplayErrorResponse(ByVal resp As GHandShake.GResponseView)
        Display(resp.GBError.message.Message & " " & resp.GBError.Info & " " & resp.GBError.System)
    End Sub
#End Region

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim fi As Reflection.FieldInfo()

        bFormLoaded = True

        ' Me.Close does not leave this handler, so the remaining load steps still run after a
        ' failed initialisation.
        If Not GGlobal.InitGlobal Then
            Me.Close()
        End If

        ' The server comes from GPath\INI\TestHandshake.ini [HS2] ServerName, ServerPort.
        ' DisplayHSConfig copies these defaults into the controls. From then on the controls are
        ' the source for every request.
        Dim settings As New GBasic.GConfig(GGlobal.GB.ConcatDirectoryFile(GGlobal.GB.GPath, "INI\TestHandshake.ini"))
        settings.ReadString("HS2", "ServerName", "", MyHSConfig.HS2ServerName.Value)
        settings.ReadInteger("HS2", "ServerPort", 5200, MyHSConfig.HS2ServerPort)
        ' Issuer and receiver are not read from the INI file; both start at 1 until the controls
        ' change them.
        MyHSConfig.HS2IssuerID = 1 : MyHSConfig.HS2ReceiverID = 1

        ' Reflection lists the enum's fields; IsLiteral keeps the declared constants and skips the
        ' instance field every enum carries, so index 0 below is the first declared member.
        fi = GetType(GHandShake.GGlobal.EACHS2InquiryPermissionStatus).GetFields()
        For Each _fi As Reflection.FieldInfo In fi
            If _fi.IsLiteral Then
                Dim value As GHandShake.GGlobal.EACHS2InquiryPermissionStatus = _fi.GetValue(Nothing)
                cboPermissionStatus.Items.Add(value)
            End If
        Next
        Me.cboPermissionStatus.SelectedIndex = 0

        DisplayHSConfig()
        ' In check-digit mode the chip type is carried inside the serial number, so the chip id
        ' box and its label are hidden.
        If bUTIDWithChipIdAndCheckDigit Then
            txtChipId.Visible = False
            lblChipId.Visible = False
        Else
            lblSerialNumber.Text = "Serial Number:"
        End If
    End Sub


#Region "Request management"
    Private Sub cmdSendRequest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSendRequest.Click
        Dim dialog As OpenFileDialog = New OpenFileDialog()

        With dialog
            If .ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            ' The file content is sent verbatim as the request text, without building it through
            ' GRequest.
            Dim strSend As String = IO.File.ReadAllText(.FileName)
            Dim strResponse As String = Nothing
            Dim conf As GHandShake.GConfig
            Dim socket As GSocket
            Dim gberror As New GError

            Display("Send:" & ControlChars.CrLf & strSend)
            conf = GetHs2Config()
            socket = New GSocket

            ' Using disposes the WaitCursor on every exit from the block, including the Exit Sub
            ' after a failed send.
            Using New WaitCursor(Me)
                ' On failure the text of GGlobal.GB.Error is shown, and the reply is neither
                ' displayed nor sent to the browser.
                If Not socket.SendAndReceive(conf.HS2ServerName.Value, conf.HS2ServerPort, strSend, strResponse, gberror, 20000) Then
                    Display(GGlobal.GB.Error.ToString())
                    Exit Sub
                End If

                Display(ControlChars.CrLf & "Receive:" & ControlChars.CrLf & strResponse)
                DisplayInWebBrowser(strResponse)
            End Using
        End With
    End Sub
#End Region

#Region "Functionality"
    Private Sub cmdReadKC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReadKC.Click
        If _kd Is Nothing Then MsgBox("Please, Select a coding unit!") : Exit Sub
        Using New WaitCursor(Me)
            txtSerialNumber.Text = ""
            txtChipId.Text = ""
            ' Refresh repaints the cleared boxes before the blocking read starts.
            Me.Refresh()
            Dim readingUnit As ReadingUnit = ReadingUnit.TicketWithoutSpeed

            ' Only optKDDuo reads with TicketWithSpeed; every other coder uses TicketWithoutSpeed.
            If optKDDuo.Checked Then readingUnit = ReadingUnit.TicketWithSpeed

            Try
                ' If the read throws, the message is shown and both boxes stay empty.
                _datacarrier = _kd.ReadDataCarrier(readingUnit)
            Catch ex As Exception
                Display("Read error: " & ex.Message)
                Exit Sub
            End Try

            '------------------------------
            ' Display Kartencode, ChipID
            '------------------------------
            Dim desc As RFDataCarrierDescriptor

            desc = _datacarrier.Descriptor

            If bUTIDWithChipIdAndCheckDigit Then
                ' ChipId is converted to Integer and then to EChipType so it can be combined with
                ' the serial number into the text with check digit.
                txtSerialNumber.Text = GGDevice.MakeSerialNumberWithCheckDigit(CType(CInt(desc.ChipId), GDevice.GDeclaration.EChipType), desc.SerialNumber.ToString)
            Else
                txtSerialNumber.Text = desc.SerialNumber.ToString
            End If
            txtChipId.Text = desc.ChipId.ToString
        End Using
    End Sub

    Private Sub cmdGetPermissions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGetPermissions.Click
        Dim cid As CodingAndUTID = GetCodingAndUTID()

        Display("GetAllPermissions for {0} (coding={1})", cid.UTID, cid.Coding)
        DisplayAllPermissions(cid)
    End Sub

    ''' <summary>Returns the coding and UTID</summary>
    Private Function GetCodingAndUTID() As CodingAndUTID
        Dim myCoding As EACHS2Coding
        Dim myUTID As String

        If bUTIDWithChipIdAndCheckDigit Then
            myCoding = GHandShake.GGlobal.MakeCoding(txtSerialNumber.Text)
            myUTID = GHandShake.GGlobal.MakeUTID(txtSerialNumber.Text)
        Else
            ' Integer.TryParse sets ct to 0 on failure, overwriting the -1; an empty or
            ' non-numeric chip id box therefore gives chip type 0.
            Dim ct As Integer = -1
            Integer.TryParse(txtChipId.Text, ct)
            myCoding = GHandShake.GGlobal.MakeCoding(CType(ct, GDevice.GDeclaration.EChipType))
            myUTID = txtSerialNumber.Text
        End If
        Return New CodingAndUTID(myCoding, myUTID)
    End Function

    Public Function DisplayAllPermissions(ByVal cid As CodingAndUTID) As Boolean
        Dim hsconfig As GHandShake.GConfig
        Dim requestHsh As GHandShake.GRequest
        Dim pstatus As EACHS2InquiryPermissionStatus
        Dim inqoption As EACHS2InquiryOption
        Dim response As GResponseView

        hsconfig = GetHs2Config()
        requestHsh = New GHandShake.GRequest(hsconfig.HS2IssuerID, hsconfig.HS2ReceiverID)

        ' SelectedItem is one of the enum values added at load and converts implicitly from
        ' Object.
        pstatus = cboPermissionStatus.SelectedItem
        ' Options are bit flags: each checked box adds one flag to the basic permission option
        ' with Or.
        inqoption = CInt(EACHS2InquiryOption.BasicPermissionFromLiftTrackSystem)
        If Me.chkSuppressTSProperties.Checked Then
            inqoption = inqoption Or EACHS2InquiryOption.OptionSuppressLiftDependentTicketProperties
        End If
        If chkSuppressPermissionDetail.Checked Then
            inqoption = inqoption Or EACHS2InquiryOption.OptionSuppressPermissionDetail
        End If

        requestHsh.AddInquiryPermissions(cid.Coding, cid.UTID, inqoption, pstatus)
        response = requestHsh.Send(hsconfig)

        Display("Send:" & response.StrSend & ControlChars.CrLf)
        ' A warning still shows the XML reply, but the status check below then returns False, so a
        ' warning never lists permissions.
        If response.Status = GHandShake.GResponseView.StatusEnum.ERR_SUCCESS Or response.Status = GHandShake.GResponseView.StatusEnum.ERR_WARNING Then
            DisplayInWebBrowser(response.StrResponse)
        End If

        If response.Status <> GHandShake.GResponseView.StatusEnum.ERR_SUCCESS Then
            Display("Error: XMLRequest.Send failed status={0}", response.Status)
            Return False
        End If

        If response.HSHAnswer Is Nothing Then
            Display("Error: AnswerHSHData Is Nothing")
            Return False
        End If

        Dim currentInquiry As GInquiry
        ' Only the GetPermissions inquiry is looked up, and only the first ticket within it is
        ' listed.
        currentInquiry = response.HSHAnswer.GetInquiry(EACHS2InquiryType.GetPermissions)

        If currentInquiry Is Nothing Then
            Display("Error: CurrentInquiryPermissions Is Nothing")
            Return False
        End If

        Dim currentTicket As GTicket = currentInquiry.GetFirstTicket()
        If currentTicket Is Nothing Then
            Display("No permissions found !")
            Return False
        End If

        Dim nb As Integer = currentTicket.GetNumberOfPermission()
        Dim currentPermission As GPermission

        Display("   NumberOfPermission: {0}", nb)

        currentPermission = currentTicket.GetFirstPermission
        ' GetFirstPermission and GetNextPermission step through the ticket's permissions like a
        ' cursor; the loop ends when the next call returns Nothing.
        Do Until currentPermission Is Nothing
            Dim g7code As String

            g7code = currentPermission.GetG7TicketCode()
            ' {0,-20} left-aligns UPID in 20 characters and {2,4} right-aligns the id in 4, so the
            ' rows line up.
            Display("  UPID:{0,-20} TicketCode:{1} Id:{2,4} Blocked:{3}", currentPermission.UPID, g7code, currentPermission.GetG7TicketId(), currentPermission.IsBlocked)
            currentPermission = currentTicket.GetNextPermission
        Loop

        Return True
    End Function
#End Region


#Region "hsConfig"

    Private Sub DisplayHSConfig()
        txtIpAddress.Text = MyHSConfig.HS2ServerName.Value
        updPort.Value = MyHSConfig.HS2ServerPort
        updIssuer.Value = MyHSConfig.HS2IssuerID
        updReceiver.Value = MyHSConfig.HS2ReceiverID
    End Sub

    Private Function GetHs2Config() As GHandShake.GConfig
        ' The transmit type is set to Https on every call, whatever the config held before.
        MyHSConfig.HS2TransmitType = GHandShake.GGlobal.EACHS2TransmitType.Https
        MyHSConfig.HS2TransmitType = GHandShake.GGlobal.EACHS2TransmitType.Https
        MyHSConfig.HS2ServerName.Value = txtIpAddress.Text.Trim()
        ' NumericUpDown values are Decimal, hence Convert.ToInt32 for the integer config fields.
        MyHSConfig.HS2ServerPort = Convert.ToInt32(updPort.Value)
        MyHSConfig.HS2IssuerID = Convert.ToInt32(updIssuer.Value)
        MyHSConfig.HS2ReceiverID = Convert.ToInt32(updReceiver.Value)

        Return MyHSConfig
    End Function

    ''' <summary>
    ''' CheckedChanged fires both for the button being unchecked and for the one being checked;
    ''' acting only on the checked one reconnects once per switch.
    ''' </summary>
    Private Sub optCoder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optKDDuo.CheckedChanged, optKDGate.CheckedChanged, optCo370TX.CheckedChanged, optCoUnlimited.CheckedChanged
        Dim combo As RadioButton = TryCast(sender, RadioButton)

        If combo IsNot Nothing AndAlso combo.Checked Then
            Using New WaitCursor(Me)
                ' Disconnecting first releases the previous device before another one is opened.
                Disconnect()
                Connect()
            End Using
        End If
    End Sub

    Private Sub Connect()
        ' The checked radio button picks the device; the final Else covers optKDDuo and also the
        ' state where none of the other three is checked. Port names and settings are fixed in the
        ' code.
        If optCoUnlimited.Checked Then
            Dim kdwrapper As New Co460Device()

            kdwrapper.ConnectCo460()
            _kd = New BLLCo460(kdwrapper.Co460)
        ElseIf optCo370TX.Checked Then
            Dim kdlib = New BLLKDLib(KDLibPort.UsbPortId, 0)
            kdlib.Connect()
            _kd = kdlib
        ElseIf optKDGate.Checked Then
            Dim sio As _
                TicketReaderFamily = BLLSIO.CreateTicketReaderFamilyDevice("COM15", TicketReaderFamilyEnum.XsOrBmz)
            sio.Connect()
            _kd = New BLLSIO(sio.Communication)
        Else
            Dim kdlib = New BLLKDLib(KDLibPort.ComPortId, 19200)
            kdlib.Connect()
            _kd = kdlib
        End If
        ' The device is shown through its ToString text.
        Display("{0} connected", _kd)
        ' An EnableChips failure only raises a message box; _kd stays set and connected.
        Try
            _kd.EnableChips(Nothing)
        Catch ex As Exception
            MsgBox("Error EnableChips: " & ex.ToString())
        End Try
    End Sub

    Private Sub Disconnect()
        If _kd IsNot Nothing Then
            ' For BLLCo460, the inner Co460 is disconnected and disposed here, before the wrapper
            ' itself is disposed.
            If TypeOf _kd Is BLLCo460 Then
                Dim coder As Co460 = CType(_kd, BLLCo460).Co460
                coder.Disconnect()
                coder.Dispose()
            End If
            _kd.Dispose()
            _kd = Nothing
        End If
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Releases the device and deletes the last temporary file pair when the form closes.
        Disconnect()
        DeleteBrowserFile()
    End Sub
#End Region

    Private Sub cmdInquiryTransaction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInquiryTransaction.Click
        Dim hsconfig As GHandShake.GConfig
        Dim request As GHandShake.GRequest
        Dim cid As CodingAndUTID
        Dim response As GResponseView
        Dim inquiryOption As EACHS2InquiryOption

        hsconfig = GetHs2Config()
        request = New GHandShake.GRequest(hsconfig.HS2IssuerID, hsconfig.HS2ReceiverID)
        cid = GetCodingAndUTID()
        ' Inquiryoption = 16384 (0x4000) Suppress inquiry counter
        inquiryOption = CInt(EACHS2InquiryOption.SUPPRESSCOUNTER) Or 128
        ' Without the detail box checked, three more flags are added to skip the best-before check
        ' and to suppress lift-dependent properties and permission detail.
        If Not Me.chkInquiryTransactionWithDetail.Checked Then
            inquiryOption = inquiryOption Or EACHS2InquiryOption.OptionIgnoreBestBeforeValidityCheck Or EACHS2InquiryOption.OptionSuppressLiftDependentTicketProperties Or EACHS2InquiryOption.OptionSuppressPermissionDetail
        End If
        If Me.chkInquiryTransactionErroneous.Checked Then inquiryOption = inquiryOption Or EACHS2InquiryOption.OptionSuppressOrReturnErroneousTransactions
        request.AddInquiryTransactions(cid.Coding, cid.UTID, inquiryOption, Nothing, Nothing, Nothing)
        response = request.Send(hsconfig)
        If response.Status <> GHandShake.GResponseView.StatusEnum.ERR_SUCCESS Then
            Display("Error: XMLRequest.Send failed status={0}", response.Status)
        Else
            Display("InquiryTransaction for {0} (coding={1}) : SUCCESS", cid.UTID, cid.Coding)
        End If
        ' The reply is shown in the browser whatever the status, unlike in DisplayAllPermissions.
        DisplayInWebBrowser(response.StrResponse)
    End Sub

    Private Sub cmdInquiryCounter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInquiryCounter.Click
        Dim hsconfig As GHandShake.GConfig
        Dim request As GHandShake.GRequest
        Dim inquiryOption As EACHS2InquiryOption
        Dim response As GResponseView

        hsconfig = GetHs2Config()
        request = New GHandShake.GRequest(hsconfig.HS2IssuerID, hsconfig.HS2ReceiverID)
        GetCodingAndUTID()
        inquiryOption = EACHS2InquiryOption.BasicPermissionFromLiftTrackSystem
        ' The checkbox adds the user-counter flag to the basic option; the option is the only
        ' input to the counter inquiry.
        If Me.chkWithUserCounter.Checked Then inquiryOption = inquiryOption Or EACHS2InquiryOption.Option_InquiryUserCounter
        request.AddInquiryCounter(inquiryOption)
        response = request.Send(hsconfig)
        ' The sent XML is shown whatever the status; the reply goes to the browser only on
        ' success.
        Display("InquiryCounter:" & ControlChars.CrLf & response.StrSend)
        If response.Status <> GHandShake.GResponseView.StatusEnum.ERR_SUCCESS Then
            Display("Error: XMLRequest.Send failed status={0}", response.Status)
        Else
            DisplayInWebBrowser(response.StrResponse)
        End If
    End Sub
End Class
