' Runs a payment exchange with a terminal over an MSComm serial port at 1200 baud, even parity, 7
' data bits, 1 stop bit. Init must open the port first. Debit then sends the request with
' SendPayment, a blocking handshake: ENQ, wait for ACK, send STX-data-ETX-LRC, wait for ACK, then
' EOT. After that it arms a receive state machine. Incoming characters from OnComm and timeouts
' from Timer1 go to DoMachineRecv, which moves State from waiting for ENQ, through STX and data,
' to finish. UserCanceled moves it to cancel.
Option Strict Off
Option Explicit On

Imports GDevice
Imports GBasic
Imports GUI

Friend Class GTEngine
	Implements IDisposable
	
	''' <summary>
	''' InputLen and RThreshold are both set to 1, so each OnComm receive event hands over a single
	''' character.
	''' </summary>
	Private WithEvents MyMsComm As MSCommLib.MSComm = New MSCommLib.MSCommClass

    Private WithEvents Timer1 As New System.Windows.Forms.Timer

    ''' <summary>
    ''' While this is STInactive, OnComm and DoMachineRecv ignore every event.
    ''' </summary>
    Private State As EState
    ''' <summary>
    ''' m_tickStart and m_TimeOut are checked by Timer1, which ticks every 100 ms, so a timeout can
    ''' fire up to about 100 ms late.
    ''' </summary>
    Private m_tickStart As Integer
    Private m_TimeOut As Integer
    Private ReceivedChar As String
    Private ReceivedBuf As String
    ''' <summary>
    ''' Set once ETX arrives, so the next character is treated as the checksum of ReceivedBuf.
    ''' </summary>
    Private bWaitLRC As Boolean
	
    Public Function Init(ByVal NumPort As Short) As Boolean
        Dim MSG As String
		
        On Error GoTo ehInit
        With MyMsComm
            ' If the port is already open, its settings are kept and only State is reset.
            If Not (.PortOpen) Then
                .CommPort = NumPort
                .Settings = "1200,e,7,1"
                .InputLen = 1
                .RThreshold = 1
                .SThreshold = 0
                .PortOpen = True
            End If
        End With

        ' Stays inactive until Debit calls InitReceive, so characters arriving before then are
        ' dropped.
        State = EState.STInactive
		
        Init = True
        Exit Function
