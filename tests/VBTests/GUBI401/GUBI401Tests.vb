' Tests the ticket printer driver chosen by EPrinterType.UBI401 through TicketPrinterTest, using a
' pseudo-terminal on COM14: the constructor points the COM14 variable at it and installs Answers,
' which replies to every ENQ with a zero byte. Each test configures the printer, builds a
' GRequest, prints it and compares the frames cut between ^[ and ^] with what the printer should
' get, the first frame of a print being ^[^%C=1^], sent ahead of the copies. The failure tests
' change Answers or take the access-control database away and expect a request status and no
' ticket frames.
Imports GBasic
Imports GDevice

''' <summary>
''' The UBI 401 printer (082_GUBI401) on COM14, played by a pseudo-terminal: one ^[ ... ^] block
''' per copy (backgrounds, fields at doubled positions, ^z at a batch's end), its status asked with
''' ENQ and answered in one byte (0: ready), its cutter set once it first answers ready.
''' </summary>
<Collection("GDevice")>
Public Class GUBI401Tests
    Inherits TicketPrinterTest

    Private Const ENQ As String = ChrW(5)

    Public Sub New()
        Environment.SetEnvironmentVariable("COM14", Pty.PortName)
        ' A received ENQ gets the one-byte status 0; Nothing sends no reply to anything else.
        Answers = Function(received) If(received.EndsWith(ENQ), ChrW(0), Nothing)
    End Sub

    <Fact>
    Public Sub Request_PrintsEachCopyAsABlockOfItsBackgroundAndFields()
        Configure(EPrinterType.UBI401, "COM14,9600,n,8,1", "GUBI401.ini")
        ' Two copies of three fields: text in two directions, text with accents in style 1, and a
        ' serial number.
        Dim r As GRequest = NewRequest(2,
            New GRField With {.FieldType = EFieldType.Text, .Info = "Alice", .XPos = 10, .YPos = 5, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown},
            New GRField With {.FieldType = EFieldType.Text, .Info = "Été", .XPos = 30, .YPos = 5, .XDim = 4, .YDim = 4, .WritingDirection = EFieldWritingDirection.LeftRight, .Style = 1},
            New GRField With {.FieldType = EFieldType.SerialNumber, .XPos = 10, .YPos = 20, .XDim = 1, .YDim = 1, .WritingDirection = EFieldWritingDirection.TopDown})
        ' Background 3 shows up in each copy as ^L3.
        r.Backgrounds.Add(New GRBackground With {.BackgroundCode = 3})

        ' If printing fails, the assertion message shows the device's error.
        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(ERequestStatus.Ok, r.Status)
        Assert.Equal(2, r.NumberOfPrinted)
        ' Accents in the printer's character table (É 144, é 130), style 1 reversed between ^I and ^R,
        ' the serial number with its Luhn key.
        Dim ticket As String = "^[^X0^Y0^T40101^L3" &
            "^X10^Y20^T20101Alice" &
            "^I^X10^Y60^T10404" & ChrW(144) & "t" & ChrW(130) & "^R" &
            "^X40^Y20^T2000112-345678-" & GGBasic.LuhnCheck("12", "345678") & "^z^]"
        ' Three frames for two copies: the cutter setting once, then the same ticket for each
        ' copy.
        Assert.Equal({"^[^%C=1^]", ticket, ticket}, Frames("^[", "^]"))
    End Sub

    <Fact>
    Public Sub AutoIncrementField_PrintsItsValueOnTheFirstCopy_ThenGoesUpAStepACopy()
        Configure(EPrinterType.UBI401, "COM14,9600,n,8,1", "GUBI401.ini")
        ' Three copies of the field 100 with an increment of 1.
        Dim r As GRequest = NewRequest(3, New GRField With {.FieldType = EFieldType.Text, .Info = "100", .AutoIncr = 1, .XPos = 10, .YPos = 5, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown})

        Assert.True(Print(r), GDev.Error.ToString())

        ' Skip(1) drops the cutter frame; the regular expression takes the digits after each
        ' copy's ^T20101, giving 100, then 101, then 102.
        Assert.Equal({"100", "101", "102"}, Frames("^[", "^]").Skip(1).Select(Function(f) Text.RegularExpressions.Regex.Match(f, "\^T20101(\d+)").Groups(1).Value))
    End Sub

    <Fact>
    Public Sub AccessControlWithoutItsDatabase_FailsTheRequest_AndPrintsNothing()
        Configure(EPrinterType.UBI401, "COM14,9600,n,8,1", "GUBI401.ini")
        PrintAccessControlBarcodes(20, 30)
        ' The barcodes are switched on and then their database is taken away, so the request fails
        ' before it is printed.
        LoseAccessControlDatabase()
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown})
        ' A ticket code gives the request an access-control barcode to print, which needs the lost
        ' database.
        r.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = "JOUR", .CompanyCode = "1", .StartValidity = Today, .EndValidity = Today})

        AssertNotPrinted(r, ERequestStatus.SystemError)
        ' The cutter frame may still be sent, but no copy with the name is.
        Assert.DoesNotContain(Frames("^[", "^]"), Function(f) f.Contains("ALICE"))
    End Sub

    ''' <summary>
    ''' A customer's photo (GLocalPath\PRINT\PHOTO, its left half dark) in a picture field of 20 x 10
    ''' mm at 0°, which the UBI turns 90°: the printer gets it as a monochrome PCX of 40 x 20 dots,
    ''' its dark half on top.
    ''' </summary>
    <Fact>
    Public Sub PictureField_SendsThePhotoTurnedAndSizedAsTheField()
        Configure(EPrinterType.UBI401, "COM14,9600,n,8,1", "GUBI401.ini")
        Dim photos As String = IO.Path.Combine(LocalPath, "PRINT", "PHOTO")
        IO.Directory.CreateDirectory(photos)
        ' A 30 x 20 photo whose left 15 columns are black, saved as JPEG under the name the
        ' picture field gives.
        Using photo As New Drawing.Bitmap(30, 20), g As Drawing.Graphics = Drawing.Graphics.FromImage(photo), file As IO.Stream = IO.File.Create(IO.Path.Combine(photos, "PHOTO1.JPG"))
            g.Clear(Drawing.Color.White)
            g.FillRectangle(Drawing.Brushes.Black, 0, 0, 15, 20)
            photo.Save(file, Drawing.Imaging.ImageFormat.Jpeg)
        End Using
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Picture, .Info = "PHOTO1", .XPos = 10, .YPos = 5, .XDim = 20, .YDim = 10, .WritingDirection = 0})

        Assert.True(Print(r), GDev.Error.ToString())

        Dim text As String = Pty.Text()
        ' The picture is sent after a ^[^PPICT ... ^] header whose second comma-separated field is
        ' the byte count of the PCX that follows.
        Dim header As Integer = text.IndexOf("^[^PPICT", StringComparison.Ordinal)
        Assert.True(header >= 0, text)
        Dim start As Integer = text.IndexOf("^]", header, StringComparison.Ordinal) + 2
        ' The bytes are taken back through Latin-1, so each character of the text gives one byte.
        Dim pcx() As Byte = Latin1.GetBytes(text.Substring(start, CInt(text.Substring(header, start - 2 - header).Split(","c)(1))))
        ' PCX keeps Xmax and Ymax at offsets 8 and 10, so 39 and 19 mean 40 x 20 dots.
        Assert.Equal({39, 19}, {BitConverter.ToInt16(pcx, 8), BitConverter.ToInt16(pcx, 10)})
        ' Its lines of 6 bytes (dark dots 0), run-length encoded.
        Dim dots As New List(Of Byte)
        ' The image data starts after the 128-byte PCX header.
        Dim i As Integer = 128
        Do While i < pcx.Length
            ' A byte with both high bits set is a run: its low six bits count how many times the
            ' next byte is repeated.
            If (pcx(i) And &HC0) = &HC0 Then
                dots.AddRange(Enumerable.Repeat(pcx(i + 1), pcx(i) And &H3F))
                i += 2
            Else
                dots.Add(pcx(i))
                i += 1
            End If
        Loop
        ' The top line is dark: 40 dots fill five bytes of 0, and the sixth byte pads the line to
        ' an even length.
        Assert.Equal(New Byte() {0, 0, 0, 0, 0, &HFF}, dots.Take(6).ToArray())
        Assert.Equal(Enumerable.Repeat(CByte(&HFF), 6).ToArray(), dots.Skip(19 * 6).Take(6).ToArray())
    End Sub

    <Fact>
    Public Sub TicketSellingPermissions_CarriesTheAccessControlBarcode()
        Configure(EPrinterType.UBI401, "COM14,9600,n,8,1", "GUBI401.ini")
        PrintAccessControlBarcodes(20, 30)
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown})
        r.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = "JOUR", .CompanyCode = "1", .StartValidity = Today, .EndValidity = Today})

        Assert.True(Print(r), GDev.Error.ToString())

        ' Printing filled BarcodeData, which the expected frame uses twice: as the barcode itself
        ' and, grouped by InFours, as its readable text.
        Assert.NotEqual("", r.BarcodeData)
        Dim readable As String = InFours(r.BarcodeData)
        ' The interleaved 2 of 5 barcode left to right, its text 3 mm before it.
        Assert.Equal({"^[^%C=1^]", "^[^X10^Y20^T20101ALICE" &
                      "^X60^Y40^T10101^BINT2OF5,6,2,1,80,N," & r.BarcodeData &
                      "^X60^Y34^T10101" & readable & "^z^]"}, Frames("^[", "^]"))
    End Sub

    <Fact>
    Public Sub TextWithACaret_PrintsWithoutIt()
        Configure(EPrinterType.UBI401, "COM14,9600,n,8,1", "GUBI401.ini")
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "A^B", .XPos = 10, .YPos = 5, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown})

        Assert.True(Print(r), GDev.Error.ToString())

        ' The caret starts the printer's commands, so the text goes without it.
        Assert.Equal({"^[^%C=1^]", "^[^X10^Y20^T20101AB^z^]"}, Frames("^[", "^]"))
    End Sub

    <Fact>
    Public Sub PrinterInError_FailsTheRequest_AndPrintsNothing()
        Configure(EPrinterType.UBI401, "COM14,9600,n,8,1", "GUBI401.ini")
        ' The status byte &HE instead of 0 means the printer never reports itself ready.
        Answers = Function(received) If(received.EndsWith(ENQ), ChrW(&HE), Nothing)
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5})

        ' Not even the cutter frame is sent, since that frame waits for a ready answer.
        AssertNotPrinted(r, ERequestStatus.PrinterError)
        Assert.Empty(Frames("^[", "^]"))
    End Sub

    ''' <summary>The printer's answers to the configure-and-test window: ready, its settings and its parameters.</summary>
    Private Shared Function ParametersAnswers(ByVal received As String) As String
        ' The configure-and-test window asks for the status first, then for settings and
        ' parameters.
        If received.EndsWith(ENQ) Then Return ChrW(0)
        ' The settings come back as CRLF lines; the window shows the contrast 6 and the media type
        ' from them.
        If received.EndsWith("^[^?^]") Then Return String.Join(vbCrLf, "CONTRAST,6", "DETECTION,LSS ADJUST,110", "SERVICE,MEDIA SIZE,WIDTH,832",
            "SERVICE,MEDIA SIZE,LENGTH,1800", "SERVICE,MEDIA TYPE,TICKET (w MARK)", "SERVICE,PRINT DEFS,PAPER TYPE,UBI HP 20", "SERVICE,PERFORMANCE,HIGH", "")
        ' The parameters come back as @-separated NAME=value pairs; the window shows ID and DX
        ' from them.
        If received.EndsWith("^[^?P^]") Then Return "ID=UBI 401@DF=130@DK=130@DX=3@DY=4@C=1@DBG=0@LMIN=0"
        ' Nothing means no reply to any other command, such as the test print.
        Return Nothing
    End Function

    <Fact>
    Public Sub ConfigureAndTest_ShowsThePrintersParameters_AndPrintsTheBackgroundChosen()
        Configure(EPrinterType.UBI401, "COM14,9600,n,8,1", "GUBI401.ini")
        Answers = AddressOf ParametersAnswers

        ConfigureAndTest(Of GUBI401.frmConfigureAndTest)(
            Sub(form)
                Assert.Equal("Configuration et test de l'imprimante UBI", form.Text)
                Assert.Equal("UBI 401", form.txtID.Text)
                Assert.Equal("3", form.txtDX.Text)
                Assert.Equal("6", form.txtContrast.Text)
                Assert.Equal("TICKET (w MARK)", form.cmbMediaType.Text)
                Assert.Equal("Fond 1", form.cmbTest.Items(0))
                ' Choosing the first background, Fond 1, and clicking Test prints it.
                form.cmbTest.SelectedIndex = 0
                form.cmdTest.PerformClick()
            End Sub)

        ' The test print is a frame holding only that background, without any fields.
        Pty.WaitFor("^[^X0^Y0^T40101^LFOND1^z^]")
    End Sub

    <Fact>
    Public Sub ConfigureAndTest_AnOffsetTooLargeForTheBox_KeepsTheLastValue()
        Configure(EPrinterType.UBI401, "COM14,9600,n,8,1", "GUBI401.ini")
        Answers = AddressOf ParametersAnswers

        ConfigureAndTest(Of GUBI401.frmConfigureAndTest)(
            Sub(form)
                ' 40000 is too large for the offset box, which falls back to 130, the DF value
                ' from the printer's parameters.
                form.txtDF.Text = "40000"
                Assert.Equal("130", form.txtDF.Text)
            End Sub)
    End Sub
End Class
