Imports System.IO
Imports System.Threading
Imports GDevice

''' <summary>
''' The Windows printer driver (070_GDrvWinPrinter) prints through System.Drawing.Printing on the
''' printer its Param names: on this machine the PDF printer of CUPS (cups-pdf, set up by
''' setup.sh), which writes each job as a PDF file in the user's PDF folder. The page's text is
''' read back with Ghostscript.
''' </summary>
<Collection("GDevice")>
Public Class GDrvWinPrinterTests
    Inherits TicketPrinterTest

    Private Shared ReadOnly PdfFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    ''' <summary>
    ''' The text of the PDF files the printer writes from now on that hold Mark, once Count are there
    ''' (the spooler may still be writing an earlier test's pages).
    ''' </summary>
    Private Shared Function PrintedPages(ByVal Before As Date, ByVal Mark As String, ByVal Count As Integer) As List(Of String)
        Dim pages As New Dictionary(Of String, String)
        Dim limit As Date = Now.AddSeconds(60)
        Do
            Thread.Sleep(500)
            For Each f As String In If(Directory.Exists(PdfFolder), Directory.GetFiles(PdfFolder, "*.pdf"), {})
                If File.GetLastWriteTime(f) < Before OrElse pages.ContainsKey(f) Then Continue For
                Dim gs As Process = Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=txtwrite -sOutputFile=- """ & f & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
                Dim text As String = gs.StandardOutput.ReadToEnd()
                gs.WaitForExit()
                If text <> "" Then pages(f) = text
            Next
        Loop Until pages.Values.Where(Function(t) t.Contains(Mark)).Count() >= Count OrElse Now > limit
        Return pages.Values.Where(Function(t) t.Contains(Mark)).ToList()
    End Function

    <Fact>
    Public Sub EachCopy_IsAPrintedPageWithTheFields()
        Configure(EPrinterType.WinPrinter, "#PDF,", "GDrvWinPrinter.ini")
        Dim r As GRequest = NewRequest(2,
            New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 10, .YDim = 5},
            New GRField With {.FieldType = EFieldType.Text, .Info = "FORFAIT JOUR", .XPos = 10, .YPos = 20, .YDim = 5},
            New GRField With {.FieldType = EFieldType.SerialNumberCode, .XPos = 10, .YPos = 30, .YDim = 5})
        Dim start As Date = Now.AddSeconds(-1)

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Equal(ERequestStatus.Ok, r.Status)
        Assert.Equal(2, r.NumberOfPrinted)
        Dim pages As List(Of String) = PrintedPages(start, "ALICE", 2)
        Assert.Equal(2, pages.Count)
        For Each page As String In pages
            Assert.Contains("ALICE", page)
            Assert.Contains("FORFAIT JOUR", page)
            Assert.Contains("345678", page)
        Next
    End Sub

    ''' <summary>
    ''' A barcode and a text of five characters 10 mm wide each (XDim) print at their sizes in mm:
    ''' the 2 of 5 of 8 digits with bars of 0.5 mm (XDim 2, in quarters) about 37 mm long, the text
    ''' 50 mm. The page rendered at 5 dots a millimetre, each band of inked rows measured across.
    ''' </summary>
    <Fact>
    Public Sub BarcodeAndWidenedText_PrintAtTheirSizeInMillimetres()
        Configure(EPrinterType.WinPrinter, "#PDF,", "GDrvWinPrinter.ini")
        Dim r As GRequest = NewRequest(1,
            New GRField With {.FieldType = EFieldType.BarCode, .Format = EFieldFormat.CicQ8, .Info = "12345678", .XPos = 10, .YPos = 30, .XDim = 2, .YDim = 15},
            New GRField With {.FieldType = EFieldType.Text, .Info = "WWWWW", .XPos = 10, .YPos = 60, .XDim = 10, .YDim = 5},
            New GRField With {.FieldType = EFieldType.Text, .Info = "MARKWP", .XPos = 10, .YPos = 100, .YDim = 5})
        Dim start As Date = Now.AddSeconds(-1)

        Assert.True(Print(r), GDev.Error.ToString())

        Assert.Single(PrintedPages(start, "MARKWP", 1))
        Dim pdf As String = Directory.GetFiles(PdfFolder, "*.pdf").Where(Function(f) File.GetLastWriteTime(f) >= start).OrderBy(Function(f) File.GetLastWriteTime(f)).Last()
        Dim png As String = Path.Combine(LocalPath, "page.png")
        Process.Start(New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=pngmono -r127 -sOutputFile=""" & png & """ """ & pdf & """") With {.UseShellExecute = False}).WaitForExit()
        ' The bands of inked rows, top down: each its leftmost and rightmost inked dot.
        Dim bands As New List(Of Integer())
        Using s As Stream = File.OpenRead(png), page As New Drawing.Bitmap(s)
            Dim inBand As Boolean
            For y As Integer = 0 To page.Height - 1
                Dim xs As List(Of Integer) = Enumerable.Range(0, page.Width).Where(Function(x) page.GetPixel(x, y).R < 128).ToList()
                If xs.Count = 0 Then
                    inBand = False
                    Continue For
                End If
                If Not inBand Then bands.Add({xs.Min(), xs.Max()})
                inBand = True
                bands.Last()(0) = Math.Min(bands.Last()(0), xs.Min())
                bands.Last()(1) = Math.Max(bands.Last()(1), xs.Max())
            Next
        End Using
        Assert.Equal(3, bands.Count)
        Assert.InRange((bands(0)(1) - bands(0)(0)) / 5.0, 33.0, 40.0)
        Assert.InRange((bands(1)(1) - bands(1)(0)) / 5.0, 40.0, 52.0)
    End Sub

    <Fact>
    Public Sub ConfigureAndTest_PrintsATestPage()
        Configure(EPrinterType.WinPrinter, "#PDF,", "GDrvWinPrinter.ini")
        Dim start As Date = Now.AddSeconds(-1)

        ConfigureAndTest(Of GDrvWinPrinter.frmConfigureAndTest)(
            Sub(form)
                Assert.Equal("PDF", form.txtPrinter.Text)
                form.cmdTest.PerformClick()
            End Sub)

        Assert.Single(PrintedPages(start, "Page de test Tickets", 1))
    End Sub
End Class
