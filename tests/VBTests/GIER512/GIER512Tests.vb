' Runs the IER 512 driver against a pseudo-terminal and checks the exact frames it writes. The
' constructor points COM12 at the pty and installs the status reply. Each test then configures the
' driver with GIER512.ini and prints a request through the base class. It then splits what the pty
' received on STX and ETX and compares the frames, or asserts that none arrived when the request
' must fail.
Imports GDevice

''' <summary>
''' The IER 512 printer (034_GIER512) on COM12, played by a pseudo-terminal: one framed command
''' stream per copy (STX, ^K cut, ^? backgrounds, a line per field in dots, ^, ETX), its status
''' asked with ENQ and answered in one byte (2: ready).
''' </summary>
<Collection("GDevice")>
Public Class GIER512Tests
    Inherits TicketPrinterTest

    Public Sub New()
        ' xUnit builds a new instance for each test, so every test starts with COM12 resolved to
        ' this pty's port, which is the port named in the "COM12,9600,n,8,1" settings.
        Environment.SetEnvironmentVariable("COM12", Pty.PortName)
        ' Returns 2 (ready) for any received text ending in ENQ and Nothing for everything else,
        ' so the status check before a print passes unless a test replaces this reply.
        Answers = Function(received) If(received.EndsWith(ChrW(5)), ChrW(2), Nothing)
    End Sub

    <Fact>
    Public Sub Request_PrintsEachCopyAsAFrameOfItsBackgroundAndFields()
        Configure(EPrinterType.IER512, "COM12,9600,n,8,1", "GIER512.ini")
        Dim r As GRequest = NewRequest(2,
            New GRField With {.FieldType = EFieldType.Text, .Info = "Alice", .XPos = 10, .YPos = 5, .XDim = 10, .YDim = 10, .WritingDirection = EFieldWritingDirection.TopDown},
            New GRField With {.FieldType = EFieldType.Text, .Info = "Été", .XPos = 30, .YPos = 5, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown, .Style = 1},
            New GRField With {.FieldType = EFieldType.SerialNumberCode, .XPos = 10, .YPos = 20, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown})
        r.Backgrounds.Add(New GRBackground With {.BackgroundCode = 3})

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(ERequestStatus.Ok, r.Status)
        Assert.Equal(2, r.NumberOfPrinted)
        ' Positions in dots (8 a millimetre), accents dropped, style 1 reversed between ^R.
        Dim ticket As String = ChrW(2) & "^K0^?03" &
            "^t0080^j040^e1010Alice" & vbCrLf &
            "^t0240^j040^e0202^REte^R" & vbCrLf &
            "^t0080^j160^e0202345678" & vbCrLf & "^," & ChrW(3)
        ' Both copies must be identical frames. In the second field, XPos 30 gives ^t0240 (30 × 8
        ' dots) and dimensions 2 give ^e0202. Background code 3 appears once, as ^?03 right after
        ' the ^K0 cut.
        Assert.Equal({ticket, ticket}, Frames(ChrW(2), ChrW(3)))
    End Sub

    <Fact>
    Public Sub AutoIncrementField_PrintsItsValueOnTheFirstCopy_ThenGoesUpAStepACopy()
        Configure(EPrinterType.IER512, "COM12,9600,n,8,1", "GIER512.ini")
        Dim r As GRequest = NewRequest(3, New GRField With {.FieldType = EFieldType.Text, .Info = "100", .AutoIncr = 1, .XPos = 10, .YPos = 5, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown})

        Assert.True(Print(r), GDev.Error.ToString())

        ' Takes the digits after ^e0202 in each of the three frames, one frame per copy: 100 on
        ' the first copy, then one step more on each later copy.
        Assert.Equal({"100", "101", "102"}, Frames(ChrW(2), ChrW(3)).Select(Function(f) Text.RegularExpressions.Regex.Match(f, "\^e0202(\d+)").Groups(1).Value))
    End Sub

    <Fact>
    Public Sub TicketSellingPermissions_CarriesTheAccessControlBarcode()
        Configure(EPrinterType.IER512, "COM12,9600,n,8,1", "GIER512.ini")
        ' The expected frame puts the bars at ^t0160 and ^j240, that is 20 × 8 and 30 × 8 dots,
        ' matching these two arguments.
        PrintAccessControlBarcodes(20, 30)
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 4, .YDim = 4, .WritingDirection = EFieldWritingDirection.TopDown})
        r.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = "JOUR", .CompanyCode = "1", .StartValidity = Today, .EndValidity = Today})

        Assert.True(Print(r), GDev.Error.ToString())

        ' BarcodeData is only filled by the print. The frame below embeds it raw after ^D10NB and,
        ' after InFours, as the text line.
        Assert.NotEqual("", r.BarcodeData)
        Dim readable As String = InFours(r.BarcodeData)
        ' The interleaved 2 of 5 barcode left to right, its text 3 mm before it.
        Assert.Equal({ChrW(2) & "^K0" & "^t0080^j040^e0404ALICE" & vbCrLf &
                      "^t0160^j240^D10NB" & r.BarcodeData & "^G" & vbCrLf &
                      "^t0136^j240^v0202" & readable & vbCrLf & "^," & ChrW(3)}, Frames(ChrW(2), ChrW(3)))
    End Sub

    <Fact>
    Public Sub AccessControlWithoutItsDatabase_FailsTheRequest_AndPrintsNothing()
        Configure(EPrinterType.IER512, "COM12,9600,n,8,1", "GIER512.ini")
        PrintAccessControlBarcodes(20, 30)
        ' With the database gone, the request must end in SystemError before any frame is sent.
        LoseAccessControlDatabase()
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 4, .YDim = 4, .WritingDirection = EFieldWritingDirection.TopDown})
        r.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = "JOUR", .CompanyCode = "1", .StartValidity = Today, .EndValidity = Today})

        AssertNotPrinted(r, ERequestStatus.SystemError)
        Assert.Empty(Frames(ChrW(2), ChrW(3)))
    End Sub

    <Fact>
    Public Sub PhotoNotFound_LeavesItsLineEmpty()
        Configure(EPrinterType.IER512, "COM12,9600,n,8,1", "GIER512.ini")
        ' The photo field comes after the text field, so its empty place shows in the frame as a
        ' bare CRLF following ALICE's line.
        Dim r As GRequest = NewRequest(1,
            New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 4, .YDim = 4, .WritingDirection = EFieldWritingDirection.TopDown},
            New GRField With {.FieldType = EFieldType.Picture, .Info = "PHOTO1", .XPos = 10, .YPos = 20, .XDim = 20, .YDim = 10})

        Assert.True(Print(r), GDev.Error.ToString())

        ' No PRINT\PHOTO\PHOTO1.JPG here: nothing is printed in the photo's place.
        Assert.Equal({ChrW(2) & "^K0" & "^t0080^j040^e0404ALICE" & vbCrLf & vbCrLf & "^," & ChrW(3)}, Frames(ChrW(2), ChrW(3)))
    End Sub

    <Fact>
    Public Sub PrinterWithItsDoorOpen_FailsTheRequest_AndPrintsNothing()
        Configure(EPrinterType.IER512, "COM12,9600,n,8,1", "GIER512.ini")
        ' Bits 1 (ready) and 5 (door open).
        Answers = Function(received) If(received.EndsWith(ChrW(5)), ChrW(&H22), Nothing)
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5})

        ' The door bit wins over the ready bit: the request ends in DoorOpen and no frame is
        ' written.
        AssertNotPrinted(r, ERequestStatus.DoorOpen)
        Assert.Empty(Frames(ChrW(2), ChrW(3)))
    End Sub

    <Fact>
    Public Sub ConfigureAndTest_PrintsTheHarlequinChosen()
        Configure(EPrinterType.IER512, "COM12,9600,n,8,1", "GIER512.ini")

        ' Picks harlequin 5 in the form's test combo and clicks its test button; True means the
        ' form's run succeeded.
        Assert.True(ConfigureAndTest(Of GIER512.frmConfigureAndTest)(Sub(form) TestHarlequin5(form.cmbTest, form.cmdTest)))

        ' The test print carries only the cut and background 05, with no field lines, just as
        ' BackgroundCode 3 gave ^?03 in the first test.
        Pty.WaitFor(ChrW(2) & "^K0^?05^," & ChrW(3))
    End Sub
End Class