' On any setup error, shows the message with the port number and returns False.
ehInit: 
        MSG = Err.Description & ":" & CStr(Err.Number)
        MsgBox(GGlobal.MMessage.FindMessage(1, 6) & " - COM" & CStr(MyMsComm.CommPort) & vbCrLf & MSG)
		Init = False
	End Function
	
	Public Sub Dispose() Implements IDisposable.Dispose
		Timer1.Dispose()
		If Not MyMsComm Is Nothing Then
			' Errors while closing the port are swallowed so that Dispose always finishes.
			Try 
				With MyMsComm
					If .PortOpen Then
						.PortOpen = False
					End If
				End With
			Catch 
			End Try
			MyMsComm = Nothing
		End If
	End Sub
	
	Public Sub UserCanceled()
		DoMachineRecv(EEvt.EvtCancel)
	End Sub
	
	Public Function Debit(ByVal DataToSend As String, ByVal WaitFctMode As Boolean) As Boolean
        Dim S As String
		
        ' While inactive, OnComm returns before reading Input, which leaves the terminal's replies
        ' in the buffer for SendPayment to read.
        State = EState.STInactive
		
        If Not (SendPayment(DataToSend)) Then
            GMessageBox.Exclamation(GGlobal.MMessage.FindMessage(1, 7), GGlobal.MMessage.FindMessage(0, 4))
            Exit Function
        End If
		
        InitReceive()
		
        If WaitFctMode Then
			Dim frmPause As New frmPause
            AddHandler frmPause.CancelPayment, AddressOf UserCanceled

            frmPause.Show()

            ' DoEvents lets OnComm, Timer1 and the pause form's cancel run and change State; there
            ' is no overall limit on this wait.
            Do While Not ((State = EState.STFinish) Or (State = EState.STCancel))
                System.Windows.Forms.Application.DoEvents()
            Loop

            If State = EState.STFinish Then
                ' The third character of the payload (without STX, ETX and LRC) must be "0" to "3"
                ' for success; for example "AB2..." gives True.
                S = Mid(ReceivedBuf, 3, 1)
                Debit = (S = "0") Or (S = "1") Or (S = "2") Or (S = "3")
            Else
                Debit = False
            End If

            RemoveHandler frmPause.CancelPayment, AddressOf UserCanceled
            frmPause.Close()
        Else
            ' Returns right after sending; the receive machine stays armed and runs from OnComm
            ' events.
            Debit = True
        End If
    End Function
	
	Private Sub MyMsComm_OnComm() Handles MyMsComm.OnComm
		Dim MSG As String
		
		If State = EState.STInactive Then
			Exit Sub
		End If
		
		
		' Line errors leave State unchanged; only receive events drive the state machine.
		Select Case MyMsComm.CommEvent
			Case MSCommLib.CommEventConstants.comEventFrame, MSCommLib.CommEventConstants.comEventOverrun, MSCommLib.CommEventConstants.comEventRxOver, MSCommLib.CommEventConstants.comEventRxParity
				Select Case MyMsComm.CommEvent
					Case MSCommLib.CommEventConstants.comEventFrame
						MSG = "Frame Error"
					Case MSCommLib.CommEventConstants.comEventOverrun
						MSG = "Overrun Error"
					Case MSCommLib.CommEventConstants.comEventRxOver
						MSG = "RxOver Error"
					Case MSCommLib.CommEventConstants.comEventRxParity
						MSG = "RxParity Error"
				End Select
			Case MSCommLib.OnCommConstants.comEvReceive
                ReceivedChar = MyMsComm.Input
                DoMachineRecv(EEvt.EvtReceiveChar)
			Case 1005
				
			Case MSCommLib.CommEventConstants.comEventCDTO
				
		End Select
	End Sub
	
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If GetTickCount() - m_tickStart > m_TimeOut Then
            DoMachineRecv(EEvt.EvtTimeOut)
        End If
    End Sub
	
	Private Sub SetTimeOut(ByVal TimeOut As Integer)
        ' Zero stops the timer, so states given no timeout wait indefinitely.
        If TimeOut = 0 Then
            Timer1.Enabled = False
        Else
            m_TimeOut = TimeOut
            m_tickStart = GetTickCount()
            Timer1.Interval = 100
            Timer1.Enabled = True
        End If
    End Sub
	
	Private Sub InitReceive()
        SetNewStateRecv(EState.STWaitENQ)
    End Sub
	
	Private Sub SetNewStateRecv(ByVal NewState As EState)
		
		Dim MSG As Integer
		State = NewState
		' Entering STWaitData clears the buffer and the LRC flag, so a frame resent after a NAK
		' starts fresh.
		Select Case NewState
			Case EState.STWaitSTX
				MSG = 5000
			Case EState.STWaitData
				ReceivedBuf = ""
                bWaitLRC = False
                MSG = 5000
			Case Else
				' STWaitENQ and STFinish get no timeout, so waiting for ENQ lasts until a
				' character or a cancel arrives.
				MSG = 0
		End Select
		
		SetTimeOut(MSG)
		
	End Sub
	
	Private Sub DoMachineRecv(ByVal Evt As EEvt)
		
		Dim ResPrec As EState
        Dim S As String

        If State = EState.STInactive Then
            Exit Sub
        End If
		
		ResPrec = State
		' Cancel works in any active state; stopping the timer prevents a later timeout from
		' firing.
		If Evt = EEvt.EvtCancel Then
			Timer1.Enabled = False
			State = EState.STCancel
			Exit Sub
		End If
		
		Select Case State
			Case EState.STWaitENQ
				Select Case Evt
					Case EEvt.EvtReceiveChar
						' ENQ is answered with ACK; any other character is ignored in this state.
						If ReceivedChar = Chr(5) Then
							SendData(Chr(6))
                            SetNewStateRecv(EState.STWaitSTX)
                        End If
				End Select
			Case EState.STWaitSTX
				Select Case Evt
					Case EEvt.EvtReceiveChar
                        If ReceivedChar = Chr(2) Then
                            SetNewStateRecv(EState.STWaitData)
                        ElseIf ReceivedChar = Chr(4) Then
                            SetNewStateRecv(EState.STWaitENQ)
                        Else
                            ' Any other character is answered with NAK without restarting the 5 s
                            ' timeout.
                            S = Chr(21)
                            SendData(S)
                        End If
					Case EEvt.EvtTimeOut
						SetNewStateRecv(EState.STWaitENQ)
				End Select
			Case EState.STWaitData
				Select Case Evt
					Case EEvt.EvtReceiveChar
						If bWaitLRC Then
                            ' The character after ETX is the LRC: a match sends ACK and finishes,
                            ' a mismatch sends NAK and waits for STX again.
                            If CalcLRC(ReceivedBuf) = Asc(ReceivedChar) Then
                                S = Chr(6)
                                SendData(S)
                                SetNewStateRecv(EState.STFinish)
                            Else
                                S = Chr(21)
                                SendData(S)
                                SetNewStateRecv(EState.STWaitSTX)
                            End If
                        Else
                            If ReceivedChar = Chr(3) Then
                                bWaitLRC = True
                            Else
                                ReceivedBuf = ReceivedBuf & ReceivedChar
                            End If
                        End If
                    ' The 5 s is counted from STX for the whole frame, not per character.
                    Case EEvt.EvtTimeOut
                        S = Chr(21)
                        SendData(S)
                        SetNewStateRecv(EState.STWaitSTX)
				End Select
		End Select
	End Sub
	
	''' <summary>
	''' Busy-waits without DoEvents, so the UI and COM events are blocked; returns False if nothing
	''' arrives within TimeOut ms.
	''' </summary>
	Private Function ReceiveCharWithTimeOut(ByRef st As String, ByRef TimeOut As Integer) As Boolean
        Dim tmstart, curtime As Integer
		
        tmstart = GetTickCount()
        Do While (MyMsComm.InBufferCount < 1)
            curtime = GetTickCount()
            If curtime - tmstart > TimeOut Then
                ReceiveCharWithTimeOut = False
                Exit Function
            End If
        Loop
        st = MyMsComm.Input
        ReceiveCharWithTimeOut = True
	End Function
	
	Private Function SendData(ByRef st As String) As Object
		' Clearing the input buffer before each write discards any unread reply.
		MyMsComm.InBufferCount = 0

        MyMsComm.Output = st
	End Function
	
	Public Function SendPayment(ByRef DataToSend As String) As Boolean
		
		Dim EtatSendPayment As Byte
		
		Dim rep As String
        Dim LRC As Short
        Dim stTmp As String
		Dim NbTentative, NbRepeat As Short
		Dim bOK As Boolean
		
        LRC = CalcLRC(DataToSend)
        ' The frame is STX, data, ETX, then the LRC as one character.
        stTmp = Chr(2) & (DataToSend) & Chr(3) & Chr(LRC)
		
		EtatSendPayment = 1
		NbRepeat = 0
		NbTentative = 1
		Do While True
			Select Case EtatSendPayment
				Case 1 ' envoi ENQ vers hábilitation terminal
					NbRepeat = 0
					' NbTentative starts at 1 and counts each ENQ, so after two ENQ attempts the
					' function exits with False.
					If NbTentative > 2 Then Exit Function
					SendData(Chr(5))
					NbTentative = NbTentative + 1
					EtatSendPayment = 2
				Case 2 ' reception dans buffer rockwell
					If (ReceiveCharWithTimeOut(rep, 1500) = False) Then
						' pas de reponse au bout du time out
						' on renvoi ENQ
						
						SendData(Chr(4))
						EtatSendPayment = 1 ' retour etat 1
					Else ' reception d'un car le buffer
						Select Case Asc(rep)
							Case 6 '-------- on a bien recu ACK donc on passe à l'envoi de message
								SendData(stTmp)
								NbRepeat = NbRepeat + 1 ' pour compter le nb de repetition
								EtatSendPayment = 3 ' etat 3
							Case 21 'NACK
								SendData(Chr(4))
								EtatSendPayment = 1 ' retour etat 1
							Case Else
								SendData(Chr(4))
								EtatSendPayment = 1 ' retour etat 1
						End Select
					End If
					
				Case 3 ' attente reponse du terminal
					' This is checked before a reply is read, so once three transmissions are
					' counted the loop sends EOT and ends with False.
					If NbRepeat >= 3 Then
						SendData(Chr(4))
						Exit Do
					End If
					' A 2.5 s timeout goes back to ENQ, which resets NbRepeat but still uses up an
					' attempt.
					If (ReceiveCharWithTimeOut(rep, 2500) = False) Then ' timeout
						' pas de reponse du terminal
						SendData(Chr(4))
						EtatSendPayment = 1
					Else ' reception d'un car le buffer
						Select Case Asc(rep)
							Case 6 '--------- le terminal a bien récupéré le message on quitte tout est OK
								SendData(Chr(4))
								SendPayment = True
                            Exit Do
						Case 21 'NACK
								SendData(stTmp)
								NbRepeat = NbRepeat + 1 ' pour compter le nb de repetition
								EtatSendPayment = 3 ' etat 3
						Case Else
								SendData(stTmp)
								NbRepeat = NbRepeat + 1 ' pour compter le nb de repetition
								EtatSendPayment = 3 ' etat 3
						End Select
					End If
			End Select
		Loop 
	End Function
	
	' Function that calculates the LRC
    Private Function CalcLRC(ByRef st As String) As Short
        Dim i As Short
        Dim Res As Short
		
        Res = 0
        For i = 1 To Len(st)
            Res = Res Xor Asc(Mid(st, i, 1))
        Next i
        Res = Res Xor 3
        CalcLRC = Res
		
    End Function
	
	' Numbers associated with GTEngine
	Private Enum EState
        ''' <summary>
        ''' The values run from 1 to 6 in declaration order.
        ''' </summary>
        STInactive = 1
        STWaitENQ
        STWaitSTX
        STWaitData
        STFinish
        STCancel
    End Enum
	
    Private Enum EEvt
        EvtTimeOut = 1
        EvtCancel
        EvtReceiveChar
    End Enum
	
#Region "Win Api"
    ''' <summary>The milliseconds since start-up, as kernel32's GetTickCount counts them (Mono has no kernel32).</summary>
    Private Function GetTickCount() As Integer
        Return Environment.TickCount
    End Function
    Private Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
#End Region

End Class
