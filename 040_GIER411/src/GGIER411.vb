' Drives a serial ticket printer through an MSComm port: Init loads the configuration and message
' files and opens the port, and Edit turns a GRequest into one command string per copy. For each
' copy Edit picks a cut code, appends background codes and the fields rendered by EditTextField
' and EditBarCodeField (plus an access-control barcode when one is configured), frames the result
' in BuildDataToSend and writes it with Send. GetStatus sends ENQ and decodes the printer's
' one-byte reply into an ERequestStatus; Edit polls it before printing and after each copy, and
' records progress through UpdateInProcess. Positions and sizes arrive in millimetres and leave as
' zero-padded tenths of an inch from MmToInch. The one MSComm object is shared by PortOpen,
' GetStatus, Send and Dispose.
Imports MSCommLib
Imports GDevice.GDeclaration
Imports Microsoft.VisualBasic.Compatibility

Public Class GGIER411 : Inherits GDevice.GPrinterDriver


    ''' <summary>
    ''' The single serial port object: PortOpen configures and opens it, Send and GetStatus write to
    ''' and read from it, and Dispose closes it.
    ''' </summary>
    Private MyMsComm As MSComm = New MSComm
    Private LngTicket As Short
    Private HauTicket As Short

    Private Const ppm As Short = 6
    Private bTextForBarCodeControl As Boolean

    ''' <summary>
    ''' Holds the last status read by GetStatus inside Edit, so the check after each copy sees the
    ''' result of the final retry.
    ''' </summary>
    Private PrState As GDevice.GDeclaration.ERequestStatus

    Public Sub New(ByVal Printer As GDevice.GPrinter)

        MyBase.New(Printer)

    End Sub

    '------------------------------------------------------------------------------------------------------------
    Private Sub BuildDataToSend(ByRef data As String)
        Dim stx As String = ControlChars.Stx
        Dim etx As String = ControlChars.Etx

        ' Every command sent to the printer is framed this way, for example "^K1..." becomes STX &
        ' "^K1...^," & ETX.
        data = stx & data & "^," & etx
    End Sub
    '------------------------------------------------------------------
    Public Overrides Function Cancel(ByVal Request As GDevice.GRequest) As GDevice.GDeclaration.ERequestStatus
        ' Pas d'annulation pour les imprimantes à rouleau
        Dim st As String = ""
        ' Cancel delegates to Edit, so copies from NumberOfPrinted + 1 to Quantity are sent as for
        ' a normal print and Edit's status is returned.
        Return Edit(Request, st)
    End Function

    '------------------------------------------------------------------
    Private Function CheckStr(ByRef Texte As String) As Boolean
        Dim i As Short
        Dim cara As String
        Dim strTemp As String = ""

        For i = 1 To Len(Texte)
            cara = Mid(Texte, i, 1)
            ' Asc gives the character's code in the ANSI code page; codes 192 to 255 (accented
            ' Latin letters) become plain ASCII letters, with 198 and 230 expanding to two
            ' letters, while 160 and 35 ("#") become spaces and every other character is kept as
            ' it is.
            Select Case Asc(cara)
                Case 192 To 197
                    cara = "A"
                Case 198
                    cara = "AE"
                Case 199
                    cara = "C"
                Case 200 To 203
                    cara = "E"
                Case 204 To 207
                    cara = "I"
                Case 209
                    cara = "N"
                Case 210 To 214
                    cara = "O"
                Case 217 To 220
                    cara = "U"
                Case 221
                    cara = "Y"
                Case 224 To 229
                    cara = "a"
                Case 230
                    cara = "ae"
                Case 231
                    cara = "c"
                Case 232 To 235
                    cara = "e"
                Case 236 To 239
                    cara = "i"
                Case 241
                    cara = "n"
                Case 242 To 246
                    cara = "o"
                Case 249 To 252
                    cara = "u"
                Case 253, 255
                    cara = "y"
                Case 160
                    cara = " "
                Case 35
                    cara = " "
            End Select
            strTemp &= cara
        Next
        Texte = strTemp
    End Function

    '-----------------------------------------------------------------------------------------------------
    Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        ' Shows the configuration and test form modally with this driver attached, and returns
        ' True whatever happens in the form.
        Dim myTest As New frmConfigureAndTest
        With myTest
            .ObjPr = Me
            .ShowDialog()
        End With
        ConfigureAndTest = True
    End Function


    '-----------------------------------------------------------------------------------------
    Public Overrides Function Edit(ByVal Request As GDevice.GRequest, ByRef StringToPrint As String) As GDevice.GDeclaration.ERequestStatus
        Dim Ret As Boolean

        Ret = True

        ' StringToPrint is cleared first, so a request refused on its initial status returns an
        ' empty string.
        StringToPrint = ""
        PrState = GetStatus()
        Dim i, j As Short
        ' A printer that is not Ok before the first copy leaves NumberOfPrinted unchanged and
        ' stores the printer status in the request.
        If PrState <> ERequestStatus.Ok Then
            Request.Status = PrState
            Ret = Request.UpdateInProcess()
        Else
            Request.Status = ERequestStatus.InProcess
            Ret = Request.UpdateInProcess()
            Dim resBC As String = ""
            ' Starting at NumberOfPrinted + 1 lets an interrupted request resume; with
            ' NumberOfPrinted 2 and Quantity 5, copies 3, 4 and 5 are sent.
            For j = Request.NumberOfPrinted + 1 To Request.Quantity
                StringToPrint = ""
                ' Cut -1 always sends ^K1 and cut 1 always ^K0; cut 0 sends ^K0 only on the
                ' request that ends the batch and ^K1 otherwise.
                Select Case Printer.cut
                    Case -1
                        StringToPrint &= "^K1"
                    Case 0
                        If Request.EndBatch Then
                            StringToPrint &= "^K0"
                        Else
                            StringToPrint &= "^K1"
                        End If
                    Case 1
                        StringToPrint &= "^K0"
                End Select

                Ret = EditBackgrounds(Request, StringToPrint)
                Dim error_status As GDevice.GDeclaration.ERequestStatus
                ' A field failure, such as an access-control barcode error, stops the whole
                ' request before this copy is sent, with the status EditFields chose.
                If Not EditFields(Request, StringToPrint, error_status) Then
                    Request.Status = error_status
                    Ret = Request.UpdateInProcess()
                    Edit = Request.Status
                    Exit Function
                End If
                BuildDataToSend(StringToPrint)

                Send(StringToPrint)
                ' The one-second pause gives the printer time to take the copy before its status
                ' is asked.
                Sleep(1000)
                ' GetStatus is asked up to Printer.Retry times; PrinterError is counted as Ok
                ' here, so only Paused, Printing, PrinterOff, NoPaper or UnknownStatus can stop
                ' the request after a copy.
                For i = 1 To Printer.Retry
                    PrState = GetStatus()
                    If PrState = ERequestStatus.PrinterError Then
                        PrState = ERequestStatus.Ok
                    End If
                    If PrState = ERequestStatus.Ok Then
                        Exit For
                    End If
                Next i
                If PrState <> ERequestStatus.Ok Then
                    Request.Status = PrState
                    ' The copy just sent is counted as printed even though the status check
                    ' failed, so a later call resumes after it.
                    Request.NumberOfPrinted = j
                    Ret = Request.UpdateInProcess()
                    Edit = Request.Status
                    Exit Function
                End If
                Request.NumberOfPrinted = j
                If Request.NumberOfPrinted < Request.Quantity Then
                    Request.Status = ERequestStatus.InProcess
                Else
                    Request.Status = ERequestStatus.Ok
                End If
                Ret = Request.UpdateInProcess()
                ' Each framed copy is collected after a CrLf, and on normal completion
                ' StringToPrint returns all of them; an early exit leaves only the current copy's
                ' string in StringToPrint.
                resBC &= ControlChars.CrLf & StringToPrint
                If PrState <> ERequestStatus.Ok Then
                    Exit For
                End If
            Next j
            StringToPrint = resBC
        End If
        Edit = Request.Status
    End Function
    '-----------------------------------------------------------------------------------------
    Private Function EditBackground(ByRef code As String, ByRef returnstr As String) As Boolean
        ' The code is compared as text, then padded to two characters, so "3" becomes "^?03".
        If code >= "1" And code <= "9" Then
            EditBackground = True
            Dim paddedCode As String = code
            While Len(paddedCode) < 2
                paddedCode = "0" & paddedCode
            End While
            returnstr = "^?" & paddedCode
        Else
            returnstr = ""
            EditBackground = False
        End If
    End Function
    '-----------------------------------------------------------------------------------------
    Private Function EditBackgrounds(ByRef re As GDevice.GRequest, ByRef st As String) As Boolean
        Dim Background As New GDevice.GRBackground

        Dim FindBackground As Boolean
        Dim returnstr As String = String.Empty
        Dim retour As String
        ' Each background in the request adds its code in turn; a code outside the accepted range
        ' adds nothing and the loop still moves on to the next background.
        FindBackground = re.FindFirstBackground(Background)
        While FindBackground
            retour = Background.BackgroundCode
            FindBackground = EditBackground(retour, returnstr)
            If FindBackground Then
                st &= returnstr
            End If
            FindBackground = re.FindNextBackground(Background)
        End While
        If st <> "" Then
            EditBackgrounds = True
        End If
    End Function
    '------------------------------------------------------------------
    Private Function EditBarCodeField(ByRef Field As GDevice.GRField, ByRef returnstr As String) As Boolean
        Dim ret As Boolean
        Dim out As String
        Dim XPos As Short
        Dim YPos As Short

        ret = True

        ' Field positions plus the printer's dx and dy offsets are converted to tenths of an inch
        ' before being written.
        XPos = MmToInch(Field.XPos + Printer.dx)
        YPos = MmToInch(Field.YPos + Printer.dy)

        Select Case Field.WritingDirection
            Case GDevice.GDeclaration.EFieldWritingDirection.TopDown
                out = "^B"

            Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight
                out = "^D"

            Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                ' For right-to-left barcodes the X position is moved back by the bar height, so
                ' the symbol ends where the field starts; BottomUp and any other direction return
                ' False and add nothing.
                XPos -= MmToInch(Field.YDim)
                out = "^C"

            Case Else
                Return False

        End Select
        ' The parts are prepended, giving ^T, X on 3 digits, ^J, Y on 2 digits, direction, height
        ' on 2 digits, reverse flag, format letter, data and ^G. For example X 50 mm, Y 25 mm,
        ' height 20 mm, LeftRight, not reversed, Code39 gives "^T020^J10^D08NF" followed by Info
        ' and "^G".
        returnstr = out
        out = Trim(Str(YPos))
        While Len(out) < 2
            out = "0" & out
        End While
        returnstr = "^J" & out & returnstr
        out = Trim(Str(XPos))
        While Len(out) < 3
            out = "0" & out
        End While
        returnstr = "^T" & out & returnstr
        out = Trim(Str(MmToInch(Field.YDim)))
        While Len(out) < 2
            out = "0" & out
        End While
        returnstr = returnstr & out


        If (Field.Style And GDevice.GDeclaration.EFieldStyle.Reversed) = GDevice.GDeclaration.EFieldStyle.Reversed Then
            out = "Y"
        Else
            out = "N"
        End If
        returnstr = returnstr & out

        ' Formats not listed here fall back to "D", the same letter as interleaved 2 of 5.
        Select Case Field.Format
            Case GDevice.GDeclaration.EFieldFormat.Code128
                out = "B"
            Case GDevice.GDeclaration.EFieldFormat.Code2of5Interleaved
                out = "D"
            Case GDevice.GDeclaration.EFieldFormat.Code39
                out = "F"
            Case GDevice.GDeclaration.EFieldFormat.BCDCode
                out = "H"
            Case GDevice.GDeclaration.EFieldFormat.EAN8
                out = "I"
            Case Else
                out = "D"
        End Select
        returnstr = returnstr & out

        returnstr = returnstr & Field.Info
        returnstr = returnstr & "^G"

        Return ret
    End Function
    '------------------------------------------------------------------
    Private Function EditFields(ByVal Request As GDevice.GRequest, ByRef st As String, ByRef statusError As GDevice.GDeclaration.ERequestStatus) As Boolean
        Dim ret As String = ""
        Dim copy As Short

        Dim Field As New GDevice.GRField
        Dim FindField As Boolean

        ' The result of each Edit*Field call only decides whether ret is appended; the loop always
        ' goes on because FindNextField overwrites FindField.
        FindField = Request.FindFirstField(Field)
        While FindField
            ' NumberOfPrinted is the count before this copy. For example Info "100", AutoIncr 2
            ' and NumberOfPrinted 2 give 104. copy is a Short, so a result over 32767 throws
            ' OverflowException.
            If Field.AutoIncr <> 0 And Request.NumberOfPrinted <> 0 Then
                copy = Val(Field.Info) + Field.AutoIncr * Request.NumberOfPrinted
                Field.Info = Trim(Str(copy))
            End If
            Select Case Field.FieldType
                Case GDevice.GDeclaration.EFieldType.Text, GDevice.GDeclaration.EFieldType.VariableText
                    '-----------------------------------------------------------------------
                    FindField = EditTextField(Field, ret)

                Case GDevice.GDeclaration.EFieldType.Picture
                    '-----------------------------------------------------------------------
                    FindField = EditPictureField(Field, ret)

                Case GDevice.GDeclaration.EFieldType.BarCode
                    '-----------------------------------------------------------------------
                    FindField = EditBarCodeField(Field, ret)

                Case GDevice.GDeclaration.EFieldType.Date
                    ' For date fields Info holds a format pattern that is applied to the current
                    ' time, for example "dd/MM/yyyy".
                    Field.Info = VB6.Format(Now, Field.Info)
                    FindField = EditTextField(Field, ret)

                Case GDevice.GDeclaration.EFieldType.SerialNumberPrefix,
                        GDevice.GDeclaration.EFieldType.SerialNumberCode,
                        GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey,
                        GDevice.GDeclaration.EFieldType.SerialNumber,
                    GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey
                    ' A specimen print takes its serial number from the field's own text rather
                    ' than from the request.
                    If Request.IsSpecimen Then
                        Request.SerialNumber.Value = Field.Info
                    End If

                    If Request.SerialNumber.Value = String.Empty Then
                        Dim d1 As Date = Now
                        Dim rechargement As New GDevice.GRequest
                        ' When the request has no serial number yet, the stored request is
                        ' reloaded every 250 ms until it has one or 5 seconds have passed; the Do
                        ' loop always reloads at least once.
                        Do
                            FindField = GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, rechargement)
                            Sleep(250)
                        Loop While rechargement.SerialNumber.Value = String.Empty And DateDiff(DateInterval.Second, d1, Now) < 5
                        Request.SerialNumber.Value = rechargement.SerialNumber.Value
                        rechargement = Nothing
                    End If
                    ' The serial number is formatted with its Luhn key, and the resulting text is
                    ' split on "-" so that each serial field type can print one part.
                    Field.Info = GBasic.GGBasic.FormatSerialNumberWithLuhnKey(Request.SerialNumber.Value, True)

                    ' Each part is picked only when there are exactly three parts; otherwise the
                    ' field prints the whole formatted number.
                    Dim nbPartData As String() = Field.Info.Split("-"c)
                    Select Case Field.FieldType
                        Case GDevice.GDeclaration.EFieldType.SerialNumberPrefix 'ksnoprovnk
                            If nbPartData.Length = 3 Then
                                Field.Info = nbPartData(0)
                            End If
                        Case GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey 'ksnoprov
                            If nbPartData.Length = 3 Then
                                Field.Info = nbPartData(2)
                            End If
                        Case GDevice.GDeclaration.EFieldType.SerialNumberCode 'gniernk
                            If nbPartData.Length = 3 Then
                                Field.Info = nbPartData(1)
                            End If
                        Case GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey 'ksforadd ou gnierksnk
                            If nbPartData.Length = 3 Then
                                Field.Info = String.Concat(nbPartData(0), "-", nbPartData(1))
                            End If
                    End Select
                    FindField = EditTextField(Field, ret)


                Case GDevice.GDeclaration.EFieldType.PermissionSerialNumber
                    ' A specimen print puts the field's own text into the first ticket code,
                    ' creating the collection and that code if they are missing.
                    If Request.IsSpecimen Then
                        If Request.RTicketsCodes Is Nothing Then
                            Request.RTicketsCodes = New GDevice.GCollectionGRTicketCode
                        End If
                        If Request.RTicketsCodes.Count = 0 Then
                            Request.RTicketsCodes.Add(New GDevice.GRTicketCode, Nothing, Nothing, Nothing)
                        End If
                        Request.RTicketsCodes(1).PermissionSerialNumber = Field.Info
                    End If
                    ' The permission serial number comes from the first ticket code and is
                    ' reloaded with the same 250 ms, 5 second polling as the serial number when it
                    ' is empty.
                    If Request.RTicketsCodes IsNot Nothing AndAlso Request.RTicketsCodes.Count > 0 Then
                        If Request.RTicketsCodes(1).PermissionSerialNumber = String.Empty Then
                            Dim d1 As Date = Now
                            Dim rechargement As New GDevice.GRequest
                            Do
                                FindField = GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, rechargement)
                                Sleep(250)
                            Loop While rechargement.RTicketsCodes(1).PermissionSerialNumber = String.Empty And DateDiff(DateInterval.Second, d1, Now) < 5
                            Request.RTicketsCodes(1).PermissionSerialNumber = rechargement.RTicketsCodes(1).PermissionSerialNumber
                            rechargement = Nothing
                        End If
                        Field.Info = Request.RTicketsCodes(1).PermissionSerialNumber
                        FindField = EditTextField(Field, ret)
                    End If
            End Select
            If FindField Then
                st &= ret & ControlChars.CrLf
            End If
            FindField = Request.FindNextField(Field)
        End While
        ' The access-control barcode is appended after all request fields; its failure is the only
        ' way EditFields returns False, and then it reports SystemError.
        If Not EditAccessControlBarCode(Request, st) Then
            statusError = GDevice.GDeclaration.ERequestStatus.SystemError
            Return False
        End If
        Return True
    End Function

    Private Function EditAccessControlBarCode(ByVal request As GDevice.GRequest, ByRef st As String) As Boolean
        ' Without a current access control there is nothing to add and printing goes on.
        If GSDControl.GAccessControl.CurrentAccessControl Is Nothing Then
            Return True
        End If

        Dim bcPrintView As GSDControl.CreateBarcodePermissionsView = GSDControl.GAccessControl.CurrentAccessControl.CreateBarcodePermissions(request)
        ' Error stops the print; NoBarcodePermission adds nothing; any other status prints the
        ' barcode data as a barcode field.
        Select Case bcPrintView.Status
            Case GSDControl.CreateBarcodePermissionsStatusEnum.Error
                Return False
            Case GSDControl.CreateBarcodePermissionsStatusEnum.NoBarcodePermission
                Return True
        End Select

        Dim ret As String = ""
        ' The readable text is added only when it is not empty, next to the barcode position.
        If EditBarCodeField(bcPrintView.BarcodePrintData, ret) Then st &= ret & ControlChars.CrLf
        If Not String.IsNullOrEmpty(bcPrintView.HumanReadableInformation) Then
            EditReadableBC(bcPrintView.HumanReadableInformation, bcPrintView.BarcodePrintData.XPos, bcPrintView.BarcodePrintData.YPos, bcPrintView.BarcodePrintData.WritingDirection, st)
        End If
        Return True
    End Function

    Private Sub EditReadableBC(text As String, x As Integer, y As Integer, dir As Integer, ByRef st As String)
        ' The text is moved 3 mm from the barcode position, in a direction chosen by the writing
        ' direction, so it does not overlap the bars.
        Select Case dir
            Case GDevice.GDeclaration.EFieldWritingDirection.TopDown
                y += 3
            Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp
                y -= 3
            Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                x += 3
            Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight
                x -= 3
        End Select
        ' A text field of 2 mm by 2 mm is built in the same writing direction and rendered through
        ' EditTextField like any other text.
        Dim field As GDevice.GRField = New GDevice.GRField
        field.FieldType = GDevice.GDeclaration.EFieldType.Text
        field.Info = text
        field.XPos = x
        field.YPos = y
        field.XDim = 2
        field.YDim = 2
        field.WritingDirection = dir
        Dim ret As String = ""
        If EditTextField(field, ret) Then st &= ret & ControlChars.CrLf
    End Sub

    '------------------------------------------------------------------
    Private Function EditPictureField(ByRef Field As GDevice.GRField, ByRef returnstr As String) As Boolean
        ' Pictures are not rendered; the False return means EditFields never appends this
        ' placeholder.
        returnstr = "^[(Image non traitée)^]"
        Return False
    End Function
    '------------------------------------------------------------------
    Private Function EditTextField(ByRef Field As GDevice.GRField, ByRef returnstr As String) As Boolean
        Dim ret As Boolean
        Dim out As String

        ret = True

        ' The string starts with ^T and X on three digits, then ^J and Y on two digits, for
        ' example X 50 mm gives "020".
        out = Trim(Str(MmToInch(Field.XPos + Printer.dx)))


        While Len(out) < 3
            out = "0" & out
        End While
        returnstr = "^T" & out

        out = Trim(Str(MmToInch(Field.YPos + Printer.dy)))
        While Len(out) < 2
            out = "0" & out
        End While
        out = "^J" & out
        returnstr = returnstr & out

        Dim dimW, dimH As Short

        ' Stretched fonts use the ^O codes and carry no size digits, so dimW and dimH stay 0 and
        ' the text is not uppercased.
        If (Field.Style And GDevice.GDeclaration.EFieldStyle.StretchedFont) = GDevice.GDeclaration.EFieldStyle.StretchedFont Then
            Select Case Field.WritingDirection
                Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp
                    out = "^O1"
                Case 0, GDevice.GDeclaration.EFieldWritingDirection.TopDown
                    out = "^O0"
                Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight
                    out = "^O3"
                Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                    out = "^O2"
            End Select
            returnstr &= out
        Else
            Select Case Field.WritingDirection
                Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp
                    out = "^U"
                Case 0, GDevice.GDeclaration.EFieldWritingDirection.TopDown
                    out = "^E"
                Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                    out = "^M"
                Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight
                    out = "^V"
            End Select
            returnstr &= out

            ' Sizes come from the field's millimetre dimensions, with the divisors swapped for
            ' horizontal directions; the assignment to Short rounds. For example TopDown with XDim
            ' 5 and YDim 5 gives height 3 and width 2, written "0302".
            Select Case Field.WritingDirection
                Case 0,
                    GDevice.GDeclaration.EFieldWritingDirection.BottomUp,
                    GDevice.GDeclaration.EFieldWritingDirection.TopDown
                    dimH = Field.YDim / 1.66
                    dimW = Field.XDim / 2.5
                Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight,
                    GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                    dimH = Field.YDim / 2.5
                    dimW = Field.XDim / 1.66
                Case Else
                    dimH = 1
                    dimW = 1
            End Select

            ' Zero or negative sizes are raised to 1, so the written size is never "00".
            If dimH <= 0 Then
                dimH = 1
            End If
            If dimW <= 0 Then
                dimW = 1
            End If

            out = Trim(Str(dimH))
            While Len(out) < 2
                out = "0" & out
            End While
            returnstr &= out
            out = Trim(Str(dimW))
            While Len(out) < 2
                out = "0" & out
            End While
            returnstr &= out
        End If
        out = Field.Info


        ' Text printed larger than size 1 in either direction is uppercased.
        If dimW > 1 Or dimH > 1 Then
            out = VB6.Format(out, ">")
        End If

        ' Accented characters, non-breaking spaces and "#" are replaced before the text is sent.
        CheckStr(out)
        If (Field.Style And GDevice.GDeclaration.EFieldStyle.Reversed) = GDevice.GDeclaration.EFieldStyle.Reversed Then
            out = "^R" & out & "^R"
        End If

        returnstr &= out

        Return ret
    End Function
    '------------------------------------------------------------------
    Private Function GetParam() As String
        ' Printer.Param has the form "COMn,settings"; everything after the first comma is the
        ' MSComm settings, so "COM2,9600,N,8,1" gives "9600,N,8,1".
        GetParam = Mid(Printer.Param, InStr(Printer.Param, ",") + 1)
    End Function
    '------------------------------------------------------------------
    Private Function GetPortNb() As Short
        ' The port number is the text before the first comma, starting at its fourth character, so
        ' "COM2,9600,N,8,1" gives 2.
        GetPortNb = CShort(Mid(Left(Printer.Param, InStr(Printer.Param, ",") - 1), 4))
    End Function

    '-------------------------------------------------------------------------
    Public Overrides Function GetStatus() As GDevice.GDeclaration.ERequestStatus
        Dim newval As Short
        Dim oldval As Short

        ' Pending output is left to drain before the status request, so ENQ is not queued behind a
        ' copy still being sent.
        While MyMsComm.OutBufferCount > 0
            ' Garde les éléments en attente
        End While
        MyMsComm.InBufferCount = 0
        ' The input buffer is emptied and reads return one character each, so only replies to this
        ' ENQ are decoded.
        MyMsComm.InputLen = 1
        MyMsComm.Output = ControlChars.Enq

        GetStatus = ERequestStatus.UnknownStatus
        ' The loop ends only on Ok or after Printer.TimeOut seconds; any other status keeps it
        ' waiting, and the last decoded value is returned.
        Dim d1 As Integer = GetTickCount
        While GetStatus <> ERequestStatus.Ok And (GetTickCount - d1) <= 1000 * Printer.TimeOut
            If MyMsComm.InBufferCount > 0 Then
                Dim strRead As String = MyMsComm.Input
                If strRead <> "" Then
                    newval = Asc(Microsoft.VisualBasic.Right(strRead, 1))
                End If
                ' A reply is decoded only when its byte differs from the previous one read in this
                ' call.
                If oldval <> newval Then
                    oldval = newval
                    ' The tests run in order and the first match wins: 50 (bits 32, 16 and 2 all
                    ' set) is PrinterError, then bit 1 is Paused, a clear bit 2 is PrinterError,
                    ' bit 4 is Printing, bit 32 is PrinterOff, bit 64 is NoPaper, and exactly 2 is
                    ' Ok. For example 34 is PrinterOff and 66 is NoPaper.
                    If (newval And 50) = 50 Then
                        GetStatus = ERequestStatus.PrinterError
                    ElseIf (newval And 1) = 1 Then
                        GetStatus = ERequestStatus.Paused
                    ElseIf (newval And 2) <> 2 Then
                        GetStatus = ERequestStatus.PrinterError
                    ElseIf (newval And 4) = 4 Then 'xxxxx1xx
                        GetStatus = ERequestStatus.Printing
                    ElseIf (newval And 32) = 32 Then 'xx1xxxxx
                        GetStatus = ERequestStatus.PrinterOff
                    ElseIf (newval And 64) = 64 Then
                        GetStatus = ERequestStatus.NoPaper
                    ElseIf newval = 2 Then
                        GetStatus = ERequestStatus.Ok
                    Else
                        GetStatus = ERequestStatus.UnknownStatus
                    End If
                End If
            End If
        End While
    End Function
    '-------------------------------------------------------------------------

    Public Overrides Function Init(ByVal bBatchMode As Boolean, ByRef errorMsg As String) As Boolean

        Dim v As String = ""
        Dim configFilePath As String
        Dim ret As Boolean = True
        ' The steps run in order, and each runs only if the previous one succeeded: device layer,
        ' configuration file, message file, barcode-control flag, access-control layer, then the
        ' serial port.
        ret = GDeviceGDevGlobal_definst.GDev.Init()
        If ret Then
            If GBasicGBGlobal_definst.GB.ActiveSeasonCode <> "" Then
                ' With an active season the configuration lives in a per-season folder, created
                ' when missing and seeded with a copy of the shared GIER411.ini.
                If Dir$(GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode, FileAttribute.Directory) = "" Then
                    MkDir(GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode)
                End If
                If Dir$(GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GIER411.ini", FileAttribute.Normal) = "" Then
                    FileCopy(GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GIER411.ini", GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GIER411.ini")
                End If
                configFilePath = GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GIER411.ini"
            Else
                configFilePath = GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GIER411.ini"
            End If
            Config.Init(configFilePath)
        End If

        If ret Then
            ' The Message key of the Database section names the message file, which is loaded
            ' relative to G7Path.
            ret = Config.ReadString("Database", "Message", "", v, False)
            If Not ret Then
                GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GIER411.ini", MyBase.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
            End If

            If ret Then
                ret = MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & v)
                If Not ret Then
                    GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GIER411", MyBase.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
                End If
            End If
        End If

        If ret Then
            ret = Config.ReadBoolean("Param", "TextForSDBarCodeControl", False, bTextForBarCodeControl)
        End If

        If ret Then
            ret = GSDControlGSDGlobal_definst.GGSDC.Init()
        End If

        ' The port is opened last, once all configuration has been read successfully.
        If ret Then
            ret = PortOpen()
        End If

        ' Both buffers are cleared once the port is open.
        If ret Then
            MyMsComm.InBufferCount = 0
            MyMsComm.OutBufferCount = 0
        End If
        Init = ret
    End Function
    '------------------------------------------------------------------
    Private Function MmToInch(ByRef mm As Short) As Integer
        Dim A As Double
        Dim B As Double

        ' mm * 10 / 25.4 is the length in tenths of an inch, rounded to the nearest: 10 mm gives
        ' 3.94, so 4.
        A = mm * 10 / 25.4
        B = A - Int(A)
        MmToInch = Int(A)
        If B >= 0.5 Then
            MmToInch += 1
        End If
    End Function
    '-------------------------------------------------------------------------
    Private Function PortOpen() As Boolean
        Dim Nb As Integer

        Nb = GetPortNb()
        With MyMsComm
            ' Port number and settings both come from Printer.Param, and DTR and RTS are raised
            ' before opening.
            .CommPort = Nb
            .Settings = GetParam()
            .OutBufferSize = 2048
            .DTREnable = True
            .RTSEnable = True

            ' Only a failure while opening the port reaches the handler, which shows the port
            ' number and error text and returns False.
            On Error GoTo PortOpenError
            .PortOpen = True
        End With
        Return True
PortOpenError:
        MsgBox("Erreur Initialisation GIER411 - ouverture du port série " & _
                "COM" & CStr(Nb) & ":  " & Err.Description)
        Return False
    End Function
    '------------------------------------------------------------------
    Friend Function Send(ByVal st As String) As Boolean
        MyMsComm.Output = st
    End Function
    Public Overrides Sub Dispose()
        ' The port is closed only if it is open.
        If MyMsComm.PortOpen Then
            MyMsComm.PortOpen = False
        End If
    End Sub

End Class
