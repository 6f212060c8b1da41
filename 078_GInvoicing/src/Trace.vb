' Writes GInvoicing trace output through one shared GTrace logger. The message writers all end in
' WriteArgs, which formats the text and prints it as context followed by a colon and the message.
' The two separator methods print a fixed 80-character line at INF directly, without a context.
' Exceptions from formatting or printing are swallowed in WriteArgs, so tracing does not throw
' back into invoicing code.
Option Strict Off
Option Explicit On

Public Class Trace
    Private Shared logFile As New GBasicCS.GTrace(GBasicCS.TraceSourceEnum.GInvoicing)
    Public Enum AbortedReasonEnum
        NoData = 0
        CancellationNotAllowed = 1
        CashNotAllowed = 2
        FreeNotAllowed = 3
        InvalidPeriod = 4
    End Enum
    ''' <summary>
    ''' Measures from startDate to Now, so startDate should also be taken from Now. For example,
    ''' 1.23456 seconds prints as Completed in 1.235s; a startDate later than Now gives a negative
    ''' figure.
    ''' </summary>
    Public Shared Sub WriteDuration(ByVal context As String, ByVal level As GBasicCS.TraceLevel, ByVal startDate As Date)
        Dim Duration As TimeSpan = Now.Subtract(startDate)
        Write(context, level, String.Format("Completed in {0:F3}s", Duration.TotalSeconds))
    End Sub
    ''' <summary>
    ''' Passes msg as the argument of a {0} placeholder, so braces inside msg print literally
    ''' instead of being parsed as format items.
    ''' </summary>
    Public Shared Sub Write(ByVal context As String, ByVal level As GBasicCS.TraceLevel, ByVal msg As String)
        WriteArgs(context, level, "{0}", msg)
    End Sub
    ''' <summary>
    ''' A False status forces the ERR level whatever level was passed in; a True status keeps the
    ''' given level.
    ''' </summary>
    Public Shared Sub WriteStatus(ByVal context As String, ByVal level As GBasicCS.TraceLevel, ByVal msg As String, ByVal StatusOK As Boolean)
        If StatusOK Then
            Write(context, level, msg)
        Else
            Write(context, GBasicCS.TraceLevel.ERR, msg)
        End If
    End Sub
    ''' <summary>
    ''' Any value outside the five cases keeps the Undefined reason text, and the message is always
    ''' written at WRN.
    ''' </summary>
    Public Shared Sub WriteAbortedReason(ByVal context As String, ByVal reason As AbortedReasonEnum)
        Dim reasonText As String = "Undefined reason"
        Select Case reason
            Case AbortedReasonEnum.NoData
                reasonText = "no data found"
            Case AbortedReasonEnum.CancellationNotAllowed
                reasonText = "cancellation invoices are not allowed"
            Case AbortedReasonEnum.CashNotAllowed
                reasonText = "cash invoices are not allowed"
            Case AbortedReasonEnum.FreeNotAllowed
                reasonText = "free product invoices are not allowed"
            Case AbortedReasonEnum.InvalidPeriod
                reasonText = "invalid period"
        End Select
        WriteArgs(context, GBasicCS.TraceLevel.WRN, "No invoice created ({0})", reasonText)
    End Sub
    Public Shared Sub WriteSectionSeparator()
        logFile.Print(GBasicCS.TraceLevel.INF, New String("="c, 80))
    End Sub
    Public Shared Sub WriteChapterSeparator()
        logFile.Print(GBasicCS.TraceLevel.INF, New String("-"c, 80))
    End Sub
    Public Shared Sub WriteStart(ByVal context As String)
        WriteArgs(context, GBasicCS.TraceLevel.STATE, "Start")
    End Sub
    Public Shared Sub WriteEnd(ByVal context As String)
        WriteArgs(context, GBasicCS.TraceLevel.STATE, "End")
    End Sub
    ''' <summary>
    ''' If the format refers to more arguments than were supplied, String.Format throws, and the
    ''' empty Catch drops the message without any notice.
    ''' </summary>
    Public Shared Sub WriteArgs(ByVal context As String, ByVal level As GBasicCS.TraceLevel, ByVal format As String, ByVal ParamArray args() As Object)
        Try
            Dim msg As String = String.Format(format, args)
            logFile.Print(level, "{0}: {1}", context, msg)
        Catch ex As Exception
        End Try
    End Sub
End Class
