' Drives a printer over a serial port through an MSComm control. Edit checks the printer's status,
' sends a format definition when one is needed, then sends one value frame per remaining copy and
' records progress on the request. Format definitions come from PreparePrintingFormat, its
' Prepare*Field helpers and PrepareBackgrounds, wrapped by BuildPrintingFormat; per-copy values
' come from EditFields and its Edit*Field helpers, wrapped by BuildDataToSend. Both passes number
' fields through the shared IndChamp counter in the same field order, so a value frame addresses
' the field its definition created. GetFormatNumber remembers which format codes already hold a
' slot, Send cuts output into Chr(2)-started blocks, and GetStatus either polls or passively reads
' a status byte depending on Stat2.
Option Strict Off
Option Explicit On
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class GGMEC4100
	Inherits GDevice.GPrinterDriver
	''' <summary>
	''' Last status read by GetStatus inside Edit; Edit copies it into Request.Status whenever it
	''' stops early.
	''' </summary>
	Dim PrState As GDevice.GDeclaration.ERequestStatus
	''' <summary>
	''' ppm multiplies every position and height in the Prepare*Field helpers, e.g. XPos 10 with
	''' Printer.dx 2 gives (10 + 2) * 8 = 96 in the frame.
	''' </summary>
	Const ppm As Short = 8
	''' <summary>
	''' Running field number, reset to 0 before each pass and raised once per field; it becomes the
	''' n in the H&lt;n&gt;, B&lt;n&gt; and U&lt;n&gt; definitions and in the F&lt;n&gt; value
	''' frames, so both passes must visit fields in the same order.
	''' </summary>
	Dim IndChamp As Short
	
	Const NBFORMATS As Byte = 18
	''' <summary>
	''' Slot table for GetFormatNumber: indexes 1 to NBFORMATS are used and index 0 stays empty,
	''' since the array runs from 0 to NBFORMATS.
	''' </summary>
	Dim FormatCols(NBFORMATS) As GGlobal.FormStruct
	''' <summary>
	''' Count of filled slots in FormatCols; ParameterSet puts it back to 0, which makes every
	''' format look new again.
	''' </summary>
	Dim NumberOfFormat As Short
	''' <summary>
	''' One serial control shared by all methods; PortOpen, PortClose, ParameterGet and Dispose are
	''' the places that change whether it is open.
	''' </summary>
	Dim MyMsComm As New MSCommLib.MSComm
	
	Public Sub New(ByVal Printer As GDevice.GPrinter)
		MyBase.New(Printer)
	End Sub
	
	''' <summary>
	''' Closes the serial port if it is open; nothing else is released in this method.
	''' </summary>
	Public Overrides Sub Dispose()
		
		If MyMsComm.PortOpen Then
			MyMsComm.PortOpen = False
		End If
	End Sub
	
	''' <summary>
	''' Turns one copy's field values into the frame sent for it: a Chr(2)...Chr(3) block carrying
	''' ESC, E and the format number goes in front of data, and data is replaced in place. Str(3)
	''' yields " 3" with a leading space, so Trim is needed to get E3.
	''' </summary>
	Private Function BuildDataToSend(ByRef FormatNumber As Short, ByRef data As String) As Boolean
		Dim st As String
		
		st = Chr(2) & Chr(27) & "E" & Trim(Str(FormatNumber)) & Chr(3)
		st = st & ""
		st = st & data
		st = st & ""
		data = st
		
	End Function
	
	''' <summary>
	''' Wraps field definitions for format FormatNumber: an ESC P block first, then a block naming
	''' the format as E&lt;n&gt;;F&lt;n&gt;;, then the definitions, then a closing D0;R block. For
	''' FormatNumber 5 the second block reads E5;F5;. data is replaced in place.
	''' </summary>
	Private Function BuildPrintingFormat(ByRef FormatNumber As Short, ByRef data As String) As Boolean
		Dim st As String
		
		st = Chr(2) & Chr(27) & "P" & Chr(3)
		st = st & Chr(2) & "E" & Trim(Str(FormatNumber)) & ";F" & Trim(Str(FormatNumber)) & ";" & Chr(3)
		st = st & data
		st = st & Chr(2) & "D0;R" & Chr(3)
		data = st
		
	End Function
	
	''' <summary>
	''' Delegates to Edit with a throw-away string, so a cancel request goes through the same status
	''' check and printing loop and returns Edit's status.
	''' </summary>
	Public Overrides Function Cancel(ByVal Request As GDevice.GRequest) As GDevice.GDeclaration.ERequestStatus
		Dim ss As String
		ss = ""
		Cancel = Edit(Request, ss)
	End Function
	
	''' <summary>
	''' Folds letters whose Asc code falls in the listed ranges to plain letters, and turns code 160
	''' and '#' into a space; every other character passes unchanged. The result is written back
	''' into Texte, so on a Western code page "Café #2" becomes "Cafe  2". Codes outside the cases,
	''' such as 208 or 216, are kept as they are.
	''' </summary>
	Private Function CheckStr(ByRef Texte As String) As Boolean
		Dim Car As String
		Dim Ok As Boolean
		Dim i As Short
		Dim ss As String

		ss = ""
		For i = 1 To Len(Texte)
			Car = Mid(Texte, i, 1)
			Select Case Asc(Car)
				Case 192 To 197
					Car = "A"
				Case 198
					Car = "AE"
				Case 199
					Car = "C"
				Case 200 To 203
					Car = "E"
				Case 204 To 207
					Car = "I"
				Case 209
					Car = "N"
				Case 210 To 214
					Car = "O"
				Case 217 To 220
					Car = "U"
				Case 221
					Car = "Y"
				Case 224 To 229
					Car = "a"
				Case 230
					Car = "ae"
				Case 231
					Car = "c"
				Case 232 To 235
					Car = "e"
				Case 236 To 239
					Car = "i"
				Case 241
					Car = "n"
				Case 242 To 246
					Car = "o"
				Case 249 To 252
					Car = "u"
				Case 253, 255
					Car = "y"
				Case 160
					Car = " "
				Case 35
					Car = " "   '#
			End Select
			ss = ss & Car
		Next 
		Texte = ss
	End Function
	
	''' <summary>
	''' Shows the configure-and-test dialog modally for this driver; it returns True whatever
	''' happens in the dialog.
	''' </summary>
	Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
		Dim fcfg As New frmConfigureAndTest
		
		fcfg.ObjPr = Me
		fcfg.allowConfig = allowConfig
		fcfg.ShowDialog()
		ConfigureAndTest = True
	End Function
	
	''' <summary>
	''' Prints the copies of Request still outstanding. When all copies go through, Request.Status
	''' ends as Ok and StringToPrint holds everything sent, copy after copy; when it stops early,
	''' Request.Status carries the printer status and StringToPrint holds at most the string built
	''' for the last copy.
	''' </summary>
	Public Overrides Function Edit(ByVal Request As GDevice.GRequest, ByRef StringToPrint As String) As GDevice.GDeclaration.ERequestStatus
		Dim okprinter, okstatus As Boolean
		Dim i, icount As Short
		Dim statuserror As GDevice.GDeclaration.ERequestStatus
		Dim FormatNum As Short
		Dim st, st1 As String
		
		st = ""
		okprinter = True
		
		StringToPrint = ""
		' The port is reopened and Stat2 cleared so each GetStatus call in this first loop sends
		' its own poll byte, up to Printer.Retry polls until one answers Ok. With Printer.Retry at
		' 0 no poll is made, okstatus stays False and the request gets whatever PrState held
		' before.
		PortOpen()
		Stat2 = False
		For i = 1 To Printer.Retry
			PrState = GetStatus()
			okstatus = (PrState = GDevice.GDeclaration.ERequestStatus.Ok)
			If okstatus Then Exit For
		Next 
		
		If Not okstatus Then
			Request.Status = PrState
			okprinter = Request.UpdateInProcess
			Edit = Request.Status
			Exit Function
		End If
		
		' The request is stored as InProcess before any frame is sent.
		Request.Status = GDevice.GDeclaration.ERequestStatus.InProcess
		okprinter = Request.UpdateInProcess
		If okstatus Then
			st1 = ""
			' GetFormatNumber returns False when the format code had no slot yet (it has just been
			' given one) and True when it had; in both cases FormatNum is the slot to use.
			okprinter = GetFormatNumber(Request.PrintingFormatCode.Value, FormatNum)
			
			' A definition is built only for a new slot or for a specimen; otherwise st stays
			' empty and only value frames are sent, relying on the definition sent earlier under
			' the same slot number.
			If (Not okprinter) Or (okprinter And (Request.IsSpecimen)) Then
				
				okprinter = PreparePrintingFormat(Request, st)
				
				
				' Backgrounds go after the field definitions inside the same format, and
				' PrepareBackgrounds starts from the IndChamp left by PreparePrintingFormat.
				' StringToPrint is empty here, so it only collects background blocks.
				okprinter = PrepareBackgrounds(Request, StringToPrint)
				st = st & StringToPrint
				
				okprinter = BuildPrintingFormat(FormatNum, st)
			End If
			
			
			' Starting at NumberOfPrinted + 1 resumes a partly printed request. When
			' NumberOfPrinted already equals Quantity the loop does not run and Edit returns the
			' InProcess status set above.
			For icount = Request.NumberOfPrinted + 1 To Request.Quantity
				IndChamp = 0
				StringToPrint = ""
				' EditFields reads Request.NumberOfPrinted for auto-increment fields, so it must
				' run before NumberOfPrinted is raised for this copy.
				If Not EditFields(Request, StringToPrint, statuserror) Then
					Request.Status = statuserror
					okprinter = Request.UpdateInProcess
					Edit = Request.Status
					Exit Function
				End If
				BuildDataToSend(FormatNum, StringToPrint)
				
				' st is prepended on every copy, so when a definition was built it is sent again
				' in front of each copy's values, separated by CRLF.
				StringToPrint = st & vbCrLf & StringToPrint
				' Printer.cut decides on the form-feed block: 1 adds it after every copy, 0 adds
				' it after every copy only when Request.EndBatch is set, -1 and any other value
				' add nothing.
				Select Case Printer.cut
					Case 0
						If Request.EndBatch Then
							StringToPrint = StringToPrint & Chr(2) & Chr(12) & Chr(3)
						End If
					Case 1
						StringToPrint = StringToPrint & Chr(2) & Chr(12) & Chr(3)
					Case -1
				End Select
				
				' Input is cleared before sending so the status read afterwards only sees bytes
				' that arrive for this copy.
				MyMsComm.InBufferCount = 0
				Send(StringToPrint, False)
				
				' After a fixed 750 ms wait Stat2 is set, so GetStatus sends no new poll and reads
				' bytes already waiting or arriving, up to Printer.Retry times.
				Call Sleep(750)
				Stat2 = True
				For i = 1 To Printer.Retry
					PrState = GetStatus()
					
					okstatus = (PrState = GDevice.GDeclaration.ERequestStatus.Ok)
					If okstatus Then Exit For
				Next 
				Stat2 = False
				' FeedError is accepted here as well as Ok, so such a copy is counted and printing
				' goes on.
				okstatus = (PrState = GDevice.GDeclaration.ERequestStatus.FeedError) Or (PrState = GDevice.GDeclaration.ERequestStatus.Ok)
				If Not okstatus Then 
					' With NoAnswer, one active poll (Stat2 is False again) decides: LoadError,
					' CutError or Ok count this copy and end the call with Ok even if copies
					' remain, while any other answer leaves NumberOfPrinted unchanged. Any first
					' status other than NoAnswer counts the copy as printed but stops with that
					' status.
					If PrState = GDevice.GDeclaration.ERequestStatus.NoAnswer Then
						PrState = GetStatus()
						If PrState = GDevice.GDeclaration.ERequestStatus.LoadError Or (PrState = GDevice.GDeclaration.ERequestStatus.CutError) Or (PrState = GDevice.GDeclaration.ERequestStatus.Ok) Then
							PrState = GDevice.GDeclaration.ERequestStatus.Ok
							Request.NumberOfPrinted = icount
						End If
					Else
						Request.NumberOfPrinted = icount
					End If
					
					Request.Status = PrState
					okprinter = Request.UpdateInProcess
					Edit = Request.Status
					Exit Function
				End If
				' Status turns Ok only when the last copy is counted; with Quantity 3 it is
				' InProcess after copies 1 and 2 and Ok after copy 3.
				Request.NumberOfPrinted = icount
				If Request.NumberOfPrinted < Request.Quantity Then
					Request.Status = GDevice.GDeclaration.ERequestStatus.InProcess
				Else
					Request.Status = GDevice.GDeclaration.ERequestStatus.Ok
				End If
				
				okprinter = Request.UpdateInProcess
				
				' st1 collects every string sent in this call and replaces StringToPrint at the
				' end.
				st1 = st1 & StringToPrint & vbCrLf
			Next 
			StringToPrint = st1
		End If
		Edit = Request.Status
	End Function
	
	
	Private Function EditBackgroundField(ByRef Background As GDevice.GRBackground, ByRef returnstr As String) As Boolean
		
		returnstr = ""
	End Function
	
	Private Function EditBackgrounds(ByRef re As GDevice.GRequest, ByRef st As String) As Boolean
		Dim back As New GDevice.GRBackground
		Dim ok As Boolean
		
		ok = re.FindFirstBackground(back)
		Do While ok
			ok = re.FindNextBackground(back)
		Loop 
	End Function
	
	''' <summary>
	''' Builds the same value frame as EditTextField, with Chr(13) added before the closing Chr(3);
	''' the text goes through CheckStr first, so accented letters reach the printer folded.
	''' </summary>
	Private Function EditBarCodeField(ByRef Field As GDevice.GRField, ByRef returnstr As String) As Boolean
		Dim s As String
		Dim ok As Boolean
		
		ok = True
		returnstr = Chr(2) & Chr(27) & "F" & Trim(Str(IndChamp)) & ChrW(127)
		s = Field.Info
		CheckStr(s)
		returnstr = returnstr & s
		returnstr = returnstr & Chr(13) & Chr(3)
		EditBarCodeField = ok
	End Function
	
	''' <summary>
	''' Builds the value frames for one copy into st, one F&lt;n&gt; frame per handled field, each
	''' followed by CRLF. IndChamp is raised for every field visited, including fields that produce
	''' no frame. It returns True in every path shown.
	''' </summary>
	Private Function EditFields(ByRef Request As GDevice.GRequest, ByRef st As String, ByRef statusError As GDevice.GDeclaration.ERequestStatus) As Boolean
		Dim FieldInst As GDevice.GRField
		Dim returnstr, s As String
		Dim val_Renamed As Short
		Dim ok As Boolean
		Dim RequestEx As GDevice.GRequest
		Dim DateStart As Date
		
        FieldInst = New GDevice.GRField
		returnstr = ""
		st = ""
		IndChamp = 0
		ok = Request.FindFirstField(FieldInst)
		Do While ok
			' Auto-increment offsets the stored value by the copies already printed: Info "100",
			' AutoIncr 5 and NumberOfPrinted 2 give 100 + 5 * 2 = 110. Val reads only the leading
			' numeric part of Info, so non-numeric text counts as 0, and the sum goes through a
			' Short, so it must stay within -32768 to 32767.
			If (FieldInst.AutoIncr <> 0) And (Request.NumberOfPrinted <> 0) Then
				val_Renamed = Val(FieldInst.Info) + (FieldInst.AutoIncr * Request.NumberOfPrinted)
				FieldInst.Info = Trim(Str(val_Renamed))
			End If
			IndChamp = IndChamp + 1
			Select Case FieldInst.FieldType
				Case GDevice.GDeclaration.EFieldType.VariableText, GDevice.GDeclaration.EFieldType.Text
					ok = EditTextField(FieldInst, returnstr)
				Case GDevice.GDeclaration.EFieldType.LoadedPicture
					ok = False
				Case GDevice.GDeclaration.EFieldType.Picture
					ok = False
				Case GDevice.GDeclaration.EFieldType.BarCode
					ok = EditBarCodeField(FieldInst, returnstr)
				Case GDevice.GDeclaration.EFieldType.Date
					' For Date fields Info holds a VB6.Format pattern; it is applied to Now and
					' the result replaces Info before the field is sent as text.
					FieldInst.Info = VB6.Format(Now, FieldInst.Info)
					ok = EditTextField(FieldInst, returnstr)
					
				Case GDevice.GDeclaration.EFieldType.SerialNumber, GDevice.GDeclaration.EFieldType.SerialNumberPrefix, GDevice.GDeclaration.EFieldType.SerialNumberCode, GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey, GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey
					
					' A specimen takes the field's own Info as its serial number, so it never
					' waits for one.
					If Request.IsSpecimen Then
						Request.SerialNumber.Value = FieldInst.Info
					End If
					' With no serial yet, it looks up the in-process record for this request every
					' 250 ms for about 5 seconds (DateDiff counts whole seconds) until that record
					' carries a serial; if none appears, the empty value is used.
					If Request.SerialNumber.Value = "" Then
						
						DateStart = Now
						RequestEx = New GDevice.GRequest
						Do 
							ok = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, RequestEx)
							Call Sleep(250)
						Loop While (RequestEx.SerialNumber.Value = "") And (DateDiff(Microsoft.VisualBasic.DateInterval.Second, DateStart, Now) < 5)
						Request.SerialNumber.Value = RequestEx.SerialNumber.Value
						RequestEx = Nothing
					End If
					
					' The serial is formatted with its Luhn key and split on '-'. With exactly
					' three parts, Prefix keeps the first, Code the second, LuhnKey the third and
					' WithoutKey the first two joined by '-'; any other count, and the plain
					' SerialNumber type, keep the whole formatted value.
					FieldInst.Info = GBasic.GGBasic.FormatSerialNumberWithLuhnKey(Request.SerialNumber.Value, True)
					s = FieldInst.Info
					
					Dim serialNumberArray() As String = s.Split("-"c)
					
					Select Case FieldInst.FieldType
						Case GDevice.GDeclaration.EFieldType.SerialNumberPrefix
							If serialNumberArray.Length = 3 Then FieldInst.Info = serialNumberArray(0)
							
						Case GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey
							If serialNumberArray.Length = 3 Then FieldInst.Info = serialNumberArray(2)
							
						Case GDevice.GDeclaration.EFieldType.SerialNumberCode
							If serialNumberArray.Length = 3 Then FieldInst.Info = serialNumberArray(1)
							
						Case GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey
							If serialNumberArray.Length = 3 Then FieldInst.Info = serialNumberArray(0) & "-" & serialNumberArray(1)
							
					End Select
					
					ok = EditTextField(FieldInst, returnstr)
					
				Case GDevice.GDeclaration.EFieldType.PermissionSerialNumber
					' For a specimen the field's Info becomes the permission serial of the first
					' ticket code, creating the collection and its first item when missing;
					' RTicketsCodes is indexed from 1 here.
					If Request.IsSpecimen Then
						If Request.RTicketsCodes Is Nothing Then Request.RTicketsCodes = New GDevice.GCollectionGRTicketCode
						If Request.RTicketsCodes.Count = 0 Then Request.RTicketsCodes.Add(New GDevice.GRTicketCode, , , )
						Request.RTicketsCodes.Item(1).PermissionSerialNumber = FieldInst.Info
					End If
					' Without any ticket code the field produces no frame. An empty permission
					' serial is waited for the same way as the serial number, in 250 ms steps for
					' about 5 seconds.
					If Not Request.RTicketsCodes Is Nothing AndAlso Request.RTicketsCodes.Count > 0 Then
						If Request.RTicketsCodes.Item(1).PermissionSerialNumber = "" Then
							DateStart = Now
							RequestEx = New GDevice.GRequest
							Do 
								ok = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, RequestEx)
								GGlobal.Sleep(250)
							Loop While (RequestEx.RTicketsCodes.Item(1).PermissionSerialNumber = "") And (DateDiff(Microsoft.VisualBasic.DateInterval.Second, DateStart, Now) < 5)
							Request.RTicketsCodes.Item(1).PermissionSerialNumber = RequestEx.RTicketsCodes.Item(1).PermissionSerialNumber
							RequestEx = Nothing
						End If
						FieldInst.Info = Request.RTicketsCodes.Item(1).PermissionSerialNumber
						ok = EditTextField(FieldInst, returnstr)
					Else
						ok = False
					End If
					
				Case Else
					ok = False
			End Select
            ' ok is overwritten by FindNextField right after, so a field that fails only loses its
            ' own frame and the walk goes on.
            If ok Then st = st & returnstr & vbCrLf
			ok = Request.FindNextField(FieldInst)
		Loop 
		EditFields = True
	End Function
	
	
	''' <summary>
	''' Value frame for field number IndChamp: Chr(2), ESC, F&lt;n&gt;, ChrW(127), the text after
	''' CheckStr, then Chr(3). IndChamp must already hold the number this field got in
	''' PreparePrintingFormat.
	''' </summary>
	Private Function EditTextField(ByRef Field As GDevice.GRField, ByRef returnstr As String) As Boolean
		Dim ok As Boolean
		Dim s As String
		
		ok = True
		returnstr = Chr(2) & Chr(27) & "F" & Trim(Str(IndChamp)) & ChrW(127)
		s = Field.Info
		CheckStr(s)
		returnstr = returnstr & s
		returnstr = returnstr & Chr(3)
		EditTextField = ok
	End Function
	
	
	''' <summary>
	''' Maps a printing-format code to a slot from 1 to NBFORMATS and returns True only when the
	''' code already had one. A known code gets its CountUse raised; an unknown code takes the next
	''' free slot with CountUse 1.
	''' </summary>
	Private Function GetFormatNumber(ByRef Format As String, ByRef Num As Short) As Boolean
		Dim Ok As Boolean
		Dim i As Short
		
		Ok = False
		i = 1
		' Linear search over the filled slots only; Format is compared with =, so case and spaces
		' must match exactly.
		Do While (Not Ok) And (i <= NumberOfFormat)
			If FormatCols(i).Format_Renamed = Format Then
				Ok = True
			Else 
				i = i + 1
			End If
		Loop 
		If Ok Then
			GetFormatNumber = True
			FormatCols(i).CountUse = FormatCols(i).CountUse + 1
			Num = FormatCols(i).Num
		Else
			GetFormatNumber = False
			If NumberOfFormat < NBFORMATS Then
				NumberOfFormat = NumberOfFormat + 1
				FormatCols(NumberOfFormat).Format_Renamed = Format
				' Num equals the slot index, so the slot number is also the format number sent as
				' E<n> and F<n>.
				FormatCols(NumberOfFormat).Num = NumberOfFormat
				FormatCols(NumberOfFormat).CountUse = 1
				Num = NumberOfFormat
			Else
				' With all 18 slots taken, the slot with the smallest CountUse is reused and its
				' count restarts at 1; the strict < keeps the lowest index on a tie, so counts 4,
				' 1, 1, ... reuse slot 2.
				Dim kfree As Short
				kfree = 1
				For i = 2 To NumberOfFormat
					If FormatCols(i).CountUse < FormatCols(kfree).CountUse Then kfree = i
				Next 
				FormatCols(kfree).Format_Renamed = Format
				FormatCols(kfree).Num = kfree
				FormatCols(kfree).CountUse = 1
				Num = FormatCols(kfree).Num
				
			End If
		End If
	End Function
	
	''' <summary>
	''' Printer.Param has the form "&lt;port&gt;,&lt;settings&gt;"; everything after the first comma
	''' is the MSComm settings string, e.g. "COM2,9600,n,8,1" gives "9600,n,8,1".
	''' </summary>
	Private Function GetParam() As String
		GetParam = Mid(Printer.Param, InStr(Printer.Param, ",") + 1)
	End Function
	
	''' <summary>
	''' Takes the text before the first comma and drops its first three characters, so
	''' "COM2,9600,n,8,1" gives port 2. Param must contain a comma, otherwise Left gets a length of
	''' -1 and throws.
	''' </summary>
	Private Function GetPortNb() As Short
		GetPortNb = CShort(Mid(Left(Printer.Param, InStr(Printer.Param, ",") - 1), 4))
	End Function
	
	Public Function GetPrinterName() As String
		GetPrinterName = Printer.PrinterName
	End Function
	
	''' <summary>
	''' Returns the printer status from its serial reply, NoAnswer when nothing usable arrives. With
	''' Stat2 True it sends nothing and first looks at bytes already waiting, where a last byte of 1
	''' means Ok.
	''' </summary>
	Public Overrides Function GetStatus() As GDevice.GDeclaration.ERequestStatus
		Dim i As Short
        Dim tab() As Byte
		Dim codeBegin As Short
		
		Dim codeError As GDevice.GDeclaration.ERequestStatus
		
		codeBegin = -1
		codeError = GDevice.GDeclaration.ERequestStatus.NoAnswer
		If Not Stat2 Then
			' Active poll: input cleared, binary mode so Input returns a byte array, InputLen 0 so
			' each read takes the whole buffer, then Chr(5) is sent.
			MyMsComm.InBufferCount = 0
			MyMsComm.InputMode = MSCommLib.InputModeConstants.comInputModeBinary
			MyMsComm.InputLen = 0 
			MyMsComm.Output = Chr(5)
		Else
			If MyMsComm.InBufferCount > 0 Then
				tab = MyMsComm.Input
				i = tab(UBound(tab))
				If i = 1 Then
					codeError = GDevice.GDeclaration.ERequestStatus.Ok
				Else
					codeError = GDevice.GDeclaration.ERequestStatus.NoAnswer
				End If
            End If
        End If
        ' After 150 ms it keeps reading until Ok or FeedError is reached or Printer.TimeOut whole
        ' seconds have passed; an error code does not end the loop, so a later reply can still
        ' change it until time runs out.
        Sleep(150)
        Dim waitStart As DateTime
        waitStart = Now
        While (codeError <> GDevice.GDeclaration.ERequestStatus.Ok) And (codeError <> GDevice.GDeclaration.ERequestStatus.FeedError) And (DateDiff(Microsoft.VisualBasic.DateInterval.Second, waitStart, Now) <= Printer.TimeOut)
            If MyMsComm.InBufferCount > 0 Then
                tab = MyMsComm.Input
                i = tab(0)
                ' A reply whose first byte equals the previous reply's first byte is skipped. For
                ' a new reply only the last byte is mapped: 1 and 18 to Ok, 25 to CutError, 31 to
                ' LoadError, 14 to MotorError and anything else to UnknownStatus.
                If codeBegin <> i Then
                    codeBegin = i
                    Select Case tab(UBound(tab))
                        Case 1
                            codeError = GDevice.GDeclaration.ERequestStatus.Ok
                        Case 25
                            codeError = GDevice.GDeclaration.ERequestStatus.CutError
                        Case 31
                            codeError = GDevice.GDeclaration.ERequestStatus.LoadError
                        Case 18
                            codeError = GDevice.GDeclaration.ERequestStatus.Ok
                        Case 14
                            codeError = GDevice.GDeclaration.ERequestStatus.MotorError
                        Case Else
                            codeError = GDevice.GDeclaration.ERequestStatus.UnknownStatus
                    End Select
                End If
            End If
        End While
        GetStatus = codeError
	End Function
	
	
	''' <summary>
	''' NoInlining keeps Init as its own stack frame, so MethodBase.GetCurrentMethod in the error
	''' messages below reports Init.
	''' </summary>
	<System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
	Public Overloads Overrides Function Init(ByVal bBatchMode As Boolean, ByRef errorMsg As String) As Boolean
		
		Dim Found As Boolean
		Dim iniPath As String
		Dim sMessage As String
		
		sMessage = ""
		Found = True
		Found = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.Init()
		
		If Found Then
			' With an active season the ini lives in LocalIni\<season>: the folder is created and
			' the default LocalIni ini copied into it the first time, so each season gets its own
			' copy. Without a season the default file is used directly.
			If UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode <> "" Then
				
				If Not System.IO.Directory.Exists(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode) Then
					MkDir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode)
				End If
				If Dir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GMEC4100.ini") = "" Then
					
					FileCopy(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GMEC4100.ini", UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GMEC4100.ini")
				End If
				iniPath = UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GMEC4100.ini"
			Else
				iniPath = UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GMEC4100.ini"
			End If
			Config.Init(iniPath)
		End If
		If Found Then
			' The Message key names a file under GB.G7Path; a missing key or a failed
			' MMessage.Init is reported through ErrorInitMessage and makes Init return False.
			Found = Config.ReadString("Database", "Message", "", sMessage, False)
			If Not Found Then
				UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMFile) & " GMEC4100.ini", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
			End If
			If Found Then
				Found = MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & sMessage)
				If Not Found Then
					UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GMEC4100", Me.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
				End If
			End If
		End If
		
		' ArlequinCourt defaults to True when the key is absent and is stored in bArlequinCourt.
		Config.ReadBoolean("Param", "ArlequinCourt", True, bArlequinCourt)
		
		If Found Then
			' The port is opened with Param's settings and both buffers emptied, so the first
			' status poll does not see stale bytes.
			PortOpen()
        End If

        If Found Then
            MyMsComm.InBufferCount = 0
            MyMsComm.OutBufferCount = 0
        End If

        'DEVIS 8D/2015 Introduction de ces tableaux pour une mise en place de 2 arlequin qui partent et arrivent de biais sur l'hologramme
        'Bizarement le risque a partir du 2 dans les etiquettes
        'd'autres étiquettes doivent envoyer en local le 4 ème
        'Toutes les étiquettes envoient 1 et 4 ou 0 et 3
        'Si vous en rajoutez d'autres il faudra pousser la taille du tableau
        tab_arlq(0).x = 0
        ' Four fixed tab_arlq entries, each with a start point, a sens code, a length and a width;
        ' they are set again on every Init.
        tab_arlq(0).y = 0
        tab_arlq(0).sens = 0
        tab_arlq(0).longueur = 600
        tab_arlq(0).largeur = 50

        tab_arlq(1).x = 0
        tab_arlq(1).y = 350
        tab_arlq(1).sens = 0
        tab_arlq(1).longueur = 1100
        tab_arlq(1).largeur = 50

        tab_arlq(2).x = 600
        tab_arlq(2).y = 50
        tab_arlq(2).sens = 3
        tab_arlq(2).longueur = 300
        tab_arlq(2).largeur = 100

        tab_arlq(3).x = 1100
        tab_arlq(3).y = 0
        tab_arlq(3).sens = 3
        tab_arlq(3).longueur = 350
        tab_arlq(3).largeur = 50

        '3 demi triangle au minimum
        tDemiTriangle(0).lig = 0
        ' tDemiTriangle entries hold a lig and col position with a sens code; entry 3 holds 0, 0
        ' and 7.
        tDemiTriangle(0).col = 0
        tDemiTriangle(0).sens = 1

        tDemiTriangle(1).lig = 0
        tDemiTriangle(1).col = 21
        tDemiTriangle(1).sens = 0

        tDemiTriangle(2).lig = 7
        tDemiTriangle(2).col = 0
        tDemiTriangle(2).sens = 0

        tDemiTriangle(3).lig = 0
        tDemiTriangle(3).col = 0
        tDemiTriangle(3).sens = 7


        '5 triangles au minimum
        tTriangle(0, 0).lig = 0
        ' tTriangle is filled row by row: rows 0 to 3 hold 14, 15, 15 and 13 entries, and every
        ' row ends with lig 0, col 0, sens 7, the same values as tDemiTriangle(3). Keep that entry
        ' last when changing a row, since every row here follows that layout.
        tTriangle(0, 0).col = 3
        tTriangle(0, 0).sens = 3

        tTriangle(0, 1).lig = 0
        tTriangle(0, 1).col = 7
        tTriangle(0, 1).sens = 3

        tTriangle(0, 2).lig = 7
        tTriangle(0, 2).col = 1
        tTriangle(0, 2).sens = 1

        tTriangle(0, 3).lig = 7
        tTriangle(0, 3).col = 5
        tTriangle(0, 3).sens = 1

        tTriangle(0, 4).lig = 7
        tTriangle(0, 4).col = 9
        tTriangle(0, 4).sens = 1

        tTriangle(0, 5).lig = 7
        tTriangle(0, 5).col = 13
        tTriangle(0, 5).sens = 1

        tTriangle(0, 6).lig = 7
        tTriangle(0, 6).col = 17
        tTriangle(0, 6).sens = 1

        tTriangle(0, 7).lig = 0
        tTriangle(0, 7).col = 11
        tTriangle(0, 7).sens = 0

        tTriangle(0, 8).lig = 2
        tTriangle(0, 8).col = 10
        tTriangle(0, 8).sens = 2

        tTriangle(0, 9).lig = 4
        tTriangle(0, 9).col = 11
        tTriangle(0, 9).sens = 0

        tTriangle(0, 10).lig = 6
        tTriangle(0, 10).col = 10
        tTriangle(0, 10).sens = 2

        tTriangle(0, 11).lig = 2
        tTriangle(0, 11).col = 21
        tTriangle(0, 11).sens = 0

        tTriangle(0, 12).lig = 6
        tTriangle(0, 12).col = 21
        tTriangle(0, 12).sens = 0

        tTriangle(0, 13).lig = 0
        tTriangle(0, 13).col = 0
        tTriangle(0, 13).sens = 7

        tTriangle(1, 0).lig = 0
        tTriangle(1, 0).col = 0
        tTriangle(1, 0).sens = 1

        tTriangle(1, 1).lig = 0
        tTriangle(1, 1).col = 4
        tTriangle(1, 1).sens = 1

        tTriangle(1, 2).lig = 0
        tTriangle(1, 2).col = 8
        tTriangle(1, 2).sens = 1

        tTriangle(1, 3).lig = 7
        tTriangle(1, 3).col = 0
        tTriangle(1, 3).sens = 3

        tTriangle(1, 4).lig = 7
        tTriangle(1, 4).col = 4
        tTriangle(1, 4).sens = 3

        tTriangle(1, 5).lig = 7
        tTriangle(1, 5).col = 8
        tTriangle(1, 5).sens = 3

        tTriangle(1, 6).lig = 7
        tTriangle(1, 6).col = 12
        tTriangle(1, 6).sens = 3

        tTriangle(1, 7).lig = 7
        tTriangle(1, 7).col = 16
        tTriangle(1, 7).sens = 3

        tTriangle(1, 8).lig = 7
        tTriangle(1, 8).col = 20
        tTriangle(1, 8).sens = 3

        tTriangle(1, 9).lig = 1
        tTriangle(1, 9).col = 10
        tTriangle(1, 9).sens = 0

        tTriangle(1, 10).lig = 1
        tTriangle(1, 10).col = 11
        tTriangle(1, 10).sens = 2

        tTriangle(1, 11).lig = 5
        tTriangle(1, 11).col = 10
        tTriangle(1, 11).sens = 0

        tTriangle(1, 12).lig = 5
        tTriangle(1, 12).col = 11
        tTriangle(1, 12).sens = 2

        tTriangle(1, 13).lig = 3
        tTriangle(1, 13).col = 21
        tTriangle(1, 13).sens = 2

        tTriangle(1, 14).lig = 0
        tTriangle(1, 14).col = 0
        tTriangle(1, 14).sens = 7

        tTriangle(2, 0).lig = 0
        tTriangle(2, 0).col = 1
        tTriangle(2, 0).sens = 3

        tTriangle(2, 1).lig = 0
        tTriangle(2, 1).col = 5
        tTriangle(2, 1).sens = 3

        tTriangle(2, 2).lig = 0
        tTriangle(2, 2).col = 9
        tTriangle(2, 2).sens = 3

        tTriangle(2, 3).lig = 7
        tTriangle(2, 3).col = 3
        tTriangle(2, 3).sens = 1

        tTriangle(2, 4).lig = 7
        tTriangle(2, 4).col = 7
        tTriangle(2, 4).sens = 1

        tTriangle(2, 5).lig = 7
        tTriangle(2, 5).col = 11
        tTriangle(2, 5).sens = 1

        tTriangle(2, 6).lig = 7
        tTriangle(2, 6).col = 15
        tTriangle(2, 6).sens = 1

        tTriangle(2, 7).lig = 7
        tTriangle(2, 7).col = 19
        tTriangle(2, 7).sens = 1

        tTriangle(2, 8).lig = 0
        tTriangle(2, 8).col = 10
        tTriangle(2, 8).sens = 2

        tTriangle(2, 9).lig = 4
        tTriangle(2, 9).col = 10
        tTriangle(2, 9).sens = 2

        tTriangle(2, 10).lig = 2
        tTriangle(2, 10).col = 11
        tTriangle(2, 10).sens = 0

        tTriangle(2, 11).lig = 6
        tTriangle(2, 11).col = 11
        tTriangle(2, 11).sens = 0

        tTriangle(2, 12).lig = 0
        tTriangle(2, 12).col = 21
        tTriangle(2, 12).sens = 0

        tTriangle(2, 13).lig = 4
        tTriangle(2, 13).col = 21
        tTriangle(2, 13).sens = 0

        tTriangle(2, 14).lig = 0
        tTriangle(2, 14).col = 0
        tTriangle(2, 14).sens = 7

        tTriangle(3, 0).lig = 0
        tTriangle(3, 0).col = 2
        tTriangle(3, 0).sens = 1

        tTriangle(3, 1).lig = 0
        tTriangle(3, 1).col = 6
        tTriangle(3, 1).sens = 1

        tTriangle(3, 2).lig = 0
        tTriangle(3, 2).col = 10
        tTriangle(3, 2).sens = 1

        tTriangle(3, 3).lig = 7
        tTriangle(3, 3).col = 2
        tTriangle(3, 3).sens = 3

        tTriangle(3, 4).lig = 7
        tTriangle(3, 4).col = 6
        tTriangle(3, 4).sens = 3

        tTriangle(3, 5).lig = 7
        tTriangle(3, 5).col = 10
        tTriangle(3, 5).sens = 3

        tTriangle(3, 6).lig = 7
        tTriangle(3, 6).col = 14
        tTriangle(3, 6).sens = 3

        tTriangle(3, 7).lig = 7
        tTriangle(3, 7).col = 18
        tTriangle(3, 7).sens = 3

        tTriangle(3, 8).lig = 3
        tTriangle(3, 8).col = 10
        tTriangle(3, 8).sens = 0

        tTriangle(3, 9).lig = 3
        tTriangle(3, 9).col = 11
        tTriangle(3, 9).sens = 2

        tTriangle(3, 10).lig = 1
        tTriangle(3, 10).col = 21
        tTriangle(3, 10).sens = 2

        tTriangle(3, 11).lig = 5
        tTriangle(3, 11).col = 21
        tTriangle(3, 11).sens = 2

        tTriangle(3, 12).lig = 0
        tTriangle(3, 12).col = 0
        tTriangle(3, 12).sens = 7

        ' Found is set only by the device-layer, ini and message steps, so the ArlequinCourt read
        ' and table fill never change the result.
        Init = Found
		
	End Function
	
	
	
	''' <summary>
	''' Reads the printer's settings into the ByRef arguments. It needs a status other than
	''' NoAnswer, then reopens the port in text mode with a 1024-byte input buffer, sends the ESC p
	''' query and takes everything received within 1.5 s. The port is closed and reopened through
	''' PortOpen afterwards.
	''' </summary>
	Friend Function ParameterGet(ByRef Contrast As Short, ByRef Speed As Short, ByRef bBack As Short, ByRef BackBeforePrinting As Short, ByRef bCutter As Short, ByRef CutOffset As Short, ByRef PrintType As Short, ByRef PrintTypeValue As Short, ByRef TicketLength As Short, ByRef UpMargin As Short, ByRef DetectType As Short, ByRef ImageBand As Short) As Boolean
		
		Dim command As String
		Dim beg2, beg1 As Short
		Dim st As GDevice.GDeclaration.ERequestStatus
		Dim ok As Boolean
		Dim answer As String
		st = GetStatus()
		ok = (st <> GDevice.GDeclaration.ERequestStatus.NoAnswer) And (st <> GDevice.GDeclaration.ERequestStatus.NoAnswer)
		If ok Then
			PortClose()
			
			MyMsComm.InputMode = MSCommLib.InputModeConstants.comInputModeText
			MyMsComm.InBufferSize = 1024
			MyMsComm.InputLen = 0 
			
			MyMsComm.PortOpen = True
			command = Chr(2) & "" & Chr(27) & "p" & Chr(3)
			Send(command, False)
			Call Sleep(1500)
			answer = MyMsComm.Input
			PortClose()
			PortOpen()
			' A reply shorter than 20 characters counts as failure and leaves every argument
			' untouched.
			If Len(answer) < 20 Then
				ok = False
			Else
				' Each setting is found as Chr(15) followed by its letter and runs to the next
				' Chr(15), e.g. Chr(15) & "L0085" & Chr(15) gives TicketLength 85. Letters are
				' case sensitive, so F (UpMargin) and f (CutOffset), R (bBack) and r
				' (BackBeforePrinting) are separate keys, and the parsing expects every key in the
				' reply.
				Dim s As String
				s = Chr(15) & "c"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				bCutter = CShort(Mid(answer, beg1, beg2 - beg1))
				
				s = Chr(15) & "d"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				Contrast = CIntNeg(Mid(answer, beg1, beg2 - beg1))
				s = Chr(15) & "F"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				UpMargin = CIntNeg(Mid(answer, beg1, beg2 - beg1))
				s = Chr(15) & "f"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				CutOffset = CIntNeg(Mid(answer, beg1, beg2 - beg1))
				' The g key holds two numbers separated by a comma: PrintType before it and
				' PrintTypeValue up to the next Chr(15), so "g1,050" gives 1 and 50.
				s = Chr(15) & "g"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, ",")
				PrintType = CShort(Mid(answer, beg1, beg2 - beg1))
				beg1 = beg2 + 1
				beg2 = InStr(beg1, answer, Chr(15))
				PrintTypeValue = CShort(Mid(answer, beg1, beg2 - beg1))
				
				s = Chr(15) & "I"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				ImageBand = CShort(Mid(answer, beg1, beg2 - beg1))
				s = Chr(15) & "L"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				TicketLength = CShort(Mid(answer, beg1, beg2 - beg1))
				
				s = Chr(15) & "R"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				bBack = CShort(Mid(answer, beg1, beg2 - beg1))
				
				s = Chr(15) & "r"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				BackBeforePrinting = CShort(Mid(answer, beg1, beg2 - beg1))
				
				s = Chr(15) & "S"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				Speed = CShort(Mid(answer, beg1, beg2 - beg1))
				s = Chr(15) & "T"
				beg1 = InStr(answer, s) + Len(s)
				beg2 = InStr(beg1, answer, Chr(15))
				DetectType = CShort(Mid(answer, beg1, beg2 - beg1))
				
			End If
		End If
		ParameterGet = ok
	End Function
	
	''' <summary>
	''' Drops leading zeros but keeps at least one character, then converts with Val: "0012" gives
	''' 12, "000" gives 0, and "-05" gives -5 because the minus sign stops the stripping.
	''' Non-numeric text gives 0.
	''' </summary>
	Private Function CIntNeg(ByVal st As String) As Short
		
		Do While (Left(st, 1) = "0") And (Len(st) > 1)
			st = Mid(st, 2)
		Loop 
		CIntNeg = Val(st)
		
	End Function
	
	''' <summary>
	''' Writes every setting back in one frame, using the same letter keys ParameterGet reads.
	''' Contrast, UpMargin and CutOffset go out as CStr gives them, sign included; the other keys
	''' and the trailing fixed bytes are sent unchanged every time.
	''' </summary>
	Friend Sub ParameterSet(ByRef Contrast As Short, ByRef Speed As Short, ByRef bBack As Short, ByRef BackBeforePrinting As Short, ByRef bCutter As Short, ByRef CutOffset As Short, ByRef PrintType As Short, ByRef PrintTypeValue As Short, ByRef TicketLength As Short, ByRef UpMargin As Short, ByRef DetectType As Short, ByRef ImageBand As Short)
		Dim data As String
		
		PortClose()
		PortOpen()
		' Emptying the slot table makes the next Edit treat every format as new and send its
		' definition again.
		NumberOfFormat = 0
		data = Chr(2)
		data = data & Chr(27) & Chr(22) & "0000"
		data = data & Chr(15) & "C1"
		data = data & Chr(15) & "c" & Trim(CStr(bCutter))
		
		data = data & Chr(15) & "D0000"
		data = data & Chr(15) & "d" & CStr(Contrast)
		data = data & Chr(15) & "F" & CStr(UpMargin)
		data = data & Chr(15) & "f" & CStr(CutOffset)
		' Right pads to a fixed width and also cuts longer values: PrintTypeValue 5 becomes 005
		' but 1234 becomes 234; the same applies to TicketLength (4 digits), BackBeforePrinting
		' (3) and Speed (2), so TicketLength 85 is sent as L0085 and Speed 5 as S05.
		data = data & Chr(15) & "g" & Trim(CStr(PrintType)) & "," & Right("000" & Trim(CStr(PrintTypeValue)), 3)
		
		data = data & Chr(15) & "I" & Trim(CStr(ImageBand))
		data = data & Chr(15) & "L" & Right("0000" & Trim(CStr(TicketLength)), 4)
		
		data = data & Chr(15) & "l8"
		data = data & Chr(15) & "N250"
		data = data & Chr(15) & "R" & Trim(CStr(bBack))
		data = data & Chr(15) & "r" & Right("000" & Trim(CStr(BackBeforePrinting)), 3)
		data = data & Chr(15) & "S" & Right("00" & Trim(CStr(Speed)), 2)
		
		
		data = data & Chr(15) & "s0"
		data = data & Chr(15) & "T" & Trim(CStr(DetectType))
		
		data = data & Chr(15) & "Z0000,0000"
		data = data & Chr(15) & "Z0000,0000"
		data = data & Chr(15) & "Z0000,0000"
		data = data & Chr(15) & "Z0000,0000"
		data = data & Chr(15) & "Z0000,0000"
		data = data & Chr(15) & "Z0000,0000"
		data = data & Chr(15) & "Z0000,0000"
		data = data & Chr(15) & "Z0000,0000"
		data = data & Chr(15) & "Z0000,0000"
		data = data & Chr(15) & "Z0000,0000"
		
		data = data & Chr(22) & "0000"
		data = data & Chr(1) & Chr(0)
		data = data & Chr(4) & Chr(0)
		data = data & Chr(27) & "k"
		data = data & Chr(27) & "j"
		data = data & Chr(27) & "d"
		data = data & Chr(27) & "e"
		data = data & Chr(8) & Chr(3)
		
		Send(data, False)
		
	End Sub
	
	''' <summary>
	''' Appends one block per background of the request, built by the GGlobal routine from IndChamp,
	''' Printer and the background code, each followed by CRLF.
	''' </summary>
	Private Function PrepareBackgrounds(ByRef Request As GDevice.GRequest, ByRef returnstr As String) As Boolean
		Dim ok As Boolean
		Dim Background As GDevice.GRBackground
		Dim s As String
		
		Background = Nothing
		
		ok = Request.FindFirstBackground(Background)
		While ok
			
			s = GGlobal.IntermecArlequin(IndChamp, Printer, Background.BackgroundCode)
			returnstr = returnstr & s & vbCrLf
			ok = Request.FindNextBackground(Background)
		End While
	End Function
	
	''' <summary>
	''' Builds the B&lt;n&gt; definition of a barcode field from its position, direction, format,
	''' size and style.
	''' </summary>
	Private Function PrepareBarCodeField(ByRef Field As GDevice.GRField, ByRef returnstr As String) As Boolean
		
		Dim st As String
		Dim ok As Boolean
		Dim val_Renamed, valY As Short
		st = ""
		ok = True
		IndChamp = IndChamp + 1
		returnstr = Chr(2) & "B" & Trim(Str(IndChamp)) & ";"
		
		
		' WritingDirection picks the origin shift and f code: 1 adds YDim to Y (f2), 0 and 2
		' subtract it from Y (f0), 4 subtracts it from X (f1), 3 adds it to X (f3). Direction 0
		' with XPos 10, YPos 20, dx and dy 0 and YDim 5 gives o80,120;f0. Negative values are
		' clamped to 0, or to YDim * ppm in the adding cases; any other direction adds only a bare
		' ";".
		Select Case Field.WritingDirection
			Case 1
				val_Renamed = (Field.XPos + Printer.dx) * ppm
				If val_Renamed < 0 Then val_Renamed = 0
				valY = ((Field.YPos + Printer.dy) + Field.YDim) * ppm
				If valY < 0 Then valY = (Field.YDim) * ppm
				st = "o" & Trim(Str(val_Renamed)) & ","
				returnstr = returnstr & st
				st = Trim(Str(valY)) & ";"
				returnstr = returnstr & st
				st = "f2"
			Case 0, 2
				val_Renamed = (Field.XPos + Printer.dx) * ppm
				If val_Renamed < 0 Then val_Renamed = 0
				valY = ((Field.YPos + Printer.dy) - Field.YDim) * ppm
				If valY < 0 Then valY = 0
				st = "o" & Trim(Str(val_Renamed)) & ","
				returnstr = returnstr & st
				st = Trim(Str(valY)) & ";"
				returnstr = returnstr & st
				st = "f0"
			Case 4
				val_Renamed = ((Field.XPos + Printer.dx) - Field.YDim) * ppm
				If val_Renamed < 0 Then val_Renamed = 0
				valY = (Field.YPos + Printer.dy) * ppm
				If valY < 0 Then valY = 0
				st = "o" & Trim(Str(val_Renamed)) & ","
				returnstr = returnstr & st
				st = Trim(Str(valY)) & ";"
				returnstr = returnstr & st
				st = "f1"
			Case 3
				val_Renamed = ((Field.XPos + Printer.dx) + Field.YDim) * ppm
				If val_Renamed < 0 Then val_Renamed = (Field.YDim) * ppm
				valY = (Field.YPos + Printer.dy) * ppm
				If valY < 0 Then valY = 0
				st = "o" & Trim(Str(val_Renamed)) & ","
				returnstr = returnstr & st
				st = Trim(Str(valY)) & ";"
				returnstr = returnstr & st
				st = "f3"
		End Select
		
		returnstr = returnstr & st & ";"
		
		' Field.Format picks the symbology code; any other value sets ok False and
		' PreparePrintingFormat leaves this definition out, although IndChamp has already moved
		' on.
		Select Case Field.Format
			Case 10 '2 13A
				st = "c2,0"
			Case 9 '2 8A
				st = "c3,0"
			Case 7 '64
				st = "c6,0"
			Case 4 'Datamatrix
				st = "c0,3"
			Case 1
				st = "c7,3,1"
			Case 2
				st = "c7,3,2"
			Case Else
				ok = False
		End Select
		returnstr = returnstr & st & ";"
		
		returnstr = returnstr & "d0,32;"
		' Height is scaled by ppm, but w is XDim as given.
		st = "h" & Trim(Str((Field.YDim) * ppm)) & ";"
		returnstr = returnstr & st
		st = "w" & Trim(Str(Field.XDim)) & ";"
		returnstr = returnstr & st
		returnstr = returnstr & "r0;"
		
		If Field.Format = 4 Then
			returnstr = returnstr & "p@;"
			
		End If
		' Style bit 1 adds the i2 option with an I<n> block reusing the same field number;
		' otherwise i0 is sent.
		If (Field.Style And 1) = 1 Then
			st = "i2"
			returnstr = returnstr & st & ";"
			returnstr = returnstr & "I" & Trim(Str(IndChamp)) & ";"
			returnstr = returnstr & "c20;h1;w1;"
		Else
			st = "i0"
			returnstr = returnstr & st & ";"
		End If
		
		returnstr = returnstr & Chr(3)
		PrepareBarCodeField = ok
	End Function
	
	''' <summary>
	''' Builds the U&lt;n&gt; definition of a stored picture whose number is in Info. An empty Info
	''' fails before IndChamp moves, a number outside 0 to 99 fails after it, and Info must be
	''' numeric because CShort throws otherwise.
	''' </summary>
	Private Function PrepareLoadedPictureField(ByRef Field As GDevice.GRField, ByRef returnstr As String) As Boolean
		
		Dim st As String
		Dim ok As Boolean
		ok = True
		If Field.Info = "" Then
			ok = False
		Else
			IndChamp = IndChamp + 1
			returnstr = Chr(2) & "U" & Trim(Str(IndChamp)) & ";"
			If (CShort(Field.Info) < 0) Or (CShort(Field.Info) > 99) Then
				ok = False
			Else
				returnstr = returnstr & "c" & Trim(Field.Info) & ";"
				st = "o" & Trim(Str(((Field.XPos + Printer.dx) * ppm))) & ","
				returnstr = returnstr & st
				st = Trim(Str(((Field.YPos + Printer.dy) * ppm))) & ";"
				returnstr = returnstr & st
				' Unlike text and barcode fields, the direction here is read in degrees: 90 gives
				' f2, 0 f0, 180 f1, 270 f3 and any other value f0. The origin is not shifted by
				' the field size.
				Select Case Field.WritingDirection
					Case 90
						st = "f2"
					Case 0
						st = "f0"
					Case 180
						st = "f1"
					Case 270
						st = "f3"
					Case Else
						st = "f0"
				End Select
				returnstr = returnstr & st & ";"
				' Sizes outside 1 to 250 are set to 1 on the field itself and then written
				' unscaled as h and w.
				If (Field.XDim < 1) Or (Field.XDim > 250) Then Field.XDim = 1
				If (Field.YDim < 1) Or (Field.YDim > 250) Then Field.YDim = 1
				returnstr = returnstr & "h" & CStr(Field.YDim) & ";"
				returnstr = returnstr & "w" & CStr(Field.XDim) & ";"
				
				returnstr = returnstr & Chr(3)
				
			End If
		End If
		PrepareLoadedPictureField = ok
	End Function
	
	''' <summary>
	''' Walks the request's fields in order and joins their definitions into st, each followed by
	''' CRLF; IndChamp restarts at 0 so the numbers match the later EditFields pass. Date and every
	''' serial-number type are defined as text fields, a field whose helper fails is left out, and
	''' other types produce nothing.
	''' </summary>
	Private Function PreparePrintingFormat(ByRef re As GDevice.GRequest, ByRef st As String) As Boolean
		
		Dim returnstr As String
		Dim ok As Boolean
		Dim FieldInst, Field As GDevice.GRField
		
		FieldInst = New GDevice.GRField
		Field = New GDevice.GRField
		returnstr = ""
		st = ""
		IndChamp = 0
		ok = re.FindFirstField(FieldInst)
		Do While ok
			Select Case FieldInst.FieldType
				Case GDevice.GDeclaration.EFieldType.VariableText, GDevice.GDeclaration.EFieldType.Date, GDevice.GDeclaration.EFieldType.Text
					ok = PrepareTextField(FieldInst, returnstr)
				Case GDevice.GDeclaration.EFieldType.LoadedPicture
					ok = PrepareLoadedPictureField(FieldInst, returnstr)
				Case GDevice.GDeclaration.EFieldType.BarCode
					ok = PrepareBarCodeField(FieldInst, returnstr)
				Case GDevice.GDeclaration.EFieldType.SerialNumber, GDevice.GDeclaration.EFieldType.SerialNumberPrefix, GDevice.GDeclaration.EFieldType.SerialNumberCode, GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey, GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey, GDevice.GDeclaration.EFieldType.PermissionSerialNumber
					ok = PrepareTextField(FieldInst, returnstr)
				Case Else
					ok = False
			End Select
			If ok Then st = st & returnstr & vbCrLf
			ok = re.FindNextField(FieldInst)
		Loop 
		PreparePrintingFormat = ok
	End Function
	
	
	
	''' <summary>
	''' Builds the H&lt;n&gt; definition of a text field: origin and f code first, then a c;h;w set
	''' chosen from the field's size, then the d0,64 option and, with Style bit 1, b4.
	''' </summary>
	Private Function PrepareTextField(ByRef Field As GDevice.GRField, ByRef returnstr As String) As Boolean
		
		Dim st As String
		Dim ok As Boolean
		Dim val_Renamed As Integer
		Dim valY As Short
		st = ""
		ok = True
		IndChamp = IndChamp + 1
		
        'Gestion des étiquettes passe rapide
        'Cette portion de code n'était pas assez efficace du fait que la taille du font n'était respecté (optimisation génerée par Intermec)
        'Du coup, je réécris cette portion de code afin qu'elle sois plus carré.

        Dim dimensionTxt As String = "" + (Trim(Str(Field.YDim))) + "," + (Trim(Str(Field.XDim)))


        returnstr = Chr(2) & "H" & Trim(Str(IndChamp)) & ";"

        ' Same origin and rotation rules as PrepareBarCodeField; case 4 multiplies by the literal
        ' 8, the value of ppm.
        Select Case Field.WritingDirection
            Case 1
                val_Renamed = ((Field.XPos + Printer.dx) * ppm)
                If val_Renamed < 0 Then val_Renamed = 0
                valY = ((Field.YPos + Printer.dy) + Field.YDim) * ppm
                If valY < 0 Then valY = (Field.YDim) * ppm
                st = "o" & Trim(Str(val_Renamed)) & ","
                returnstr = returnstr & st
                st = Trim(Str(valY)) & ";"
                returnstr = returnstr & st
                st = "f2"
            Case 0, 2
                val_Renamed = ((Field.XPos + Printer.dx) * ppm)
                If val_Renamed < 0 Then val_Renamed = 0
                valY = ((Field.YPos + Printer.dy) - Field.YDim) * ppm
                If valY < 0 Then valY = 0
                st = "o" & Trim(Str(val_Renamed)) & ","
                returnstr = returnstr & st
                st = Trim(Str(valY)) & ";"
                returnstr = returnstr & st
                st = "f0"
            Case 4
                val_Renamed = ((Field.XPos + Printer.dx) - Field.YDim) * 8
                If val_Renamed < 0 Then val_Renamed = 0
                valY = (Field.YPos + Printer.dy) * ppm
                If valY < 0 Then valY = 0
                st = "o" & Trim(Str(val_Renamed)) & ","
                returnstr = returnstr & st
                st = Trim(Str(valY)) & ";"
                returnstr = returnstr & st
                st = "f1"
            Case 3
                val_Renamed = ((Field.XPos + Printer.dx) + Field.YDim) * ppm
                If val_Renamed < 0 Then val_Renamed = (Field.YDim) * ppm
                valY = (Field.YPos + Printer.dy) * ppm
                If valY < 0 Then valY = 0
                st = "o" & Trim(Str(val_Renamed)) & ","
                returnstr = returnstr & st
                st = Trim(Str(valY)) & ";"
                returnstr = returnstr & st
                st = "f3"
        End Select


        returnstr = returnstr & st & ";"


        ' The key is YDim, then XDim, joined by a comma, so YDim 4 and XDim 6 give "4,6" and
        ' select c20;h2;w3;. Pairs not listed fall back to c7;h1;w1;.
        Select Case dimensionTxt
            Case "1,1"
                st = "c7;h1;w1;"
            Case "1,2"
                st = "c7;h1;w1;"
            Case "1,3"
                st = "c7;h1;w3;"
            Case "2,1"
                st = "c2;h1;w1;"
            Case "2,2"
                st = "c20;h1;w1;"
            Case "2,3"
                st = "c7;h2;w3;"
            Case "2,4"
                st = "c20;h1;w2;"
            Case "2,6"
                st = "c20;h1;w3;"
            Case "2,8"
                st = "c20;h1;w4;"
            Case "2,10"
                st = "c20;h1;w5;"
            Case "2,12"
                st = "c20;h1;w6;"
            Case "3,1"
                st = "c24;h1;w1;"
            Case "3,2"
                st = "c21;h1;w1;"
            Case "3,3"
                st = "c7;h3;w3;"
            Case "3,4"
                st = "c21;h1;w2;"
            Case "3,6"
                st = "c21;h1;w3;"
            Case "3,8", "3,7"
                st = "c21;h1;w4;"
            Case "3,10"
                st = "c21;h1;w5;"
            Case "3,12", "3,13"
                st = "c21;h1;w6;"
            Case "4,2"
                st = "c20;h2;w1;"
            Case "4,3"
                st = "c7;h4;w3;"
            Case "4,4"
                st = "c20;h2;w2;"
            Case "4,6"
                st = "c20;h2;w3;"
            Case "4,8"
                st = "c20;h2;w4;"
            Case "4,10"
                st = "c20;h2;w5;"
            Case "4,12"
                st = "c20;h2;w6;"
            Case "5,2"
                st = "c20;h2;w1;"
            Case "5,3"
                st = "c22;h1;w1;"
            Case "5,4"
                st = "c20;h2;w2;"
            Case "5,5"
                st = "c20;h2;w2;"
            Case "5,6"
                st = "c22;h1;w2;"
            Case "5,8"
                st = "c23;h2;w5;"
            Case "5,9"
                st = "c22;h1;w3;"
            Case "5,10"
                st = "c23;h2;w6;"
            Case "5,12"
                st = "c22;h1;w4;"
            Case "5,15"
                st = "c22;h1;w5;"
            Case "5,18"
                st = "c22;h1;w6;"
            Case "6,2"
                st = "c20;h3;w1;"
            Case "6,4"
                st = "c20;h3;w2;"
            Case "6,5"
                st = "c20;h3;w3;"
            Case "6,6"
                st = "c20;h3;w3;"
            Case "6,8"
                st = "c20;h3;w4;"
            Case "6,10"
                st = "c20;h3;w5;"
            Case "6,12"
                st = "c20;h3;w6;"
            Case "7,2"
                st = "c21;h2;w1;"
            Case "7,4"
                st = "c21;h2;w2;"
            Case "7,6"
                st = "c21;h2;w3;"
            Case "7,8"
                st = "c21;h2;w4;"
            Case "7,10"
                st = "c21;h2;w5;"
            Case "7,12"
                st = "c21;h2;w6;"
            Case "8,2"
                st = "c20;h4;w1;"
            Case "8,4"
                st = "c20;h4;w2;"
            Case "8,6"
                st = "c20;h4;w3;"
            Case "8,8"
                st = "c20;h4;w4;"
            Case "8,10"
                st = "c20;h4;w5;"
            Case "8,12"
                st = "c20;h4;w6;"
            Case "9,2"
                st = "c21;h3;w1;"
            Case "9,4"
                st = "c21;h3;w2;"
            Case "9,6"
                st = "c21;h3;w3;"
            Case "9,8"
                st = "c21;h3;w4;"
            Case "9,10"
                st = "c21;h3;w5;"
            Case "9,12"
                st = "c21;h3;w6;"
            Case "10,2"
                st = "c20;h5;w1;"
            Case "10,3"
                st = "c22;h2;w1;"
            Case "10,4"
                st = "c20;h5;w2;"
            Case "10,6"
                st = "c22;h2;w2;"
            Case "10,8"
                st = "c20;h5;w4;"
            Case "10,9"
                st = "c22;h2;w3;"
            Case "10,10"
                st = "c20;h5;w5;"
            Case "10,12"
                st = "c22;h2;w4;"
            Case "10,15"
                st = "c22;h2;w5;"
            Case "10,18"
                st = "c22;h2;w6;"
            Case "11,2"
                st = "c21;h4;w1;"
            Case "11,4"
                st = "c21;h4;w2;"
            Case "11,6"
                st = "c21;h4;w3;"
            Case "11,8"
                st = "c21;h4;w4;"
            Case "11,10"
                st = "c21;h4;w5;"
            Case "11,12"
                st = "c21;h4;w6;"
            Case "12,2"
                st = "c20;h6;w1;"
            Case "12,4"
                st = "c20;h6;w2;"
            Case "12,6"
                st = "c20;h6;w3;"
            Case "12,8"
                st = "c20;h6;w4;"
            Case "12,10"
                st = "c20;h6;w5;"
            Case "12,12"
                st = "c20;h6;w6;"
            Case "15,2"
                st = "c21;h5;w1;"
            Case "15,3"
                st = "c22;h3;w1;"
            Case "15,4"
                st = "c21;h5;w2;"
            Case "15,6"
                st = "c22;h3;w2;"
            Case "15,8"
                st = "c21;h5;w4;"
            Case "15,9"
                st = "c22;h3;w3;"
            Case "15,10"
                st = "c21;h5;w5;"
            Case "15,12"
                st = "c22;h3;w4;"
            Case "15,15"
                st = "c22;h3;w5;"
            Case "15,18"
                st = "c22;h3;w6;"
            Case "18,2"
                st = "c21;h6;w1;"
            Case "18,4"
                st = "c21;h6;w2;"
            Case "18,6"
                st = "c21;h6;w3;"
            Case "18,8"
                st = "c21;h6;w4;"
            Case "18,10"
                st = "c21;h6;w5;"
            Case "18,12"
                st = "c21;h6;w6;"
            Case "20,3"
                st = "c22;h4;w1;"
            Case "20,6"
                st = "c22;h4;w2;"
            Case "20,9"
                st = "c22;h4;w3;"
            Case "20,12"
                st = "c22;h4;w4;"
            Case "20,15"
                st = "c22;h4;w5;"
            Case "20,18"
                st = "c22;h4;w6;"
            Case Else
                st = "c7;h1;w1;"
        End Select


        returnstr = returnstr & st
        ' Every text definition carries d0,64; the b4 option is added only when Style bit 1 is
        ' set.
        returnstr = returnstr & "d0,64;"
        If (Field.Style And 1) = 1 Then
            returnstr = returnstr & "b4;"
        End If

        returnstr = returnstr & Chr(3)
        If Not ok Then IndChamp = IndChamp - 1
        PrepareTextField = True
    End Function
	
	
	''' <summary>
	''' Loops without pause or time limit until at least one byte is waiting, then returns the first
	''' element of the input as a status code.
	''' </summary>
	Private Sub ReadDataFromSerialPort(ByRef code As GDevice.GDeclaration.ERequestStatus, ByRef TimeOut As Short)
		Dim data As Object
		
		Do Until MyMsComm.InBufferCount >= 1
		Loop 
		data = MyMsComm.Input
		code = data(0)
		
	End Sub
	
	''' <summary>
	''' NumTest 1 sends a single command block; 2 to 10 print the background with code NumTest - 1
	''' as format 19, outside the 1 to 18 slots GetFormatNumber hands out, with an empty value
	''' frame. Any other number sends only the form-feed block, or nothing when Printer.cut is -1.
	''' </summary>
	Friend Sub TestPrinter(ByRef NumTest As Short)
		
		Dim st As String
		Dim BuildData As String
		st = ""
		BuildData = ""
		IndChamp = 0
		Select Case NumTest
			Case 1
				st = Chr(2) & Chr(27) & "T" & ";" & "Q" & ";" & "R" & Chr(3)
			Case 2, 3, 4, 5, 6, 7, 8, 9, 10
				st = GGlobal.IntermecArlequin(IndChamp, Printer, CStr(NumTest - 1))
				BuildPrintingFormat(19, st)
				BuildDataToSend(19, BuildData)
				st = st & BuildData
		End Select
		If Printer.cut <> -1 Then
			st = st & Chr(2) & Chr(12) & Chr(3)
		End If
		If st <> "" Then Send(st, False)
		
	End Sub
	
	''' <summary>
	''' Sends data block by block: each block starts at a Chr(2) and runs up to the next one, so
	''' text between frames, such as CRLF, travels with the block before it. For Chr(2) &amp; "A"
	''' &amp; Chr(3) &amp; Chr(2) &amp; "B" &amp; Chr(3), the first pass finds the next Chr(2) at 4
	''' and sends characters 1 to 3, the second finds none and sends the rest. The first block
	''' always starts at character 1.
	''' </summary>
	Friend Function Send(ByRef data As String, ByRef pause As Boolean) As Boolean
        Dim blockText As String
        Dim Code As GDevice.GDeclaration.ERequestStatus
        Dim oldpos, pos As Short
        Dim ok As Boolean
        Dim iblock As Short

        blockText = ""
        oldpos = 2
        pos = 1
        ok = True
        iblock = 0
        ' PortOpen closes and reopens the port, so every Send starts on a freshly opened port with
        ' Param's settings.
        PortOpen()
        Do While pos <> 0
            pos = InStr(oldpos, data, Chr(2))
            If pos <> 0 Then
                blockText = Mid(data, oldpos - 1, pos - oldpos + 1)
            Else
                blockText = Mid(data, oldpos - 1)
            End If
            iblock = iblock + 1
            ok = True
            MyMsComm.InBufferCount = 0
            MyMsComm.Output = blockText
            ' Each block waits until the output buffer is empty, pumping UI messages meanwhile, so
            ' the 2048-byte buffer set by PortOpen holds one block at a time.
            Do While MyMsComm.OutBufferCount <> 0
                System.Windows.Forms.Application.DoEvents()
            Loop
            ' With pause True, from the 21st block on, it waits after each block until
            ' ReadDataFromSerialPort returns Ready; every call in this class passes False.
            If (pause) And (iblock > 20) Then
                Do While ok
                    ReadDataFromSerialPort(Code, 1)
                    ok = (Code <> GDevice.GDeclaration.ERequestStatus.Ready)
                Loop
            End If
            oldpos = pos + 1
        Loop
    End Function
	
	''' <summary>
	''' Closes only when open, so it can be called in any state.
	''' </summary>
	Private Sub PortClose()
		If MyMsComm.PortOpen Then
			MyMsComm.PortOpen = False
		End If
    End Sub

    ''' <summary>
    ''' Closes first when open, so CommPort and Settings, read from Printer.Param on every call, can
    ''' be changed and take effect each time the port is opened.
    ''' </summary>
    Private Sub PortOpen()

        If MyMsComm.PortOpen Then
            MyMsComm.PortOpen = False
        End If

        MyMsComm.CommPort = GetPortNb()
        MyMsComm.Settings = GetParam()
        MyMsComm.OutBufferSize = 2048
        MyMsComm.PortOpen = True
    End Sub
	
End Class
