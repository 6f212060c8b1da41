Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft
Imports System.Reflection
Imports System.IO.Ports
Imports System.threading

Imports GDevice
Imports GDevice.GDeclaration
Imports GBasic
Imports GUI
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Printer driver that lays out each request's fields in page mode. The serial port stays open from
''' Init on, while the parallel port is opened for each send.
''' </summary>
Public Class GGDrvTM88
  Inherits GPrinterDriver

  Public Config As New GConfig

  ''' <summary>
  ''' user32's CharToOem (which Mono does not have): lpszDst receives lpszSrc in the OEM code page
  ''' of the current culture (850 in French, 437 by default), one character a byte, as Asc reads it.
  ''' </summary>
  Private Function CharToOem(ByVal lpszSrc As String, ByRef lpszDst As String) As Integer
    Dim oem() As Byte = System.Text.Encoding.GetEncoding(Globalization.CultureInfo.CurrentCulture.TextInfo.OEMCodePage).GetBytes(lpszSrc)
    lpszDst = String.Join("", Array.ConvertAll(oem, Function(b) Chr(b)))
    Return 1
  End Function

  ''' <summary>
  ''' Command bytes for one copy, one byte per character, rebuilt by PrintCollFields for every copy.
  ''' </summary>
  Private SendBuff As String
  ''' <summary>
  ''' Lowest dot row any field reaches, found by the check pass of EditFields; YMax adds the cut
  ''' margin to it.
  ''' </summary>
  Private RefYMax As Integer
  Private YMax As Integer
  Private bIsParallel As Boolean              'flag that determine if the printer is connected in parallel or serial port 
  Private strPortName As String               'port name (LPT1 or COM1) 
  Private strPortParam As String              'paramter (baudrate for the serial port) 

  ''' <summary>
  ''' Page-area width in dots, sent with ESC W and used to mirror x for rotated directions.
  ''' </summary>
  Const XMAX As Short = 512

  'can be used in the Edit method (if Alt + F12 is pressed) only for getting barcode and serial number
  Private CurrentEditRequest As GRequest

  Private MyMsComm As New SerialPort
  Private hshmode As Handshake                'handshake mode for serial port

  Private Const DLE As Byte = 16
  Private Const EOT As Byte = 4

  Sub New(ByVal Printer As GPrinter)

    MyBase.New(Printer)

  End Sub

  ''' <summary>
  ''' Only the serial port stays open between sends; SendParallel opens and closes the parallel port
  ''' each time.
  ''' </summary>
  Public Overrides Sub Dispose()

    If Not bIsParallel Then PortCloseSerial()

  End Sub

  ' Initialization method for the printers printer 
  Public Overrides Function Init(ByVal bBatchMode As Boolean, ByRef errorMsg As String) As Boolean

    Dim iPos As Integer
    Dim strMsgFile As String = ""

    'get the name of the port on which the printers is connected 
    iPos = InStr(Printer.Param, ",")
    ' Param is "port,settings": "COM1,9600" gives port COM1 and settings 9600; with no comma the
    ' whole value is the port and settings are empty.
    If iPos = 0 Then iPos = Len(Printer.Param) + 1

    strPortName = Left(Printer.Param, iPos - 1)
    strPortParam = Mid(Printer.Param, iPos + 1)

    ' The LPT test ignores case; any other name is treated as a serial port.
    bIsParallel = UCase(Mid(strPortName, 1, 3)) = "LPT"

    ' Init keeps its default False if a library or the message file fails to initialise.
    If GBasicGBGlobal_definst.GB.Init(True) = False Then Exit Function
    If GDeviceGDevGlobal_definst.GDev.Init = False Then Exit Function
    If GUIGUIGlobal_definst.GU.Init = False Then Exit Function

    Config.Init(GBasicGBGlobal_definst.GB.GLocalPath + "\LocalIni\GDrvTM88.ini")
    Config.ReadString("Database", "Message", "Message\GMGDrvTM88.mdb", strMsgFile, False)

    If MMessage.Init(GBasicGBGlobal_definst.GB.G7Path + "\" + strMsgFile) = False Then
      GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) + " GDrvTM88", _
                          Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")

      Exit Function
    End If

    ' Config must be read before InitPrinter, which uses the handshake flags to open the serial
    ' port.
    ReadConfig(Config)

    Init = InitPrinter(errorMsg)

  End Function

  ' test the printers 
  Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean

    Dim obj As frmConfigureAndTest

    obj = New frmConfigureAndTest()
    With obj
      .ObjPr = Me
      .ShowDialog()
    End With

    ' Always True, whatever happened in the dialog.
    ConfigureAndTest = True

  End Function

  ' cancel requests 
  Public Overrides Function Cancel(ByVal Request As GRequest) As ERequestStatus

    ' Counting every copy as printed makes a later Edit loop start past Quantity and print
    ' nothing.
    Cancel = ERequestStatus.Ok
    Request.NumberOfPrinted = Request.Quantity
    Request.Status = Cancel
    Request.UpdateInProcess()

  End Function

  ' Get the printer status .
  ' In this printer driver only general information is returned
  Public Overrides Function [GetStatus]() As ERequestStatus

    Dim enStatus As Int32

    ' The parallel path has no reply to read, so only a successful write counts as ready.
    If bIsParallel Then

      ' send GS B0 
      If Send(Chr(29) & "B0") Then
        GetStatus = ERequestStatus.Ok
      Else
        ' no answer from the printers 
        GetStatus = ERequestStatus.DeviceError

      End If
    Else

      ' read general status 
      enStatus = GetPrinterStatusSerial(4)
      ' Status 4 comes first: no reply after three tries is a printer error, and any bit of mask
      ' 108 is a generic error.
      If enStatus < 0 Then
        ' no answer from the printers 
        GetStatus = ERequestStatus.PrinterError
      ElseIf (enStatus And 108) <> 0 Then
        ' test other error 
        GetStatus = ERequestStatus.DeviceError
      Else
        ' read printers status 
        enStatus = GetPrinterStatusSerial(1)
        ' Bit 8 clear in status 1 means ready; when it is set, status 2 separates a cutter warning
        ' (bit 4) from a generic error (bit 32).
        If enStatus < 0 Then
          GetStatus = ERequestStatus.PrinterError
        ElseIf (enStatus And 8) = 0 Then
          ' test if the printers is online 
          GetStatus = ERequestStatus.Ok
        Else
          enStatus = GetPrinterStatusSerial(2)
          If enStatus < 0 Then
            GetStatus = ERequestStatus.PrinterError
          ElseIf (enStatus And 4) <> 0 Then
            GetStatus = ERequestStatus.CutterWarning
          ElseIf (enStatus And 32) <> 0 Then
            GetStatus = ERequestStatus.DeviceError
          Else
            GetStatus = ERequestStatus.Ok

          End If
        End If
      End If
    End If

  End Function

  ''' <summary>
  ''' Sends DLE EOT n and returns the single reply byte (0-255), or -1 when three one-second reads
  ''' all time out.
  ''' </summary>
  Private Function GetPrinterStatusSerial(ByVal StatusType As Byte) As Integer

    Dim i As Short

    For i = 1 To 3 'try 3 times maximum
      With MyMsComm

        ' Drops stale input so an earlier byte is not taken as this reply.
        .DiscardInBuffer()
        ' Flow control is off for the query so it goes out even while the line is held; the
        ' Finally restores hshmode on every path, including the return after a byte is read.
        .Handshake = Handshake.None

        ' transmit automatic status 
        .Write(New Byte() {DLE, EOT, StatusType}, 0, 3)

        ' read answer 
        .ReadTimeout = 1000

        Try
          GetPrinterStatusSerial = .ReadByte
          Exit Function
        Catch ex As TimeoutException
        Finally
          .Handshake = hshmode

        End Try
      End With
    Next i
    GetPrinterStatusSerial = -1
  End Function

  ' Edit the request 
  Public Overrides Function Edit(ByVal Request As GRequest, ByRef StringToPrint As String) As ERequestStatus

    ' The check pass must run before the print passes because it sets RefYMax and fills in the
    ' date, serial and ticket code values every copy uses.
    Dim collFields As New Collection
    Dim Field As New GRField, i As Integer, bCut As Boolean

    CurrentEditRequest = Request

    ' put all the fields into a collection 
    With Request
      Dim rfRet As Boolean = .FindFirstField(Field)

      While rfRet
        collFields.Add(Field)
        Field = New GRField()
        rfRet = .FindNextField(Field)
      End While

      ' signal that the printing of the ticket has begun
      .Status = ERequestStatus.InProcess
      .UpdateInProcess()

      StringToPrint = ""

      ' Status can only be read back over serial, so a parallel job is sent without a pre-check.
      If Not bIsParallel Then
        Dim enStatus As ERequestStatus

        ' get status 
        enStatus = GetStatus()
        ' Any status other than completed is stored on the request and nothing is sent.
        If enStatus <> ERequestStatus.Ok Then
          .Status = enStatus
          GoTo EndEdit
        End If

      End If

      ' adapt the fields for the first copy 
      EditFields(collFields, True)

      ' print the remaining copies 
      For i = Request.NumberOfPrinted + 1 To Request.Quantity
        ' cut -1 never cuts, 1 always cuts, and 0 follows Request.EndBatch.
        Select Case Printer.cut
          Case -1 : bCut = False
          Case 0 : bCut = Request.EndBatch
          Case 1 : bCut = True
        End Select

        ' send print and stop if an error occured
        If Not PrintCollFields(collFields, bCut) Then GoTo EndEdit

        ' Counted per copy, so after a failure a retry resumes after the copies already sent.
        .NumberOfPrinted = .NumberOfPrinted + 1
        .UpdateInProcess()
        ' StringToPrint collects the bytes of every copy that was sent.
        StringToPrint = StringToPrint & SendBuff

      Next

      .Status = ERequestStatus.Ok
