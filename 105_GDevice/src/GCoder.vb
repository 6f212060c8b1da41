Option Strict Off
Option Explicit On

''' <summary>A firmware file a device can take.</summary>
Public Class GFirmwareUpdate
    Public Property Filename As String

    Public Sub New(ByVal Filename As String)
        Me.Filename = Filename
    End Sub
    Public Overrides Function ToString() As String
        Return IO.Path.GetFileName(Filename)
    End Function
End Class

''' <summary>Where a firmware download stands.</summary>
Public Enum FirmwareDownloadStateEnum
    ''' <summary>The device does not tell; the progress is estimated.</summary>
    Unknown = 0
    Downloading = 1
    Done = 2
    Failed = 3
End Enum

''' <summary>How far a firmware update went: Progress in percent.</summary>
Public Class FirmwareUpdateProgress
    Public ReadOnly Property Progress As Integer
    Public ReadOnly Property State As FirmwareDownloadStateEnum

    Public Sub New(ByVal Progress As Integer, ByVal State As FirmwareDownloadStateEnum)
        Me.Progress = Progress
        Me.State = State
    End Sub
End Class

''' <summary>The range a coder's setting takes and its value by default.</summary>
Public Class CoderSetting
    Public ReadOnly Property MinValue As Integer
    Public ReadOnly Property MaxValue As Integer
    Public ReadOnly Property DefaultValue As Integer

    Public Sub New(ByVal MinValue As Integer, ByVal MaxValue As Integer, ByVal DefaultValue As Integer)
        Me.MinValue = MinValue
        Me.MaxValue = MaxValue
        Me.DefaultValue = DefaultValue
    End Sub
End Class

''' <summary>
''' A family of card coders, with the strobe times (head heating, in microseconds) its print
''' parameters take: for printing, printing in one pass with erasing (metamorphosis), erasing and
''' fast erasing. Stored as its number (a print parameter's CoderFamily).
''' </summary>
Public Class CoderFamily
    Public ReadOnly Property Code As Integer
    Public ReadOnly Property PrintStrobe As CoderSetting
    Public ReadOnly Property FastPrintStrobe As CoderSetting
    Public ReadOnly Property EraseStrobe As CoderSetting
    Public ReadOnly Property FastEraseStrobe As CoderSetting

    Private Sub New(ByVal Code As Integer, ByVal PrintStrobe As CoderSetting, ByVal FastPrintStrobe As CoderSetting, ByVal EraseStrobe As CoderSetting, ByVal FastEraseStrobe As CoderSetting)
        Me.Code = Code
        Me.PrintStrobe = PrintStrobe
        Me.FastPrintStrobe = FastPrintStrobe
        Me.EraseStrobe = EraseStrobe
        Me.FastEraseStrobe = FastEraseStrobe
    End Sub

    ''' <summary>The GSD 370 TX coders (thermo-rewrite cards).</summary>
    Public Shared ReadOnly Coder370TX As New CoderFamily(1, New CoderSetting(100, 400, 250), New CoderSetting(50, 250, 150), New CoderSetting(100, 600, 400), New CoderSetting(50, 300, 200))

    Public Shared Widening Operator CType(ByVal Family As CoderFamily) As Integer
        Return Family.Code
    End Operator
End Class

''' <summary>
''' A device's answer told as a request status and a text: a coder's error code (0: none), or an
''' exception its library threw.
''' </summary>
Public Class DevStatusAndInfo
    Public ReadOnly Property Code As ERequestStatus
    Public ReadOnly Property ErrorNumber As Integer
    Public ReadOnly Property Text As String = ""

    Public Sub New(ByVal CoderError As Integer)
        ErrorNumber = CoderError
        Code = If(CoderError = 0, ERequestStatus.Ok, ERequestStatus.DeviceError)
        Text = If(CoderError = 0, "", GRequest.GetStatus(Code) & " (" & CoderError & ")")
    End Sub
    Public Sub New(ByVal ex As Exception)
        Code = ERequestStatus.SystemError
        Text = If(ex Is Nothing, "", ex.Message)
    End Sub

    Public Overrides Function ToString() As String
        Return If(Text = "", GRequest.GetStatus(Code), Text)
    End Function

    ''' <summary>Gives the request the status and text of a coder's error code.</summary>
    Public Shared Sub UpdateRequestWithCoder370Error(ByVal Request As GRequest, ByVal CoderError As Integer)
        Dim info As New DevStatusAndInfo(CoderError)
        Request.Status = info.Code
        Request.StatusText = info.ToString()
    End Sub
    ''' <summary>Gives the request the status and text of an exception of the coder's library.</summary>
    Public Shared Sub UpdateRequestWithException(ByVal Request As GRequest, ByVal ex As Exception)
        Dim info As New DevStatusAndInfo(ex)
        Request.Status = info.Code
        Request.StatusText = info.ToString()
    End Sub
End Class
