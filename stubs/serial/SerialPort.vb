' Stand-in for the members of System.IO.Ports.SerialPort that Mono leaves out: ReceivedBytesThreshold
' can't be set there (NotImplementedException) and DataReceived is never raised on Linux. A project
' that handles DataReceived links this file; having no Namespace line, it takes the project's root
' namespace, so the project's own SerialPort is found before the one of Imports System.IO.Ports.
Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading

Friend Class SerialPort
    Inherits System.IO.Ports.SerialPort

    Private threshold As Integer = 1

    Public Shadows Event DataReceived As SerialDataReceivedEventHandler

    Public Sub New(ByVal portName As String, ByVal baudRate As Integer, ByVal parity As Parity, ByVal dataBits As Integer, ByVal stopBits As StopBits)
        MyBase.New(portName, baudRate, parity, dataBits, stopBits)
    End Sub

    Public Shadows Property ReceivedBytesThreshold() As Integer
        Get
            Return threshold
        End Get
        Set(ByVal value As Integer)
            If value <= 0 Then Throw New ArgumentOutOfRangeException("value")
            threshold = value
        End Set
    End Property

    ''' <summary>Opens the port and watches it, raising DataReceived while threshold bytes wait.</summary>
    Public Shadows Sub Open()
        MyBase.Open()
        Dim watcher As New Thread(AddressOf Watch)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

    Private Sub Watch()
        Dim args As SerialDataReceivedEventArgs = CType(Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {SerialData.Chars}, Nothing), SerialDataReceivedEventArgs)
        Do While IsOpen
            Try
                If BytesToRead >= threshold Then RaiseEvent DataReceived(Me, args)
            Catch ex As Exception
                Exit Do
            End Try
            Thread.Sleep(20)
        Loop
    End Sub
End Class
