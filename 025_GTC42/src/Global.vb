''' <summary>
''' Holds the shared configuration and message objects, the error domain enum, and tick helpers that
''' the reader driver uses to time serial replies.
''' </summary>
Friend Module [Global]
    Public Config As New GBasic.GConfig
    Public MMessage As New GBasic.GMMessage
    Public Enum EGTC42Domain
        EConfigTest
        EGGTC42
    End Enum

    ''' <summary>The milliseconds since start-up, as kernel32's GetTickCount counts them (Mono has no kernel32).</summary>
    Public Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function
    Public Declare Sub Sleep Lib "kernel32" Alias "Sleep" (ByVal dwMilliseconds As Integer)

    ''' <summary>
    ''' Returns the milliseconds elapsed from tickStart to tickEnd across the signed 32-bit
    ''' wraparound. Both ticks are read as unsigned, subtracted, and the difference is folded back
    ''' into ±2^31. So a start of 2147483647 and an end of -2147483648 give 1.
    ''' </summary>
    Public Function DiffTick(ByRef tickStart As Integer, ByRef tickEnd As Integer) As Double

        Dim temp As Double
        Dim starttick As Double
        Dim endtick As Double

        starttick = tickStart
        endtick = tickEnd

        If starttick < 0 Then
            starttick = 2 ^ 32 + starttick
        End If
        If endtick < 0 Then
            endtick = 2 ^ 32 + endtick
        End If

        temp = endtick - starttick

        If temp < -2147483648.0# Then
            temp = 2 ^ 32 + temp
        End If
        If temp > 2147483648.0# Then
            temp = temp - 4294967296.0#
        End If
        DiffTick = temp
    End Function
End Module
