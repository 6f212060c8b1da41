Option Strict Off
Option Explicit On

Imports System.IO.Ports
Imports GBasic

''' <summary>
''' A device configured in GDevice.ini: its number (the N of its section), name, connection
''' (Param: "COM3,9600,n,8,1", "LPT1", a folder, ...) and answer time-out in seconds.
''' </summary>
Public MustInherit Class GDevice
    Public Property Code As Integer
    Public Property Name As String = ""
    Public Property Param As String = ""
    Public Property TimeOut As Integer

    Protected Shared Function Read(ByVal Config As GConfig, ByVal Section As String, ByVal Key As String, ByVal [Default] As String) As String
        Dim s As String = ""
        Config.ReadString(Section, Key, [Default], s)
        Return s
    End Function
    Protected Shared Function ReadNumber(ByVal Config As GConfig, ByVal Section As String, ByVal Key As String, ByVal [Default] As Double) As Double
        Return GBasicGlobal.GB.StringToDouble(Read(Config, Section, Key, [Default].ToString(Globalization.CultureInfo.InvariantCulture)))
    End Function
End Class

''' <summary>What a printer's model can print: its pictures' size (pixels) and kind.</summary>
Public Class GPrinterType
    Public Property Code As EPrinterType
    Public Property PictureWidth As Integer
    Public Property PictureHeight As Integer
    Public Property PictureType As EPictureType

    ''' <summary>The folder of this model's firmware files: G7Path\Firmware\&lt;model&gt;.</summary>
    Public Function GetFirmwareUpdateDirectory() As String
        Dim gb As GGBasic = GBasicGlobal.GB
        Return gb.ConcatDirectoryFile(gb.ConcatDirectoryFile(gb.G7Path, "Firmware"), Code.ToString())
    End Function
End Class

