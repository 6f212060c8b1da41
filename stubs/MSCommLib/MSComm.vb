' Stand-in for the MSComm serial port ActiveX control (MSCommLib.MSComm / MSCommClass), which can't
' be had here, over System.IO.Ports.SerialPort, with the members the drivers call.
'
' Port numbers: CommPort n (COMn) opens the device file named by the environment variable COMn
' (for example COM3=/tmp/ttyA, one end of a socat pty pair), read when PortOpen is set to True;
' without it, /dev/ttyS(n-1). Mono opens a pty as a serial port only with
' LD_PRELOAD=stubs/serial/libptymodem.so.
'
' Text goes out and comes in in the ANSI code page (1252), one byte a character, as Chr and Asc
' see it. Mono's SerialPort raises no DataReceived, so OnComm (comEvReceive) comes from a Windows
' Forms timer that watches the input
' while RThreshold > 0: like the control's own window, it runs on the thread that opened the port,
' from that thread's message loop.
Imports System.IO.Ports
Imports System.Text

Public Enum InputModeConstants
    comInputModeText = 0
    comInputModeBinary = 1
End Enum

Public Enum OnCommConstants
    comEvSend = 1
    comEvReceive = 2
    comEvCTS = 3
    comEvDSR = 4
    comEvCD = 5
    comEvRing = 6
    comEvEOF = 7
End Enum

Public Enum CommEventConstants
    comEvReceive = OnCommConstants.comEvReceive
    comEventBreak = 1001
    comEventCTSTO = 1002
    comEventDSRTO = 1003
    comEventFrame = 1004
    comEventOverrun = 1006
    comEventCDTO = 1007
    comEventRxOver = 1008
    comEventRxParity = 1009
    comEventTxFull = 1010
    comEventDCB = 1011
End Enum

Public Delegate Sub DMSCommEvents_OnCommEventHandler()

