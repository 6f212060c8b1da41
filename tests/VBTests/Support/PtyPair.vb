Imports System.IO
Imports System.Text
Imports System.Threading

''' <summary>
''' A serial device's stand-in: a pseudo-terminal pair made by socat. The program opens PortName;
''' the test reads what it sent and answers on the other end. Opening a pty as a serial port needs
''' stubs/serial/libptymodem.so preloaded (see README).
''' </summary>
Public NotInheritable Class PtyPair
    Implements IDisposable

    Private ReadOnly socat As Process
    ''' <summary>The device end, read and written through two streams: a single stream's buffer, shared
    ''' by a read on one thread and a write on another, loses bytes the program sent.</summary>
    Private ReadOnly device, deviceOut As FileStream
    Private ReadOnly received As New MemoryStream()
    Public ReadOnly PortName As String

    Public Sub New()
        Dim id As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        PortName = "/tmp/pty" & id & "a"
        Dim deviceName As String = "/tmp/pty" & id & "b"
        socat = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & PortName & " pty,raw,echo=0,link=" & deviceName) With {.UseShellExecute = False})
        Dim limit As Date = Now.AddSeconds(10)
        Do Until File.Exists(PortName) AndAlso File.Exists(deviceName)
            If Now > limit Then Throw New TimeoutException("socat made no pty pair")
            Thread.Sleep(50)
        Loop
        device = New FileStream(deviceName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        deviceOut = New FileStream(deviceName, FileMode.Open, FileAccess.Write, FileShare.ReadWrite)
        Dim reader As New Thread(AddressOf Read)
        reader.IsBackground = True
        reader.Start()
    End Sub

    Private Sub Read()
        Dim buffer(4095) As Byte
        Try
            Do
                Dim n As Integer = device.Read(buffer, 0, buffer.Length)
                If n <= 0 Then Exit Do
                SyncLock received
                    received.Write(buffer, 0, n)
                End SyncLock
            Loop
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>All the bytes the program has sent so far.</summary>
    Public Function Bytes() As Byte()
        SyncLock received
            Return received.ToArray()
        End SyncLock
    End Function

    ''' <summary>What the program has sent so far, as Latin-1 text.</summary>
    Public Function Text() As String
        Return Encoding.GetEncoding(28591).GetString(Bytes())
    End Function

    ''' <summary>Waits until the program has sent the expected text, and returns all it sent.</summary>
    Public Function WaitFor(ByVal expected As String, Optional ByVal timeoutMs As Integer = 10000) As String
        Dim limit As Date = Now.AddMilliseconds(timeoutMs)
        Do Until Text().Contains(expected)
            If Now > limit Then Throw New TimeoutException("not received: " & expected & " (got: " & Text() & ")")
            Thread.Sleep(50)
        Loop
        Return Text()
    End Function

    ''' <summary>Answers as the device.</summary>
    Public Sub Answer(ByVal reply As String)
        Dim data() As Byte = Encoding.GetEncoding(28591).GetBytes(reply)
        deviceOut.Write(data, 0, data.Length)
        deviceOut.Flush()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            socat.Kill()
        Catch ex As Exception
        End Try
        device.Dispose()
        deviceOut.Dispose()
    End Sub
End Class
