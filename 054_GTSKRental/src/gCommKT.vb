' Wraps an MSComm serial port that receives text frames marked by STX (Chr(2)) and ETX (Chr(3)).
' Incoming text builds up in strRecv until a complete frame arrives, and then ReceiveData is
' raised with the text between the markers. A 5-second timer runs while a frame is only partly
' received, and a timeout throws away the partial text. Line errors during a pending frame raise
' AbortReceive. StartComm must succeed before Send is called, and Dispose closes the port.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports MSCommLib
Friend Class GCommKT
	Implements IDisposable
    Private WithEvents Comm As MSComm
    Private WithEvents tmrRecv As New Timer

    Public Event AbortReceive()
    Public Event ReceiveData(ByRef strRecv As String)

    Private strRecv As String
    ''' <summary>
    ''' Returns False after showing a message box if setting up or opening the port fails.
    ''' </summary>
    Public Function StartComm(ByRef nPort As Short, ByRef strSettings As String) As Boolean
        On Error GoTo ERR_Renamed
        StartComm = True
        tmrRecv.Interval = 5000

        Comm = New MSCommLib.MSCommClass
        With Comm
            .CommPort = nPort
            .Settings = strSettings
            ' A threshold of 1 makes OnComm raise comEvReceive as soon as any character is
            ' waiting.
            .RThreshold = 1
            .InputMode = InputModeConstants.comInputModeText
            .PortOpen = True
        End With
        Exit Function
ERR_Renamed:
        MsgBox("Error opening serial port COM" & nPort & ": <" & strSettings & " >" & vbCrLf & Err.Description & ":" & Err.Number)
        StartComm = False
    End Function

    ''' <summary>
    ''' The Nothing check lets Dispose run even when StartComm never created the port.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        tmrRecv.Enabled = False
        If Not Comm Is Nothing Then
            Comm.PortOpen = False
            Comm = Nothing
        End If
    End Sub

    Public Sub Send(ByVal msg As String)
        Comm.Output = msg
    End Sub
    Private Sub Comm_OnComm1() Handles Comm.OnComm
        Dim Msg As String, nPos As Integer, nStart As Integer, nEnd As Integer
        Dim ErrorMsg As String
        Select Case Comm.CommEvent
            Case MSCommLib.CommEventConstants.comEventFrame _
                , MSCommLib.CommEventConstants.comEventOverrun _
                , MSCommLib.CommEventConstants.comEventRxOver _
                , MSCommLib.CommEventConstants.comEventRxParity
                Select Case Comm.CommEvent
                    Case MSCommLib.CommEventConstants.comEventFrame
                        ErrorMsg = "Frame Error"
                    Case MSCommLib.CommEventConstants.comEventOverrun
                        ErrorMsg = "Overrun Error"
                    Case MSCommLib.CommEventConstants.comEventRxOver
                        ErrorMsg = "RxOver Error"
                    Case MSCommLib.CommEventConstants.comEventRxParity
                        ErrorMsg = "RxParity Error"
                End Select
                ' Errors count only while a frame is pending, that is, while the timer is running;
                ' otherwise they are ignored.
                If tmrRecv.Enabled Then
                    tmrRecv.Enabled = False
                    Comm.InBufferCount = 0
                    strRecv = ""
                    Call GGlobal.MakeTrace(Comm.CommPort, "Comm Error :" & Comm.CommEvent & " " & ErrorMsg, True)
                    RaiseEvent AbortReceive()
                End If
            Case MSCommLib.CommEventConstants.comEvReceive
                Msg = Comm.Input
                If GGlobal.bDumpXmit Then Call GGlobal.MakeDump(Comm.CommPort, Msg)
                strRecv = strRecv & Msg
                nStart = 0
                ' Finds the last STX in the buffer. For "x",STX,"ab",STX,"cd", nPos goes 0 → 2 → 5
                ' and stops at 5, so earlier, older frames are skipped.
                Do
                    nPos = nStart
                    nStart = InStr(nPos + 1, strRecv, Chr(2))
                Loop While nStart > 0
                ' With no STX, the text stays in strRecv and no timer is started.
                If nPos Then
                    nEnd = InStr(nPos, strRecv, Chr(3))
                    If nEnd Then
                        tmrRecv.Enabled = False
                        Comm.InBufferCount = 0
                        ' An empty frame (STX directly followed by ETX) raises no event, but the
                        ' buffer is still cleared.
                        If nEnd <> nPos + 1 Then
                            ' With nPos=5 and nEnd=8, Mid(strRecv, 6, 2) returns the two
                            ' characters between the markers.
                            RaiseEvent ReceiveData(Mid(strRecv, nPos + 1, nEnd - nPos - 1))
                        End If
                        strRecv = ""
                    Else
                        ' Restarting the timer makes the 5 seconds count from the latest partial
                        ' chunk.
                        If tmrRecv.Enabled Then tmrRecv.Enabled = False
                        tmrRecv.Enabled = True
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' A timeout drops the partial frame without raising AbortReceive.
    ''' </summary>
    Private Sub tmrRecv_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrRecv.Tick
        Call GGlobal.MakeTrace(Comm.CommPort, "Timeout", True)
        tmrRecv.Enabled = False
        strRecv = ""
    End Sub

End Class
