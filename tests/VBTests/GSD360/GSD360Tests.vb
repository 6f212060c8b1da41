' These tests run the keycard coder-printer driver against a scripted coder on a pseudo-terminal.
' Coder collects what the driver writes until a carriage return, then answers each command. Its
' answers read and change the card state (layers, layerData, cardInside) that later commands see.
' Each test configures the printer on COM21, may seed layers or pick a failing command, and runs a
' request, form or firmware window. It then checks the request's fields and the command log that
' Commands rebuilds from the pseudo-terminal.
Imports GBasic
Imports GDevice

''' <summary>
''' The GSD 370 TX keycard coder-printer (081_GSD360) on COM21, played by a pseudo-terminal: its
''' card library (GKDLibCS) sends one command a line, which the coder answers "0[ data]". A chip
''' card of type 30 lies in the coder; the coder keeps the layers written on it.
''' </summary>
<Collection("GDevice")>
Public Class GSD360Tests
    Inherits TicketPrinterTest

    ''' <summary>
    ''' CHIP and UID are sent as two separate fields of the ReadDirectory answer; the tests expect
    ''' the card's serial as CHIP &amp; "-" &amp; UID, e.g. "30-16147256250431384412". UID must also
    ''' parse as a UInt64 for the ConfigureAndTest check.
    ''' </summary>
    Private Const CHIP As String = "30"
    Private Const UID As String = "16147256250431384412"
    ''' <summary>The card's layers as the coder lists them: "number,application,company,yyyyMMdd".</summary>
    Private ReadOnly layers As New List(Of String)
    ''' <summary>The data of the card's layers by number, in hexadecimal (none: an empty layer).</summary>
    Private ReadOnly layerData As New Dictionary(Of String, String)
    ''' <summary>
    ''' Set by GetTicket or SelectTray and cleared by ExitTicket; PollTicketPosition reports it as
    ''' its second field.
    ''' </summary>
    Private cardInside As Boolean
    ''' <summary>The command the coder answers with its error 3 (none: "").</summary>
    Private failing As String = ""

    Public Sub New()
        ' Points the environment name COM21, the port every test passes to Configure, at the
        ' pseudo-terminal's port.
        Environment.SetEnvironmentVariable("COM21", Pty.PortName)
        ' Every chunk the driver writes goes through Coder, whose non-Nothing return is the
        ' coder's reply.
        Answers = AddressOf Coder
    End Sub

    ''' <summary>A command line received in part (a slow line can split it).</summary>
    Private pending As String = ""

    ''' <summary>
    ''' Splits a finished line at spaces into the command name and its arguments. For example,
    ''' "ReadLayer 20 1" gives c(2) = "1", the key looked up in layerData.
    ''' </summary>
    Private Function Coder(ByVal received As String) As String
        pending &= received
        ' Replies Nothing until the line is complete, keeping the partial text in pending for the
        ' next call.
        If Not pending.EndsWith(vbCr) Then Return Nothing
        Dim c() As String = pending.TrimEnd(ChrW(13)).Split(" "c)
        pending = ""
        ' The failing check runs before the Select, so the failing command answers "3" and skips
        ' its side effects, e.g. a failing WriteLayer adds no layer.
        If c(0) = failing Then Return "3" & vbCr
        Select Case c(0)
            Case "GetTicket", "SelectTray" : cardInside = True
            Case "ExitTicket" : cardInside = False
            ' Answers "0 1 0" when a card is inside and "0 0 0" otherwise.
            Case "PollTicketPosition" : Return "0 " & If(cardInside, "1", "0") & " 0" & vbCr
            Case "ReadHeadTemperature" : Return "0 58 62" & vbCr
            Case "ReadNbTrays" : Return "0 1" & vbCr
            ' With one seeded layer "1,27,1,20301231" the reply is "0 30 16147256250431384412 0 16
            ' 1 1,27,1,20301231". The count of layers comes before the entries themselves.
            Case "ReadDirectory" : Return "0 " & CHIP & " " & UID & " 0 16 " & layers.Count & String.Concat(layers.Select(Function(l) " " & l)) & vbCr
            ' An unknown layer number answers "-" as its data.
            Case "ReadLayer" : Return "0 " & If(layerData.ContainsKey(c(2)), layerData(c(2)), "-") & vbCr
            Case "KT" : Return "0 ABC" & vbCr
            Case "KA" : Return "0 12.5" & vbCr
            Case "DeleteAllLayers" : layers.Clear()
            Case "WriteLayer"
                ' The new layer's number is the count before adding plus one, with c(2), c(3) and
                ' c(4) as its other fields. "WriteLayer 20 1 1 <date> 1 <hex>" stores
                ' "1,1,1,<date>" and answers "0 1". The hex data is not put in layerData.
                layers.Add(layers.Count + 1 & "," & c(2) & "," & c(3) & "," & c(4))
                Return "0 " & layers.Count & vbCr
        End Select
        ' GetTicket, SelectTray, ExitTicket, DeleteAllLayers and unknown commands all answer a
        ' bare "0".
        Return "0" & vbCr
    End Function

    ''' <summary>The commands the driver sent, one a line.</summary>
    Private Function Commands() As List(Of String)
        ' The pseudo-terminal's text holds every line the driver wrote; the empty pieces left by
        ' the split are dropped.
        Return Pty.Text().Split({ChrW(13)}, StringSplitOptions.RemoveEmptyEntries).ToList()
    End Function

    ''' <summary>
    ''' Builds a one-card request with three fields and an empty serial, so the serial shown
    ''' afterwards can only come from the card. The request takes the chip-on-front paper source and
    ''' one code for today, which the tests read back as RTicketsCodes(1).
    ''' </summary>
    Private Function KeycardRequest() As GRequest
        Dim r As GRequest = NewRequest(1,
            New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 3, .YDim = 4},
            New GRField With {.FieldType = EFieldType.SerialNumber, .XPos = 10, .YPos = 20, .YDim = 2},
            New GRField With {.FieldType = EFieldType.PermissionSerialNumber, .XPos = 10, .YPos = 30, .YDim = 2})
        r.SerialNumber.Value = ""
        r.PaperSource = EPaperSource.PSChipOnFront
        r.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = "JOUR", .CompanyCode = "1", .StartValidity = Today, .EndValidity = Today})
        Return r
    End Function

    <Fact>
    Public Sub KeycardRequest_CodesThePermissionOnTheCard_ThenPrintsItsFields()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        Dim r As GRequest = KeycardRequest()

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(ERequestStatus.Ok, r.Status)
        Assert.Equal(1, r.NumberOfPrinted)
        Assert.Equal(CHIP & "-" & UID, r.SerialNumber.Value)
        Dim permission As GRTicketCode = r.RTicketsCodes(1)
        Assert.NotEqual("", permission.PermissionUPID)
        Dim sent As List(Of String) = Commands()
        ' The permission written on the card, a layer of the access control (1) of the site (1) until its end.
        Dim write As String = "WriteLayer 20 1 1 " & Today.ToString("yyyyMMdd") & " 1 " & BitConverter.ToString(Text.Encoding.ASCII.GetBytes(permission.PermissionUPID)).Replace("-", "")
        Assert.Contains(write, sent)
        ' Then the face: the fields in the coder's fonts (millimetre tenths), the card's number with its key, the permission's number.
        Dim face As List(Of String) = sent.Where(Function(s) s.StartsWith("DrawTextOld ")).ToList()
        ' Field positions and heights scale by ten: XPos 10, YPos 5 and YDim 4 become "100 50 0
        ' 4".
        Assert.Equal({"DrawTextOld 100 50 0 4 ALICE",
                      "DrawTextOld 100 200 0 2 " & GGBasic.FormatSerialNumberWithLuhnKey(CHIP & "-" & UID, True),
                      "DrawTextOld 100 300 0 2 " & permission.PermissionSerialNumber}, face)
        ' The chip is written before any field is drawn.
        Assert.True(sent.IndexOf(write) < sent.IndexOf(face(0)))
        Assert.Equal("PrintTicket 0", sent.Last())
    End Sub

    <Fact>
    Public Sub AutoIncrementField_GoesUpAStepOnEachCardOfTheRequest()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        Dim r As GRequest = NewRequest(3, New GRField With {.FieldType = EFieldType.Text, .Info = "100", .AutoIncr = 1, .XPos = 10, .YPos = 5, .XDim = 3, .YDim = 4})
        r.PaperSource = EPaperSource.PSNoChipOnFront

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(3, r.NumberOfPrinted)
        ' The first card prints the field's value, each card after it a step more.
        Assert.Equal({"DrawTextOld 100 50 0 4 100", "DrawTextOld 100 50 0 4 101", "DrawTextOld 100 50 0 4 102"},
                     Commands().Where(Function(s) s.StartsWith("DrawTextOld ")))
    End Sub

    <Fact>
    Public Sub CardOtherThanTheRequestNames_IsNeitherCodedNorPrinted_AndEjected()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        Dim r As GRequest = KeycardRequest()
        ' "30-12345" differs from the card's "30-" & UID, so the request must stop at the serial
        ' check.
        r.SerialNumberToCheck.Value = CHIP & "-12345"

        AssertNotPrinted(r, ERequestStatus.DataCarrierMismatch)
        Dim sent As List(Of String) = Commands()
        Assert.DoesNotContain(sent, Function(s) s.StartsWith("WriteLayer") OrElse s.StartsWith("PrintTicket"))
        ' An ExitTicket at the end means the card was ejected without coding or printing.
        Assert.Equal("ExitTicket", sent.Last())
    End Sub

    <Fact>
    Public Sub CancelRequest_CancelsThePermissionSoldOnTheCardInTheCoder()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        Dim sold As GRequest = KeycardRequest()
        Assert.True(Print(sold), GDev.Error.ToString())
        ' The cancel request has no fields and an empty serial, so it must find the permission
        ' from the card in the coder.
        Dim cancel As GRequest = NewRequest(1)
        cancel.RequestType = ERequestType.CancelRequest
        cancel.PaperSource = EPaperSource.PSImprintOnChipOn
        cancel.SerialNumber.Value = ""

        Assert.True(Print(cancel), GDev.Error.ToString())

        Assert.Equal(ERequestStatus.Ok, cancel.Status)
        ' The cancelled status is read from the access control's record of the permission, found
        ' by the UPID the sold request got.
        Dim permission As GSDControl.PermissionView = GSDControl.GAccessControl.CurrentAccessControl.FindPermission(sold.RTicketsCodes(1).PermissionUPID)
        Assert.Equal(GSDControl.PermissionView.StatusCodeEnum.StatusCode_Canceled, permission.StatusCode)
        Assert.Equal("ExitTicket", Commands().Last())
    End Sub

    <Fact>
    Public Sub CoderInError_FailsTheRequest_AndLetsGoOfTheCoder()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        ' Every GetErrorStatus the driver sends is answered with error 3.
        failing = "GetErrorStatus"

        AssertNotPrinted(KeycardRequest(), ERequestStatus.DeviceError)

        ' The line was closed: connecting opens it again, and greets the coder.
        GSD360.GGlobal._bll.Connect()
        GSD360.GGlobal._bll.Disconnect()
        ' "Connect" being last shows that Disconnect writes nothing to the line.
        Assert.Equal("Connect", Commands().Last())
    End Sub

    <Fact>
    Public Sub ReadPermissionRequest_GivesTheCardsNumberAndItsLoyaltyCustomer()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        ' The loyalty layer (27) of company 1's number on the cards (1): customer 4711, card type 2, contract "C1".
        layers.Add("1,27,1,20301231")
        ' The key "1" is the layer number at the start of the seeded entry, which ReadLayer's
        ' third argument names.
        layerData("1") = "00001267" & "02" & "02" & "4331"
        Dim r As GRequest = NewRequest(1)
        r.RequestType = ERequestType.ReadPermission
        r.PaperSource = EPaperSource.PSChipOnFront
        r.SerialNumber.Value = ""

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(CHIP & "-" & UID, r.SerialNumber.Value)
        Assert.Equal("0004711", r.PersoClient.ClientCode)
        Assert.Equal(2, r.PersoClient.CardType)
        Assert.Equal("C1", r.PersoClient.ContractCode)
        ' This date is the last field of the seeded layer, 20301231.
        Assert.Equal(New Date(2030, 12, 31), r.PersoClient.EndValidityDate)
        Assert.Equal("ExitTicket", Commands().Last())
    End Sub

    <Fact>
    Public Sub RecycleRequest_EmptiesTheCardNamed_AndCountsIt()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        ' A layer is seeded so that Assert.Empty(layers) proves DeleteAllLayers reached the coder.
        layers.Add("1,1,1,20301231")
        Dim r As GRequest = NewRequest(1)
        r.RequestType = ERequestType.Recycle
        r.PaperSource = EPaperSource.PSChipOnFront
        r.SerialNumberToCheck.Value = CHIP & "-" & UID

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(ERequestStatus.Ok, r.Status)
        Assert.Equal({CHIP & "-" & UID}, r.RRecycledKeycards.Cast(Of String)().ToArray())
        Assert.Equal(1, r.NumberOfPrinted)
        Assert.Empty(layers)
        Dim sent As List(Of String) = Commands()
        Assert.Contains("DeleteAllLayers 20", sent)
        Assert.Equal("ExitTicket", sent.Last())
    End Sub

    <Fact>
    Public Sub ConfigureAndTest_ReadsTheCardsNumberAndChip()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        layers.Add("1,27,1,20301231")

        ConfigureAndTest(Of GSD360.frmConfigureAndTest)(
            Sub(form)
                form.SSTab1.SelectedIndex = 1
                form.cmdRead.PerformClick()
                Dim text As String = form.txtDisplay.Text
                ' The expected number is built by the card library from the same chip type and UID
                ' the coder reports.
                Assert.Contains(New GKDLibCS.RFDataCarrierDescriptor(30, UInt64.Parse(UID)).ToStringWithLuhnNumber(), text)
                Assert.Contains("Fabricant de la puce", text)
                Assert.Contains("EM Microelectronic-Marin (22)", text)
                Assert.Contains("Level 1: 27 - 1", text)
            End Sub)

        Assert.Equal("ExitTicket", Commands().Last())
    End Sub

    <Fact>
    Public Sub ConfigureAndTest_ClosedAfterUse_ReportsDone()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")

        ' The Boolean ConfigureAndTest returns is what the test asserts.
        Assert.True(ConfigureAndTest(Of GSD360.frmConfigureAndTest)(Sub(form) Assert.True(form.Visible)))
    End Sub

    ''' <summary>The coder's driver as the device settings open it, its coder connected (as ConfigureAndTest does).</summary>
    Private Function ConnectedDriver() As GSD360.GGSD360
        Dim printer As GPrinter = GPrinter.GetPrinter(1)
        Assert.True(GDriverFactory.GPrinterFactory.InitPrinterDriver(printer), GDev.Error.ToString())
        GSD360.GGlobal._bll.Connect()
        Return CType(printer.PrinterDriver, GSD360.GGSD360)
    End Function

    <Fact>
    Public Sub ThermalHeadStatus_ChartsTheDotsTheCoderGives()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        ConnectedDriver()

        Using host As New FormHost(Function() New GSD360.frmThermalHeadStatus())
            Dim chart As AxMSChart20Lib.AxMSChart = host.Invoke(Function() CType(host.Form, GSD360.frmThermalHeadStatus).MSChart1)
            ' The chart fills asynchronously, so the test waits for its three rows before reading
            ' them.
            host.WaitFor(Function() chart.RowCount = 3)
            ' The title carries the coder's KA answer, 12.5.
            Assert.Equal("R=12.5", host.Invoke(Function() chart.Title.Text))
            Assert.Equal({"65", "66", "67"}, host.Invoke(Function() Enumerable.Range(1, 3).Select(Function(i)
                                                                                                   chart.Row = i
                                                                                                   Return chart.Data
                                                                                               End Function).ToArray()))
        End Using
    End Sub

    ''' <summary>Loads a firmware file of three bytes into the coder through the firmware window; True when it was loaded.</summary>
    Private Function UpdateFirmware() As Boolean
        Dim driver As GSD360.GGSD360 = ConnectedDriver()
        ' The coder is disconnected before the firmware window opens.
        GSD360.GGlobal._bll.Disconnect()
        Dim file As String = IO.Path.Combine(LocalPath, "TX010300.x70")
        ' Three bytes {1, 2, 254} give the length 3 and the hex "0102FE" seen in the
        ' UpdateFirmware command.
        IO.File.WriteAllBytes(file, {1, 2, 254})
        Dim updated As Boolean
        Dim window As New Threading.Thread(Sub() updated = GUI.frmFirmwareUpdate.UpdateSingleFirmware(driver, New GFirmwareUpdate(file)))
        ' The firmware window runs on its own STA thread, which Windows Forms and COM controls
        ' need.
        window.SetApartmentState(Threading.ApartmentState.STA)
        window.Start()

        ' The test fails instead of hanging if the window has not finished within 60 seconds.
        Assert.True(window.Join(60000))
        Return updated
    End Function

    <Fact>
    Public Sub FirmwareUpdate_LoadsTheFileIntoTheCoder()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")

        Assert.True(UpdateFirmware())
        Assert.Contains("UpdateFirmware TX010300.x70 3 0102FE", Commands())
    End Sub

    <Fact>
    Public Sub FirmwareRefusedByTheCoder_IsReportedFailed()
        Configure(EPrinterType.GSD370TX, "COM21,", "GSD360.ini")
        ' The coder answers error 3 to the firmware load, so UpdateFirmware must return False.
        failing = "UpdateFirmware"

        Assert.False(UpdateFirmware())
    End Sub
End Class
