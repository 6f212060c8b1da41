' Carries a request's XML text to the HS2 server and hands back the raw answer text, either over a
' plain TCP connection or as an HTTPS POST. Both paths encode in UTF-8 and use the caller's
' timeout in milliseconds. They return True with the answer in StrResponse. Any exception goes to
' Fail, which returns False. GRequest.Send chooses the path from the transmit type and passes
' 20000.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports GBasic

''' <summary>
''' The exchange with the HS2 server: a request's XML document goes out in UTF-8 and the server's
''' answer comes back, either over a TCP connection (the request, the end of sending, the answer until
''' the server closes) or posted over HTTPS. A failure is recorded in the error given and in GB.Error.
''' </summary>
Public Class GSocket

    Public Function SendAndReceive(ByVal Server As String, ByVal Port As Integer, ByVal StrSend As String, ByRef StrResponse As String, ByRef GBError As GError, ByVal TimeOut As Integer) As Boolean
        Try
            Using client As New TcpClient()
                ' Wait returns False when the timeout passes before connecting; a refused or
                ' unresolved connection instead throws an AggregateException, which Fail unwraps.
                If Not client.ConnectAsync(Server, Port).Wait(TimeOut) Then Throw New TimeoutException("No answer from " & Server & ":" & Port)
                client.SendTimeout = TimeOut
                client.ReceiveTimeout = TimeOut
                Dim stream As NetworkStream = client.GetStream()
                Dim data() As Byte = Encoding.UTF8.GetBytes(StrSend)
                stream.Write(data, 0, data.Length)
                ' Closing the send side marks the end of the request; a server that reads to end
                ' of stream would otherwise keep waiting, and the read below would time out.
                client.Client.Shutdown(SocketShutdown.Send)
                Using reader As New StreamReader(stream, Encoding.UTF8)
                    ' Reads until the server closes the connection; ReceiveTimeout bounds each
                    ' single read, not the whole answer.
                    StrResponse = reader.ReadToEnd()
                End Using
            End Using
            Return True
        Catch ex As Exception
            Return Fail(ex, "SendAndReceive", Server, Port, GBError)
        End Try
    End Function

    Public Function PostHttps(ByVal Server As String, ByVal Port As Integer, ByVal StrSend As String, ByRef StrResponse As String, ByRef GBError As GError, ByVal TimeOut As Integer) As Boolean
        Try
            Dim request As HttpWebRequest = CType(WebRequest.Create("https://" & Server & ":" & Port & "/"), HttpWebRequest)
            request.Method = "POST"
            request.ContentType = "text/xml; charset=utf-8"
            request.Timeout = TimeOut
            Dim data() As Byte = Encoding.UTF8.GetBytes(StrSend)
            request.ContentLength = data.Length
            Using body As Stream = request.GetRequestStream()
                body.Write(data, 0, data.Length)
            End Using
            Using response As WebResponse = request.GetResponse(), reader As New StreamReader(response.GetResponseStream(), Encoding.UTF8)
                StrResponse = reader.ReadToEnd()
            End Using
            Return True
        Catch ex As Exception
            Return Fail(ex, "PostHttps", Server, Port, GBError)
        End Try
    End Function

    Private Shared Function Fail(ByVal ex As Exception, ByVal Method As String, ByVal Server As String, ByVal Port As Integer, ByRef GBError As GError) As Boolean
        ' Wait wraps socket errors in AggregateException, so the inner exception is recorded when
        ' present.
        Dim e As Exception = If(TypeOf ex Is AggregateException AndAlso ex.InnerException IsNot Nothing, ex.InnerException, ex)
        ' The caller may pass Nothing; ByRef hands the new error back.
        If GBError Is Nothing Then GBError = New GError()
        GBError.InitWithString(e.Message, EErrorLevel.EError, "GSocket", Method, Server & ":" & Port, e.GetType().Name)
        GGlobal.GB.Error.InitWithString(e.Message, EErrorLevel.EError, "GSocket", Method, Server & ":" & Port, e.GetType().Name)
        Return False
    End Function
End Class
