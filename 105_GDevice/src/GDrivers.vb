Option Strict Off
Option Explicit On

''' <summary>
''' What a printer's driver does for GDevice. GDriverFactory creates it with its printer
''' (New(Printer)) and calls Init; the printing task hands it the requests (Edit, Cancel) and asks
''' the printer's state (GetStatus); the device settings call ConfigureAndTest. A driver sets the
''' request's status and copies as it goes (Request.UpdateInProcess) and answers the final status.
''' </summary>
Public MustInherit Class GPrinterDriver
    Private mvarPrinter As GPrinter

    Public Sub New(ByVal Printer As GPrinter)
        mvarPrinter = Printer
    End Sub

    Public Property Printer() As GPrinter
        Get
            Return mvarPrinter
        End Get
        Set(ByVal value As GPrinter)
            mvarPrinter = value
        End Set
    End Property

    ''' <summary>Opens the printer. bBatchMode: no one to answer a message; errorMsg tells what failed.</summary>
    Public Overridable Function Init(ByVal bBatchMode As Boolean, ByRef errorMsg As String) As Boolean
        Return True
    End Function
    ''' <summary>Prints the request's remaining copies; StringToPrint receives what was sent.</summary>
    Public Overridable Function Edit(ByVal Request As GRequest, ByRef StringToPrint As String) As ERequestStatus
        Return ERequestStatus.MethodNotImplemented
    End Function
    ''' <summary>Undoes what the request printed or coded.</summary>
    Public Overridable Function Cancel(ByVal Request As GRequest) As ERequestStatus
        Return ERequestStatus.MethodNotImplemented
    End Function
    Public Overridable Function GetStatus() As ERequestStatus
        Return ERequestStatus.Ok
    End Function
    ''' <summary>Shows the printer's settings and tests (allowConfig: the settings may be changed).</summary>
    Public Overridable Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        Return False
    End Function
    Public Overridable Sub Dispose()
    End Sub
End Class

''' <summary>
''' What a reader's driver does: GDriverFactory creates it and calls Init(Reader); the card systems
''' then insert, read, write and eject cards, and a terminal shows texts and reads a code.
''' </summary>
Public MustInherit Class GReaderDriver
    Public Overridable Function Init(ByVal Reader As GReader) As Boolean
        Return True
    End Function
    Public Overridable Function InsertCard(ByVal PaperSource As EPaperSource) As Boolean
        Return False
    End Function
    ''' <summary>Reads the card: strData its data, SerialNumber its number; ejects it when bWithEject.</summary>
    Public Overridable Function ReadCard(ByVal PaperSource As EPaperSource, ByRef strData As String, ByRef SerialNumber As String, ByVal bWithEject As Boolean) As Boolean
        Return False
    End Function
    Public Overridable Function WriteCard(ByVal PaperSource As EPaperSource, ByVal strData As String, ByRef SerialNumber As String, ByVal bWithEject As Boolean) As Boolean
        Return False
    End Function
    Public Overridable Function EjectCard(ByVal PaperSource As EPaperSource) As Boolean
        Return False
    End Function
    ''' <summary>Ejects the card and waits for it to be taken.</summary>
    Public Overridable Function FollowEjectCard(ByVal PaperSource As EPaperSource) As Boolean
        Return False
    End Function
    ''' <summary>Shows Messages (the lines of text) and reads a code typed on the terminal.</summary>
    Public Overridable Function InputReader(ByVal Messages As Collection, ByRef strCode As String) As Boolean
        Return False
    End Function
    Public Overridable Function DisplayReader(ByVal Messages As Collection) As Boolean
        Return False
    End Function
    Public Overridable Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        Return False
    End Function
    Public Overridable Sub Dispose()
    End Sub
End Class

''' <summary>What a customer display's driver does: two lines of text, cleared at will.</summary>
Public MustInherit Class GDisplayDriver
    Protected m_Display As GDisplay

    Public Sub New(ByVal Display As GDisplay)
        m_Display = Display
    End Sub
    Public Overridable Function Init() As Boolean
        Return True
    End Function
    Public Overridable Function Display(ByVal Line1 As String, ByVal Line2 As String) As Boolean
        Return False
    End Function
    Public Overridable Function Clear() As Boolean
        Return False
    End Function
    Public Overridable Sub Dispose()
    End Sub
End Class