''' <summary>
''' A printer of GDevice.ini, [PrinterN]: Type (EPrinterType), Name, Param, TimeOut (seconds,
''' default 10), Retry (status queries before giving up, default 3), Cut (-1 never, 0 at a batch's
''' end, 1 always), Dx and Dy (the format's offset in millimetres), DistantPrinterCode (its number
''' on the print server that holds it; 0 for a printer of this machine), Connection (the local
''' folder of the machine it prints on, default GLocalPath), PictureWidth, PictureHeight and
''' PictureType. Its code is N.
''' </summary>
Public Class GPrinter
    Inherits GDevice

    Public Property PrinterType As New GPrinterType
    Public Property Retry As Integer = 3
    Public Property cut As Integer
    Public Property dx As Single
    Public Property dy As Single
    Public Property DistantPrinterCode As Integer
    Public Property Connection As String = ""
    ''' <summary>The driver GDriverFactory gave it (Nothing until then).</summary>
    Public Property PrinterDriver As GPrinterDriver

    Public Sub New()
    End Sub
    Friend Sub New(ByVal Config As GConfig, ByVal N As Integer)
        Dim s As String = "Printer" & N
        Code = N
        Name = Read(Config, s, "Name", "Printer" & N)
        Param = Read(Config, s, "Param", "")
        TimeOut = CInt(ReadNumber(Config, s, "TimeOut", 10))
        Retry = CInt(ReadNumber(Config, s, "Retry", 3))
        cut = CInt(ReadNumber(Config, s, "Cut", 0))
        dx = CSng(ReadNumber(Config, s, "Dx", 0))
        dy = CSng(ReadNumber(Config, s, "Dy", 0))
        DistantPrinterCode = CInt(ReadNumber(Config, s, "DistantPrinterCode", 0))
        Connection = Read(Config, s, "Connection", GBasicGlobal.GB.GLocalPath)
        PrinterType.Code = CType(CInt(ReadNumber(Config, s, "Type", 0)), EPrinterType)
        PrinterType.PictureWidth = CInt(ReadNumber(Config, s, "PictureWidth", 0))
        PrinterType.PictureHeight = CInt(ReadNumber(Config, s, "PictureHeight", 0))
        PrinterType.PictureType = CType(CInt(ReadNumber(Config, s, "PictureType", 0)), EPictureType)
    End Sub

    Public ReadOnly Property LocalPrinterCode As Integer
        Get
            Return Code
        End Get
    End Property
    ''' <summary>Its code, as the print supports name it (GData's GPrintSupport.FindAllSupportsForPrinter).</summary>
    Public ReadOnly Property PrinterCode As Integer
        Get
            Return Code
        End Get
    End Property
    Public ReadOnly Property PrinterName As String
        Get
            Return Name
        End Get
    End Property
    Public ReadOnly Property PrinterTypeCode As EPrinterType
        Get
            Return PrinterType.Code
        End Get
    End Property

    ''' <summary>The printer N of this machine's GDevice.ini; Nothing when there is none.</summary>
    Public Shared Function GetPrinter(ByVal PrinterCode As Integer) As GPrinter
        Return GGDevice.Instance.Printers.FirstOrDefault(Function(p) p.Code = PrinterCode)
    End Function
    Public Shared Function GetAllPrinters() As GPrinter()
        Return GGDevice.Instance.Printers.ToArray()
    End Function

    ''' <summary>Two printers are the same when they have the same code.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim p As GPrinter = TryCast(obj, GPrinter)
        Return p IsNot Nothing AndAlso p.Code = Code AndAlso p.DistantPrinterCode = DistantPrinterCode
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return Code
    End Function
End Class

''' <summary>What a reader is (EReaderType) and what it takes (ECardSupportType).</summary>
Public Class GReaderType
    Public Property Code As EReaderType
    Public Property CardSupport As ECardSupportType
End Class

''' <summary>
''' A reader of GDevice.ini, [ReaderN]: Type (EReaderType), Name, Param ("COM2,9600,n,8,1"; for a
''' card coder's reader "PRINTER,n", n the printer), TimeOut (seconds), CardSupport
''' (ECardSupportType) and Swalling (1 when it keeps the card). Its code is N.
''' </summary>
Public Class GReader
    Inherits GDevice

    Public Property ReaderType As New GReaderType
    Public Property Swalling As Boolean
    ''' <summary>The driver GDriverFactory gave it (Nothing until then).</summary>
    Public Property ReaderDriver As GReaderDriver

    Public Sub New()
    End Sub
    Friend Sub New(ByVal Config As GConfig, ByVal N As Integer)
        Dim s As String = "Reader" & N
        Code = N
        Name = Read(Config, s, "Name", "Reader" & N)
        Param = Read(Config, s, "Param", "")
        TimeOut = CInt(ReadNumber(Config, s, "TimeOut", 10))
        ReaderType.Code = CType(CInt(ReadNumber(Config, s, "Type", EReaderType.ERTTC42)), EReaderType)
        ReaderType.CardSupport = CType(CInt(ReadNumber(Config, s, "CardSupport", 0)), ECardSupportType)
        Swalling = ReadNumber(Config, s, "Swalling", 0) <> 0
    End Sub

    Public ReadOnly Property ReaderCode As Integer
        Get
            Return Code
        End Get
    End Property
    ''' <summary>The port settings of a TC42 terminal ("COMn,settings").</summary>
    Public ReadOnly Property ParamTC42 As String
        Get
            Return Param
        End Get
    End Property
    ''' <summary>The printer a card coder's reader belongs to ("PRINTER,n"); Nothing for another reader.</summary>
    Public ReadOnly Property Printer As GPrinter
        Get
            Dim parts() As String = Param.Split(","c)
            If parts.Length < 2 OrElse Not String.Equals(parts(0).Trim(), "PRINTER", StringComparison.OrdinalIgnoreCase) Then Return Nothing
            Return GPrinter.GetPrinter(CInt(Val(parts(1))))
        End Get
    End Property

    ''' <summary>The reader N of this machine's GDevice.ini; Nothing when there is none.</summary>
    Public Shared Function GetReader(ByVal ReaderCode As Integer) As GReader
        Return GGDevice.Instance.Readers.FirstOrDefault(Function(r) r.Code = ReaderCode)
    End Function
    Public Shared Function GetAllReaders() As GReader()
        Return GGDevice.Instance.Readers.ToArray()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim r As GReader = TryCast(obj, GReader)
        Return r IsNot Nothing AndAlso r.Code = Code
    End Function
    Public Overrides Function GetHashCode() As Integer
        Return Code
    End Function
End Class

''' <summary>
''' The customer display of GDevice.ini, [Display]: Type (EDisplayType; 0: none), Name, Param
''' ("COM3", ...) and Message (what it shows when the sale is over).
''' </summary>
Public Class GDisplay
    Inherits GDevice

    Public Property DisplayType As EDisplayType
    Public Property Message As String = ""
    Public Property DisplayDriver As GDisplayDriver

    Public Sub New()
    End Sub
    Friend Sub New(ByVal Config As GConfig)
        Code = 1
        Name = Read(Config, "Display", "Name", "Display")
        Param = Read(Config, "Display", "Param", "")
        Message = Read(Config, "Display", "Message", "")
        DisplayType = CType(CInt(ReadNumber(Config, "Display", "Type", 0)), EDisplayType)
    End Sub
End Class

''' <summary>The camera taking the customers' photos: NumDriver is its capture device's number.</summary>
Public Class GCamera
    Public Property NumDriver As Integer
End Class

''' <summary>
''' A serial port's settings written "baud,parity,data bits,stop bits" ("9600,n,8,1"; parity n, e,
''' o, m or s); a missing part is taken as in 9600,n,8,1.
''' </summary>
Public Class GSerialPortSettings
    Public Property BaudRate As Integer = 9600
    Public Property Parity As Parity = Parity.None
    Public Property DataBits As Integer = 8
    Public Property StopBits As StopBits = StopBits.One

    Public Sub New(ByVal Settings As String)
        Dim parts() As String = If(Settings, "").Split(","c)
        If parts.Length > 0 AndAlso IsNumeric(parts(0)) Then BaudRate = CInt(parts(0))
        If parts.Length > 1 AndAlso parts(1).Trim() <> "" Then
            Select Case Char.ToLowerInvariant(parts(1).Trim()(0))
                Case "e"c : Parity = Parity.Even
                Case "o"c : Parity = Parity.Odd
                Case "m"c : Parity = Parity.Mark
                Case "s"c : Parity = Parity.Space
                Case Else : Parity = Parity.None
            End Select
        End If
        If parts.Length > 2 AndAlso IsNumeric(parts(2)) Then DataBits = CInt(parts(2))
        If parts.Length > 3 AndAlso parts(3).Trim() <> "" Then
            Select Case parts(3).Trim()
                Case "2" : StopBits = StopBits.Two
                Case "1.5" : StopBits = StopBits.OnePointFive
                Case Else : StopBits = StopBits.One
            End Select
        End If
    End Sub

    Public Sub SetSettingsToSerialPort(ByVal Port As SerialPort)
        Port.BaudRate = BaudRate
        Port.Parity = Parity
        Port.DataBits = DataBits
        Port.StopBits = StopBits
    End Sub
End Class
