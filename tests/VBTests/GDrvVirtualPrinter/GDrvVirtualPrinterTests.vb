Imports System.Drawing
Imports System.Threading
Imports GDevice

''' <summary>
''' The virtual printer (069_GDrvVirtualPrinter, C#): each copy of a request shows as a page in a
''' window (frmPrint) titled with the printer's name, which the operator closes.
''' </summary>
<Collection("GDevice")>
Public Class GDrvVirtualPrinterTests
    Inherits TicketPrinterTest

    ''' <summary>Waits for the next page window and gives its page; closes the window.</summary>
    Private Function NextPage(ByRef Title As String) As Bitmap
        Dim page As Form = Nothing
        Dim limit As Date = Now.AddSeconds(30)
        Do While page Is Nothing OrElse Not page.Visible
            Assert.True(Now < limit, "no page shown")
            Thread.Sleep(50)
            page = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().FullName = "GDrvVirtualPrinter.frmPrint")
        Loop
        Dim shown As Bitmap = Nothing, caption As String = Nothing
        page.Invoke(Sub()
                        caption = page.Text
                        shown = New Bitmap(page.Controls.OfType(Of PictureBox)().Single().Image)
                        page.Close()
                    End Sub)
        Title = caption
        Return shown
    End Function

    ''' <summary>The dark dots of the page in the rectangle of millimetres (x, y, width, height) (96 dpi).</summary>
    Private Shared Function Dark(ByVal Page As Bitmap, ByVal X As Single, ByVal Y As Single, ByVal Width As Single, ByVal Height As Single) As Integer
        Const PX As Single = 96 / 25.4F
        Dim n As Integer
        For i As Integer = CInt(X * PX) To Math.Min(CInt((X + Width) * PX), Page.Width - 1)
            For j As Integer = CInt(Y * PX) To Math.Min(CInt((Y + Height) * PX), Page.Height - 1)
                If Page.GetPixel(i, j).GetBrightness() < 0.5 Then n += 1
            Next
        Next
        Return n
    End Function

    <Fact>
    Public Sub EachCopy_ShowsAPageWithTheFieldsAtTheirPlaces()
        Configure(EPrinterType.VirtualPrinter, "", "")
        Dim r As GRequest = NewRequest(2,
            New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 5, .YPos = 5, .YDim = 6},
            New GRField With {.FieldType = EFieldType.SerialNumberCode, .XPos = 5, .YPos = 40, .YDim = 6})
        r.PaperSource = EPaperSource.epsVirtual
        r.PrintingFormatYDim = 50
        r.PrintingFormatXDim = 70
        Dim printed As Boolean
        Dim printing As New Thread(Sub() printed = Print(r))
        printing.Start()

        ' Both pages are taken (their windows closed) before looking at them.
        Dim titles(1) As String
        Dim pages() As Bitmap = {NextPage(titles(0)), NextPage(titles(1))}
        Assert.True(printing.Join(30000))
        For Each page As Bitmap In pages
            ' A page of the format's size (50 x 70 mm at 96 dpi).
            Assert.Equal(New Size(188, 264), page.Size)
            Assert.True(Dark(page, 5, 5, 25, 7) > 20, "no ALICE")
            Assert.True(Dark(page, 5, 40, 20, 7) > 20, "no serial number")
            Assert.Equal(0, Dark(page, 0, 14, 50, 24))
            Assert.Equal(0, Dark(page, 0, 49, 50, 20))
        Next
        Assert.Equal({"Tickets", "Tickets"}, titles)
        Assert.True(printed, GDev.Error.ToString())
        Assert.Equal(ERequestStatus.Ok, r.Status)
        Assert.Equal(2, r.NumberOfPrinted)
    End Sub
End Class
