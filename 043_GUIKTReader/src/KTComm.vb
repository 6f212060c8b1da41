' Sends byte blocks to the KT device over a serial port named from Cfg.nCommPort, at 38400 baud, 8
' data bits, no parity and one stop bit. OpenPort must succeed before SendKT is called. SendKT
' escapes the data and passes it to SendFrame, which wraps it in start and end marker bytes and
' writes it in chunks. ClosePort releases the port.
Imports System.IO
Imports System.IO.Ports
Imports System.Threading

Module KTComm
	Private Enum EMsg
		ErrOpeningSerialPort = 0
	End Enum

	Const MSGDOM As [Global].EDomain = [Global].EDomain.EDKTComm
    Dim MyComm As SerialPort
	''' <summary>
	''' Start and end markers; any equal bytes inside the payload are escaped by SendKT so only the
	''' real frame boundaries carry these values.
	''' </summary>
	Const SFR As Byte = 253
	Const EFR As Byte = 254

    Public Function OpenPort() As Boolean
        Dim strPort As String
        Dim strMsg As String

        strPort = "COM" & Cfg.nCommPort
        Try
            MyComm = New SerialPort(strPort, 38400, Parity.None, 8, StopBits.One)
            MyComm.WriteBufferSize = 16384
            MyComm.Open()
        Catch ex As System.Exception
            strMsg = ex.Message
            MessageBox.Show(MMsg.GetMsg(MSGDOM, EMsg.ErrOpeningSerialPort) & Chr(32) & strPort & Chr(13) & Chr(10) & strMsg)
            Return False
        End Try

        Return True
    End Function
    Public Sub ClosePort()
        ' Close errors are ignored, including the case where MyComm was never created because
        ' OpenPort failed.
        Try
            MyComm.Close()
        Catch ex As System.Exception
        End Try
    End Sub

    Public Function SendKT(ByRef tData() As Byte) As Boolean
        Dim i As Integer
        Dim j As Integer
        Dim nCountOfZero As Integer
        Dim b As Byte
        Dim c As Byte
        Dim tFrame() As Byte

        For i = 0 To UBound(tData)
            If tData(i) = 0 Then nCountOfZero += 1
        Next
        ' Escaping at most doubles the length, so this size always fits; for 3 input bytes (UBound
        ' 2) it gives 25 slots, of which at most 6 are needed.
        ReDim tFrame(UBound(tData) * 2 + 20)
        i = 0
        j = 0
        Do Until i > UBound(tData)
            b = tData(i)
            ' Each of 250, 253 and 254 becomes 250 followed by 250, 251 or 252; for example {1,
            ' 253, 2} is sent as {1, 250, 251, 2}.
            If b = SFR Or b = EFR Or b = 250 Then
                Select Case b
                    Case 250
                        c = &HFA
                    Case SFR
                        c = &HFB
                    Case EFR
                        c = &HFC
                End Select
                tFrame(j) = 250
                tFrame(j + 1) = c

                j += 2
                i += 1
            Else
                tFrame(j) = tData(i)
                j += 1
                i += 1
            End If
        Loop

        ' An escaped length above 65533 is refused with a message; the function then ends without
        ' Return and so yields False.
        If j > &HFFFD Then
            MsgBox("Trop de données à transmettre au KT - taille=" & j)
        Else
            ReDim Preserve tFrame(j - 1)
            SendFrame(tFrame)
            Return True
        End If
    End Function

    Private Sub SaveFrame(ByVal arrb() As Byte)
        Dim fs As FileStream

        fs = New FileStream("c:\temp\dump.bin", FileMode.CreateNew)
        fs.WriteByte(SFR)
        fs.Write(arrb, 0, arrb.Length)
        fs.WriteByte(EFR)
        fs.Close()
    End Sub
    Private Sub SendFrame(ByRef tFrame() As Byte)
        Dim sData(0) As Byte
        ' A 20000-byte frame goes out as 8192, 8192 and 3616 bytes, with the status bar updated
        ' after each chunk.
        Dim nMaxData As Integer = 8192
        Dim b() As Byte
        Dim nLen As Integer
        Dim nRemainLen As Integer
        Dim nSendLen As Integer
        Dim nIdx As Integer

        sData(0) = SFR
        MyComm.Write(sData, 0, 1)
        nLen = UBound(tFrame) + 1
        nIdx = 0
        nRemainLen = nLen

        Do Until nRemainLen <= 0
            If nRemainLen > nMaxData Then
                nSendLen = nMaxData
            Else
                nSendLen = nRemainLen
            End If
            ReDim b(nSendLen - 1)
            Array.Copy(tFrame, nIdx, b, 0, nSendLen)     'Copier nSendLen octets à partir de la position nIdx de tFrame vers le début de b
            MyComm.Write(b, 0, b.Length)
            nRemainLen -= nSendLen
            nIdx += nSendLen
            ' Polls every 50 ms until the output buffer is empty, so the progress shown counts
            ' bytes already handed to the port.
            FlushComm()
            DisplayState("emission : " & nIdx & "/" & nLen)
        Loop
        sData(0) = EFR
        MyComm.Write(sData, 0, 1)
    End Sub

    Private Sub FlushComm()

        With MyComm
            Do While .BytesToWrite > 0
                Thread.Sleep(50)
            Loop
        End With
    End Sub
End Module
