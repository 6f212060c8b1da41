' Drives a card reader that also has a display, over a serial port through the MSComm control.
' Init loads the settings and messages, opens the port and stores the timeout. Each card or
' display operation then builds a one-character command and sends it through Dialogue. It then
' decodes the status in the first two hex digits of the reply. Dialogue frames the command with a
' length and an XOR checksum, collects the reply until a terminator or the timeout, checks the
' reply's frame and hands back only its payload. Failures are reported through GDev.Error with
' EError codes.
Imports GDevice
Imports GDevice.GDeclaration
Imports GBasic.GDeclaration
Imports MSCommLib
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Public Class GGTC42
    Inherits GReaderDriver

    Friend MSComm As New MSComm
    ''' <summary>
    ''' Reader timeout in seconds. It is sent to the device as two hex digits and, with a margin
    ''' added, bounds how long Dialogue waits.
    ''' </summary>
    Private timeout As Short
    ''' <summary>
    ''' Codes reported to GDev.Error; ECommError also covers every negative Dialogue result.
    ''' </summary>
    Private Enum EError 'error in GGTC42
        ECommError
        EInsertError
        EReadError
        EWriteError
        EFollowEjectError
        EOpenPort
    End Enum
    ''' <summary>
    ''' Reset by each Dialogue call; any nonzero value set while Dialogue waits makes its receive
    ''' loop stop early.
    ''' </summary>
    Public test As Short
    ''' <summary>
    ''' Exclusive upper bound for the length and status values checked by ReadCard and WriteCard.
    ''' </summary>
    Private Const SIZE_MAX_TRACK As Short = 100
    Private Const NB_CWISO2 As Short = 33
    Private Const PP1_CWISO2 As Integer = 64250
    Private Const PP2_CWISO2 As Short = 9797
    Private Const MAX_CWISO2 As Short = 10000
    Public Overloads Overrides Function Init(ByVal Reader As GReader) As Boolean
        Dim S As String

        ' Each global is initialised in turn, and a failure skips all later steps.
        Init = GBasicGBGlobal_definst.GB.Init(True)
        If Init Then Init = GDeviceGDevGlobal_definst.GDev.Init()
        If Init Then Init = GUIGUIGlobal_definst.GU.Init()
        If Init Then

            S = GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GTC42.ini"
            Config.Init(S)

            Init = Config.ReadString("Database", "Message", "", S, False)
            If Not Init Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GTC42.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
            End If

            If Init Then
                Init = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & S)
                If Not Init Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GTC42", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
                End If
            End If
        End If

        If Init Then
            On Error GoTo L0
            Dim N As Integer
            ' ParamTC42 is expected as a port digit, a comma, then the settings: "COM1,9600,N,8,1"
            ' gives N=5, port "1" and settings "9600,N,8,1". Only the single character before the
            ' first comma is taken as the port. With no comma, Mid gets a start of -1 and raises,
            ' which lands in L0.
            N = InStr(1, Reader.ParamTC42, ",")
            MSComm.CommPort = Mid$(Reader.ParamTC42, N - 1, 1)
            MSComm.Settings = Mid$(Reader.ParamTC42, N + 1, Len(Reader.ParamTC42) - N)
            MSComm.PortOpen = True
            Me.timeout = Reader.TimeOut
        End If

        Exit Function
