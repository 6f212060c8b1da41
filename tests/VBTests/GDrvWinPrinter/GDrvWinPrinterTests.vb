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
