' Drives a serial ticket printer by turning print requests into command strings built from
' caret-prefixed codes and writing them through the one MSComm control the class owns. Edit runs
' the print cycle for each remaining copy: it checks GetStatus, adds background commands from
' EditBackgrounds, adds field commands from EditFields (which dispatches to the text, barcode,
' picture and serial-number editors), wraps the result with BuildDataToSend, sends it and polls
' the status again before updating the request. Init must run first, because it sets up the shared
' global modules, picks the configuration file and opens the port that every send and status query
' uses. Pictures are converted, streamed to the printer under numbered names and then referenced
' from the ticket, and that numbering restarts with each ticket. ConfigureAndTest shows a dialog
' holding this driver, and ParameterGet, ParameterSet and TestPrinter read settings back from the
' printer, write them and print test labels.
Option Strict Off
Option Explicit On

Imports System.IO
Imports GDevice
Imports GBasic
Imports GData
Imports GSafe
Imports GSDControl
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class GGUBI401
    Inherits GDevice.GPrinterDriver

    ''' <summary>
    ''' Last status read by GetStatus; Edit keeps it and copies it into the request when a copy
    ''' fails.
    ''' </summary>
    Private m_PrinterState As GDevice.GDeclaration.ERequestStatus
    ''' <summary>
    ''' The only serial control; sends, status queries, picture streaming and parameter reads all
    ''' share its input and output buffers, so these calls must not overlap.
    ''' </summary>
    Private MyMsComm As New MSCommLib.MSComm
    ''' <summary>
    ''' Set after the first Ok status so the cutter setup in GetStatus is sent once per driver
    ''' instance.
    ''' </summary>
    Private bInitPrinterDone As Boolean

    ''' <summary>
    ''' Scale applied to a picture field's XDim and YDim before conversion, e.g. XDim 100 gives a
    ''' width of 200.
    ''' </summary>
    Private Const ppm As Short = 2
    Private Const pas As Short = 4

    ''' <summary>
    ''' Prefix of the names under which streamed pictures are stored on the printer; the picture
    ''' index is appended to it.
    ''' </summary>
    Private Const UBI_PICTURE_NAME As String = "PICT"
    ''' <summary>
    ''' Numbers the pictures within one ticket; EditFields resets it to 0 and EditPictureField
    ''' raises it after each picture, so names run PICT0, PICT1 and so on.
    ''' </summary>
    Private nPictureIndex As Short

    Private bTextForBarCodeControl As Boolean

    ''' <summary>
    ''' Raw text reply to the second parameter query in ParameterGet; GetVal searches it for
    ''' KEY=value pairs.
    ''' </summary>
    Private Phase2 As String

    ''' <summary>
    ''' Base name of the test backgrounds; TestPrinter appends the test number, e.g. FOND3 with the
    ''' default name.
    ''' </summary>
    Private strBackgroundName As String

    ''' <summary>
    ''' Batch mode from Init; when False, Edit treats InvalidBarCode and NotSeparated answers after
    ''' a send as Ok.
    ''' </summary>
    Private bBatchPrint As Boolean

    Public Sub New(ByVal Printer As GDevice.GPrinter)
        MyBase.New(Printer)
    End Sub

    ' build the data to be send to the printer
    Private Sub BuildDataToSend(ByRef st As String)

        ' Brackets a whole command block, so "^z" becomes "^[^z^]"; both Edit and TestPrinter call
        ' this just before Send.
        st = "^[" & st & "^]"

    End Sub

    ''' <summary>
    ''' Runs the same full print sequence as Edit and returns its status; the built command text
    ''' stays local and is not passed back.
    ''' </summary>
    Public Overrides Function Cancel(ByVal Request As GDevice.GRequest) As GDevice.GDeclaration.ERequestStatus
        Dim StringToPrint As String = ""
        Return Edit(Request, StringToPrint)
    End Function

    ' change all the caracters not in the table of caracters of the UBI
    Private Function CheckStr(ByRef texte As String) As Boolean
        ' Rewrites texte in place, one character at a time, building the result in a new string
        ' before assigning it back.
        Dim i As Short
        Dim s As String
        Dim results As String = ""

        For i = 1 To Len(texte)
            ' first the caracters # , ^
            s = Mid(texte, i, 1)

            ' "^" is dropped because every command in the strings this class builds begins with
            ' it, and "#" becomes a space; both happen for every printer type.
            Select Case Asc(s)
                Case 35 ' #
                    s = " "
                Case 94 ' ^
                    s = ""
            End Select
            ' Characters left after the first step are remapped only when the printer type is not
            ' itPrinterUBI301; for that type text above 127 passes through unchanged.
            If s <> "" And Printer.PrinterTypeCode <> GDevice.GDeclaration.EPrinterType.itPrinterUBI301 Then
                Select Case Asc(s)
                    Case 160
                        s = " "
                    Case 161
                        s = Chr(184)
                    Case 162
                        s = Chr(155)
                    Case 163
                        s = Chr(156)
                    Case 164
                        s = Chr(186)
                    Case 165
                        s = Chr(157)
                    Case 166
                        s = Chr(173)
                    Case 167
                        s = Chr(189)
                    Case 170
                        s = Chr(166)
                    Case 171
                        s = Chr(251)
                    Case 172
                        s = Chr(252)
                    Case 173
                        s = Chr(246)
                    Case 175
                        s = Chr(176)
                    Case 176, 186
                        s = Chr(167)
                    Case 177
                        s = Chr(254)
                    Case 180
                        s = Chr(160)
                    Case 181
                        s = Chr(243)
                    Case 182
                        s = Chr(244)
                    Case 187
                        s = Chr(253)
                    Case 188
                        s = Chr(172)
                    Case 189
                        s = Chr(171)
                    Case 190
                        s = Chr(245)
                    Case 191
                        s = Chr(178)
                    Case 192, 194
                        s = "A"
                    Case 193
                        s = Chr(224)
                    Case 195
                        s = Chr(225)
                    Case 196
                        s = Chr(142)
                    Case 197
                        s = Chr(143)
                    Case 198
                        s = Chr(211)
                    Case 199
                        s = Chr(180)
                    Case 200, 202, 203
                        s = "E"
                    Case 201
                        s = Chr(144)
                    Case 204
                        s = Chr(217)
                    Case 205
                        s = Chr(161)
                    Case 206
                        s = Chr(209)
                    Case 207
                        s = Chr(221)
                    Case 208
                        s = Chr(227)
                    Case 209
                        s = Chr(165)
                    Case 210
                        s = Chr(232)
                    Case 211
                        s = Chr(231)
                    Case 212
                        s = Chr(223)
                    Case 213
                        s = Chr(233)
                    Case 214
                        s = Chr(218)
                    Case 215
                        s = "*"
                    Case 216
                        s = Chr(210)
                    Case 217, 219
                        s = "U"
                    Case 218
                        s = Chr(237)
                    Case 220
                        s = Chr(154)
                    Case 221
                        s = Chr(177)
                    Case 222
                        s = Chr(240)
                    Case 223
                        s = Chr(222)
                    Case 224
                        s = Chr(133)
                    Case 225
                        s = Chr(160)
                    Case 226
                        s = Chr(131)
                    Case 227
                        s = Chr(226)
                    Case 228
                        s = Chr(132)
                    Case 229
                        s = Chr(134)
                    Case 230
                        s = Chr(145)
                    Case 231
                        s = Chr(135)
                    Case 232
                        s = Chr(138)
                    Case 233
                        s = Chr(130)
                    Case 234
                        s = Chr(136)
                    Case 235
                        s = Chr(137)
                    Case 236
                        s = Chr(141)
                    Case 237
                        s = Chr(161)
                    Case 238
                        s = Chr(140)
                    Case 239
                        s = Chr(221)
                    Case 240
                        s = Chr(228)
                    Case 241
                        s = Chr(164)
                    Case 242
                        s = Chr(149)
                    Case 243
                        s = Chr(162)
                    Case 244
                        s = Chr(194)
                    Case 245
                        s = "o"
                    Case 246
                        s = Chr(148)
                    Case 248
                        s = Chr(214)
                    Case 249
                        s = Chr(203)
                    Case 250
                        s = Chr(199)
                    Case 251
                        s = Chr(195)
                    Case 252
                        s = Chr(207)
                    Case 253
                        s = "y"
                    Case 254
                        s = Chr(241)
                    Case 255
                        s = Chr(239)
                End Select
            End If

            ' Codes not listed in the table (any below 160 and some above it) are appended
            ' unchanged. Example: "A#B^C" becomes "A BC".
            results = results & s

        Next
        texte = results
    End Function

    ''' <summary>
    ''' Only shows the dialog modally and always returns True, whatever happens inside it.
    ''' </summary>
    Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        Dim frm As New frmConfigureAndTest

        With frm
            .ObjPr = Me
            .allowConfig = allowConfig
            .ShowDialog()
        End With

        Return True

    End Function

    ' Edit a request
    Public Overrides Function Edit(ByVal Request As GDevice.GRequest, ByRef StringToPrint As String) As GDevice.GDeclaration.ERequestStatus
        Dim i As Short
        Dim j As Short
        Dim st2 As String
        Dim b As Boolean
        Dim ret As Boolean = True
        Dim statusError As GDevice.GDeclaration.ERequestStatus

        ' StringToPrint is cleared here and rebuilt per copy; at the end it holds every copy's
        ' command block, each preceded by a line break, for the caller to log or inspect.
        StringToPrint = ""

        ' Here we begin the sucession of operation needed in order to print a ticket

        ' 1) Ask the status of the printer, if the printer isn't in READY state, exit
        m_PrinterState = GetStatus()

        ' To avoid trouble with VB6 compiler
        b = (m_PrinterState = GDevice.GDeclaration.ERequestStatus.Ok)
        ' When the printer is not ready nothing is sent; the request takes the printer's status,
        ' such as NoAnswer after the six-second timeout, and that status is returned.
        If Not (b) Then
            Request.Status = m_PrinterState
            ret = Request.UpdateInProcess()
            Edit = Request.Status
            Exit Function
        Else
            ' The request is marked InProcess and saved before the first copy is built.
            Request.Status = GDevice.GDeclaration.ERequestStatus.InProcess
            ret = Request.UpdateInProcess()
        End If

        If b Then

            st2 = ""
            ' Resumes after the copies already printed, e.g. NumberOfPrinted 2 and Quantity 5
            ' prints copies 3, 4 and 5; when nothing remains the loop does not run and the request
            ' status stays InProcess.
            For j = Request.NumberOfPrinted + 1 To Request.Quantity

                StringToPrint = ""

                ' Backgrounds are placed first so the field commands that follow print on top of
                ' them.
                ret = EditBackgrounds(Request, StringToPrint)

                ' 2) Edit the background
                '    need to do because we dont print wrong fields for fields edited by VB ( usining ^D )
                '    because i think it's not good ^D is alternate fields. And how not reprint
                '    background field without marking all fields?
                '---------

                ' 3) Edit the fields
                If Not EditFields(Request, StringToPrint, statusError) Then
                    ' EditFields fails only when the access control barcode cannot be created; the
                    ' copy is then not sent and the request keeps SystemError.
                    Request.Status = statusError
                    ret = Request.UpdateInProcess()
                    Edit = Request.Status
                    Exit Function
                End If
                ' On the last request of a batch "^z" is appended inside the bracketed block,
                ' after all fields.
                If Request.EndBatch Then
                    StringToPrint = StringToPrint & "^z"
                End If
                ' The block must be wrapped before sending because Send writes the string as is.
                BuildDataToSend(StringToPrint)

                Send(StringToPrint)

                ' 8) Wait to receive an OK
                '    So we Print the printer is waiting for us to be processing, not the
                '    printing process.
                '---------

                For i = 1 To Printer.Retry
                    ' Each GetStatus call can wait up to six seconds, so a copy can block for
                    ' about Retry times six seconds before it is reported as failed.
                    m_PrinterState = GetStatus()
                    ' Dont put in error state
                    If Not bBatchPrint Then
                        ' Outside batch mode these two answers do not stop the run; in batch mode
                        ' they end it with that status.
                        If m_PrinterState = GDevice.GDeclaration.ERequestStatus.InvalidBarCode Or m_PrinterState = GDevice.GDeclaration.ERequestStatus.NotSeparated Then
                            m_PrinterState = GDevice.GDeclaration.ERequestStatus.Ok
                        End If
                    End If
                    ' To avoid trouble with VB6 compiler
                    b = (m_PrinterState = GDevice.GDeclaration.ERequestStatus.Ok)
                    If b Then
                        Exit For
                    End If
                Next i

                ' 8.1) Repport in the request the result returned by the printer
                '---------

                If Not (b) Then
                    ' On failure NumberOfPrinted is still set to this copy's number before the
                    ' status is saved and returned.
                    Request.Status = m_PrinterState
                    Request.NumberOfPrinted = j
                    ret = Request.UpdateInProcess()
                    Edit = Request.Status
                    Exit Function
                Else
                    Request.NumberOfPrinted = j
                End If
                ' Only the last copy sets Ok; the ones before it leave the request InProcess so a
                ' later call can resume.
                If Request.NumberOfPrinted < Request.Quantity Then
                    Request.Status = GDevice.GDeclaration.ERequestStatus.InProcess
                Else
                    Request.Status = GDevice.GDeclaration.ERequestStatus.Ok
                End If

                ' 8.2) Update the database by the evolution of the printing
                '---------
                ret = Request.UpdateInProcess()

                ' Keeps each copy's block, since StringToPrint is cleared at the start of the next
                ' copy.
                st2 = st2 & vbCrLf & StringToPrint
            Next

            StringToPrint = st2
        End If

        Edit = Request.Status
    End Function

    ' Edit a background
    Private Function EditBackground(ByRef code As String, ByRef returnstr As String) As Boolean
        ' Returns the positioning, orientation and load command for one stored background.
        ' Example: dy 3, dx 0 and code "FOND1" give "^X6^Y0^T40101^LFOND1".
        Dim ret As Boolean = True
        Dim backCode As String = code

        returnstr = ""

        returnstr = "^X"
        ' Only the printer's offsets place a background, doubled like field positions; "^X" takes
        ' the vertical offset and "^Y" the horizontal one.
        If Printer.dy <> 0 Then
            returnstr = returnstr & Trim(Str(Printer.dy * 2))
        Else
            returnstr = returnstr & "0"
        End If

        returnstr = returnstr & "^Y"
        If Printer.dx <> 0 Then
            returnstr = returnstr & Trim(Str(Printer.dx * 2))
        Else
            returnstr = returnstr & "0"
        End If

        returnstr = returnstr & "^T40101" & "^L" & backCode

        EditBackground = ret

    End Function

    ' Edit all backgrounds
    Private Function EditBackgrounds(ByRef re As GDevice.GRequest, ByRef st As String) As Boolean
        Dim ret As Boolean
        Dim Background As New GDevice.GRBackground
        Dim returnstr As String = Nothing

        ' Walks the request's backgrounds in the order FindFirstBackground and FindNextBackground
        ' return them and appends each one's commands to st.
        ret = re.FindFirstBackground(Background)
        While ret
            ret = EditBackground(Background.BackgroundCode, returnstr)
            If ret Then
                st = st & returnstr
            End If
            ret = re.FindNextBackground(Background)
        End While

        ' The value left here comes from the last FindNextBackground call, so it reports the end
        ' of the walk and not whether any background was added.
        EditBackgrounds = ret

    End Function

    ' Edit a barcode field
    Private Function EditBarCodeField(ByRef Field As GDevice.GRField, ByRef returnstr As String, Optional ByRef PositionInPoints As Boolean = False) As Boolean
        ' Builds the commands for one barcode: position, orientation, symbology, then height and
        ' human-readable flag for linear codes, then the raw data.
        Dim ret As Boolean = True
        Dim st As String

        returnstr = ""
        ' An empty barcode returns True with an empty string, so callers append nothing.
        If Field.Info = "" Then
            EditBarCodeField = True
            Exit Function
        End If

        ' With PositionInPoints only the printer offset is doubled, e.g. YPos 10 and dy 3 give
        ' ^X16; otherwise the sum is doubled and gives ^X26. Every caller in this class passes
        ' False.
        If PositionInPoints Then
            st = "^X" & Trim(Str(Field.YPos + Printer.dy * 2))
        Else
            st = "^X" & Trim(Str(Field.YPos + Printer.dy) * 2)
        End If

        returnstr = returnstr & st

        ' --- Write Left position ---

        If PositionInPoints Then
            st = "^Y" & Trim(Str(Field.XPos + Printer.dx * 2))
        Else
            st = "^Y" & Trim(Str(Field.XPos + Printer.dx) * 2)
        End If

        returnstr = returnstr & st

        ' --- Write writing direction ---

        Select Case Field.WritingDirection
            ' The same direction table as EditTextField; a direction of 0 falls back to "^T4".
            Case GDevice.GDeclaration.EFieldWritingDirection.TopDown
                st = "^T2"
            Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                st = "^T4"
            Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight
                st = "^T1"
            Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp
                st = "^T3"
            Case 0 ' Default
                st = "^T4"
        End Select

        ' "0101" follows the direction code to choose the size of the text that goes with the
        ' barcode.
        returnstr = returnstr & st & "0101"  ' open textfield HR

        ' Select font

        Select Case Field.Format
            ' Each linear symbology is a "^B" command with fixed width settings before the height;
            ' an unlisted format makes the function return False and EditFields does not append
            ' the result.
            Case GDevice.GDeclaration.EFieldFormat.Code128
                st = "^BCODE128,6,2,1,"
            Case GDevice.GDeclaration.EFieldFormat.Code2of5Industrial
                st = "^BC2OF5IND,6,2,1,"
            Case GDevice.GDeclaration.EFieldFormat.Code2of5Interleaved
                st = "^BINT2OF5,6,2,1,"
            Case GDevice.GDeclaration.EFieldFormat.Code39
                st = "^BCODE39,4,2,1,"
            Case GDevice.GDeclaration.EFieldFormat.QRCode
                ' A QR code uses "^G" followed directly by the data, with no height or
                ' readable-text settings.
                st = "^G"
            Case GDevice.GDeclaration.EFieldFormat.EAN128
                st = "^BEAN128,6,2,1,"
            Case GDevice.GDeclaration.EFieldFormat.EAN13
                st = "^BEAN13,6,2,1,"
            Case GDevice.GDeclaration.EFieldFormat.EAN8
                st = "^BEAN8,6,2,1,"
            Case GDevice.GDeclaration.EFieldFormat.UPCA
                st = "^BUPCA,6,2,1,"
            Case GDevice.GDeclaration.EFieldFormat.UPCE
                st = "^BUPCE,6,2,1,"
            Case Else
                ret = False
        End Select

        returnstr = returnstr & st    ' close font

        If Field.Format <> GDevice.GDeclaration.EFieldFormat.QRCode Then

            'Print the heigth
            st = Trim(Str(Field.YDim * 2 * 4))

            ' The height is YDim times 8, e.g. YDim 10 gives 80.
            returnstr = returnstr & st & ","

            'Print the Human readable field if necessary
            If ((Field.Style And 1) = 1) Then
                ' Bit 1 of Style asks the printer to print the readable text under a linear
                ' barcode.
                st = "Y"
            Else
                st = "N"
            End If

            returnstr = returnstr & st & ","

        End If

        ' The data goes out without CheckStr. Example: Code128, YPos 10, XPos 20, zero offsets,
        ' LeftRight, YDim 10, Style 1 and "123" give "^X20^Y40^T10101^BCODE128,6,2,1,80,Y,123".
        returnstr = returnstr & Field.Info

        EditBarCodeField = ret

    End Function

    ' edit all fields
    Private Function EditFields(ByRef Request As GDevice.GRequest, ByRef st As String, ByRef statusError As GDevice.GDeclaration.ERequestStatus) As Boolean
        Dim b As Boolean
        Dim j As Short
        Dim re2 As GRequest
        Dim Field As New GDevice.GRField
        Dim returnstr As String = ""
        Dim t1 As Date

        ' Picture names restart at PICT0 for each ticket because Edit calls this once per copy.
        nPictureIndex = 0

        b = Request.FindFirstField(Field)

        ' Fields are handled in the order FindFirstField and FindNextField return them; the loop
        ' ends when FindNextField returns False.
        While b

            ' Auto incrementation field  added in version 3.1
            If Field.AutoIncr <> 0 And Request.NumberOfPrinted <> 0 Then
                ' NumberOfPrinted here is the count before this ticket. Example: Info "100",
                ' AutoIncr 2 and NumberOfPrinted 2 give 104. When NumberOfPrinted is 0, Info is
                ' left as is. The result must fit a Short, or CShort raises an overflow.
                j = CShort(Val(Field.Info) + Field.AutoIncr * Request.NumberOfPrinted)
                Field.Info = Trim(Str(j))
            End If

            ' Field types not listed add nothing new for that field.
            Select Case Field.FieldType

                Case GDevice.GDeclaration.EFieldType.Text, GDevice.GDeclaration.EFieldType.VariableText
                    b = EditTextField(Field, returnstr)

                Case GDevice.GDeclaration.EFieldType.LoadedPicture
                    b = EditLoadedPictureField(Field, returnstr)

                Case GDevice.GDeclaration.EFieldType.Picture
                    b = EditPictureField(Field, returnstr)

                Case GDevice.GDeclaration.EFieldType.StaticPicture
                    ' A static picture with no file name is skipped.
                    If Field.Info <> "" Then
                        b = EditPictureField(Field, returnstr)
                    End If

                Case GDevice.GDeclaration.EFieldType.BarCode
                    b = EditBarCodeField(Field, returnstr, False)

                Case GDevice.GDeclaration.EFieldType.Date
                    ' For date fields Info holds a format pattern that is applied to the current
                    ' time, so each copy gets the time at which it was built.
                    Field.Info = VB6.Format(Now, Field.Info)
                    b = EditTextField(Field, returnstr)

                Case GDevice.GDeclaration.EFieldType.SerialNumber
                    ' A specimen takes its serial number straight from the field text, so it never
                    ' waits in the loop below.
                    If Request.IsSpecimen Then
                        Request.SerialNumber.Value = Field.Info
                    End If
                    ' Polls the requests table about every quarter second for at most about five
                    ' seconds; if no number appears, the empty value is still formatted and
                    ' printed.
                    If Request.SerialNumber.Value = "" Then
                        t1 = Now()
                        re2 = New GRequest
                        ' wait for the serial number in requests table
                        Do
                            ' The lookup matches the cash desk, request code and both printer
                            ' codes; its result is kept only through re2's serial number.
                            b = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, re2)
                            Sleep(250)
                        Loop While re2.SerialNumber.Value = "" And DateDiff(DateInterval.Second, t1, Now) < 5
                        Request.SerialNumber.Value = re2.SerialNumber.Value
                        re2 = Nothing
                    End If
                    ' The serial number is formatted by GGBasic.FormatSerialNumberWithLuhnKey and
                    ' printed as ordinary text.
                    Field.Info = GGBasic.FormatSerialNumberWithLuhnKey(Request.SerialNumber.Value, True)
                    b = EditTextField(Field, returnstr)

            End Select

            ' A field whose editor returned False adds nothing, so an empty text field leaves no
            ' trace in the ticket.
            If b Then
                st = st & returnstr
            End If

            b = Request.FindNextField(Field)
        End While

        ' The access control barcode is appended after all request fields; failing to create it is
        ' the only case that makes EditFields return False.
        If Not EditAccessControlBarCode(Request, st) Then statusError = GDevice.GDeclaration.ERequestStatus.SystemError : Return False

        EditFields = True

    End Function

    ''' <summary>
    ''' edits the access control barcode
    ''' </summary>
    Private Function EditAccessControlBarCode(ByVal request As GDevice.GRequest, ByRef st As String) As Boolean
        ' Without an access control module, tickets print with no extra barcode.
        If GAccessControl.CurrentAccessControl Is Nothing Then Return True

        Dim bcview As CreateBarcodePermissionsView = GAccessControl.CurrentAccessControl.CreateBarcodePermissions(request)
        ' Any status other than these two leads on to printing the barcode data that the access
        ' control module supplies.
        Select Case bcview.Status
            Case CreateBarcodePermissionsStatusEnum.Error  ' this is an error -> return false
                Return False
            Case CreateBarcodePermissionsStatusEnum.NoBarcodePermission   ' nothing to do -> return true
                Return True
        End Select

        ' The module's field goes through the same barcode editor as request fields, with
        ' positions doubled and offset by the printer.
        Dim Field As GRField = bcview.BarcodePrintData
        Dim returnstr As String = ""
        If EditBarCodeField(Field, returnstr, False) Then st = st & returnstr
        ' The readable text is printed only when the module supplies it and is placed from the
        ' barcode's own position and direction.
        If Not String.IsNullOrEmpty(bcview.HumanReadableInformation) Then ' edit readable text 
            EditReadableBC(bcview.HumanReadableInformation, bcview.BarcodePrintData.XPos, bcview.BarcodePrintData.YPos, bcview.BarcodePrintData.WritingDirection, st)
        End If
        Return True
    End Function


    ''' <summary>
    ''' edits a readable information nearby the barcode (just pretends it is a textfield)
    ''' </summary>
    Private Sub EditReadableBC(ByVal text As String, ByVal x As Integer, ByVal y As Integer, ByVal dir As Integer, ByRef st As String)
        ' adjust position according to writing direction
        Select Case CType(dir, GDevice.GDeclaration.EFieldWritingDirection)
            ' Moves the text three units away from the barcode across its writing direction, e.g.
            ' RightLeft with y 50 places the text at y 53.
            Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                y += 3
            Case GDevice.GDeclaration.EFieldWritingDirection.TopDown
                y -= 3
            Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp
                x += 3
            Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight
                x -= 3
        End Select

        ' Create text field ...
        Dim RField As New GRField
        ' A plain text field of size 2,2 maps to font "0101" in EditTextField; CShort raises an
        ' overflow if a position does not fit a Short.
        RField.FieldType = GDevice.GDeclaration.EFieldType.Text  ' text field
        RField.Info = text 'data
        RField.XPos = CShort(x) '  position
        RField.YPos = CShort(y)
        RField.XDim = 2 ' document says 2 or an other number
        RField.YDim = 2 ' document says 2 or an other number
        RField.WritingDirection = CShort(dir) ' direction 
        Dim returnstr As String = ""
        ' Text that CheckStr reduces to nothing still produces a position command, while an empty
        ' input produces none.
        If EditTextField(RField, returnstr) Then st = st & returnstr
    End Sub

    ' edit a loaded picture field
    Private Function EditLoadedPictureField(ByRef Field As GRField, ByRef returnstr As String) As Boolean
        Dim ypos As Short
        Dim xpos As Short
        Dim num As Short = 3

        returnstr = ""

        ' Positions are shifted by the printer offsets and doubled, e.g. YPos 10 and dy 5 give 30;
        ' the result must fit a Short.
        ypos = (Field.YPos + Printer.dy) * 2
        xpos = (Field.XPos + Printer.dx) * 2

        ' Always uses orientation 3 and the "0101" size, then loads the stored image named by the
        ' trimmed Info, e.g. "^X30^Y40^T30101^LLOGO".
        returnstr = "^X" & CStr(ypos) & "^Y" & CStr(xpos) & "^T" & CStr(num) & "0101"
        returnstr = returnstr & "^L" & Trim(Field.Info)

        EditLoadedPictureField = True

    End Function

    ' Edit a picture field
    Private Function EditPictureField(ByRef Field As GRField, ByRef returnstr As String) As Boolean

        ' Only the position is set here; LoadPictureField supplies the orientation and load
        ' command after it has streamed the image.
        returnstr = "^X" & CStr((Field.YPos + Printer.dy) * 2) & "^Y" & CStr((Field.XPos + Printer.dx) * 2)

        Dim strPicture As String
        ' If the photo file is missing, strPicture stays unset and only the position commands are
        ' returned.
        LoadPictureField(Field, strPicture)
        returnstr = returnstr & strPicture

        ' Raised after the image was streamed under the current number, so the next picture in the
        ' ticket gets a new name.
        nPictureIndex = nPictureIndex + 1

        EditPictureField = True

    End Function

    ' Load the picture field into memory to make a bitmap
    Private Sub LoadPictureField(ByRef Field As GRField, ByRef returnstr As String)
        Dim strFilename As String
        Dim strFilename2 As String

        ' A name without a dot gets ".JPG", and the file is looked up under the local PRINT\PHOTO
        ' folder, e.g. "ANNA" becomes GLocalPath\PRINT\PHOTO\ANNA.JPG.
        strFilename = Field.Info
        If InStr(strFilename, ".") = 0 Then
            strFilename = strFilename & ".JPG"
        End If

        strFilename = UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\PRINT\PHOTO\" & strFilename
        ' exist?
        If Dir(strFilename) = "" Then
            Exit Sub
        End If
        ' it should be necesarry to convert with rotation
        Dim sTemp As Short = Field.WritingDirection
        ' Adds a quarter turn except at 270: 0 becomes 90, 90 becomes 180 and 180 becomes 270,
        ' while 270 stays 270.
        If sTemp <> 270 Then
            sTemp = CShort((sTemp + 90) Mod 360)
        End If
        Dim dX As Integer
        Dim dY As Integer
        ' Both dimensions must be non-zero to override the printer type's default picture size,
        ' e.g. XDim 100 and YDim 120 give 200 by 240.
        If Field.XDim <> 0 And Field.YDim <> 0 Then
            dX = CShort(Field.XDim * ppm)
            dY = CShort(Field.YDim * ppm)
        Else
            dX = Printer.PrinterType.PictureWidth
            dY = Printer.PrinterType.PictureHeight

        End If
        ' The PCX copy is written to the temporary folder under the field's Info name, then
        ' streamed and deleted right away.
        strFilename2 = UpgradeSupport.GBasicGBGlobal_definst.GB.ConcatDirectoryFile(UpgradeSupport.GBasicGBGlobal_definst.GB.FSystem.GetTempDir(), Field.Info & ".PCX")
        GGBasic.ConvertPicture(strFilename, strFilename2, GBasic.GDeclaration.EPictureFormat.EPFPcx, dX, dY, sTemp)
        SendImage(strFilename2, returnstr)
        ' Failure to delete the temporary file is ignored so that the ticket still prints.
        Try
            File.Delete(strFilename2)
        Catch ex As System.Exception
        End Try


    End Sub

    ' Send the picture to the printer
    Private Sub SendImage(ByRef strFilename As String, ByRef returnstr As String)
        ' Any runtime error below skips the rest of the transfer and prints the error number as
        ' text in place of the picture.
        On Error GoTo fin

        Dim l As Short
        Dim strImage As String
        Dim num As Integer

        ' if photo doesn't exist
        If Dir(strFilename) = "" Then
            ' A missing file prints a marker text in the ticket rather than failing the request.
            returnstr = "^T40101ERR_NO_FILE"
            Exit Sub
        End If

        ' Computer the number of byte (2 the photo quality)
        Const pas As Short = 256
        ' Its length is sent in the header so the printer knows how many bytes of image follow.
        Dim lbyte As Integer = FileLen(strFilename)

        ' send the header of the card'image
        ' and the name of the picture ("UBI_PICTURE_NAME" & nPictureIndex)
        '   The bitmap is preceded by the associated command
        '   If the bitmap is stored as a file, the command looks like:
        '     <STX><CMD>P<FILE>,<DFLAG>,<DIM><ETX>
        '   While if the bitmap is loaded the command looks like:
        '     <STX><CMD>L<LOGIC>,<DFLAG>,<DIM><ETX>
        strImage = "^[^P" & UBI_PICTURE_NAME & CStr(nPictureIndex) & ".1," & CStr(lbyte) & "^]"
        ' The header is written straight to the port, ahead of the ticket that will reference the
        ' picture, e.g. "^[^PPICT0.1,600^]".
        MyMsComm.Output = strImage
        ' Now send the picture itself
        l = FreeFile()
        ' The buffer is sized to the file length before the binary read, and the length is then
        ' taken from what was read.
        strImage = New String(Chr(0), lbyte) ' preallocate
        FileOpen(l, strFilename, OpenMode.Binary)
        FileGet(l, strImage, -1, False)
        FileClose(l)
        num = 1
        lbyte = Len(strImage)

        ' Streams the image in 256-byte blocks, e.g. 600 bytes go as 256, 256 and 88, starting at
        ' positions 1, 257 and 513.
        Do While lbyte > 0

            ' send the bitmap by 256-byte blocks
            If lbyte > pas Then
                l = pas
            Else
                l = CShort(lbyte)
            End If

            lbyte = lbyte - l
            MyMsComm.Output = Mid(strImage, num, l)
            ' Busy-waits until the output buffer is empty before the next block, so the 2048-byte
            ' buffer set in PortOpen is never overrun.
            Do While MyMsComm.OutBufferCount
            Loop

            num = num + pas

        Loop

        ' This command places the image just streamed, using the same name as the header.
        returnstr = "^T30101^L" & UBI_PICTURE_NAME & CStr(nPictureIndex)

        Exit Sub
fin:
        ' Err.Number is printed as text so the failure can be seen on the ticket.
        returnstr = "^T40101ERR_VB:" & CStr(Err.Number)
    End Sub

    ' edit a text field
    Private Function EditTextField(ByRef Field As GRField, ByRef returnstr As String) As Boolean
        Dim st As String
        Dim ret As Boolean = True
        '
        ' First check that the field is not empty
        '
        If Field.Info = "" Then
            ' Empty text returns False and leaves returnstr untouched, so EditFields does not
            ' append it.
            Exit Function
        End If

        ' Switch to Addressing mode
        returnstr = ""
        st = ""
        '
        ' --- Write top position ---
        st = "^X" & Trim(Str(Field.YPos + Printer.dy) * 2)
        ' The sum of position and offset is doubled, e.g. YPos 10 and dy 3 give "^X26"; "^X"
        ' carries the vertical position and "^Y" the horizontal one.
        returnstr = returnstr & st
        '
        ' --- Write Left position ---
        st = "^Y" & Trim(Str(Field.XPos + Printer.dx) * 2)
        returnstr = returnstr & st
        '
        ' --- Write writing direction ---
        Select Case Field.WritingDirection
            ' Unlisted direction values leave st as the "^Y" string built just above.
            Case GDevice.GDeclaration.EFieldWritingDirection.TopDown
                st = "^T2"
            Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                st = "^T4"
            Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight
                st = "^T1"
            Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp
                st = "^T3"
            Case 0 ' Default
                st = "^T4"
        End Select
        returnstr = returnstr & st

        ' --- Write font requested ---
        st = Trim(Str(Field.XDim)) & "," & Trim(Str(Field.YDim))

        ' XDim and YDim are joined as "x,y" and looked up in a fixed table of font codes, e.g.
        ' "2,2" gives "0101" and "4,7" gives "0306".
        Select Case st
            Case "1,1"
                st = "0001"
            Case "2,2"
                st = "0101"
            Case "3,3"
                st = "0202"
            Case "4,3"
                st = "0303"
            Case "4,4"
                st = "0404"
            Case "5,5"
                st = "0505"
            Case "6,5"
                st = "0606"
            Case "8,8"
                st = "0707"
            Case "11,5"
                st = "0808"
            Case "17,8"
                st = "0909"
            Case "2,4"
                st = "0102"
            Case "3,6"
                st = "0204"
            Case "4,7"
                st = "0306"
            Case "4,8"
                st = "0408"
            Case "5,9"
                st = "0510"
            Case "6,11"
                st = "0612"
            Case "8,16"
                st = "0714"
            Case "11,11"
                st = "0816"
            Case "17,16"
                st = "0918"
            Case Else
                ' Any pair not in the table falls back to font code "0000".
                st = "0000"
        End Select
        returnstr = returnstr & st

        ' --- Write the text itself ---
        st = Field.Info

        ' conversion of the caracters not in the table of caracters of the UBI
        CheckStr(st)

        ' The text is cleaned by CheckStr so that "^" in the data cannot start a command.
        returnstr = returnstr & st
        '
        ' ---- Invers ----
        If (Field.Style And 1) = 1 Then
            ' Bit 1 of Style wraps the whole field, position commands included, between "^I" and
            ' "^R".
            returnstr = "^I" & returnstr & "^R"
        End If

        EditTextField = ret
    End Function

    Private Function GetParam() As String
        ' Returns the text after the first comma of Param, e.g. "COM2,9600,n,8,1" gives
        ' "9600,n,8,1", which PortOpen uses as the line settings.
        GetParam = Mid(Printer.Param, InStr(Printer.Param, ",") + 1)
    End Function

    Private Function GetPortNb() As Short
        Dim i As Short

        ' Drops the first three characters of the text before the first comma, e.g. "COM2" gives
        ' 2; Param must contain a comma, or Left raises an error.
        i = CShort(Mid(Left(Printer.Param, InStr(Printer.Param, ",") - 1), 4))

        GetPortNb = i

    End Function

    ' Take the status from the printer, and set the state of the printer if it's OK
    Public Overrides Function GetStatus() As GDevice.GDeclaration.ERequestStatus
        Dim i As Integer
        Dim returnStatus As Short
        Dim Reply As Object
        Dim statusdone As Short
        Dim ret As Boolean = True

        ' Both start at -1 so that the first byte received always counts as new.
        statusdone = -1
        returnStatus = -1

        ' Waits until all pending output has gone, so the status answer cannot be mixed up with
        ' earlier traffic.
        While MyMsComm.OutBufferCount > 0
        End While

        ' Discarding old input makes the first byte read the answer to this query.
        MyMsComm.InBufferCount = 0

        MyMsComm.InputLen = 1
        ' InputLen 1 makes each Input return exactly one status byte.
        MyMsComm.Output = Chr(5)

        '
        GetStatus = GDevice.GDeclaration.ERequestStatus.NoAnswer
        i = GetTickCount()
        '
        While GetStatus <> GDevice.GDeclaration.ERequestStatus.Ok And GetTickCount() - i <= 6000
            If (MyMsComm.InBufferCount > 0) Then
                MyMsComm.InputMode = MSCommLib.InputModeConstants.comInputModeBinary
                Reply = MyMsComm.Input
                Dim bytearr() As Byte
                bytearr = CType(Reply, Byte())
                returnStatus = bytearr(0)
                ' A repeated byte is skipped; only a change of answer updates the result.
                If Not (statusdone = returnStatus) Then
                    statusdone = returnStatus
                    Select Case returnStatus
                        Case &H0
                            GetStatus = GDevice.GDeclaration.ERequestStatus.Ok
                        Case &H9
                            GetStatus = GDevice.GDeclaration.ERequestStatus.InvalidBarCode
                        Case &HE
                            GetStatus = GDevice.GDeclaration.ERequestStatus.PrinterError
                        Case &H1E
                            GetStatus = GDevice.GDeclaration.ERequestStatus.MissingBarCode
                        Case &H1F
                            GetStatus = GDevice.GDeclaration.ERequestStatus.NotSeparated
                        Case &H20
                            GetStatus = GDevice.GDeclaration.ERequestStatus.NotInstalled
                        ' Unknown bytes count as NoAnswer, the same as silence.
                        Case Else
                            GetStatus = GDevice.GDeclaration.ERequestStatus.NoAnswer
                    End Select
                End If
            End If
        End While

        ' The first time the printer answers Ok, the cutter mode from the printer settings is sent
        ' before printing starts.
        If (GetStatus = GDevice.GDeclaration.ERequestStatus.Ok And Not (bInitPrinterDone)) Then
            bInitPrinterDone = True
            ' init the cutter
            Select Case Printer.cut
                ' Cut -1, 0 and 1 send cutter codes 0, 1 and 2; other values send nothing, and
                ' ParameterSet uses the same mapping.
                Case -1
                    Send("^[^%C=0^]")
                Case 0
                    Send("^[^%C=1^]")
                Case 1
                    Send("^[^%C=2^]")
            End Select

            ' The itPrinterUBI301 type gets four seconds to apply the setting before anything else
            ' is sent.
            If Printer.PrinterTypeCode = GDevice.GDeclaration.EPrinterType.itPrinterUBI301 Then
                Sleep(4000)
            End If

        End If

    End Function

    ' Initialization of the Printer
    Public Overrides Function Init(ByVal bBatchMode As Boolean, ByRef errorMsg As String) As Boolean
        Dim finame As String
        Dim buf As String = ""
        ' Stored for Edit, which decides from it whether barcode and separation answers stop a
        ' run.
        bBatchPrint = bBatchMode

        Dim ret As Boolean = True

        Printer = Printer

        ' Each global module is initialized only if the one before succeeded; the first failure
        ' leaves ret False and skips the steps that depend on it.
        ret = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.Init()
        ' Init the information data to print
        If ret Then
            ret = UpgradeSupport.GDataGDGlobal_definst.GD.Init()
        End If

        If ret Then
            ret = UpgradeSupport.GSDControlGSDGlobal_definst.GGSDC.Init()
        End If

        ' init the part of the dll with the configuration files ( .ini )
        If ret Then
            'manage the current season ini file
            'In the directory LocalIni there is a directory for each season
            'created. This directory contains the ini file.
            If UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode <> "" Then
                ' if the active directory doesn't exist we create it
                If Dir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode, FileAttribute.Directory) = "" Then
                    ' With an active season, settings come from LocalIni\<season>\GUBI401.ini; the
                    ' folder is created and the base file copied into it if missing, so the first
                    ' run of a season starts from the base settings.
                    MkDir((UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode))
                End If
                ' if the initialization file doesn't exist we get it from the standard directory
                If Dir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GUBI401.ini", FileAttribute.Normal) = "" Then
                    FileCopy(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GUBI401.ini", UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GUBI401.ini")
                End If
                finame = UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GUBI401.ini"
            Else
                ' Without an active season the base file in LocalIni is used directly.
                finame = UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GUBI401.ini"
            End If

            ' init the configuration file
            Config.Init(finame)

        End If

        ' Init the text message
        If ret Then
            ' A missing Message entry reports a file error; otherwise the message file is looked
            ' up under G7Path.
            ret = Config.ReadString("Database", "Message", "", buf, False)
            If Not ret Then
                UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage((GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile)) & " GUBI401.ini", MyBase.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
            End If
            If ret Then
                ret = MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & buf)
                If Not ret Then
                    UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage((GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage)) & " GUBI401", MyBase.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
                End If
            End If
        End If

        ' Read whether or not the earlier steps succeeded, with "FOND" as the default, because
        ' TestPrinter needs it.
        Config.ReadString("Param", "Background", "FOND", strBackgroundName, False)
        If ret Then
            ret = Config.ReadBoolean("Param", "TextForSDBarCodeControl", False, bTextForBarCodeControl)
        End If

        ' Port Init
        If ret Then
            ' The port opens only when everything before succeeded; a failure here returns False
            ' with the COM error text in errorMsg.
            If Not PortOpen(errorMsg) Then
                Return False
            End If
        End If

        Init = ret

    End Function

    Friend Function ParameterGet(ByRef Contrast As Short, ByRef LSSAdjust As Short, ByRef MSWidth As Short, ByRef MSLength As Short, ByRef MediaType As String, ByRef PrintDefs As String, ByRef Performance As Short, ByRef TextID As String, ByRef DX As Short, ByRef DY As Short, ByRef DF As Short, ByRef DK As Short, ByRef DBG As Short, ByRef LMIN As Short, ByRef CUT As Short) As Boolean
        Dim strold As String
        Dim res As String
        Dim st As String
        Dim i, j As Short
        Dim strstate As String

        ' Returns False without touching the outputs when the printer is missing or silent.
        Select Case Me.GetStatus()
            Case GDevice.GDeclaration.ERequestStatus.NotInstalled, GDevice.GDeclaration.ERequestStatus.NoAnswer
                Exit Function
        End Select

        ' Printer types other than itPrinterUBI301 are asked first for their media settings block.
        If Printer.PrinterTypeCode <> GDevice.GDeclaration.EPrinterType.itPrinterUBI301 Then
            '
            st = "^[^?^]"
            '
            Send(st)
            '
            Sleep(1500)
            '
            MyMsComm.InputMode = MSCommLib.InputModeConstants.comInputModeText
            ' InputLen 0 reads all text received during the fixed 1.5-second wait, so a slower
            ' reply would be cut short.
            MyMsComm.InputLen = 0
            '
            strold = CStr(MyMsComm.Input)
        End If

        '
        st = "^[^?P^]"
        '
        Send(st)
        '
        Sleep(1500)
        '
        MyMsComm.InputMode = MSCommLib.InputModeConstants.comInputModeText
        ' The second query returns the KEY=value@ settings that GetVal reads for every printer
        ' type.
        MyMsComm.InputLen = 0
        '
        Phase2 = MyMsComm.Input
        '
        If Printer.PrinterTypeCode <> GDevice.GDeclaration.EPrinterType.itPrinterUBI301 Then
            ' An empty first reply ends the method with False before any output is set.
            If strold = "" Then
                Exit Function
            End If
            '------------ key test ------------
            '
            ' ----- contrast -----
            strstate = "CONTRAST,"
            ' Each setting is the text between "KEY," and the next line break, e.g. "CONTRAST,7"
            ' followed by a line break gives 7; an empty value falls back to the default shown.
            i = InStr(strold, strstate) + Len(strstate)
            j = InStr(i, strold, vbCrLf)
            Contrast = CShort(IIf(Mid(strold, i, j - i) <> "", Mid(strold, i, j - i), "5"))
            ' ----- LSSAdjust -----
            strstate = "DETECTION,LSS ADJUST,"
            i = InStr(strold, strstate) + Len(strstate)
            j = InStr(i, strold, vbCrLf)
            LSSAdjust = CShort(IIf(Mid(strold, i, j - i) <> "", Mid(strold, i, j - i), "110"))
            ' ----- MSWidth -----
            strstate = "SERVICE,MEDIA SIZE,WIDTH,"
            i = InStr(strold, strstate) + Len(strstate)
            j = InStr(i, strold, vbCrLf)
            MSWidth = CShort(IIf(Mid(strold, i, j - i) <> "", Mid(strold, i, j - i), "832"))
            ' ----- MSLength -----
            strstate = "SERVICE,MEDIA SIZE,LENGTH,"
            i = InStr(strold, strstate) + Len(strstate)
            j = InStr(i, strold, vbCrLf)
            MSLength = CShort(IIf(Mid(strold, i, j - i) <> "", Mid(strold, i, j - i), 1800))
            ' ----- MediaType -----
            strstate = "SERVICE,MEDIA TYPE,"
            i = InStr(strold, strstate) + Len(strstate)
            j = InStr(i, strold, vbCrLf)
            MediaType = CStr(IIf(Trim(Mid(strold, i, j - i)) <> "", Trim(Mid(strold, i, j - i)), "LABEL (w GAPS)"))
            ' ----- PrintDefs -----
            strstate = "SERVICE,PRINT DEFS,PAPER TYPE,"
            i = InStr(strold, strstate) + Len(strstate)
            j = InStr(i, strold, vbCrLf)
            PrintDefs = CStr(IIf(Trim(Mid(strold, i, j - i)) <> "", Trim(Mid(strold, i, j - i)), "UBI HP 20"))
            '----- Performance -----
            strstate = "SERVICE,PERFORMANCE,"
            i = InStr(strold, strstate) + Len(strstate)
            j = InStr(i, strold, vbCrLf)
            res = CStr(IIf(Trim(Mid(strold, i, j - i)) <> "", Trim(Mid(strold, i, j - i)), "NORMAL"))
            '
            Select Case res
                ' Maps the performance text to 0, 1 or 2, the codes ParameterSet turns back into
                ' text; unknown text counts as 0.
                Case "NORMAL"
                    Performance = 0
                Case "HIGH"
                    Performance = 1
                Case "ULTRA HIGH"
                    Performance = 2
                Case Else
                    Performance = 0
            End Select
        End If

        '------------ final test ------------
        If Phase2 = "" Then
            ' No second reply gives False, even after the media settings have been filled in.
            Exit Function
        End If
        '
        ' ----- D X -----
        DX = 0
        ' Each numeric setting starts at 0 and takes Val of the reply only when the key is
        ' present.
        res = GetVal("DX")
        If res <> "" Then
            DX = CShort(Val(res))
        End If
        ' ----- D Y -----
        DY = 0
        res = GetVal("DY")
        If res <> "" Then
            DY = CShort(Val(res))
        End If
        ' ----- D F -----
        DF = 0
        res = GetVal("DF")
        If res <> "" Then
            DF = CShort(Val(res))
        End If
        ' ----- D K -----
        DK = 0
        res = GetVal("DK")
        If res <> "" Then
            DK = CShort(Val(res))
        End If
        ' ----- D B G -----
        DBG = 0
        res = GetVal("DBG")
        If res <> "" Then
            DBG = CShort(Val(res))
        End If
        '
        ' ----- txt id -----
        TextID = GetVal("ID")
        ' A reply without an ID gets a fixed default identifier.
        If TextID = "" Then
            TextID = "UBI 401-501"
        End If

        ' ----- cut -----
        CUT = 1
        ' CUT defaults to 1 when the reply does not contain it.
        res = GetVal("CUT")
        If res <> "" Then
            CUT = CShort(Val(res))
        End If
        ' ----- L min -----
        LMIN = 0
        res = GetVal("LMIN")
        If res <> "" Then
            LMIN = CShort(Val(res))
        End If
        '
        ParameterGet = True
    End Function

    ''' <summary>
    ''' Returns the text after "KEY=" up to the next "@" or the end of Phase2, e.g. Phase2
    ''' "ID=A@DX=4" gives "4" for "DX"; a missing key returns Nothing, which compares equal to "".
    ''' </summary>
    Private Function GetVal(ByVal strParam As String) As String
        Dim place As Integer
        Dim place2 As Integer
        Dim res As String
        '
        place = InStr(Phase2, strParam & "=")
        ' InStr finds the first "KEY=" anywhere in the reply, so the first match wins.
        If place = 0 Then
            Exit Function
        End If
        place = place + Len(strParam) + 1
        place2 = InStr(place, Phase2, "@")
        If place2 > 0 Then
            res = Mid(Phase2, place, place2 - place)
        Else
            res = Mid(Phase2, place)
        End If
        GetVal = res
    End Function

    Friend Sub ParameterSet(ByRef Contrast As Short, ByRef LSSAdjust As Short, ByRef MSWidth As Short, ByRef MSLength As Short, ByRef MediaType As String, ByRef PrintDefs As String, ByRef Performance As Short, ByRef TextID As String, ByRef DX As Short, ByRef DY As Short, ByRef DF As Short, ByRef DK As Short, ByRef DBG As Short, ByRef LMIN As Short, ByRef CUT As Short)
        '
        Dim str As String
        Dim lCut As Short


        ' The media block uses the same "KEY,value" lines that ParameterGet parses and is sent
        ' only for types other than itPrinterUBI301.
        If Printer.PrinterTypeCode <> GDevice.GDeclaration.EPrinterType.itPrinterUBI301 Then
            ' 
            ' UBIART : Contrast, LSSAdjust, MSWidth and MSLength
            '
            str = "^[^!" & vbCrLf
            '
            '  Contrast
            str = str & "CONTRAST," & Trim(CStr(Contrast)) & vbCrLf
            '
            ' LSSAdjust
            str = str & "DETECTION,LSS ADJUST," & Trim(CStr(LSSAdjust)) & vbCrLf
            str = str & "SERVICE,MEDIA SIZE,WIDTH," & Trim(CStr(MSWidth)) & vbCrLf
            str = str & "SERVICE,MEDIA SIZE,LENGTH," & Trim(CStr(MSLength)) & vbCrLf
            '
            ' media type   (DO not send the font as default situation )
            str = str & "SERVICE,MEDIA TYPE," & Trim(MediaType) & vbCrLf
            '
            ' media defs
            str = str & "SERVICE,PRINT DEFS,PAPER TYPE," & Trim(PrintDefs) & vbCrLf
            '
            Select Case Performance
                ' Performance codes 2 and 1 become ULTRA HIGH and HIGH, and anything else is sent
                ' as NORMAL.
                Case 2
                    str = str & "SERVICE,PERFORMANCE,ULTRA HIGH" & vbCrLf
                Case 1
                    str = str & "SERVICE,PERFORMANCE,HIGH" & vbCrLf
                Case Else
                    str = str & "SERVICE,PERFORMANCE,NORMAL" & vbCrLf
            End Select
            str = str & "^]"
            Send(str)
        End If

        ' Cut -1, 0 and 1 become codes 0, 1 and 2; any other value leaves lCut at 0.
        Select Case CUT
            Case -1
                lCut = 0
            Case 0
                lCut = 1
            Case 1
                lCut = 2
        End Select

        ' FINALES
        '
        str = "^[^@" & "ID=" & TextID & "@DF=" & CStr(DF) & "@DK=" & CStr(DK) & "@DX=" & CStr(DX) & "@DY=" & CStr(DY) & "@C=" & CStr(lCut) & "@DBG=" & CStr(DBG) & "@LMIN=" & CStr(LMIN) & "^]"
        ' Every type gets this "@"-separated block, e.g.
        ' "^[^@ID=X@DF=0@DK=0@DX=4@DY=0@C=2@DBG=0@LMIN=0^]".
        Send(str)

    End Sub

    ' Open the port of communication with the printer
    Private Function PortOpen(ByRef errorMsg As String) As Boolean
        ' msc is only a second reference to MyMsComm; setting it to Nothing at the end leaves the
        ' port open.
        Dim msc As MSCommLib.MSComm
        Dim IdPort As Short

        ' set comm port
        IdPort = GetPortNb()

        msc = MyMsComm
        ' The port number and line settings both come from Printer.Param through GetPortNb and
        ' GetParam.
        msc.CommPort = IdPort

        ' set settings
        msc.Settings = GetParam()

        ' set size for output buffer
        msc.OutBufferSize = 2048

        Try
            ' Opening can throw when the port is missing or already in use; the message is passed
            ' back through errorMsg.
            msc.PortOpen = True
        Catch ex As Exception
            errorMsg = "Error opening COM" & IdPort & " - " & ex.Message
            Return False
        End Try

        msc = Nothing
        PortOpen = True

    End Function

    ''' <summary>
    ''' prints a test version
    ''' </summary>
    Friend Sub TestPrinter(ByVal NumTest As Short)
        Dim ret As Boolean
        Dim message As String = ""

        ' Tests 1 to 9 print background strBackgroundName followed by the number, 10 and 11 send
        ' the test commands, and 12 prints a fixed sample; any other number sends an empty block.
        Select Case NumTest
            Case 1, 2, 3, 4, 5, 6, 7, 8, 9
                ' "^z" is appended to the background commands, as Edit does at the end of a batch.
                ret = EditBackground(strBackgroundName & CStr(NumTest), message)
                message = message & "^z"
            Case 10
                message = "^$TEST0"
            Case 11
                message = "^$TEST1"
            Case 12
                message = "^I^X100^Y103^T30202                                        ^R^X20^Y119^T40505TEST ^X40^Y119^T40101- TORVOZO -^X50^Y119^T40101XXXXXXXXXXXX^z"
        End Select

        ' Each test is wrapped and written straight to the port, with no status check before or
        ' after.
        BuildDataToSend(message)

        Send(message)

    End Sub

    ' Send the data to the printer
    Friend Function Send(ByVal st As String) As Boolean
        ' Clears unread input first, so a later status read only sees answers to what this send
        ' triggers.
        Dim ret As Boolean

        ' set the number of data in the port buffer to read to 0
        MyMsComm.InBufferCount = 0

        ' And we send our data to the printer
        MyMsComm.Output = st

        Send = ret

    End Function

    ' Close the printer
    Public Overrides Sub Dispose()
        ' Closes the serial port if it is still open.
        If MyMsComm.PortOpen Then
            MyMsComm.PortOpen = False
        End If
    End Sub

End Class
