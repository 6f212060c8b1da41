Imports System.Threading

''' <summary>
''' A TC42 card terminal with one card in it, on a pseudo-terminal pair: it answers the framed
''' commands of the GTC42 driver (1 insert, 2 read the track, 3 write it, 4 eject, 5 wait until the
''' card is taken), keeping what was written on the card so that it can be read back.
''' </summary>
Public NotInheritable Class CardTerminal
    Implements IDisposable

    Public ReadOnly Port As New PtyPair()
    Public Track As String = ""
    Public ReadOnly Commands As New List(Of String)
    Private done As Integer
    Private ReadOnly worker As Thread
    Private stopping As Boolean

    Public Sub New()
        worker = New Thread(AddressOf Serve) With {.IsBackground = True}
        worker.Start()
    End Sub

    Private Shared Function Frame(ByVal payload As String) As String
        Dim lrc As Integer = 0
        For Each c As Char In payload
            lrc = lrc Xor AscW(c)
        Next
        Return "}A" & payload.Length.ToString("X2") & payload & lrc.ToString("X2") & "?"
    End Function

    Private Sub Serve()
        Do Until stopping
            Dim text As String = Port.Text()
            Dim start As Integer = text.IndexOf("{A", done, StringComparison.Ordinal)
            If start >= 0 AndAlso text.Length >= start + 4 Then
                Dim length As Integer = Convert.ToInt32(text.Substring(start + 2, 2), 16)
                If text.Length >= start + 4 + length + 3 Then
                    Dim payload As String = text.Substring(start + 4, length)
                    done = start + 4 + length + 3
                    SyncLock Commands
                        Commands.Add(payload)
                    End SyncLock
                    Select Case payload.Substring(0, 1)
                        Case "2" : Port.Answer(Frame(Track.Length.ToString("X2") & Track))
                        Case "3"
                            Track = payload.Substring(1)
                            Port.Answer(Frame("01"))
                        Case "5" : Port.Answer(Frame("01"))
                        Case Else : Port.Answer(Frame("00"))
                    End Select
                    Continue Do
                End If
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