''' <summary>A card coder that reads the permissions on a card (request ReadPermission).</summary>
Public Interface IPrinterReadPermission
    Function ReadPermission(ByVal Request As GRequest) As Boolean
End Interface

''' <summary>A card coder that keeps rentals on its cards (requests PrintRental, DecodeRentals).</summary>
Public Interface IPrinterRental
    Function RentalRead(ByVal Request As GRequest) As ERequestStatus
    Function RentalWrite(ByVal Request As GRequest) As ERequestStatus
End Interface

''' <summary>A card coder that recycles cards (request Recycle).</summary>
Public Interface IPrinterRecycle
    Function Recycle(ByVal Request As GRequest) As ERequestStatus
End Interface

''' <summary>A card coder that reads and writes the cards' purse (request Monetic).</summary>
Public Interface IPrinterMonetic
    Function TreatMonetic(ByVal Request As GRequest) As ERequestStatus
End Interface

''' <summary>A device whose firmware can be updated from files.</summary>
Public Interface IFirmwareUpdatable
    ''' <summary>The firmware files newer than the device's.</summary>
    Function QueryFirmwareUpdates() As GFirmwareUpdate()
    Function ApplyFirmwareUpdate(ByVal firmwareUpdate As GFirmwareUpdate) As Boolean
    Function GetFirmwareUpdateProgress() As FirmwareUpdateProgress
End Interface

''' <summary>
''' The reader of a card coder ([ReaderN] Param = PRINTER,n): it reads and ejects the card through
''' the coder's own driver, with a read request handed to it directly.
''' </summary>
Public Class GPrinterReaderDriver
    Inherits GReaderDriver

    Private mvarReader As GReader
    Private mvarDriver As GPrinterDriver

    Public Overrides Function Init(ByVal Reader As GReader) As Boolean
        mvarReader = Reader
        Dim printer As GPrinter = Reader.Printer
        If printer Is Nothing Then
            GGDevice.Instance.Error.InitWithString(GRequest.GetStatus(ERequestStatus.UnknownDevice), EErrorLevel.EError, "GPrinterReaderDriver", "Init", Reader.Param)
            Return False
        End If
        If printer.PrinterDriver Is Nothing AndAlso Not GDriverFactory.GPrinterFactory.InitPrinterDriver(printer, True) Then Return False
        mvarDriver = printer.PrinterDriver
        Return True
    End Function

    Private Function NewRequest(ByVal PaperSource As EPaperSource, ByVal RequestType As ERequestType) As GRequest
        Dim r As New GRequest()
        r.RequestType = RequestType
        r.PaperSource = PaperSource
        r.LocalPrinterCode = mvarDriver.Printer.LocalPrinterCode
        r.Code.Value = "Reader" & mvarReader.Code
        Return r
    End Function

    ''' <summary>The card's serial number, and its permissions' data, read by the coder.</summary>
    Public Overrides Function ReadCard(ByVal PaperSource As EPaperSource, ByRef strData As String, ByRef SerialNumber As String, ByVal bWithEject As Boolean) As Boolean
        Dim reader As IPrinterReadPermission = TryCast(mvarDriver, IPrinterReadPermission)
        If reader Is Nothing Then Return False
        Dim r As GRequest = NewRequest(PaperSource, ERequestType.ReadPermission)
        If Not reader.ReadPermission(r) Then Return False
        SerialNumber = r.SerialNumber.Value
        strData = r.PermissionsRawData
        If bWithEject Then EjectCard(PaperSource)
        Return True
    End Function

    ''' <summary>Ejects the card, by the coder's EjectCard(Request) when it has one.</summary>
    Public Overrides Function EjectCard(ByVal PaperSource As EPaperSource) As Boolean
        Try
            Return CBool(CallByName(mvarDriver, "EjectCard", CallType.Method, NewRequest(PaperSource, ERequestType.ReadPermission)))
        Catch ex As MissingMemberException
            Return True
        End Try
    End Function
    Public Overrides Function FollowEjectCard(ByVal PaperSource As EPaperSource) As Boolean
        Return EjectCard(PaperSource)
    End Function
    Public Overrides Function InsertCard(ByVal PaperSource As EPaperSource) As Boolean
        Return True
    End Function
    Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        Return mvarDriver.ConfigureAndTest(allowConfig)
    End Function
End Class
