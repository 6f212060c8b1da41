' Checks the barcode driver end to end. SoldBarcode sells a JOUR ticket through the access control
' to get a barcode. A print or read call then runs on its own thread and blocks until a scan. Scan
' finds the driver's window among the open forms and types the barcode into it on that window's
' thread. The worker thread must start before Scan, because Scan only waits for the window that
' the driver call opens.
Imports System.IO
Imports System.Threading
Imports GDevice
Imports GSDControl

''' <summary>
''' The barcode drivers (057_GDrvBarCode): a barcode ticket scanned (frmReadBarCode) gets the
''' request's tickets as permissions of the site's access control (the printer), or shows the
''' permissions it carries (the reader). The scanned ticket was printed with its barcode before.
''' </summary>
<Collection("GDevice")>
Public Class GDrvBarCodeTests
    Inherits TicketPrinterTest

    ''' <summary>A barcode ticket the site sold: its barcode, carrying a JOUR permission of company 1.</summary>
    Private Function SoldBarcode() As String
        PrintAccessControlBarcodes(10, 10)
        Dim sold As GRequest = NewRequest(1)
        sold.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = "JOUR", .CompanyCode = "1", .StartValidity = Today, .EndValidity = Today})
        ' The assert stops the test before Info is read from a view whose status is not Created.
        Dim view As CreateBarcodePermissionsView = GAccessControl.CurrentAccessControl.CreateBarcodePermissions(sold)
        Assert.Equal(CreateBarcodePermissionsStatusEnum.Created, view.Status)
        ' This Info string is the text scanned later and the key that ReadPermissionsBarCode looks
        ' up.
        Return view.BarcodePrintData.Info
    End Function

    ''' <summary>Waits for the barcode window and scans Barcode into it (Enter).</summary>
    Private Shared Sub Scan(ByVal Barcode As String)
        ' Polls every 50 ms for up to 30 s. It matches the window by full type name and also waits
        ' for Visible, since a form can be listed before it is shown.
        Dim window As Form = Nothing
        Dim limit As Date = Now.AddSeconds(30)
        Do While window Is Nothing OrElse Not window.Visible
            Assert.True(Now < limit, "no barcode window")
            Thread.Sleep(50)
            window = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().FullName = "GDrvBarCode.frmReadBarCode")
        Loop
        ' The window's controls are changed through Invoke because the test runs on a different
        ' thread from the window.
        window.Invoke(Sub()
                          ' Single fails unless the window holds exactly one TextBox.
                          window.Controls.OfType(Of TextBox)().Single().Text = Barcode
                          CType(window.AcceptButton, Button).PerformClick()
                      End Sub)
    End Sub

    <Fact>
    Public Sub ScannedTicket_TakesTheRequestsTicketsAsPermissions()
        Configure(EPrinterType.BarCode, "", "GDrvBarCode.ini")
        Dim barcode As String = SoldBarcode()
        Dim r As GRequest = NewRequest(1)
        r.RTicketsCodes.Add(New GRTicketCode With {.TicketCode = "SAISON", .CompanyCode = "1", .StartValidity = Today, .EndValidity = Today.AddMonths(3)})
        Dim printed As Boolean
        ' Print blocks until a barcode is scanned, so it runs here and sets printed through the
        ' closure.
        Dim printing As New Thread(Sub() printed = Print(r))
        printing.Start()

        ' The expected serial number below is built from the bare barcode, so the surrounding
        ' spaces must be dropped.
        Scan(" " & barcode & " ")

        ' Join returns False if Print is still running after 30 s.
        Assert.True(printing.Join(30000))
        Assert.True(printed, GDev.Error.ToString())
        Assert.Equal(1, r.NumberOfPrinted)
        Assert.Equal(New DataCarrierIdView(EChipType.Unknown, barcode).ToString(), r.SerialNumber.Value)
        Dim carrier As DataCarrierIdView = Nothing
        ' JOUR, sold earlier, comes first; SAISON is added from this request.
        Assert.Equal({"JOUR", "SAISON"}, GAccessControl.ReadPermissionsBarCode("1", barcode, carrier).Permissions.Select(Function(p) p.TicketCode).ToArray())
    End Sub

    ''' <summary>The driver leaves a barcode that matches no permission running: the request ends in an error.</summary>
    <Fact>
    Public Sub UnmatchedBarcode_EndsTheRequestWithAnError()
        Configure(EPrinterType.BarCode, "", "GDrvBarCode.ini")
        PrintAccessControlBarcodes(10, 10)
        Dim r As GRequest = NewRequest(1)
        ' Starting at True means the Assert.False below proves Print returned False rather than
        ' never assigning.
        Dim printed As Boolean = True
        Dim printing As New Thread(Sub() printed = Print(r))
        printing.Start()

        Scan("999999999999")

        Assert.True(printing.Join(30000))
        Assert.False(printed)
        ' An unmatched barcode leaves the request in UnknownStatus, with nothing counted as
        ' printed.
        Assert.Equal(ERequestStatus.UnknownStatus, r.Status)
        Assert.Equal(0, r.NumberOfPrinted)
    End Sub

    <Fact>
    Public Sub Reader_ShowsThePermissionsOfTheTicketScanned()
        Configure(EPrinterType.BarCode, "", "GDrvBarCode.ini")
        Dim barcode As String = SoldBarcode()
        ' The reader type is written as the enum's integer value.
        File.AppendAllLines(Path.Combine(LocalPath, "LocalIni", "GDevice.ini"), {"[Reader1]", "Type=" & CInt(EReaderType.ERTBarcode), "Name=Scanner"})
        ' Rewrites the file to add NumberOfReader=1 right after NumberOfPrinter=1. This needs that
        ' exact text in the file.
        File.WriteAllText(Path.Combine(LocalPath, "LocalIni", "GDevice.ini"), File.ReadAllText(Path.Combine(LocalPath, "LocalIni", "GDevice.ini")).Replace("NumberOfPrinter=1", "NumberOfPrinter=1" & vbCrLf & "NumberOfReader=1"))
        GDev.LoadConfig()
        Dim reader As GReader = GReader.GetReader(1)
        Assert.True(GDriverFactory.GReaderFactory.InitReaderDriver(reader), GDev.Error.ToString())
        Dim read As IReaderPermission.ReadPermissionData = Nothing
        Dim reading As New Thread(Sub() read = CType(reader.ReaderDriver, IReaderPermission).ReadPermission("1", EPaperSource.EReader))
        ' The read shows a Windows Forms window from this thread, so the thread is made STA.
        reading.SetApartmentState(ApartmentState.STA)
        reading.Start()

        Scan(barcode)

        Assert.True(reading.Join(30000))
        Assert.True(read.ReadedOk)
        Assert.Equal(barcode, read.DataCarrierId.SerialNumber)
        ' Only JOUR is expected, since nothing was printed onto this barcode in this test.
        Assert.Equal({"JOUR"}, read.Permissions.Select(Function(p) p.TicketCode).ToArray())
    End Sub
End Class
