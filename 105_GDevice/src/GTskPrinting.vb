Option Strict Off
Option Explicit On

Imports GBasic
Imports GDriverFactory

''' <summary>
''' The printing task of this machine: it takes the requests queued for its printers (its cash
''' desk's, and the distant ones when it is a print server), hands each to its printer's driver
''' for what the request asks (print, cancel, code or read a card) and records the result on the
''' request in process. It runs on its own thread from StartTskPrinting to StopTskPrinting; a
''' printer's driver is created and opened the first time a request needs it.
''' </summary>
Public Class GTskPrinting
    Private Shared mvarThread As Threading.Thread
    Private Shared mvarStop As Boolean
    Private Shared ReadOnly mvarLock As New Object()

    ''' <summary>How often the queue is read, in milliseconds.</summary>
    Public Shared Property PollInterval As Integer = 250

    Public Shared ReadOnly Property IsRunning As Boolean
        Get
            Return mvarThread IsNot Nothing AndAlso mvarThread.IsAlive
        End Get
    End Property

    ''' <summary>Starts the task (once). False, with the error on GDev.Error, when the device layer can't start.</summary>
    Public Shared Function StartTskPrinting() As Boolean
        SyncLock mvarLock
            If IsRunning Then Return True
            If Not GDeviceGlobal.GDev.Init() Then Return False
            mvarStop = False
            mvarThread = New Threading.Thread(AddressOf Run)
            mvarThread.IsBackground = True
            mvarThread.SetApartmentState(Threading.ApartmentState.STA)
            mvarThread.Name = "GTskPrinting"
            mvarThread.Start()
            Return True
        End SyncLock
    End Function

    ''' <summary>Stops the task (bWait: once the request in hand is done) and closes the drivers.</summary>
    Public Shared Sub StopTskPrinting(ByVal bWait As Boolean)
        Dim t As Threading.Thread
        SyncLock mvarLock
            t = mvarThread
            mvarStop = True
            mvarThread = Nothing
        End SyncLock
        If t IsNot Nothing AndAlso bWait Then t.Join()
    End Sub

    Private Shared Sub Run()
        Dim dev As GGDevice = GDeviceGlobal.GDev
        Try
            Do Until mvarStop
                Dim r As GRequest = dev.TakeNextRequest(GPrinter.GetAllPrinters())
                If r Is Nothing Then
                    Threading.Thread.Sleep(PollInterval)
                Else
                    Treat(r)
                End If
            Loop
        Finally
            For Each p As GPrinter In GPrinter.GetAllPrinters()
                If p.PrinterDriver IsNot Nothing Then
                    Try
                        p.PrinterDriver.Dispose()
                    Catch ex As Exception
                    End Try
                    p.PrinterDriver = Nothing
                End If
            Next
        End Try
    End Sub

    ''' <summary>Hands the request to its printer's driver and records the status the driver ends with.</summary>
    Friend Shared Sub Treat(ByVal Request As GRequest)
        Dim dev As GGDevice = GDeviceGlobal.GDev
        Dim printer As GPrinter = dev.ServingPrinter(Request.CashDeskCode.Value, Request.LocalPrinterCode, Request.DistantPrinterCode, GPrinter.GetAllPrinters())
        If printer Is Nothing Then
            Request.Status = ERequestStatus.UnknownDevice
        ElseIf printer.PrinterDriver Is Nothing AndAlso Not GPrinterFactory.InitPrinterDriver(printer, True) Then
            Request.Status = ERequestStatus.UnknownDevice
            Request.StatusText = dev.Error.message.Message
        Else
            Request.Status = ERequestStatus.WaitResult
            Request.UpdateInProcess()
            Try
                Request.Status = Execute(printer.PrinterDriver, Request)
                ' A driver that returns without a final status leaves nothing for its cash desk to wait for.
                If GGDevice.IsRunning(Request.Status) Then Request.Status = ERequestStatus.UnknownStatus
            Catch ex As Exception
                Request.Status = ERequestStatus.SystemError
                Request.StatusText = ex.Message
            End Try
        End If
        Request.UpdateInProcess()
    End Sub

    ''' <summary>What the request asks, done by the driver (its Edit, Cancel, or a card coder's capability).</summary>
    Private Shared Function Execute(ByVal Driver As GPrinterDriver, ByVal Request As GRequest) As ERequestStatus
        Dim s As String = ""
        Select Case Request.RequestType
            Case ERequestType.CancelRequest
                Return Driver.Cancel(Request)
            Case ERequestType.PrintRental, ERequestType.DecodeRentals
                Dim rental As IPrinterRental = TryCast(Driver, IPrinterRental)
                If rental Is Nothing Then Return ERequestStatus.MethodNotImplemented
                Return If(Request.RequestType = ERequestType.PrintRental, rental.RentalWrite(Request), rental.RentalRead(Request))
            Case ERequestType.ReadPermission
                Dim reader As IPrinterReadPermission = TryCast(Driver, IPrinterReadPermission)
                If reader Is Nothing Then Return ERequestStatus.MethodNotImplemented
                If reader.ReadPermission(Request) AndAlso GGDevice.IsRunning(Request.Status) Then Request.Status = ERequestStatus.Ok
                Return Request.Status
            Case ERequestType.Recycle
                Dim recycler As IPrinterRecycle = TryCast(Driver, IPrinterRecycle)
                If recycler Is Nothing Then Return ERequestStatus.MethodNotImplemented
                Return recycler.Recycle(Request)
            Case ERequestType.Monetic
                Dim purse As IPrinterMonetic = TryCast(Driver, IPrinterMonetic)
                If purse Is Nothing Then Return ERequestStatus.MethodNotImplemented
                Return purse.TreatMonetic(Request)
            Case Else
                Return Driver.Edit(Request, s)
        End Select
    End Function
End Class