Public Class MSComm
    Private Shared ReadOnly Ansi As Encoding = Encoding.GetEncoding(1252)

    Private port As SerialPort
    Private WithEvents watch As System.Windows.Forms.Timer
    Private m_CommPort As Short = 1
    Private m_Settings As String = "9600,n,8,1"
    Private m_RThreshold As Short
    Private m_CommEvent As Short
    Private countAfterEvent As Integer
    Private raising As Boolean

    Public Event OnComm As DMSCommEvents_OnCommEventHandler

    Public Property InputLen As Short
    Public Property InputMode As InputModeConstants = InputModeConstants.comInputModeText
    Public Property InBufferSize As Short = 1024
    Public Property OutBufferSize As Short = 512
    Public Property SThreshold As Short
    Public Property DTREnable As Boolean = True
    Public Property RTSEnable As Boolean

    ''' <summary>The device file that plays COMn: the environment variable COMn, else /dev/ttyS(n-1).</summary>
    Public Shared Function DevicePath(ByVal n As Short) As String
        Dim path As String = Environment.GetEnvironmentVariable("COM" & n)
        If String.IsNullOrEmpty(path) Then path = "/dev/ttyS" & (n - 1)
        Return path
    End Function

    Public Property CommPort As Short
        Get
            Return m_CommPort
        End Get
        Set(ByVal value As Short)
            If value < 1 Then Throw New ArgumentException("Invalid port number " & value)
            If PortOpen Then Throw New InvalidOperationException("Port already open")
            m_CommPort = value
        End Set
    End Property

    ''' <summary>"baud,parity,data bits,stop bits", e.g. "9600,n,8,1"; applied at once to an open port.</summary>
    Public Property Settings As String
        Get
            Return m_Settings
        End Get
        Set(ByVal value As String)
            Dim baud As Integer, parity As Parity, dataBits As Integer, stopBits As StopBits
            ParseSettings(value, baud, parity, dataBits, stopBits)
            m_Settings = value
            If PortOpen Then
                port.BaudRate = baud
                port.Parity = parity
                port.DataBits = dataBits
                port.StopBits = stopBits
            End If
        End Set
    End Property

    Private Shared Sub ParseSettings(ByVal value As String, ByRef baud As Integer, ByRef parity As Parity, ByRef dataBits As Integer, ByRef stopBits As StopBits)
        Dim parts() As String = Split(value, ",")
        If parts.Length <> 4 OrElse Not Integer.TryParse(Trim(parts(0)), baud) OrElse Not Integer.TryParse(Trim(parts(2)), dataBits) Then
            Throw New ArgumentException("Invalid Settings " & value)
        End If
        Select Case LCase(Trim(parts(1)))
            Case "n" : parity = Parity.None
            Case "e" : parity = Parity.Even
            Case "o" : parity = Parity.Odd
            Case "m" : parity = Parity.Mark
            Case "s" : parity = Parity.Space
            Case Else : Throw New ArgumentException("Invalid Settings " & value)
        End Select
        Select Case Trim(parts(3))
            Case "1" : stopBits = StopBits.One
            Case "1.5" : stopBits = StopBits.OnePointFive
            Case "2" : stopBits = StopBits.Two
            Case Else : Throw New ArgumentException("Invalid Settings " & value)
        End Select
    End Sub

    Public Property PortOpen As Boolean
        Get
            Return port IsNot Nothing AndAlso port.IsOpen
        End Get
        Set(ByVal value As Boolean)
            If value Then
                If PortOpen Then Throw New InvalidOperationException("Port already open")
                Dim baud As Integer, parity As Parity, dataBits As Integer, stopBits As StopBits
                ParseSettings(m_Settings, baud, parity, dataBits, stopBits)
                port = New SerialPort(DevicePath(m_CommPort), baud, parity, dataBits, stopBits)
                port.DtrEnable = DTREnable
                port.RtsEnable = RTSEnable
                port.Open()
                countAfterEvent = 0
                WatchInput()
            ElseIf port IsNot Nothing Then
                If watch IsNot Nothing Then watch.Stop()
                port.Close()
                port = Nothing
            End If
        End Set
    End Property

    ''' <summary>OnComm's comEvReceive is raised once RThreshold characters wait (0: never).</summary>
    Public Property RThreshold As Short
        Get
            Return m_RThreshold
        End Get
        Set(ByVal value As Short)
            m_RThreshold = value
            WatchInput()
        End Set
    End Property

    Public ReadOnly Property CommEvent As Short
        Get
            Return m_CommEvent
        End Get
    End Property

    ''' <summary>Characters waiting to be read; setting it to 0 drops them.</summary>
    Public Property InBufferCount As Short
        Get
            Return CShort(Math.Min(OpenPort().BytesToRead, Short.MaxValue))
        End Get
        Set(ByVal value As Short)
            If value <> 0 Then Throw New ArgumentException("InBufferCount can only be set to 0")
            OpenPort().DiscardInBuffer()
            countAfterEvent = 0
        End Set
    End Property

    ''' <summary>Characters waiting to be sent; setting it to 0 drops them.</summary>
    Public Property OutBufferCount As Short
        Get
            Return CShort(Math.Min(OpenPort().BytesToWrite, Short.MaxValue))
        End Get
        Set(ByVal value As Short)
            If value <> 0 Then Throw New ArgumentException("OutBufferCount can only be set to 0")
            OpenPort().DiscardOutBuffer()
        End Set
    End Property

    ''' <summary>Sends a String (in the ANSI code page) or a Byte array.</summary>
    Public WriteOnly Property Output As Object
        Set(ByVal value As Object)
            Dim data() As Byte
            If TypeOf value Is Byte() Then
                data = DirectCast(value, Byte())
            Else
                data = Ansi.GetBytes(CStr(value))
            End If
            OpenPort().Write(data, 0, data.Length)
        End Set
    End Property

    ''' <summary>
    ''' Takes InputLen characters (0: all) from those waiting, without waiting for more: a String in
    ''' text mode, a Byte array in binary mode.
    ''' </summary>
    Public ReadOnly Property Input As Object
        Get
            Dim p As SerialPort = OpenPort()
            Dim n As Integer = p.BytesToRead
            If InputLen > 0 AndAlso InputLen < n Then n = InputLen
            Dim data(n - 1) As Byte
            Dim got As Integer = 0
            Do While got < n
                got += p.Read(data, got, n - got)
            Loop
            If InputMode = InputModeConstants.comInputModeBinary Then Return data
            Return Ansi.GetString(data)
        End Get
    End Property

    Private Function OpenPort() As SerialPort
        If Not PortOpen Then Throw New InvalidOperationException("Port is closed")
        Return port
    End Function

    Private Sub WatchInput()
        If Not PortOpen OrElse m_RThreshold <= 0 Then
            If watch IsNot Nothing Then watch.Stop()
            Exit Sub
        End If
        If watch Is Nothing Then
            watch = New System.Windows.Forms.Timer()
            watch.Interval = 20
        End If
        watch.Start()
    End Sub

    ''' <summary>
    ''' Raises comEvReceive while RThreshold characters wait and either new ones came in or the last
    ''' handler took some, so a handler that reads one character at a time gets one event each.
    ''' </summary>
    Private Sub watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles watch.Tick
        If raising OrElse Not PortOpen OrElse m_RThreshold <= 0 Then Exit Sub
        Dim before As Integer = port.BytesToRead
        If before < m_RThreshold OrElse before = countAfterEvent Then
            If before < countAfterEvent Then countAfterEvent = before
            Exit Sub
        End If
        raising = True
        Try
            m_CommEvent = OnCommConstants.comEvReceive
            RaiseEvent OnComm()
        Finally
            raising = False
        End Try
        countAfterEvent = If(PortOpen, port.BytesToRead, 0)
        If countAfterEvent < before Then countAfterEvent = -1
    End Sub
End Class

''' <summary>The creatable class of the control; the interop's MSComm interface and it are one here.</summary>
Public Class MSCommClass
    Inherits MSComm
End Class
