' Drives the MEC 4100 ticket printer driver against a pseudo-terminal and checks the exact bytes
' it writes. The constructor routes COM13 to the pseudo-terminal and installs a default responder
' that answers READY both to status queries and to every block ending in ETX. Each test configures
' the printer from the base class, builds a request of fields and sends it with Print. It then
' compares Pty.Text(), everything the driver wrote, with the expected format, data and form feed
' blocks. Some tests replace the responder to simulate a cut error or to supply the printer's
' parameter list to the configuration form.
Imports GDevice

''' <summary>
''' The MEC 4100 printer (079_GMEC4100) on COM13, played by a pseudo-terminal: a request's format
''' (its fields' layout and harlequin backgrounds) is defined in the printer, then each copy sends
''' its fields' data; its status is asked with ENQ and answered in one byte (1: ready), which the
''' printer also sends once it has printed.
''' </summary>
<Collection("GDevice")>
Public Class GMEC4100Tests
    Inherits TicketPrinterTest

    ''' <summary>
    ''' Control characters that frame every block the driver sends (STX … ETX) and its status query
    ''' (ENQ).
    ''' </summary>
    Private Const STX As String = ChrW(2), ETX As String = ChrW(3), ENQ As String = ChrW(5), ESC As String = ChrW(27)
    Private Const READY As String = ChrW(1)

    Public Sub New()
        ' The port name "COM13" in the connection settings is resolved through this environment
        ' variable, so the driver opens the pseudo-terminal instead of a real port.
        Environment.SetEnvironmentVariable("COM13", Pty.PortName)
        ' Answering READY after each ETX lets the driver continue block by block. Returning
        ' Nothing for any other input sends no reply.
        Answers = Function(received) If(received.EndsWith(ENQ) OrElse received.EndsWith(ETX), READY, Nothing)
    End Sub

    <Fact>
    Public Sub Request_DefinesItsFormat_ThenPrintsEachCopysData()
        Configure(EPrinterType.MEC4100, "COM13,9600,n,8,1", "GMEC4100.ini")
        Dim r As GRequest = NewRequest(2,
            New GRField With {.FieldType = EFieldType.Text, .Info = "Alice", .XPos = 10, .YPos = 5, .XDim = 4, .YDim = 4, .WritingDirection = EFieldWritingDirection.TopDown},
            New GRField With {.FieldType = EFieldType.Text, .Info = "Été", .XPos = 30, .YPos = 10, .XDim = 3, .YDim = 3, .WritingDirection = EFieldWritingDirection.LeftRight, .Style = 1},
            New GRField With {.FieldType = EFieldType.SerialNumberCode, .XPos = 10, .YPos = 20, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown})
        ' Background code 5 produces the L4 to L7 lines in the expected format.
        r.Backgrounds.Add(New GRBackground With {.BackgroundCode = 5})

        ' The driver's error text is the assertion message, so a failure shows why the print was
        ' refused.
        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(ERequestStatus.Ok, r.Status)
        Assert.Equal(2, r.NumberOfPrinted)
        ' Format 1: a field a line in dots (8 a millimetre) with its font, then the four blocks of
        ' harlequin 5 in the short layout (lengths 49/50); each copy: the fields' data, a form feed.
        Dim format As String = STX & ESC & "P" & ETX & STX & "E1;F1;" & ETX &
            STX & "H1;o80,8;f0;c20;h2;w2;d0,64;" & ETX & vbCrLf &
            STX & "H2;o264,80;f3;c7;h3;w3;d0,64;b4;" & ETX & vbCrLf &
            STX & "H3;o80,144;f0;c20;h1;w1;d0,64;" & ETX & vbCrLf &
            STX & "L4;o0,0;f0;l588;w50;" & ETX & STX & "L5;o0,350;f0;l1078;w50;" & ETX &
            STX & "L6;o588,50;f3;l294;w100;" & ETX & STX & "L7;o1078,0;f3;l343;w50;" & ETX & vbCrLf &
            STX & "D0;R" & ETX
        ' The accent of "Été" is dropped in the data ("Ete"). The SerialNumberCode field, which
        ' has no Info, sends 345678.
        Dim data As String = STX & ESC & "E1" & ETX &
            STX & ESC & "F1" & ChrW(127) & "Alice" & ETX & vbCrLf &
            STX & ESC & "F2" & ChrW(127) & "Ete" & ETX & vbCrLf &
            STX & ESC & "F3" & ChrW(127) & "345678" & ETX & vbCrLf
        ' Each copy resends the whole format before its data and ends with a form feed (ChrW(12)).
        ' With 2 copies, the stream is one ENQ status query followed by the copy twice.
        Dim copy As String = format & vbCrLf & data & STX & ChrW(12) & ETX
        Assert.Equal(ENQ & copy & copy, Pty.Text())
    End Sub

    <Fact>
    Public Sub AutoIncrementField_PrintsItsValueOnTheFirstCopy_ThenGoesUpAStepACopy()
        Configure(EPrinterType.MEC4100, "COM13,9600,n,8,1", "GMEC4100.ini")
        ' Starting from Info "100" with AutoIncr 1 over 3 copies, the values are 100, 101 and 102.
        Dim r As GRequest = NewRequest(3, New GRField With {.FieldType = EFieldType.Text, .Info = "100", .AutoIncr = 1, .XPos = 10, .YPos = 5, .XDim = 4, .YDim = 4, .WritingDirection = EFieldWritingDirection.TopDown})

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(3, r.NumberOfPrinted)
        ' Each copy's data sends the field's text.
        Assert.Equal({"100", "101", "102"},
                     Text.RegularExpressions.Regex.Matches(Pty.Text(), ESC & "F1" & ChrW(127) & "(\d+)").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value))
    End Sub

    <Fact>
    Public Sub SerialNumberWithoutKey_IsDefinedInTheFormat_SoTheFieldsAfterItKeepTheirPlace()
        Configure(EPrinterType.MEC4100, "COM13,9600,n,8,1", "GMEC4100.ini")
        ' The serial number field comes first in the request, so it is defined as H1 and sent as
        ' F1, which puts the Alice field at H2/F2.
        Dim r As GRequest = NewRequest(1,
            New GRField With {.FieldType = EFieldType.SerialNumberWithoutKey, .XPos = 10, .YPos = 20, .XDim = 2, .YDim = 2, .WritingDirection = EFieldWritingDirection.TopDown},
            New GRField With {.FieldType = EFieldType.Text, .Info = "Alice", .XPos = 10, .YPos = 5, .XDim = 4, .YDim = 4, .WritingDirection = EFieldWritingDirection.TopDown})

        Assert.True(Print(r), GDev.Error.ToString())

        ' The format defines both fields, each where the copy's data sends it.
        Dim format As String = STX & ESC & "P" & ETX & STX & "E1;F1;" & ETX &
            STX & "H1;o80,144;f0;c20;h1;w1;d0,64;" & ETX & vbCrLf &
            STX & "H2;o80,8;f0;c20;h2;w2;d0,64;" & ETX & vbCrLf &
            STX & "D0;R" & ETX
        Dim data As String = STX & ESC & "E1" & ETX &
            STX & ESC & "F1" & ChrW(127) & "12-345678" & ETX & vbCrLf &
            STX & ESC & "F2" & ChrW(127) & "Alice" & ETX & vbCrLf
        ' With one copy, the stream is the status query, the format, the data and a single form
        ' feed.
        Assert.Equal(ENQ & format & vbCrLf & data & STX & ChrW(12) & ETX, Pty.Text())
    End Sub

    <Fact>
    Public Sub PrinterWithACutError_FailsTheRequest_AndPrintsNothing()
        ' The two extra settings are passed to the driver's configuration together with the
        ' message file.
        Configure(EPrinterType.MEC4100, "COM13,9600,n,8,1", "GMEC4100.ini", "TimeOut=3", "Retry=1")
        ' Only ENQ is answered, with a byte that is not READY. The request must end with status
        ' CutError, and nothing but the status query may reach the port.
        Answers = Function(received) If(received.EndsWith(ENQ), ChrW(25), Nothing)
        Dim r As GRequest = NewRequest(1, New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5})

        AssertNotPrinted(r, ERequestStatus.CutError)
        Assert.Equal(ENQ, Pty.Text())
    End Sub

    <Fact>
    Public Sub SettingsNamingNoMessageFile_TheDriverDoesNotOpen_AndSaysWhy()
        ' An empty message file name is passed here. The ini written next holds only an empty
        ' [Param] section, so the driver has no settings to read from it.
        Configure(EPrinterType.MEC4100, "COM13,9600,n,8,1", "")
        IO.File.WriteAllLines(IO.Path.Combine(LocalPath, "LocalIni", "GMEC4100.ini"), {"[Param]"})

        ' Opening the driver fails, and its error text must name GMEC4100.ini.
        Assert.False(GDriverFactory.GPrinterFactory.InitPrinterDriver(GPrinter.GetPrinter(1)))
        Assert.Contains("GMEC4100.ini", GDev.Error.ToString())
    End Sub

    <Fact>
    Public Sub ConfigureAndTest_ShowsThePrintersParameters_AndPrintsItsSelfTest()
        Configure(EPrinterType.MEC4100, "COM13,9600,n,8,1", "GMEC4100.ini")
        Dim separator As String = ChrW(15)
        Answers = Function(received)
                      ' The parameter query (ESC "p" ETX) is answered with separator-delimited
                      ' items. The form shows L1200 as the ticket length, S70 as the speed and d2
                      ' as the contrast.
                      If received.EndsWith(ESC & "p" & ETX) Then Return separator & String.Join(separator, "c0", "d2", "F60", "f0", "g0,420", "I3", "L1200", "R1", "r000", "S70", "T1") & separator
                      Return If(received.EndsWith(ENQ) OrElse received.EndsWith(ETX), READY, Nothing)
                  End Function

        ConfigureAndTest(Of GMEC4100.frmConfigureAndTest)(
            Sub(form)
                Assert.Equal("Configuration et test de l'imprimante MEC 4100", form.Text)
                Assert.Equal("1200", form.txtTicketLength.Text)
                Assert.Equal("70", form.txtSpeed.Text)
                Assert.Equal("2", form.txtContrast.Text)
                Assert.Equal("Autotest de l'imprimante", form.cmbTest.Items(0))
                ' Choosing the first test item, the printer self-test, and clicking cmdTest must
                ' send the self-test command followed by a form feed.
                form.cmbTest.SelectedIndex = 0
                form.cmdTest.PerformClick()
            End Sub)

        ' WaitFor is used because the click's command reaches the port asynchronously.
        Pty.WaitFor(STX & ESC & "T;Q;R" & ETX & STX & ChrW(12) & ETX)
    End Sub
End Class