L0:
        ' Any error while parsing the parameters or opening the port is logged as EOpenPort
        ' together with the raw parameter string.
        GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.EOpenPort, EErrorLevel.EError, "GGTC42", "Init", Reader.ParamTC42, Err.Description, Err.Number, "")
        Init = False
    End Function

    Public Overloads Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        With New frmConfigureAndTest()
            .ObjTc = Me
            .ShowDialog()
            .Dispose()
        End With
        Return True
    End Function

    ''' <summary>
    ''' Closes the port; any error raised while doing so is caught and returned as False.
    ''' </summary>
    Public Function terminate() As Boolean
        On Error GoTo L0
        MSComm.PortOpen = False
        terminate = True
        Exit Function
L0:
        terminate = False
    End Function

    Public Overloads Overrides Function InsertCard(ByVal PaperSource As EPaperSource) As Boolean
        Dim cmd As String
        Dim reponse As String
        Dim a As Short
        reponse = ""
        ' Command 1 plus the timeout in two hex digits, so a timeout of 30 gives "11E". The host
        ' waits five seconds longer than the device.
        cmd = "1" & Format02X(Me.timeout)
        a = Dialogue(cmd, reponse, Me.timeout + 5)
        ' A payload of at least two characters holds a hex status, where 00 means a card was
        ' inserted. A negative Dialogue result was already logged there, so the function simply
        ' returns its default False.
        If a >= 2 Then
            a = Val("&H" & Mid(reponse, 1, 2))
            If a = 0 Then InsertCard = True Else GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.EInsertError, EErrorLevel.EError, "GGTC42", "InsertCard", a, "", 0, "") : InsertCard = False
        ElseIf a >= 0 Then
            ' A payload of zero or one character is too short to hold a status.
            GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.ECommError, EErrorLevel.EError, "GGTC42", "InsertCard", a, "", 0, "")
            InsertCard = False
        End If
    End Function

    Public Overloads Overrides Function ReadCard(ByVal PaperSource As EPaperSource, ByRef strData As String, ByRef SerialNumber As String, ByVal bWithEject As Boolean) As Boolean
        Dim cmd As String
        Dim reponse As String
        Dim a As Short
        reponse = ""
        strData = ""
        cmd = "2" & Format02X(Me.timeout)
        a = Dialogue(cmd, reponse, Me.timeout + 10)
        If a >= 2 Then
            a = Val("&H" & Mid(reponse, 1, 2))
            ' The first two hex digits give the track length, accepted from 1 to 99; "05ABCDE"
            ' yields "ABCDE". An out-of-range length logs EReadError and leaves the result False.
            If (a > 0) And (a < SIZE_MAX_TRACK) Then
                strData = Mid(reponse, 3, a)
                ReadCard = True
            Else : GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.EReadError, EErrorLevel.EError, "GGTC42", "ReadCard", a, "", 0, "")
            End If
        ElseIf a >= 0 Then
            GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.ECommError, EErrorLevel.EError, "GGTC42", "ReadCard", a, "", 0, "")
            ReadCard = False
        End If
    End Function

    Public Overloads Overrides Function WriteCard(ByVal PaperSource As EPaperSource, ByVal strData As String, ByRef SerialNumber As String, ByVal bWithEject As Boolean) As Boolean
        Dim cmd As String
        Dim reponse As String
        Dim a As Short

        reponse = ""
        ' The data is sent raw after command 3. The frame's length field holds two hex digits,
        ' which covers a command of at most 255 characters.
        cmd = "3" & strData
        a = Dialogue(cmd, reponse, 10)
        ' Only a two-character payload is accepted. Its hex value must be from 1 to 99, so 00
        ' counts as a write failure.
        If a = 2 Then
            a = Val("&H" & Mid(reponse, 1, 2))
            If (a > 0) And (a < SIZE_MAX_TRACK) Then
                WriteCard = True
            Else : WriteCard = False
                GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.EWriteError, EErrorLevel.EError, "GGTC42", "WriteCard", a, "", 0, "")
            End If
        Else
            If a >= 0 Then
                GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.ECommError, EErrorLevel.EError, "GGTC42", "WriteCard", a, "", 0, "")
                WriteCard = False
            End If
        End If
    End Function

    Public Overloads Overrides Function EjectCard(ByVal PaperSource As EPaperSource) As Boolean
        Dim cmd As String
        Dim a As Short
        Dim reponse As String
        reponse = ""
        cmd = "4"
        ' Any non-empty payload counts as ejected and its content is not examined; failures are
        ' logged only by Dialogue.
        a = Dialogue(cmd, reponse, 5)
        If a > 0 Then
            EjectCard = True
        Else
            EjectCard = False
        End If
    End Function

    Public Overloads Overrides Function FollowEjectCard(ByVal PaperSource As EPaperSource) As Boolean
        Dim cmd As String
        Dim a As Short
        Dim reponse As String
        reponse = ""

        cmd = "5" & Format02X(Me.timeout)
        ' Waits a fixed five seconds, even though the device timeout is sent in the command.
        a = Dialogue(cmd, reponse, 5)
        ' Only a two-character payload with status 00 returns False; every other outcome returns
        ' True, including communication failures.
        If a = 2 Then
            a = Val("&H" & Mid(reponse, 1, 2))
            If a = 0 Then
                GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.EFollowEjectError, EErrorLevel.EError, "GGTC42", "FollowEjectCard", a, "", 0, "")
                FollowEjectCard = False
            Else : FollowEjectCard = True
            End If
        Else
            If a >= 0 Then
                GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.ECommError, EErrorLevel.EError, "GGTC42", "FollowEjectCard", a, "", 0, "")
                FollowEjectCard = True
            Else
                FollowEjectCard = True
            End If
        End If
    End Function

    Public Overloads Overrides Function InputReader(ByVal Messages As Collection, ByRef strCode As String) As Boolean
        Dim cmd As String
        Dim a As Short
        Dim reponse As String
        reponse = ""
        strCode = ""
        If Messages.Count > 0 Then
            If Messages.Count = 1 Then
                ' The first message is cut to 20 characters and right-aligned in a 20-character
                ' field by the @ placeholders. A single message is followed by one space;
                ' otherwise the first 16 characters of the second message follow.
                cmd = "6" & Format02X(Me.timeout) & VB6.Format(Left$(Messages(1), 20), "@@@@@@@@@@@@@@@@@@@@") & " "
            Else
                cmd = "6" & Format02X(Me.timeout) & VB6.Format(Left$(Messages(1), 20), "@@@@@@@@@@@@@@@@@@@@") & Left$(Messages(2), 16)
            End If
            a = Dialogue(cmd, reponse, Me.timeout + 5)
        Else
            ' With no messages, nothing is sent and the function returns False.
            GoTo L0
        End If
        If a >= 2 Then
            ' Status 01 means a code follows in the four characters after the status, so a payload
            ' of at least six characters is needed. Any other status returns True with strCode
            ' left empty.
            If Val("&H" & Mid(reponse, 1, 2)) = 1 Then
                If a >= 6 Then
                    InputReader = True
                    strCode = Mid(reponse, 3, 4)
                Else : InputReader = False
                    GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.ECommError, EErrorLevel.EError, "GGTC42", "InputReader", a, "", 0, "")
                End If
            Else
                InputReader = True
            End If
        Else
            If a >= 0 Then
                GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.ECommError, EErrorLevel.EError, "GGTC42", "InputReader", a, "", 0, "")
                InputReader = False
            End If
        End If
L0:
    End Function

    Public Overloads Overrides Function DisplayReader(ByVal Messages As Collection) As Boolean
        Dim cmd As String
        Dim reponse As String
        Dim a As Short
        reponse = ""
        If Messages.Count > 0 Then
            If Messages.Count = 1 Then
                ' The ! makes the @ placeholders fill from left to right, so the first line is
                ' left-aligned and padded with spaces to 20 characters.
                cmd = "7" & VB6.Format(Left$(Messages(1), 20), "!@@@@@@@@@@@@@@@@@@@@") & " "
            Else
                cmd = "7" & VB6.Format(Left$(Messages(1), 20), "!@@@@@@@@@@@@@@@@@@@@") & Left$(Messages(2), 20)
            End If
            a = Dialogue(cmd, reponse, 5)
        Else
            ' An empty collection is treated as success without contacting the reader.
            DisplayReader = True
            Exit Function
        End If
        ' Any valid reply counts as success, even one with an empty payload.
        If a >= 0 Then
            DisplayReader = True
        Else
            DisplayReader = False
        End If
    End Function

    ''' <summary>
    ''' Sends one framed command and returns the length of the reply payload. It returns -1 to -4
    ''' when the reply is too short or too long, lacks the leading A, is shorter than its length
    ''' field says, or fails its checksum. strCommande is ByRef and is overwritten with the full
    ''' frame.
    ''' </summary>
    Private Function Dialogue(ByRef strCommande As String, ByRef strReponse As String, ByRef nTimeOut As Short) As Short
        Dim n As Integer
        Dim nLRC, l As Short
        Dim tmp As String
        Dim Cr As New VB6.FixedLengthString(1)
        test = 0
        Dim i, j, m As Short
        Dim sep As New VB6.FixedLengthString(1, "}")
        Dim sep1 As New VB6.FixedLengthString(1, "A")

        strReponse = ""
        l = Len(strCommande)
        nLRC = Me.CalculeLRC(strCommande, 1, l)
        ' The frame is {A, the two-hex length, the command, the two-hex XOR of the command
        ' characters, then CR; command "4" becomes "{A01434" followed by CR.
        strCommande = "{A" & Format02X(l) & strCommande & Format02X(nLRC) & Chr(&HD)

        ' Both buffers are cleared so that stale bytes cannot be read as part of this reply.
        MSComm.InBufferCount = 0
        MSComm.OutBufferCount = 0
        MSComm.Output = strCommande
        n = GetTickCount()
        j = 0
        ' Polls until nTimeOut seconds pass; DiffTick keeps the elapsed time correct across a
        ' tick-count wraparound.
        Do While DiffTick(n, GetTickCount()) < nTimeOut * 1000
            If MSComm.InBufferCount > 0 Then
                tmp = MSComm.Input
                m = Len(tmp)
                For i = 1 To m
                    Cr.Value = Mid$(tmp, i, 1)
                    ' Characters before the first } are dropped, the } itself is not kept, and a ?
                    ' ends the reply.
                    If (j = 0 And Cr.Value = sep.Value) Then
                        j = 1
                    ElseIf j = 1 Then
                        If Cr.Value = "?" Then Exit Do
                        strReponse = strReponse & Cr.Value
                    End If
                Next
            End If
            If test <> 0 Then Exit Do
        Loop

        l = Len(strReponse)

        ' The expected reply is A, a two-hex length i, i payload characters, then the two-hex XOR
        ' of the payload. For payload "00" the reply is "A020000": l=7 and i=2, and the checksum
        ' "00" at position 6 matches the XOR of "00". So 2 is returned with strReponse set to
        ' "00".
        If l > 255 Or l < 5 Then
            Dialogue = -1
        Else
            If (Left$(strReponse, 1) <> sep1.Value) Then
                Dialogue = -2
            Else
                i = Val("&H" & Mid$(strReponse, 2, 2))
                If l < (i + 5) Then
                    Dialogue = -3
                Else
                    nLRC = Val("&H" & Mid$(strReponse, i + 3 + 1, 2))
                    If (nLRC <> (CalculeLRC(strReponse, 4, i))) Then
                        Dialogue = -4
                    Else
                        strReponse = Mid(strReponse, 4, i)
                        Dialogue = i
                        Exit Function
                    End If
                End If
            End If
        End If

        ' Reached only for the negative results, which are logged here once.
        GDeviceGDevGlobal_definst.GDev.Error.Init(MMessage, EGTC42Domain.EGGTC42, EError.ECommError, EErrorLevel.EError, "GGTC42", "Dialogue", Dialogue, "", 0, "")

    End Function

    ''' <summary>
    ''' XOR of the character codes of nLength characters starting at nStart; the result is zero when
    ''' nLength is 0.
    ''' </summary>
    Private Function CalculeLRC(ByRef frame As String, ByRef nStart As Short, ByRef nLength As Short) As Short
        Dim i As Short
        For i = nStart To nStart + nLength - 1
            CalculeLRC = CalculeLRC Xor Asc(Mid$(frame, i, 1))
        Next i
    End Function

    ''' <summary>
    ''' Upper-case hex of vv, padded to two digits below 16: 10 gives "0A" and 200 gives "C8".
    ''' Values above 255 give more than two digits.
    ''' </summary>
    Private Function Format02X(ByVal vv As Short) As String
        If (vv = 0) Then
            Format02X = "00"
        ElseIf (vv < 16) Then
            Format02X = "0" & Hex(vv)
        Else
            Format02X = Hex(vv)
        End If
    End Function


    ''' <summary>
    ''' Closes the port only if it is open, so Dispose can safely follow terminate.
    ''' </summary>
    Public Overloads Overrides Sub Dispose()
        ClosePort()
        System.GC.SuppressFinalize(Me)
    End Sub

    Private Sub ClosePort()
        If MSComm.PortOpen = True Then
            MSComm.PortOpen = False
        End If
    End Sub
End Class
