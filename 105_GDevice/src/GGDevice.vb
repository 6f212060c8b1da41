Option Strict Off
Option Explicit On

Imports GBasic

''' <summary>
''' The device layer's state shared by the whole process (reached as GDev): this machine's device
''' configuration, the requests' database, the messages and the last error.
''' </summary>
''' <remarks>
''' The configuration is GLocalPath\LocalIni\&lt;season&gt;\GDevice.ini (else LocalIni\GDevice.ini):
''' [Database] DSN (default GData) and Message (default Message\GMGDevice.mdb); [Device]
''' NumberOfPrinter, NumberOfReader, CashDeskCode (the cash desk whose requests this machine's
''' printing task serves; empty: any) and PrintServer (1: it also serves the requests sent to its
''' printers from other machines, by their DistantPrinterCode); [PrinterN] and [ReaderN] (see
''' GPrinter, GReader); [Display] (GDisplay); [Camera] Driver.
''' </remarks>
Public Class GGDevice
    Private Shared ReadOnly mvarInstance As New GGDevice()

    Friend Shared ReadOnly Property Instance() As GGDevice
        Get
            Return mvarInstance
        End Get
    End Property

    Private mvarInitOK As Boolean
    Private mvarConfig As GConfig
    Private mvarMDB As GMDB
    Private ReadOnly mvarMessage As New GMMessage()
    Private mvarPrinters As List(Of GPrinter)
    Private mvarReaders As List(Of GReader)
    Private mvarDisplay As GDisplay

    Public Property [Error]() As New GError()
    Public Property CashDeskCode() As String = ""
    Public Property PrintServer() As Boolean

    Private Shared ReadOnly Property GB() As GGBasic
        Get
            Return GBasicGlobal.GB
        End Get
    End Property

    ''' <summary>The device configuration (GDevice.ini), read on first use.</summary>
    Public ReadOnly Property Config() As GConfig
        Get
            If mvarConfig Is Nothing Then LoadConfig()
            Return mvarConfig
        End Get
    End Property

    ''' <summary>The configuration file: the active season's, else LocalIni's.</summary>
    Public Function ConfigFileName() As String
        Dim local As String = GB.ConcatDirectoryFile(GB.GLocalPath, "LocalIni")
        If GB.ActiveSeasonCode <> "" Then
            Dim season As String = GB.ConcatDirectoryFile(GB.ConcatDirectoryFile(local, GB.ActiveSeasonCode), "GDevice.ini")
            If IO.File.Exists(season) Then Return season
        End If
        Return GB.ConcatDirectoryFile(local, "GDevice.ini")
    End Function

    ''' <summary>(Re)reads GDevice.ini: the printers, readers and display it lists.</summary>
    Public Sub LoadConfig()
        mvarConfig = New GConfig(ConfigFileName())
        Dim s As String = ""
        mvarConfig.ReadString("Device", "CashDeskCode", "", s)
        CashDeskCode = s
        Dim b As Boolean
        mvarConfig.ReadBoolean("Device", "PrintServer", False, b)
        PrintServer = b
        Dim n As Integer
        mvarPrinters = New List(Of GPrinter)
        mvarConfig.ReadInteger("Device", "NumberOfPrinter", 0, n)
        For i As Integer = 1 To n
            mvarPrinters.Add(New GPrinter(mvarConfig, i))
        Next
        mvarReaders = New List(Of GReader)
        mvarConfig.ReadInteger("Device", "NumberOfReader", 0, n)
        For i As Integer = 1 To n
            mvarReaders.Add(New GReader(mvarConfig, i))
        Next
        mvarDisplay = New GDisplay(mvarConfig)
    End Sub

    Friend ReadOnly Property Printers() As List(Of GPrinter)
        Get
            If mvarPrinters Is Nothing Then LoadConfig()
            Return mvarPrinters
        End Get
    End Property
    Friend ReadOnly Property Readers() As List(Of GReader)
        Get
            If mvarReaders Is Nothing Then LoadConfig()
            Return mvarReaders
        End Get
    End Property
    ''' <summary>The customer display of this machine ([Display] of GDevice.ini).</summary>
    Public ReadOnly Property Display() As GDisplay
        Get
            If mvarDisplay Is Nothing Then LoadConfig()
            Return mvarDisplay
        End Get
    End Property

    ''' <summary>
    ''' Reads the configuration and opens the requests' database and the messages. Runs once;
    ''' False, with the error on Error, when the database or the messages can't be opened.
    ''' </summary>
    Public Function Init() As Boolean
        If mvarInitOK Then Return True
        LoadConfig()
        Dim dsn As String = "", message As String = ""
        mvarConfig.ReadString("Database", "DSN", "GData", dsn)
        mvarConfig.ReadString("Database", "Message", "Message\GMGDevice.mdb", message)
        If Not mvarMessage.Init(GB.ConcatDirectoryFile(GB.G7Path, message)) Then
            [Error].InitWithString(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GDevice", EErrorLevel.EErrorFatal, "GGDevice", "Init", message)
            Return False
        End If
        Dim mdb As New GMDB()
        If Not mdb.Init(dsn) Then
            [Error].Init(mvarMessage, EGDeviceDomain.EGDDError, EGDeviceError.EGDENoDatabase, EErrorLevel.EErrorFatal, "GGDevice", "Init", dsn, GB.Error.System)
            Return False
        End If
        mvarMDB = mdb
        mvarInitOK = True
        Return True
    End Function

    Friend Function FindMessage(ByVal Domain As Integer, ByVal Code As Integer) As String
        Return mvarMessage.FindMessage(Domain, Code)
    End Function

    ''' <summary>Ok and Printed end a request well.</summary>
    Public Shared Function IsSuccess(ByVal Status As ERequestStatus) As Boolean
        Return Status = ERequestStatus.Ok OrElse Status = ERequestStatus.Printed
    End Function
    ''' <summary>The statuses of a request not ended yet.</summary>
    Public Shared Function IsRunning(ByVal Status As ERequestStatus) As Boolean
        Select Case Status
            Case ERequestStatus.Waiting, ERequestStatus.WaitToBeginTreatingRequest, ERequestStatus.InProcess, ERequestStatus.Printing, _
                 ERequestStatus.CodePossible, ERequestStatus.WaitResult, ERequestStatus.ReRequest, ERequestStatus.DistantDeviceError, ERequestStatus.GRequestUnvalued
                Return True
        End Select
        Return False
    End Function

    ''' <summary>
    ''' The serial number of a data carrier as it is printed and read back: its chip type, its
    ''' number and their Luhn check digit, joined by "-".
    ''' </summary>
    Public Shared Function MakeSerialNumberWithCheckDigit(ByVal ChipType As EChipType, ByVal SerialNumber As String) As String
        Return CInt(ChipType) & "-" & SerialNumber & "-" & GGBasic.LuhnCheck(CInt(ChipType).ToString(), SerialNumber)
    End Function

    ''' <summary>Fills Camera with this machine's camera ([Camera] Driver: the capture device's number).</summary>
    Public Function FindCamera(ByRef Camera As GCamera) As Boolean
        If Camera Is Nothing Then Camera = New GCamera()
        Dim n As Integer
        Config.ReadInteger("Camera", "Driver", 0, n)
        Camera.NumDriver = n
        Return True
    End Function

#Region "Requests"
    ' The requests of the cash desks to the devices, one row per request (table DeviceRequest):
    ' InProcess 0 while it waits for a printing task, 1 once taken; Done 1 once it ended well; the
    ' request itself in RequestData (GRequest.ToXml).

    Private Function MDB() As GMDB
        If mvarMDB Is Nothing Then Init()
        Return mvarMDB
    End Function

    Private Const KEY_CONDITION As String = " WHERE CashDeskCode=? AND Code=? AND LocalPrinterCode=? AND DistantPrinterCode=?"

    Private Sub CopyError(ByVal Method As String)
        Dim e As GError = GB.Error
        [Error].InitWithString(e.message.Message, EErrorLevel.EError, "GGDevice", Method, e.Info, e.System, e.ErrNumber)
    End Sub

    ''' <summary>
    ''' Writes the request: queued (InProcess False, Queue True: a new row, or the same request
    ''' queued again) or in process (its status and data; nothing once its cash desk has removed it).
    ''' </summary>
    Friend Function SaveRequest(ByVal Request As GRequest, ByVal InProcess As Boolean, ByVal Queue As Boolean) As Boolean
        Dim db As GMDB = MDB()
        If db Is Nothing Then Return False
        Dim rs As GMDBResultSet = Nothing
        Dim keys() As Object = {Request.CashDeskCode.Value, Request.Code.Value, Request.LocalPrinterCode, Request.DistantPrinterCode}
        If Not db.ExecuteParameterQueryWithResult("SELECT Done FROM DeviceRequest" & KEY_CONDITION, rs, keys) Then CopyError("SaveRequest") : Return False
        Dim done As Integer = If(IsSuccess(Request.Status), 1, 0)
        Dim ok As Boolean
        ' The cash desk has read the end and removed the request: written again, it would hold its printer (IsPaused).
        If rs.EOF AndAlso Not Queue Then Return True
        If rs.EOF Then
            ok = db.ExecuteParameterQuery("INSERT INTO DeviceRequest (CashDeskCode, Code, LocalPrinterCode, DistantPrinterCode, InProcess, Done, Status, RequestData, CreationDate) VALUES (?,?,?,?,?,?,?,?,?)", _
                keys(0), keys(1), keys(2), keys(3), If(InProcess, 1, 0), done, CInt(Request.Status), Request.ToXml(), Now)
        ElseIf Queue Then
            ok = db.ExecuteParameterQuery("UPDATE DeviceRequest SET InProcess=0, Status=?, RequestData=?, CreationDate=?" & KEY_CONDITION, _
                CInt(Request.Status), Request.ToXml(), Now, keys(0), keys(1), keys(2), keys(3))
        Else
            If CInt(rs.rdoColumns("Done").Value) = 1 Then done = 1
            ok = db.ExecuteParameterQuery("UPDATE DeviceRequest SET InProcess=?, Done=?, Status=?, RequestData=?" & KEY_CONDITION, _
                If(InProcess, 1, 0), done, CInt(Request.Status), Request.ToXml(), keys(0), keys(1), keys(2), keys(3))
        End If
        If Not ok Then CopyError("SaveRequest")
        Return ok
    End Function

    ''' <summary>Removes the request (InProcess: wherever it is; else only while it waits).</summary>
    Friend Function DeleteRequest(ByVal Request As GRequest, ByVal InProcess As Boolean) As Boolean
        Dim db As GMDB = MDB()
        If db Is Nothing Then Return False
        Dim ok As Boolean = db.ExecuteParameterQuery("DELETE FROM DeviceRequest" & KEY_CONDITION & If(InProcess, "", " AND InProcess=0"), _
            Request.CashDeskCode.Value, Request.Code.Value, Request.LocalPrinterCode, Request.DistantPrinterCode)
        If Not ok Then CopyError("DeleteRequest")
        Return ok
    End Function

    ''' <summary>Fills Request from the row with these keys (only a taken one when InProcessOnly).</summary>
    Friend Function FindRequest(ByVal CashDeskCode As GBString, ByVal Code As GBString, ByVal LocalPrinterCode As Integer, ByVal DistantPrinterCode As Integer, ByRef Request As GRequest, ByVal InProcessOnly As Boolean) As Boolean
        Dim db As GMDB = MDB()
        If db Is Nothing Then Return False
        Dim rs As GMDBResultSet = Nothing
        If Not db.ExecuteParameterQueryWithResult("SELECT InProcess, Done, RequestData FROM DeviceRequest" & KEY_CONDITION & If(InProcessOnly, " AND InProcess=1", ""), rs, _
            CashDeskCode.Value, Code.Value, LocalPrinterCode, DistantPrinterCode) Then CopyError("FindRequest") : Return False
        If rs.EOF Then Return False
        If Request Is Nothing Then Request = New GRequest()
        Request.FromXml(GBString.ConvertFromSQL(rs.rdoColumns("RequestData")))
        Return True
    End Function

    ''' <summary>
    ''' Fills Request with the request in process under these keys, as the device last wrote it
    ''' (status, serial number, copies printed, ticket codes). False when there is none.
    ''' </summary>
    Public Function FindRequestInProcess(ByRef CashDeskCode As GBString, ByRef Code As GBString, ByRef LocalPrinterCode As Integer, ByRef DistantPrinterCode As Integer, ByRef Request As GRequest) As Boolean
        Return FindRequest(CashDeskCode, Code, LocalPrinterCode, DistantPrinterCode, Request, True)
    End Function

    ''' <summary>
    ''' Takes the oldest request waiting for one of Printers (by LocalPrinterCode, or by
    ''' DistantPrinterCode for a print server), or sent again by the operator (DistantDeviceError),
    ''' and marks it in process (WaitToBeginTreatingRequest). A printer whose last request failed
    ''' and was not cleared waits (StopPausePrint). Nothing when there is none.
    ''' </summary>
    Friend Function TakeNextRequest(ByVal Printers As IEnumerable(Of GPrinter)) As GRequest
        Dim db As GMDB = MDB()
        If db Is Nothing Then Return Nothing
        Dim rs As GMDBResultSet = Nothing
        If Not db.ExecuteParameterQueryWithResult("SELECT CashDeskCode, Code, LocalPrinterCode, DistantPrinterCode, InProcess, Done, Status, RequestData FROM DeviceRequest WHERE InProcess=0 OR Status=? ORDER BY CreationDate", rs, CInt(ERequestStatus.DistantDeviceError)) Then
            CopyError("TakeNextRequest")
            Return Nothing
        End If
        Dim paused As New List(Of String)
        Dim candidates As New List(Of Object())
        Do While Not rs.EOF
            Dim row() As Object = {GBString.ConvertFromSQL(rs.rdoColumns("CashDeskCode")), GBString.ConvertFromSQL(rs.rdoColumns("Code")), CInt(rs.rdoColumns("LocalPrinterCode").Value), _
                CInt(rs.rdoColumns("DistantPrinterCode").Value), CInt(rs.rdoColumns("Done").Value), GBString.ConvertFromSQL(rs.rdoColumns("RequestData"))}
            candidates.Add(row)
            rs.MoveNext()
        Loop
        For Each row As Object() In candidates
            Dim printer As GPrinter = ServingPrinter(CStr(row(0)), CInt(row(2)), CInt(row(3)), Printers)
            If printer Is Nothing OrElse IsPaused(printer, CStr(row(0)), CInt(row(2)), CInt(row(3))) Then Continue For
            Dim r As New GRequest()
            r.FromXml(CStr(row(5)))
            r.Duplicate = CInt(row(4)) = 1
            r.Status = ERequestStatus.WaitToBeginTreatingRequest
            If Not db.ExecuteParameterQuery("UPDATE DeviceRequest SET InProcess=1, Status=?, RequestData=? WHERE CashDeskCode=? AND Code=? AND LocalPrinterCode=? AND DistantPrinterCode=? AND (InProcess=0 OR Status=?)", _
                CInt(r.Status), r.ToXml(), row(0), row(1), row(2), row(3), CInt(ERequestStatus.DistantDeviceError)) Then CopyError("TakeNextRequest") : Return Nothing
            Return r
        Next
        Return Nothing
    End Function

    ''' <summary>The printer of Printers that serves a request with these keys on this machine.</summary>
    Friend Function ServingPrinter(ByVal RequestCashDesk As String, ByVal LocalPrinterCode As Integer, ByVal DistantPrinterCode As Integer, ByVal Printers As IEnumerable(Of GPrinter)) As GPrinter
        If DistantPrinterCode <> 0 Then
            If Not PrintServer Then Return Nothing
            Return Printers.FirstOrDefault(Function(p) p.LocalPrinterCode = DistantPrinterCode)
        End If
        If CashDeskCode <> "" AndAlso Not String.Equals(CashDeskCode, RequestCashDesk, StringComparison.OrdinalIgnoreCase) Then Return Nothing
        Return Printers.FirstOrDefault(Function(p) p.LocalPrinterCode = LocalPrinterCode)
    End Function

    ''' <summary>A printer waits while a request it failed stays in process (the cash desk has not cleared it).</summary>
    Private Function IsPaused(ByVal Printer As GPrinter, ByVal RequestCashDesk As String, ByVal LocalPrinterCode As Integer, ByVal DistantPrinterCode As Integer) As Boolean
        Dim rs As GMDBResultSet = Nothing
        Dim values As New List(Of Object) From {LocalPrinterCode, DistantPrinterCode}
        If DistantPrinterCode = 0 Then values.Add(RequestCashDesk)
        If Not MDB().ExecuteParameterQueryWithResult("SELECT Status FROM DeviceRequest WHERE InProcess=1 AND Done=0 AND LocalPrinterCode=? AND DistantPrinterCode=?" & If(DistantPrinterCode = 0, " AND CashDeskCode=?", ""), rs, _
            values.ToArray()) Then Return True
        Do While Not rs.EOF
            Dim s As ERequestStatus = CType(CInt(rs.rdoColumns("Status").Value), ERequestStatus)
            If Not IsRunning(s) AndAlso Not IsSuccess(s) Then Return True
            rs.MoveNext()
        Loop
        Return False
    End Function

    ''' <summary>Lets the printer LocalPrinterCode go on: drops the failed requests it holds in process.</summary>
    Public Sub StopPausePrint(ByVal LocalPrinterCode As Integer)
        Dim db As GMDB = MDB()
        If db Is Nothing Then Exit Sub
        Dim failed As New List(Of Integer)
        For Each s As ERequestStatus In [Enum].GetValues(GetType(ERequestStatus))
            If Not IsRunning(s) AndAlso Not IsSuccess(s) Then failed.Add(CInt(s))
        Next
        If Not db.ExecuteParameterQuery("DELETE FROM DeviceRequest WHERE InProcess=1 AND Done=0 AND LocalPrinterCode=? AND Status IN (" & String.Join(",", failed) & ")", LocalPrinterCode) Then CopyError("StopPausePrint")
    End Sub
#End Region
End Class

''' <summary>
''' Each part's handle on the device layer: every instance gives the same GGDevice (GDev).
''' </summary>
Public Class GDevGlobal
    Public ReadOnly Property GDev() As GGDevice
        Get
            Return GGDevice.Instance
        End Get
    End Property
End Class

''' <summary>The device layer's global object for files that import GDevice.</summary>
Public Module GDeviceGlobal
    Public ReadOnly Property GDev() As GGDevice
        Get
            Return GGDevice.Instance
        End Get
    End Property
End Module
