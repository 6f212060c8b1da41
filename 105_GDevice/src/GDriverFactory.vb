Option Strict Off
Option Explicit On

Imports System.Reflection
Imports GBasic
Imports GDevice

Namespace Global.GDriverFactory

    ''' <summary>
    ''' The driver parts: for each device type of GDevice.ini, the assembly and class of its driver.
    ''' A driver's assembly is found beside the program (or in G7Path\Driver); the class is created
    ''' by reflection, so the device layer references no driver.
    ''' </summary>
    Friend Module GDriverCatalog
        Friend ReadOnly Printers As New Dictionary(Of EPrinterType, String) From {
            {EPrinterType.IER411, "GIER411:GIER411.GGIER411"},
            {EPrinterType.IER512, "GIER512:GIER512.GGIER512"},
            {EPrinterType.MEC4100, "GMEC4100:GMEC4100.GGMEC4100"},
            {EPrinterType.UBI401, "GUBI401:GUBI401.GGUBI401"},
            {EPrinterType.itPrinterUBI301, "GUBI401:GUBI401.GGUBI401"},
            {EPrinterType.INTERMEC_F4, "GUBI401:GUBI401.GGUBI401"},
            {EPrinterType.GSD360, "GSD360:GSD360.GGSD360"},
            {EPrinterType.GSD370, "GSD360:GSD360.GGSD360"},
            {EPrinterType.GSD370TX, "GSD360:GSD360.GGSD360"},
            {EPrinterType.Inner, "GSD360:GSD360.GGSD360"},
            {EPrinterType.Thermal, "GSD360:GSD360.GGSD360"},
            {EPrinterType.TM88, "GDrvTM88:GDrvTM88.GGDrvTM88"},
            {EPrinterType.XML, "GDrvXML:GDrvXML.GGDrvXML"},
            {EPrinterType.WinPrinter, "GDrvWinPrinter:GDrvWinPrinter.GGDrvWinPrinter"},
            {EPrinterType.VirtualPrinter, "GDrvVirtualPrinter:GDrvVirtualPrinter.GGDrvVirtualPrinter"},
            {EPrinterType.BarCode, "GDrvBarCode:GDrvBarCode.GPrinterBarCode"}}
        Friend ReadOnly Readers As New Dictionary(Of EReaderType, String) From {
            {EReaderType.ERTTC42, "GTC42:GTC42.GGTC42"},
            {EReaderType.ERTBarcode, "GDrvBarCode:GDrvBarCode.GGDrvBarCode"},
            {EReaderType.ERTContactLess, "GDevice:GDevice.GPrinterReaderDriver"}}
        Friend ReadOnly Displays As New Dictionary(Of EDisplayType, String) From {
            {EDisplayType.EDTCitizen, "GDCitizen:GDCitizen.GGDCitizen"}}

        ''' <summary>The driver class "assembly:class" names; Nothing (error on GDev.Error) when it can't be loaded.</summary>
        Friend Function DriverClass(ByVal Name As String, ByVal Device As String) As Type
            Dim dev As GGDevice = GDeviceGlobal.GDev
            If Name Is Nothing Then
                dev.Error.InitWithString(GRequest.GetStatus(ERequestStatus.UnknownDevice), EErrorLevel.EError, "GDriverFactory", "DriverClass", Device)
                Return Nothing
            End If
            Dim parts() As String = Name.Split(":"c)
            Try
                Dim asm As Assembly
                Try
                    asm = Assembly.Load(parts(0))
                Catch ex As IO.FileNotFoundException
                    asm = Assembly.LoadFrom(IO.Path.Combine(GBasicGlobal.GB.G7Path, "Driver", parts(0) & ".dll"))
                End Try
                Return asm.GetType(parts(1), True)
            Catch ex As Exception
                dev.Error.InitWithString(ex.Message, EErrorLevel.EError, "GDriverFactory", "DriverClass", Device & " " & Name, ex.ToString())
                Return Nothing
            End Try
        End Function

        ''' <summary>An instance of the class (public or not) with these constructor arguments.</summary>
        Friend Function Create(ByVal t As Type, ByVal ParamArray Args() As Object) As Object
            Return Activator.CreateInstance(t, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, Args, Nothing)
        End Function
    End Module

    ''' <summary>Gives a configured printer its driver: created with the printer, then Init.</summary>
    Public Class GPrinterFactory
        ''' <summary>The driver class of the printer's type; Nothing when none is known or loads.</summary>
        Public Shared Function GetDriverClass(ByVal Printer As GPrinter) As Type
            Dim name As String = Nothing
            GDriverCatalog.Printers.TryGetValue(Printer.PrinterTypeCode, name)
            Return GDriverCatalog.DriverClass(name, Printer.PrinterName)
        End Function

        ''' <summary>
        ''' Creates the printer's driver and opens it (Init with bBatchMode); Printer.PrinterDriver
        ''' then holds it. False, with the error on GDev.Error, when it can't.
        ''' </summary>
        Public Shared Function InitPrinterDriver(ByVal Printer As GPrinter, Optional ByVal bBatchMode As Boolean = False) As Boolean
            Dim t As Type = GetDriverClass(Printer)
            If t Is Nothing Then Return False
            Dim driver As GPrinterDriver
            Try
                driver = CType(GDriverCatalog.Create(t, Printer), GPrinterDriver)
            Catch ex As Exception
                GDeviceGlobal.GDev.Error.InitWithString(ex.Message, EErrorLevel.EError, "GPrinterFactory", "InitPrinterDriver", Printer.PrinterName, ex.ToString())
                Return False
            End Try
            Dim message As String = ""
            If Not driver.Init(bBatchMode, message) Then
                GDeviceGlobal.GDev.Error.InitWithString(If(message = "", GBasicGlobal.GB.Error.message.Message, message), EErrorLevel.EError, "GPrinterFactory", "InitPrinterDriver", Printer.PrinterName)
                driver.Dispose()
                Return False
            End If
            Printer.PrinterDriver = driver
            Return True
        End Function
    End Class

    ''' <summary>Gives a configured reader its driver: created, then Init(Reader).</summary>
    Public Class GReaderFactory
        Public Shared Function GetDriverClass(ByVal Reader As GReader) As Type
            Dim name As String = Nothing
            GDriverCatalog.Readers.TryGetValue(Reader.ReaderType.Code, name)
            Return GDriverCatalog.DriverClass(name, Reader.Name)
        End Function

        ''' <summary>Creates the reader's driver and opens it; Reader.ReaderDriver then holds it. False when it can't.</summary>
        Public Shared Function InitReaderDriver(ByVal Reader As GReader) As Boolean
            If Reader Is Nothing Then Return False
            Dim t As Type = GetDriverClass(Reader)
            If t Is Nothing Then Return False
            Dim driver As GReaderDriver
            Try
                driver = CType(GDriverCatalog.Create(t), GReaderDriver)
            Catch ex As Exception
                GDeviceGlobal.GDev.Error.InitWithString(ex.Message, EErrorLevel.EError, "GReaderFactory", "InitReaderDriver", Reader.Name, ex.ToString())
                Return False
            End Try
            If Not driver.Init(Reader) Then
                driver.Dispose()
                Return False
            End If
            Reader.ReaderDriver = driver
            Return True
        End Function
    End Class

    ''' <summary>Gives the customer display its driver: created with the display, then Init.</summary>
    Public Class GDisplayFactory
        Public Shared Function InitDisplayDriver(ByVal Display As GDisplay) As Boolean
            If Display Is Nothing Then Return False
            Dim name As String = Nothing
            GDriverCatalog.Displays.TryGetValue(Display.DisplayType, name)
            Dim t As Type = GDriverCatalog.DriverClass(name, Display.Name)
            If t Is Nothing Then Return False
            Dim driver As GDisplayDriver
            Try
                driver = CType(GDriverCatalog.Create(t, Display), GDisplayDriver)
            Catch ex As Exception
                GDeviceGlobal.GDev.Error.InitWithString(ex.Message, EErrorLevel.EError, "GDisplayFactory", "InitDisplayDriver", Display.Name, ex.ToString())
                Return False
            End Try
            If Not driver.Init() Then
                driver.Dispose()
                Return False
            End If
            Display.DisplayDriver = driver
            Return True
        End Function
    End Class
End Namespace
