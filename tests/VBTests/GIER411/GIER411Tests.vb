' Prints tickets through the IER 411 driver, whose serial port is a pseudo-terminal, and checks
' the frames it sent. Each test configures printer 1 on COM11 with the shipped GIER411.ini. It
' sets Answers to reply with the free status to each burst that ends in ENQ (ChrW(5)). It then
' queues a request with the base class's Print and splits what the driver wrote into frames from
' STX (ChrW(2)) to ETX (ChrW(3)). The failing cases check the request's status and that no frame
' was sent.
Imports GDevice

''' <summary>
''' The IER 411 roll printer (040_GIER411) on COM11, played by a pseudo-terminal: one framed command
''' stream per copy (STX, ^K cut, ^? backgrounds, a line per field, ^, ETX), its status asked with
''' ENQ and answered in one byte (2: free).
''' </summary>
<Collection("GDevice")>
Public Class GIER411Tests
    Inherits TicketPrinterTest

    ''' <summary>
    ''' The one-byte status sent back when the printer is free.
    ''' </summary>
    Private Const FREE As String = ChrW(2)

    Public Sub New()
        ' COM11 is set in the environment to the pseudo-terminal's port name before any test
        ' configures the printer on COM11.
        Environment.SetEnvironmentVariable("COM11", Pty.PortName)
    End Sub

    <Fact>
    Public Sub Request_PrintsEachCopyAsAFrameOfItsBackgroundAndFields()
        Configure(EPrinterType.IER411, "COM11,9600,n,8,1", "GIER411.ini")
        ' Only the status request gets a reply; any other burst gets none.
        Answers = Function(received) If(received.EndsWith(ChrW(5)), FREE, Nothing)
        ' Two copies of three fields: big text at 10,5, reversed accented text at 30,5, and the
        ' serial number at 10,20.
        Dim r As GRequest = NewRequest(2,
            New GRField With {.FieldType = EFieldType.Text, .Info = "Alice", .XPos = 10, .YPos = 5, .XDim = 10, .YDim = 10, .WritingDirection = EFieldWritingDirection.TopDown},
            New GRField With {.FieldType = EFieldType.Text, .Info = "Été", .XPos = 30, .YPos = 5, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown, .Style = EFieldStyle.Reversed},
            New GRField With {.FieldType = EFieldType.SerialNumberCode, .XPos = 10, .YPos = 20, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown})
        r.Backgrounds.Add(New GRBackground With {.BackgroundCode = 3})

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(ERequestStatus.Ok, r.Status)
        ' NumberOfPrinted counts each copy sent, which is 2 here.
        Assert.Equal(2, r.NumberOfPrinted)
        ' Positions in tenths of an inch, big text in capitals, accents dropped, the reversed text between ^R.
        Dim ticket As String = ChrW(2) & "^K0^?03" &
            "^T004^J02^E0604ALICE" & vbCrLf &
            "^T012^J02^E0101^REte^R" & vbCrLf &
            "^T004^J08^E0101345678" & vbCrLf & "^," & ChrW(3)
        ' Traced from the fields: XPos 10 and 30 become ^T004 and ^T012, and YPos 5 and 20 become
        ' ^J02 and ^J08. The 10 × 10 field becomes ^E0604 and the 2 × 2 ones ^E0101. Background 3
        ' becomes ^?03, and serial number 12-345678 prints as 345678.
        Assert.Equal({ticket, ticket}, Frames(ChrW(2), ChrW(3)))
    End Sub

    <Fact>
    Public Sub TicketSellingPermissions_CarriesTheAccessControlBarcode()
        Configure(EPrinterType.IER411, "COM11,9600,n,8,1", "GIER411.ini")
        Answers = Function(received) If(received.EndsWith(ChrW(5)), FREE, Nothing)
        ' The barcode goes at XPos 20, YPos 30, which appear as ^T008 and ^J12 in the frame.
        PrintAccessControlBarcodes(20, 30)
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 4, .YDim = 4, .WritingDirection = EFieldWritingDirection.TopDown})
        ' Selling a ticket code makes the access control create permissions, whose barcode the
        ' request then carries in BarcodeData.
        r.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = "JOUR", .CompanyCode = "1", .StartValidity = Today, .EndValidity = Today})

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.NotEqual("", r.BarcodeData)
        ' InFours turns, for example, 12345678901 into "1234 5678 901".
        Dim readable As String = InFours(r.BarcodeData)
        ' The interleaved 2 of 5 barcode left to right, its text 3 mm before it.
        Assert.Equal({ChrW(2) & "^K0" & "^T004^J02^E0202ALICE" & vbCrLf &
                      "^T008^J12^D04ND" & r.BarcodeData & "^G" & vbCrLf &
                      "^T007^J12^V0101" & readable & vbCrLf & "^," & ChrW(3)}, Frames(ChrW(2), ChrW(3)))
    End Sub

    <Fact>
    Public Sub AutoIncrementField_PrintsItsValueOnTheFirstCopy_ThenGoesUpAStepACopy()
        Configure(EPrinterType.IER411, "COM11,9600,n,8,1", "GIER411.ini")
        Answers = Function(received) If(received.EndsWith(ChrW(5)), FREE, Nothing)
        Dim r As GRequest = NewRequest(3, New GRField With {.FieldType = EFieldType.Text, .Info = "100", .AutoIncr = 1, .XPos = 10, .YPos = 5, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown})

        Assert.True(Print(r), GDev.Error.ToString())

        ' The number printed on each copy: 100 on the first, then one AutoIncr step more on each
        ' copy.
        Assert.Equal({"100", "101", "102"}, Frames(ChrW(2), ChrW(3)).Select(Function(f) Text.RegularExpressions.Regex.Match(f, "\^E0101(\d+)").Groups(1).Value))
    End Sub

    <Fact>
    Public Sub AccessControlWithoutItsDatabase_FailsTheRequest_AndPrintsNothing()
        Configure(EPrinterType.IER411, "COM11,9600,n,8,1", "GIER411.ini")
        Answers = Function(received) If(received.EndsWith(ChrW(5)), FREE, Nothing)
        PrintAccessControlBarcodes(20, 30)
        ' Called after PrintAccessControlBarcodes, so the access control is set to print barcodes
        ' but can't record the permissions.
        LoseAccessControlDatabase()
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 4, .YDim = 4, .WritingDirection = EFieldWritingDirection.TopDown})
        r.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = "JOUR", .CompanyCode = "1", .StartValidity = Today, .EndValidity = Today})

        AssertNotPrinted(r, ERequestStatus.SystemError)
        ' The request fails with SystemError before any frame reaches the port.
        Assert.Empty(Frames(ChrW(2), ChrW(3)))
    End Sub

    <Fact>
    Public Sub PrinterWithoutPaper_FailsTheRequest_AndPrintsNothing()
        ' TimeOut=3 shortens the driver's wait for the printer, which Configure would otherwise
        ' set to 20.
        Configure(EPrinterType.IER411, "COM11,9600,n,8,1", "GIER411.ini", "TimeOut=3")
        ' Bits 1 (ready) and 6 (no roll).
        Answers = Function(received) If(received.EndsWith(ChrW(5)), ChrW(&H42), Nothing)
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5})

        AssertNotPrinted(r, ERequestStatus.NoPaper)
        Assert.Empty(Frames(ChrW(2), ChrW(3)))
    End Sub

    <Fact>
    Public Sub SettingsNamingNoMessageFile_TheDriverDoesNotOpen_AndSaysWhy()
        ' No driver ini is copied; the one written next has only an empty [Param] section.
        Configure(EPrinterType.IER411, "COM11,9600,n,8,1", "")
        IO.File.WriteAllLines(IO.Path.Combine(LocalPath, "LocalIni", "GIER411.ini"), {"[Param]"})

        ' The driver factory is expected to refuse the printer, with an error that names the
        ' settings file.
        Assert.False(GDriverFactory.GPrinterFactory.InitPrinterDriver(GPrinter.GetPrinter(1)))
        Assert.Contains("GIER411.ini", GDev.Error.ToString())
    End Sub

    <Fact>
    Public Sub ConfigureAndTest_PrintsTheHarlequinChosen()
        Configure(EPrinterType.IER411, "COM11,9600,n,8,1", "GIER411.ini")

        ' The test window is expected to send harlequin 5 as background ^?05, which the
        ' pseudo-terminal must then receive.
        Assert.True(ConfigureAndTest(Of GIER411.frmConfigureAndTest)(Sub(form) TestHarlequin5(form.cmbTest, form.cmdTest)))

        Pty.WaitFor(ChrW(2) & "^K0^?05^," & ChrW(3))
    End Sub
End Class