' On a failed send, the status set by the send routine is kept.
EndEdit:
      .UpdateInProcess()
      Edit = .Status
    End With
  End Function

  ''' <summary>
  ''' Runs both passes for a single copy without touching request counts, and cuts unless
  ''' Printer.cut is -1.
  ''' </summary>
  Friend Function EditCollFields(ByRef collFields As Collection) As Boolean

    EditFields(collFields, True)
    EditCollFields = PrintCollFields(collFields, _
                                     Printer.cut <> -1)
  End Function

  Private Function PrintCollFields(ByRef collFields As Collection, _
                                   ByVal bCut As Boolean) As Boolean


    SendBuff = ""

    ' prepare the printers to print the request 
    PreparePageMode(bCut)

    ' adapt the fields 
    EditFields(collFields, False)
    ' send form feed 
    EmitString(Chr(12))
    ' The form feed prints the page built since PreparePageMode; the cut, if any, follows it.
    If bCut Then EmitGS("V1")
    ' do the real sending 
    PrintCollFields = Send(SendBuff)
  End Function

  ' edit the collection of fields 
  Private Sub EditFields(ByRef collFields As Collection, _
                         ByVal bCheckOnly As Boolean)

    ' With bCheckOnly the pass only measures and fills in values; otherwise it emits commands into
    ' SendBuff.
    Dim Field As New GRField, bDone As Boolean

    If bCheckOnly Then
      ' when bCheckOnly is true, the routine only determine YMax, hence it doesn't print anything. 
      RefYMax = 0
    End If

    For Each Field In collFields
      With Field
        Select Case .FieldType
        ' text fields 
          Case EFieldType.Text, EFieldType.VariableText
            EditTextField(Field, bCheckOnly)

            ' pictures 
          Case EFieldType.Picture
            EditPictureField(Field, bCheckOnly)
            ' barcodes 
          Case EFieldType.BarCode
            EditBarCodeField(Field, bCheckOnly)

          Case EFieldType.Date
            'To print correctly, the "system" field has to be initialized
            If bCheckOnly Then
              ' Info holds a format pattern until here and is replaced once by the formatted time,
              ' so every copy prints the same time.
              .Info = VB6.Format(Now, Field.Info)
            End If
            EditTextField(Field, bCheckOnly)

          Case EFieldType.StaticPicture
            If Field.Info <> "" Then
              EditPictureField(Field, bCheckOnly)
            End If

          Case EFieldType.SerialNumber, EFieldType.SerialNumberLuhnKey, EFieldType.SerialNumberCode, EFieldType.SerialNumberPrefix
            If bCheckOnly Then
              Dim Now1 As DateTime

              ' A specimen uses the field's own Info as its serial number.
              If CurrentEditRequest.IsSpecimen Then
                CurrentEditRequest.SerialNumber.Value = Field.Info
              ElseIf CurrentEditRequest.SerialNumber.Value = "" Then
                ' Otherwise the in-process request is polled every 250 ms for up to 5 seconds for
                ' a serial number assigned elsewhere; if none arrives, the value stays empty.
                Now1 = Now

                Dim RequestInProcess As New GRequest
                Dim blnRetVal As Boolean
                Do
                  blnRetVal = GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(CurrentEditRequest.CashDeskCode, CurrentEditRequest.Code, _
                                                        CurrentEditRequest.LocalPrinterCode, CurrentEditRequest.DistantPrinterCode, _
                                                        RequestInProcess)
                  GBasicGBGlobal_definst.GB.FSystem.Sleep(250)
                Loop Until RequestInProcess.SerialNumber.Value <> "" _
                  Or DateDiff(DateInterval.Second, Now1, Now) >= 5

                CurrentEditRequest.SerialNumber.Value = RequestInProcess.SerialNumber.Value
              End If

            End If

            ' Info is rebuilt from the request on both passes, so the split below never works on
            ' an already split value.
            Field.Info = GGBasic.FormatSerialNumberWithLuhnKey(CurrentEditRequest.SerialNumber.Value, True)

            Dim arrFields() As String
            ' With three parts, SerialNumber2 keeps the first, SerialNumber1 the second and
            ' SerialNumberHR the third; SerialNumber, or any other part count, keeps the whole
            ' text.
            arrFields = Field.Info.Split("-")

            Select Case Field.FieldType
              Case EFieldType.SerialNumberPrefix
                If arrFields.Length = 3 Then Field.Info = arrFields(0)
              Case EFieldType.SerialNumberLuhnKey
                If arrFields.Length = 3 Then Field.Info = arrFields(2)
              Case EFieldType.SerialNumberCode
                If arrFields.Length = 3 Then Field.Info = arrFields(1)
            End Select

            EditTextField(Field, bCheckOnly)

          Case EFieldType.PermissionSerialNumber
            If bCheckOnly Then
              If CurrentEditRequest.IsSpecimen Then
                ' A specimen stores the field's Info as the first ticket code, creating the
                ' collection and one entry if needed; the collection is indexed from 1.
                If CurrentEditRequest.RTicketsCodes Is Nothing Then _
                CurrentEditRequest.RTicketsCodes = New GCollectionGRTicketCode
                If CurrentEditRequest.RTicketsCodes.Count = 0 Then _
                  CurrentEditRequest.RTicketsCodes.Add(New GRTicketCode(), Nothing, Nothing, Nothing)

                CurrentEditRequest.RTicketsCodes(1).PermissionSerialNumber = Field.Info
              Else
                ' Same 250 ms polling for up to 5 seconds as for serial numbers.
                If CurrentEditRequest.RTicketsCodes IsNot Nothing AndAlso CurrentEditRequest.RTicketsCodes.Count > 0 Then
                  If CurrentEditRequest.RTicketsCodes(1).PermissionSerialNumber = "" Then
                    Dim Now1 As DateTime
                    Now1 = Now

                    Dim RequestInProcess As New GRequest
                    Dim blnRetVal As Boolean
                    Do
                      blnRetVal = GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(CurrentEditRequest.CashDeskCode, CurrentEditRequest.Code, _
                                                            CurrentEditRequest.LocalPrinterCode, CurrentEditRequest.DistantPrinterCode, _
                                                            RequestInProcess)
                      GBasicGBGlobal_definst.GB.FSystem.Sleep(250)
                    Loop Until RequestInProcess.RTicketsCodes(1).PermissionSerialNumber <> "" _
                      Or DateDiff(DateInterval.Second, Now1, Now) >= 5

                    CurrentEditRequest.RTicketsCodes(1).PermissionSerialNumber = RequestInProcess.RTicketsCodes(1).PermissionSerialNumber
                  End If
                End If
              End If
            End If

            ' Without any ticket code, the field is skipped on both passes.
            If CurrentEditRequest.RTicketsCodes IsNot Nothing AndAlso CurrentEditRequest.RTicketsCodes.Count > 0 Then
              Field.Info = CurrentEditRequest.RTicketsCodes(1).PermissionSerialNumber
              EditTextField(Field, bCheckOnly)
            End If

        End Select

      End With
    Next
  End Sub

  ' EditPictureField 
  '  prints fields of type picture 

  Private Function EditPictureField(ByRef Field As GRField, _
                                    ByVal bCheckOnly As Boolean) As Boolean

  End Function

  ''' <summary>
  ''' The serial port must be open before ESC @ resets the printer.
  ''' </summary>
  Private Function InitPrinter(ByRef errorMsg As String) As Boolean

    If Not bIsParallel Then
      If Not PortOpenSerial(errorMsg) Then Exit Function
    End If

    ' initialize the printers 
    InitPrinter = Send(Chr(27) & "@")
  End Function

  ''' <summary>
  ''' Uses RefYMax from the last check pass, so that pass must have run.
  ''' </summary>
  Private Sub PreparePageMode(ByVal bCut As Boolean)

    Dim yCut As Integer

    ' note: this assumes that the printers is turned on and its carter is loaded 
    ' with the paper. The printers is initialized in this state 
    ' and set to page mode 

    ' set printing area 
    yCut = IIf(bCut, 20, 33)
    ' Margin below the lowest field is 20 mm with a cut and 33 mm without: 20/25.4*180 = 141.7,
    ' stored as 142, so YMax = RefYMax + 142.
    YMax = RefYMax + yCut / 25.4 * 180
    EmitGS("P" & Chr(180) & Chr(180))

    ' set line spacing to minimum 
    EmitEsc("L")

    ' enable paper un-cover sensors 
    EmitGS("b1")


    ' set printing area 
    EmitEsc("W")
    ' Area origin 0,0, width XMAX, height YMax, each sent as two bytes, low byte first.
    EmitInt(0)
    EmitInt(0)
    EmitInt(XMAX)
    EmitInt(YMax)
  End Sub

  ' Prints text fields 
  Private Sub EditTextField(ByRef Field As GRField, ByVal bCheckOnly As Boolean)

    Dim x As Integer, y As Integer, b As Integer, b2 As Integer, n As Integer, all As Integer
    Dim MultX As Short, MultY As Short, Bold As Boolean, ItalicFlag As Boolean, UnderlineFlag As Boolean
    Dim dim_x As Integer, dim_y As Integer
    Dim Normale As Boolean

    With Field
      ' if it is an empty string doesn't print 
      If .Info = "" Then
        Exit Sub
      End If

      ' The literal SPECIMEN text is never printed; since empty Info prints nothing, "#" stands
      ' for a single space.
      If .Info = "SPECIMEN" Then
        Exit Sub
      End If

      ' the character # is a space 
      If .Info = "#" Then .Info = " "

      ' n is the character count for the check pass; the print pass reuses it as the start
      ' position.
      n = Len(.Info)

      ' constants in 1/180 inch 
      x = Field.XPos + Printer.dx
      y = Field.YPos + Printer.dy

      ' Millimetres become 1/180-inch dots: 10 mm gives 10/25.4*180 = 70.9, stored as 71.
      x = x * 180 / 25.4
      y = y * 180 / 25.4

      ' set fonts 
      If bSizeInMillimeter Then
        ' A 1 x 1 size selects the small font: MultX and MultY stay 0 and become 1 below, giving a
        ' 9 x 17 dot cell and mode bit 1. Other sizes scale: a 5 mm width gives 5/25.4*180/12*1.2
        ' = 3.5, stored as 4.
        If .XDim = 1 And .YDim = 1 Then
          Normale = True
        Else

          ' 1/180 inch, 12 characters per inch 
          MultX = .XDim / 25.4 * 180 / 12 * 1.2
          ' 1/180 inch, 24 characters per inch 
          MultY = .YDim / 25.4 * 180 / 24 * 1.2
        End If
      Else
        ' Without millimetre sizes, XDim and YDim are used directly as multipliers.
        MultX = .XDim
        MultY = .YDim
      End If

      ' Style bits: 1 underline, 2 bold, 4 italic.
      Bold = .Style And 2
      ItalicFlag = .Style And 4
      UnderlineFlag = .Style And 1
    End With

    ' Held to 1..8 so MultX-1 and MultY-1 fit the high and low nibble of the size byte: 4 x 2
    ' gives 3*16+1 = 49.
    If MultX > 8 Then MultX = 8
    If MultX <= 0 Then MultX = 1

    If MultY > 8 Then MultY = 8
    If MultY <= 0 Then MultY = 1

    ' 12 dots per character, base width, 24 dots, base height 
    If Normale Then
      dim_x = MultX * 9
      dim_y = MultY * 17
    Else
      dim_x = MultX * 12
      dim_y = MultY * 24
    End If

    ' The check pass only records how far down the field reaches, so the page area can be made
    ' tall enough, and emits nothing.
    If bCheckOnly Then
      ' verifies the need or not of leaving blank space under the fields 
      Select Case Field.WritingDirection
        Case EFieldWritingDirection.LeftRight
          CheckYMax(y)
        Case EFieldWritingDirection.BottomUp
          CheckYMax(y + dim_y)
        Case EFieldWritingDirection.RightLeft
          CheckYMax(y + n * dim_x)
        Case Else
          CheckYMax(y)
      End Select
      Exit Sub
    End If

    ' Directions 0-3 rotate the area, so the start position and height are measured from different
    ' edges, e.g. bottom-to-top uses XMAX - x and YMax - y.
    Select Case Field.WritingDirection
      Case EFieldWritingDirection.LeftRight
        b2 = 1
        n = YMax - y
        all = x

      Case EFieldWritingDirection.BottomUp
        b2 = 2
        n = XMAX - x
        all = YMax - y

      Case EFieldWritingDirection.RightLeft
        b2 = 3
        n = y
        all = XMAX - x

      Case Else
        b2 = 0
        n = x
        all = y
    End Select

    If x >= XMAX Then x = XMAX - 1
    If x < 0 Then x = 0
    If y < 0 Then y = 0

    ' printers the field 

    ' set printing direction 
    EmitEsc("T" & Chr(b2))

    ' set start column 
    EmitEsc("$")
    EmitInt(n)

    ' select absolute height 
    EmitGS("$")
    EmitInt(all)

    ' select print mode 
    b = IIf(Normale, 1, 0)
    ' Mode byte: 1 small font, plus 8 for bold, plus 128 for the italic style bit.
    If Bold Then b = b + 8
    If ItalicFlag Then b = b + 128
    EmitEsc("!" & Chr(b))

    ' set fonts dimensions 
    EmitString(Chr(29) & "!" & Chr(((MultX - 1) * 16) + MultY - 1))

    ' set underline 
    If UnderlineFlag Then EmitGS("B1")

    Dim encodedString As String = Field.Info

    ' Converts the text to the OEM code page; the buffer starts as a copy of the source so it has
    ' the same length.
    CharToOem(Field.Info, encodedString)

    ' sends the string 
    EmitString(encodedString)

    ' reset underline 
    If UnderlineFlag Then EmitGS("B0")

  End Sub

  ' Prints bar codes fields 
  Private Sub EditBarCodeField(ByVal Field As GRField, ByVal bCheckOnly As Boolean)

  End Sub

  Private Sub EmitString(ByVal st As String)

    SendBuff = SendBuff & st

  End Sub

  Private Sub EmitEsc(ByVal st As String)

    SendBuff = SendBuff + Chr(27) + st

  End Sub

  Private Sub EmitGS(ByVal st As String)

    SendBuff = SendBuff + Chr(29) + st

  End Sub

  Private Sub EmitByte(ByVal by As Byte)

    SendBuff = SendBuff + Chr(by)

  End Sub

  Private Sub EmitInt(ByVal i As Integer)

    ' Two bytes, low byte first: 512 gives Chr(0) Chr(2); expects 0 to 65535.
    SendBuff = SendBuff + Chr(i Mod 256) + Chr(i \ 256)
  End Sub

  ' Sends data to the bar code printers 
  Friend Function Send(ByVal st As String) As Boolean

    If bIsParallel Then
      Send = SendParallel(st)
    Else
      Send = SendSerial(st)

    End If
  End Function

  Private Function SendParallel(ByVal st As String) As Boolean

    Dim HPort As Integer

    ' nTimeOut comes from the TimeOut key.
    If GBasicGBGlobal_definst.GB.FSystem.OpenParallelPort(strPortName, HPort) = False Then GoTo SendError

    If GBasicGBGlobal_definst.GB.FSystem.WriteStringParallelPort(HPort, st, nTimeOut) = False Then GoTo SendError

    GBasicGBGlobal_definst.GB.FSystem.CloseParallePort(HPort)

    SendParallel = True

    Exit Function
