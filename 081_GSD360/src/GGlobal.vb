''' <summary>
''' Shared program-wide state and helpers: the message catalog, the library handle that GetCo370
''' wraps in a new CO370 on every call, a tray count, a printer flag and trace helpers that forward
''' to a single application trace source.
''' </summary>
Module GGlobal

    Public MMessage As GBasic.GMMessage

    Public _bll As GKDLibCS.BLLKDLib
    Public bInitAfterError As Boolean
    ''' <summary>Milliseconds since the machine started (kernel32's GetTickCount is not there under Mono).</summary>
    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function
    Public NBTrays As Integer

    Public Const iTimeOutSNDuplicate As Integer = 10

    Public Enum EGSD360Domain
        EGSDWait = 4
        EGSDConfigTest = 5
        ''' <summary>
        ''' This takes the implicit value 6, one after EGSDConfigTest, and is used as the message
        ''' domain of the thermal head status form.
        ''' </summary>
        frmThermalHeadStatus
    End Enum

    Private _trace As New GBasicCS.GTrace(GBasicCS.TraceSourceEnum.Application)

    ''' <summary>
    ''' Each call builds a fresh CO370 over _bll, so _bll must be assigned before any caller runs.
    ''' </summary>
    Public Function GetCo370() As GKDLibCS.CO370
        Return New GKDLibCS.CO370(_bll, True)
    End Function

    Public _IsPrinterTX As Boolean = True
    Public ReadOnly Property IsPrinterTX As Boolean
        Get
            Return _IsPrinterTX
        End Get
    End Property

    Public Sub Trace(ByVal level As GBasicCS.TraceLevel, ByVal format As String, ByVal ParamArray params As Object())
        _trace.Print(level, format, params)
    End Sub

    Public Sub Trace(ByVal level As GBasicCS.TraceLevel, ByVal msg As String)
        _trace.Print(level, msg)
    End Sub
End Module
