Imports System.Threading

''' <summary>
''' A GSD 370 TX keycard coder with one chip card in it, on a pseudo-terminal pair: it answers the
''' card library's command lines ("0[ data]"), keeping the layers written on the card so that they
''' can be read back.
''' </summary>
Public NotInheritable Class KeycardCoder
    Implements IDisposable

    Public Const Chip As String = "30"
    Public Const Uid As String = "16147256250431384412"
    Public ReadOnly Port As New PtyPair()
    ''' <summary>The card's layers: number, application, company, expiry (yyyyMMdd), data in hexadecimal.</summary>
    Public ReadOnly Layers As New List(Of String())
    Private inside As Boolean
    Private done As Integer
    Private ReadOnly worker As Thread
    Private stopping As Boolean

    Public Sub New()
        worker = New Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Function Answer(ByVal c() As String) As String
        Select Case c(0)
            Case "GetTicket", "SelectTray" : inside = True
            Case "ExitTicket" : inside = False
            Case "PollTicketPosition" : Return "0 " & If(inside, "1", "0") & " 0"
            Case "ReadHeadTemperature" : Return "0 58 62"
            Case "ReadNbTrays" : Return "0 1"
            Case "ReadDirectory" : Return "0 " & Chip & " " & Uid & " 0 16 " & Layers.Count & String.Concat(Layers.Select(Function(l) " " & String.Join(",", l, 0, 4)))
            Case "ReadLayer" : Return "0 " & Layers.First(Function(l) l(0) = c(2))(4)
            Case "DeleteLayer" : Layers.RemoveAll(Function(l) l(0) = c(2))
            Case "WriteLayer"
                Dim number As Integer = If(Layers.Count = 0, 1, Layers.Max(Function(l) CInt(l(0))) + 1)
                Layers.Add({CStr(number), c(2), c(3), c(4), c(6)})
                Return "0 " & number
        End Select
        Return "0"
    End Function

    Private Sub Serve()
        Do Until stopping
            Dim text As String = Port.Text()
            Dim [end] As Integer = text.IndexOf(vbCr, done, StringComparison.Ordinal)
            If [end] >= 0 Then
                Dim command As String = text.Substring(done, [end] - done)
                done = [end] + 1
                SyncLock Layers
                    Port.Answer(Answer(command.Split(" "c)) & vbCr)
                End SyncLock
                Continue Do
            End If
            Thread.Sleep(20)
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        stopping = True
        worker.Join(2000)
        Port.Dispose()
    End Sub
End Class
