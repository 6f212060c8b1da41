Imports System.IO
Imports GBasic
Imports GDevice

''' <summary>
''' A printer configured in GDevice.ini gets its driver from GDriverFactory through the printing
''' task, which prints a cash desk's queued request with it: the XML printer (037_GDrvXML) saves
''' each copy with the request's fields in its folder. This machine's LocalIni is a folder of the
''' test's (the registry's GLocalPath); the requests' table is on the GData stand-in.
''' </summary>
<Collection("GDevice")>
Public Class GDeviceTests
    Implements IDisposable

    Private ReadOnly localPath As String = Path.Combine(Path.GetTempPath(), "GDeviceTests-" & Guid.NewGuid().ToString("N"))
    Private ReadOnly saveFolder As String = Path.Combine(localPath, "XML")
    Private ReadOnly GB As GGBasic = New GBGlobal().GB
    Private ReadOnly GDev As GGDevice = New GDevGlobal().GDev

    ''' <summary>This machine: cash desk T1, printer 1 of type PrinterType saving in saveFolder, printer 2 of no known type.</summary>
    Private Sub Configure(ByVal PrinterType As EPrinterType)
        Directory.CreateDirectory(Path.Combine(localPath, "LocalIni"))
        Directory.CreateDirectory(saveFolder)
        File.WriteAllLines(Path.Combine(localPath, "LocalIni", "GDevice.ini"), {
            "[Device]", "NumberOfPrinter=2", "CashDeskCode=T1",
            "[Printer1]", "Type=" & CInt(PrinterType), "Name=Tickets", "Param=XML," & saveFolder, "TimeOut=20",
            "[Printer2]", "Type=0", "Name=Unknown", "TimeOut=3"})
        ' The XML driver's own settings; its message file is the device layer's.
        File.WriteAllLines(Path.Combine(localPath, "LocalIni", "GDrvXML.ini"), {"[Database]", "Message=Message\GMGDevice.mdb", "[Param]", "TimeOutSNDuplicate=1"})
        SuiteFolders.Register()
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
            k.SetValue("GLocalPath", localPath)
        End Using
        Assert.True(GB.Init(True), GB.Error.ToString())
        Assert.True(GDev.Init(), GDev.Error.ToString())
        GDev.LoadConfig()
        Assert.True(GTskPrinting.StartTskPrinting(), GDev.Error.ToString())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        GTskPrinting.StopTskPrinting(True)
        For Each p As GPrinter In GPrinter.GetAllPrinters()
            p.PrinterDriver = Nothing
        Next
        SuiteFolders.Register()
        GB.Init(True)
        GDev.LoadConfig()
        Directory.Delete(localPath, True)
    End Sub

    ''' <summary>A ticket for printer Code, as a cash desk makes it (021 PrintCard) with the format's fields.</summary>
    Private Function NewRequest(ByVal PrinterCode As Integer, ByVal SerialNumber As String) As GRequest
        Dim printer As GPrinter = GPrinter.GetPrinter(PrinterCode)
        Dim r As New GRequest()
        r.Code.Value = "T" & GB.InternalRef()
        r.CashDeskCode.Value = "T1"
        r.CompanyCode.Value = "1"
        r.Quantity = 2
        r.LocalPrinterCode = printer.LocalPrinterCode
        r.DistantPrinterCode = printer.DistantPrinterCode
        r.RequestType = ERequestType.GConfirmedRequest
        r.SerialNumber.Value = SerialNumber
        r.Fields.Add(New GRField With {.FieldType = EFieldType.Text, .Info = "ALICE", .XPos = 10, .YPos = 5, .XDim = 3, .YDim = 4})
        r.Fields.Add(New GRField With {.FieldType = EFieldType.SerialNumber, .XPos = 10, .YPos = 20, .WritingDirection = EFieldWritingDirection.LeftRight})
        r.DeleteInProcess(False)
        Assert.True(r.AddNew(), GDev.Error.ToString())
        Return r
    End Function

    <Fact>
    Public Sub ConfiguredPrinter_GetsItsDriver_AndPrintsEachCopyOfTheRequest()
        Configure(EPrinterType.XML)
        Dim serial As String = GGDevice.MakeSerialNumberWithCheckDigit(CType(12, EChipType), "345678")
        Dim r As GRequest = NewRequest(1, serial)

        Assert.True(r.WaitingStatus("Ticket", "Tickets", 1), GDev.Error.ToString())

        Assert.IsType(Type.GetType("GDrvXML.GGDrvXML, GDrvXML"), GPrinter.GetPrinter(1).PrinterDriver)
        Assert.Equal(ERequestStatus.Ok, r.Status)
        Assert.Equal(2, r.NumberOfPrinted)
        Dim file As String = Path.Combine(saveFolder, r.GetFileName("") & ".xml")
        Assert.True(IO.File.Exists(file), String.Join(", ", Directory.GetFiles(saveFolder)))
        Dim saved As New GRequest()
        saved.FromXml(IO.File.ReadAllText(file))
        Assert.Equal(serial, saved.SerialNumber.Value)
        Assert.Equal(2, saved.NumberOfField)
        Dim field As GRField = Nothing
        Assert.True(saved.FindFirstField(field))
        Assert.Equal(EFieldType.Text, field.FieldType)
        Assert.Equal("ALICE", field.Info)
        Assert.Equal(10S, field.XPos)
        ' The cash desk removed the request once it ended.
        Assert.False(GDev.FindRequestInProcess(r.CashDeskCode, r.Code, r.LocalPrinterCode, r.DistantPrinterCode, New GRequest()))
    End Sub

    <Fact>
    Public Sub WrongSerialNumberKey_FailsTheRequest_AndSavesNothing()
        Configure(EPrinterType.XML)
        Dim r As GRequest = NewRequest(1, "12-345678-" & ((GGBasic.LuhnCheck("12", "345678") + 1) Mod 10))

        Assert.False(r.WaitingStatus("Ticket", "Tickets", 1))

        Assert.Equal(ERequestStatus.InvalidSerialNumber, r.Status)
        Assert.Equal(0, r.NumberOfPrinted)
        Assert.Empty(Directory.GetFiles(saveFolder))
    End Sub

    <Fact>
    Public Sub FailedEndWrittenAfterItsCashDeskRemovedTheRequest_DoesNotHoldUpThePrinter()
        Configure(EPrinterType.XML)
        ' The device writes the failed end once more just after the cash desk has read it and removed it.
        Dim removed As New GRequest()
        removed.Code.Value = "T" & GB.InternalRef()
        removed.CashDeskCode.Value = "T1"
        removed.LocalPrinterCode = 1
        removed.Status = ERequestStatus.InvalidSerialNumber
        removed.UpdateInProcess()

        Dim r As GRequest = NewRequest(1, GGDevice.MakeSerialNumberWithCheckDigit(CType(12, EChipType), "345678"))
        Assert.True(r.WaitingStatus("Ticket", "Tickets", 1), GDev.Error.ToString())
    End Sub

    <Fact>
    Public Sub PrinterOfNoKnownType_GetsNoDriver_AndItsRequestFails()
        Configure(EPrinterType.XML)
        Dim r As GRequest = NewRequest(2, "")

        Assert.False(r.WaitingStatus("Ticket", "Unknown", 2))

        Assert.Equal(ERequestStatus.UnknownDevice, r.Status)
        Assert.Null(GPrinter.GetPrinter(2).PrinterDriver)
    End Sub
End Class