SendError:

    ' A failed send marks the current request as a printer error with the library's last error
    ' text.
    If Not CurrentEditRequest Is Nothing Then
      CurrentEditRequest.Status = ERequestStatus.PrinterError
      CurrentEditRequest.StatusText = GBasicGBGlobal_definst.GB.Error.message.Message & " " & GBasicGBGlobal_definst.GB.Error.System
    End If

    GBasicGBGlobal_definst.GB.FSystem.CloseParallePort(HPort)

  End Function

  Private Function SendSerial(ByVal st As String) As Boolean

    Dim bytBuff() As Byte, i As Integer

    ' Each character holds one byte made by Chr, and Asc maps it back through the same code page.
    ReDim bytBuff(st.Length - 1)

    For i = 0 To st.Length - 1
      bytBuff(i) = Asc(st(i))
    Next

    With MyMsComm

      ' transmit 
      .WriteTimeout = 10000
      Try
         .Write(bytBuff, 0, bytBuff.Length)
      Catch ex As TimeoutException
        If CurrentEditRequest IsNot Nothing Then
          ' Unsent bytes are dropped so they do not print with a later job.
          .DiscardOutBuffer()
          CurrentEditRequest.Status = ERequestStatus.DeviceError
          SendSerial = False
          Exit Function
        End If
      End Try
    End With

    SendSerial = True

  End Function

  Private Function PortOpenSerial(ByRef errormsg As String) As Boolean

    ' set handshake mode 
    If bUseXonXoff And bUseRTS Then
      hshmode = Handshake.RequestToSendXOnXOff
    ElseIf bUseXonXoff Then
      hshmode = Handshake.XOnXOff
    ElseIf bUseRTS Then
      hshmode = Handshake.RequestToSend
    Else
      hshmode = Handshake.None
    End If

    ' setup and open the serial port 
    Try

      Dim GSSP As New GSerialPortSettings(strPortParam)
      GSSP.SetSettingsToSerialPort(MyMsComm)

      With MyMsComm
        .PortName = strPortName
        .Handshake = hshmode
        .WriteBufferSize = 4096
        ' DTR and RTS are raised on open.
        .DtrEnable = True
        .RtsEnable = True
        .Open()
      End With
    Catch ex As Exception
      errormsg = "Error port open " & strPortName & " " & strPortParam & " - " & ex.Message

      ' Any failure returns False with the reason in errormsg.
      Exit Function
    End Try

    Return True

  End Function

  Private Sub PortCloseSerial()
    If MyMsComm.IsOpen Then MyMsComm.Close()
  End Sub

  ''' <summary>
  ''' Keeps the largest row seen; RefYMax is reset only at the start of a check pass.
  ''' </summary>
  Private Sub CheckYMax(ByVal y As Integer)

    RefYMax = Math.Max(RefYMax, y)

  End Sub

End Class
