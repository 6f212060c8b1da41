Imports GDevice

''' <summary>
''' The Epson TM-88 receipt printer (012_GDrvTM88) on a pseudo-terminal (its Param names the port):
''' each copy a page of ESC/POS page mode (positions in 1/180 inch), its state asked with DLE EOT n
''' and answered in one byte (0x12: ready).
''' </summary>
<Collection("GDevice")>
Public Class GDrvTM88Tests
    Inherits TicketPrinterTest

    Private Const ESC As String = ChrW(27), GS As String = ChrW(29)
    Private Const DLE_EOT As String = ChrW(16) & ChrW(4)

    Public Sub New()
        Answers = Function(received) If(received.Length >= 3 AndAlso received.Substring(received.Length - 3, 2) = DLE_EOT, ChrW(&H12), Nothing)
    End Sub

    <Fact>
    Public Sub Request_PrintsEachCopyAsAPageOfItsFields()
        Configure(EPrinterType.TM88, Pty.PortName & ",9600", "")
        Dim r As GRequest = NewRequest(2,
            New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 3, .YDim = 4, .Style = EFieldStyle.Bold, .WritingDirection = EFieldWritingDirection.LeftRight},
            New GRField With {.FieldType = EFieldType.SerialNumberCode, .XPos = 10, .YPos = 20, .XDim = 1, .YDim = 1, .WritingDirection = EFieldWritingDirection.LeftRight},
            New GRField With {.FieldType = EFieldType.Text, .Info = "Café", .XPos = 40, .YPos = 5, .XDim = 1, .YDim = 1, .WritingDirection = EFieldWritingDirection.LeftRight})

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(ERequestStatus.Ok, r.Status)
        Assert.Equal(2, r.NumberOfPrinted)
        ' The page 512 dots wide and 284 high (the lowest field, 142, and 20 mm for the cut); each
        ' field: direction, start (n, then height from the page's bottom), bold and size, the text in
        ' the OEM code page (é 0x82); then form feed and cut.
        Dim page As String = GS & "P" & ChrW(180) & ChrW(180) & ESC & "L" & GS & "b1" &
            ESC & "W" & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(0) & ChrW(2) & ChrW(28) & ChrW(1) &
            ESC & "T" & ChrW(1) & ESC & "$" & ChrW(249) & ChrW(0) & GS & "$" & ChrW(71) & ChrW(0) & ESC & "!" & ChrW(8) & GS & "!" & ChrW(16) & "ALICE" &
            ESC & "T" & ChrW(1) & ESC & "$" & ChrW(142) & ChrW(0) & GS & "$" & ChrW(71) & ChrW(0) & ESC & "!" & ChrW(1) & GS & "!" & ChrW(0) & "345678" &
            ESC & "T" & ChrW(1) & ESC & "$" & ChrW(249) & ChrW(0) & GS & "$" & ChrW(27) & ChrW(1) & ESC & "!" & ChrW(1) & GS & "!" & ChrW(0) & "Caf" & ChrW(&H82) &
            ChrW(12) & GS & "V1"
        ' The printer is reset when its driver opens, then asked its paper and its state.
        Assert.Equal(ESC & "@" & DLE_EOT & ChrW(4) & DLE_EOT & ChrW(1) & page & page, Pty.Text())
    End Sub

    <Fact>
    Public Sub PrinterOutOfPaper_FailsTheRequest_AndPrintsNothing()
        Configure(EPrinterType.TM88, Pty.PortName & ",9600", "")
        ' The paper sensors' status: 0x12 with paper end (0x60).
        Answers = Function(received) If(received.EndsWith(DLE_EOT & ChrW(4)), ChrW(&H72), Nothing)
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 1, .YDim = 1})

        AssertNotPrinted(r, ERequestStatus.DeviceError)
        Assert.Equal(ESC & "@" & DLE_EOT & ChrW(4), Pty.Text())
    End Sub

    <Fact>
    Public Sub ConfigureAndTest_PrintsATestPage()
        Configure(EPrinterType.TM88, Pty.PortName & ",9600", "")

        ConfigureAndTest(Of GDrvTM88.frmConfigureAndTest)(
            Sub(form)
                Assert.Equal("Test de l'imprimante Tickets", form.Text)
                form.cmdTest.PerformClick()
            End Sub)

        Dim sent As String = Pty.WaitFor(ChrW(12) & GS & "V1")
        Assert.StartsWith(ESC & "@" & GS & "P", sent)
        Assert.Contains("TEST Tickets", sent)
    End Sub
End Class
