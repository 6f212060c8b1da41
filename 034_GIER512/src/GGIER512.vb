' Drives a ticket printer through one serial port held in an MSComm control. Init reads the ini
' file, the message file and options, then opens the port from the "COMn,settings" value in
' Printer.Param. For each copy still to print, Edit checks the status and builds one command
' string from the ^K flag, the background codes, the fields and an optional access-control
' barcode. It then wraps that string in STX … "^," ETX, sends it and polls the status to update
' the request. Status comes from sending ENQ and decoding the single byte that comes back;
' GetStatus and WaitBeginPrint repeat that query with 50 ms pauses. nPictureIndex is shared across
' a ticket: EditFields resets it to 10, and each picture field uploads to and refers to the
' current slot before it advances.
Imports GDevice.GDeclaration
Imports GDevice
Imports GBasic
Imports GSDControl
Imports Microsoft.VisualBasic.Compatibility

'------------------------------------------------------------
' GGIER512
'
' HISTORY:
' 04-10-05  : Creation
' 12-04-06  : Impression codes à barres
' 04-06-07  : Correction bug sur le parametre "sens" 
'             de la procedure d'impression des pictures
' 19-01-10  : Modification de la gestion de l'impression
'             des codes der réduction
'------------------------------------------------------------
''' <summary>
''' Driver for the IER 512 on one serial port owned by this instance. It builds framed command
''' strings per ticket, uploads pictures and polls the status byte.
''' </summary>
Public Class GGIER512
	Inherits GDevice.GPrinterDriver

	Private LngTicket As Short
	Private HauTicket As Short
	''' <summary>
	''' Scale from field units to printer dots. Every position and explicit picture size is
	''' multiplied by it, so XPos 10 becomes 80.
	''' </summary>
	Const ppm As Short = 8
	''' <summary>
	''' First logo slot used for pictures uploaded while building a ticket.
	''' </summary>
	Const FIRST_LOGO_IER512 As Short = 10
	''' <summary>
	''' Slot number for the next picture upload; EditFields sets it to FIRST_LOGO_IER512 and
	''' EditPictureField advances it once per picture field.
	''' </summary>
	Private nPictureIndex As Short
	''' <summary>
	''' Loaded from the [Param] TextForSDBarCodeControl key during Init.
	''' </summary>
	Private bTextForBarCodeControl As Boolean
	''' <summary>
	''' Last status read by Edit, carried from the check before printing to the check after each
	''' copy.
	''' </summary>
	Private PrState As ERequestStatus
	''' <summary>
	''' The one serial channel used for tickets, picture uploads and status queries; PortOpen opens
	''' it and Dispose closes it.
	''' </summary>
	Dim MyMsComm As New MSCommLib.MSComm

	'---------------------------------------------------------------------
	' Procedure : New
	'
	'---------------------------------------------------------------------
	Public Sub New(Printer As GDevice.GPrinter)
		MyBase.New(Printer)
	End Sub

	'------------------------------------------------------------
	' Procedure : BuildDataToSend
	'
	'------------------------------------------------------------
	Private Sub BuildDataToSend(ByRef data As String)
		' Frames a ticket in place as STX, the commands, the "^," terminator and ETX, e.g.
		' "^K1^?05" becomes Chr(2) & "^K1^?05^," & Chr(3).
		data = Chr(&H2) & data & "^," & Chr(&H3)
	End Sub

	'------------------------------------------------------------
	' Procedure : Cancel
	'
	'------------------------------------------------------------
	Public Overrides Function Cancel(Request As GRequest) As ERequestStatus
		' Cancel goes through the full Edit path, status check and print loop included; the empty
		' string only serves as the ByRef output buffer.
		Return Edit(Request, "")
	End Function

	'------------------------------------------------------------
	' Procedure : CheckStr()
	'
	'------------------------------------------------------------
	Private Function CheckStr(ByRef Texte As String) As Boolean
		Dim i As Short
		Dim chInTmp, chOutTmp, strOutTmp As String

		strOutTmp = ""
		' Replaces accented Latin-1 letters with plain ASCII, e.g. code 233 becomes "e" and 198
		' becomes "AE". Non-breaking space 160 and "#" 35 become a space. Codes not listed, such
		' as 223 or 215, pass through unchanged.
		For i = 1 To Len(Texte)
			chInTmp = Mid(Texte, i, 1)
			Select Case Asc(chInTmp)

				Case 192 To 197 : chOutTmp = "A"
				Case 198 : chOutTmp = "AE"
				Case 199 : chOutTmp = "C"
				Case 200 To 203 : chOutTmp = "E"
				Case 204 To 207 : chOutTmp = "I"
				Case 209 : chOutTmp = "N"
				Case 210 To 214 : chOutTmp = "O"
				Case 217 To 220 : chOutTmp = "U"
				Case 221 : chOutTmp = "Y"
				Case 224 To 229 : chOutTmp = "a"
				Case 230 : chOutTmp = "ae"
				Case 231 : chOutTmp = "c"
				Case 232 To 235 : chOutTmp = "e"
				Case 236 To 239 : chOutTmp = "i"
				Case 241 : chOutTmp = "n"
				Case 242 To 246 : chOutTmp = "o"
				Case 249 To 252 : chOutTmp = "u"
				Case 253, 255 : chOutTmp = "y"
				Case 160 : chOutTmp = " "
				Case 35 : chOutTmp = " "
				Case Else : chOutTmp = chInTmp
			End Select
			strOutTmp = strOutTmp & chOutTmp
		Next
		' Callers get the cleaned text only through this ByRef assignment.
		Texte = strOutTmp

	End Function

	'------------------------------------------------------------
	' Procedure : ConfigureAndTest
	'
	'------------------------------------------------------------
	Public Overrides Function ConfigureAndTest(allowConfig As Boolean) As Boolean
		' Shows the modal configuration dialog bound to this driver; the result is True whatever
		' happens in the dialog.
		Dim frm As New frmConfigureAndTest
		With frm
			.ObjPr = Me
			.ShowDialog()
		End With
		ConfigureAndTest = True
	End Function

	'------------------------------------------------------------
	' Procedure : Edit
	'
	'------------------------------------------------------------
	Public Overrides Function Edit(Request As GRequest, ByRef StringToPrint As String) As ERequestStatus

		Dim o As Boolean = True
		Dim i As Short
		Dim bErrorBackground As Boolean
		Dim stError As ERequestStatus
		Dim StrBuffer As String

		' Cleared first, so an early return on a bad status leaves the caller with an empty
		' string.
		StringToPrint = ""

		'-- Get the status of the printer
		PrState = GetStatus()
		' Any status other than Ok before printing stops at once. The request takes that status
		' and nothing is sent.
		If PrState <> ERequestStatus.Ok Then
			Request.Status = PrState
			o = Request.UpdateInProcess
			Return Request.Status
		Else
			Request.Status = ERequestStatus.InProcess
			o = Request.UpdateInProcess()
			'-----------------------------------------------------
			' Boucle sur le nombre d'impression
			'-----------------------------------------------------
			If PrState = ERequestStatus.Ok Then
				StrBuffer = ""
				' Resumes after the copies already printed. Example: Quantity 3 with
				' NumberOfPrinted 1 prints copies 2 and 3 only.
				For i = Request.NumberOfPrinted + 1 To Request.Quantity
					' Printer.cut picks the ^K flag: -1 never sets it, 1 always does, 0 only for
					' the end of a batch. True sends "^K0" and False sends "^K1". Any other cut
					' value keeps the previous copy's choice, which starts as False.
					Select Case Printer.cut
						Case -1 : bErrorBackground = False
						Case 0 : bErrorBackground = Request.EndBatch
						Case 1 : bErrorBackground = True
					End Select

					'-----------------------------------------------------
					' Gestion des backgrounds
					'-----------------------------------------------------
					StringToPrint = "^K" & IIf(bErrorBackground, "0", "1")
					' Background codes are appended after the ^K flag; the result of
					' EditBackgrounds does not stop the copy.
					o = EditBackgrounds(Request, StringToPrint)

					'-----------------------------------------------------
					' Gestion des champs
					'-----------------------------------------------------
					If Not EditFields(Request, StringToPrint, stError) Then
						' A field failure returns before anything is sent for this copy, so
						' NumberOfPrinted keeps the previous count.
						Request.Status = stError
						o = Request.UpdateInProcess
						Return Request.Status
					End If

					' Framing is done in place, so StringToPrint now holds exactly what goes to
					' the port.
					BuildDataToSend(StringToPrint)
					Send(StringToPrint)

					'== PAUSE JUSQU'A IMPRESSION LANCEE
					WaitBeginPrint()
					'== FIN PAUSE

					PrState = GetStatus()
					' Printed counts as success here. Any other status besides Ok stops the loop,
					' with this copy already counted in NumberOfPrinted.
					If PrState = ERequestStatus.Printed Then PrState = ERequestStatus.Ok

					If PrState <> ERequestStatus.Ok Then
						Request.Status = PrState
						Request.NumberOfPrinted = i
						o = Request.UpdateInProcess()
						Return Request.Status

					Else
						' Each copy advances NumberOfPrinted and publishes it through
						' UpdateInProcess. The request stays InProcess until the last copy, which
						' sets Ok.
						Request.NumberOfPrinted = i
						If Request.NumberOfPrinted < Request.Quantity Then
							Request.Status = ERequestStatus.InProcess
						Else
							Request.Status = ERequestStatus.Ok
						End If
						o = Request.UpdateInProcess()
						' Sent frames are collected with a leading CR LF each. Two copies give
						' vbCrLf & frame1 & vbCrLf & frame2, which is handed back through
						' StringToPrint.
						StrBuffer = StrBuffer + vbCrLf + StringToPrint
						If PrState <> ERequestStatus.Ok Then Exit For

					End If
				Next
				StringToPrint = StrBuffer
			End If
			Return Request.Status
		End If
	End Function

	'------------------------------------------------------------
	' Procedure : EditBackground
	'
	'------------------------------------------------------------
	Private Function EditBackground(ByRef code As String, ByRef returnstr As String) As Boolean

		' This is a string comparison, not a numeric one. "5" passes and is padded to "^?05", and
		' "12" also passes because it sorts before "9", giving "^?12". "0" and "" are rejected.
		If code >= "1" And code <= "9" Then
			EditBackground = True
			Dim bcode As String = code
			Do While Len(bcode) < 2
				bcode = "0" & bcode
			Loop
			returnstr = "^?" & bcode
		Else
			returnstr = ""
			EditBackground = False
		End If

	End Function

	'------------------------------------------------------------
	' Procedure : EditBackgrounds
	'
	'------------------------------------------------------------
	Private Function EditBackgrounds(ByRef re As GRequest, ByRef st As String) As Boolean

		Dim ba As New GRBackground
		Dim StrTmp As String = ""
		' Walks the request's backgrounds, appending each accepted ^?nn code to st and skipping
		' rejected ones; the loop runs on the FindNextBackground result.
		EditBackgrounds = re.FindFirstBackground(ba)

		Do While EditBackgrounds
			EditBackgrounds = EditBackground(ba.BackgroundCode, StrTmp)
			If EditBackgrounds Then st = st & StrTmp
			EditBackgrounds = re.FindNextBackground(ba)
		Loop
		' The result is True whenever st is non-empty, which covers the ^K prefix Edit places
		' there first.
		If st <> "" Then EditBackgrounds = True

	End Function

	'------------------------------------------------------------
	' Procedure : EditBarCodeField
	'
	'------------------------------------------------------------
	Private Function EditBarCodeField(ByRef Field As GRField, ByRef returnstr As String) As Boolean
		Dim strTmp As String

		EditBarCodeField = True

		'-- Gestion des coordonnees
		strTmp = Trim(Str((Field.XPos + Printer.dx) * ppm))
		' X is (XPos + dx) * ppm, left-padded to four digits, e.g. XPos 10 with dx 2 gives 96 and
		' "^t0096". Longer values are kept whole.
		Do While Len(strTmp) < 4
			strTmp = "0" & strTmp
		Loop
		returnstr = "^t" & strTmp
		strTmp = Trim(Str((Field.YPos + Printer.dy) * ppm))
		' Y is padded to three digits after ^j, e.g. YPos 40 with dy 0 gives 320 and "^j320".
		Do While Len(strTmp) < 3
			strTmp = "0" & strTmp
		Loop
		strTmp = "^j" & strTmp
		returnstr = returnstr & strTmp

		'-- Gestion sens d'ecriture
		Select Case Field.WritingDirection
			' Direction codes 0 and 1 both give ^a, while 3 and 4 map to ^D and ^C respectively.
			Case 1 : strTmp = "^a"
			Case 2 : strTmp = "^B"
			Case 4 : strTmp = "^C"
			Case 3 : strTmp = "^D"
			Case 0 : strTmp = "^a"
		End Select
		returnstr = returnstr & strTmp

		'-- Gestion de la largeur des barres
		strTmp = Trim(Str(Field.YDim)) '--- Largeur des barres
		' YDim is sent as the bar width in two digits, so 3 becomes "03".
		Do While Len(strTmp) < 2
			strTmp = "0" & strTmp
		Loop
		returnstr = returnstr & strTmp

		'-- Gestion code HRI
		If (Field.Style And 1) = 1 Then strTmp = "Y" Else strTmp = "N"
		' Bit 0 of Style turns the human-readable line on (Y) or off (N).
		returnstr = returnstr & strTmp

		'-- Gestion type code barre
		Select Case Field.Format
			' Format selects the symbology letter; every format not listed falls back to "E".
			Case 9 : strTmp = "B" 'C2 of 5
			Case 10 : strTmp = "D" 'C39
			Case 4 : strTmp = "F" 'C128
			Case 1 : strTmp = "H" 'EAN 8
			Case 2 : strTmp = "I" 'EAN 13
			Case Else : strTmp = "E" 'EAN 128
		End Select
		' Example result: "^t0096^j320^a03YI" followed by Info and "^G" for an EAN 13 code with
		' readable text.
		returnstr = returnstr & strTmp

		'-- Gestion chaine a restituer
		returnstr = returnstr & Field.Info

		'-- function de mise en route du code barre
		returnstr = returnstr + "^G"

	End Function
	'------------------------------------------------------------
	' Procedure : EditFields
	'
	'------------------------------------------------------------
	Private Function EditFields(ByRef Request As GRequest, ByRef st As String, ByRef statusError As ERequestStatus) As Boolean
		Dim tmpstr As String = ""
		Dim ti As Short
		Dim fi As New GRField


		' Slot numbering restarts for every ticket, so each copy uploads its pictures again to
		' slots 10, 11, and so on.
		nPictureIndex = FIRST_LOGO_IER512
		EditFields = Request.FindFirstField(fi)

		'-- A priori EditFields est toujours vrai
		'-- car il n'y a pas d'erreur si aucun champ trouve
		Do While EditFields
			'----------------------------------------------------------
			'--Gestion de l'auto increment
			'----------------------------------------------------------
			If fi.AutoIncr <> 0 And Request.NumberOfPrinted <> 0 Then
				' ti is Short, so a result outside -32768..32767 raises an overflow. Example: Info
				' "100", AutoIncr 2 and NumberOfPrinted 2 give 104.
				ti = Val(fi.Info) + fi.AutoIncr * Request.NumberOfPrinted
				fi.Info = Trim(Str(ti))
			End If
			'-- decodage des champs speciaux
			Select Case fi.FieldType
				' Each branch writes one command into tmpstr and sets EditFields; text and
				' variable text share the same builder.
				Case GDevice.GDeclaration.EFieldType.Text, GDevice.GDeclaration.EFieldType.VariableText : EditFields = EditTextField(fi, tmpstr)
				Case GDevice.GDeclaration.EFieldType.LoadedPicture
					EditFields = EditLoadedPictureField(fi, tmpstr)
				Case GDevice.GDeclaration.EFieldType.Picture
					EditFields = EditPictureField(fi, tmpstr)
				Case GDevice.GDeclaration.EFieldType.StaticPicture
					If fi.Info <> "" Then EditFields = EditPictureField(fi, tmpstr)
				Case GDevice.GDeclaration.EFieldType.BarCode
					EditFields = EditBarCodeField(fi, tmpstr)
				' A date field's Info is used as a VB6 format pattern on the current time, e.g.
				' "dd/mm/yyyy", and the result prints as text.
				Case GDevice.GDeclaration.EFieldType.Date : fi.Info = VB6.Format(Now, fi.Info) : EditFields = EditTextField(fi, tmpstr)
				Case GDevice.GDeclaration.EFieldType.SerialNumber, GDevice.GDeclaration.EFieldType.SerialNumberPrefix, GDevice.GDeclaration.EFieldType.SerialNumberCode, GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey, GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey
					'-----------------------------------------------------------------------------------------------------
					'La variable Request.SerialNumber.Value n'etant pas renseignee en mode "specimen"
					'on la renseigne avec le contenu du champ au cas ou on demanderait plusieurs champs
					'du meme genre, par exemple SERIAL_NUMBER et SERIAL_NUMBER_WITH_LUHN_KEY.
					'-----------------------------------------------------------------------------------------------------
					If Request.IsSpecimen Then Request.SerialNumber.Value = fi.Info
					' Polls the in-process copy of this request every 250 ms, for about 5 seconds
					' at most, until it carries a serial number. Whatever value it then has, even
					' an empty one, is copied back.
					If Request.SerialNumber.Value = "" Then 'on attend max 5 sec
						Dim d As Date = Now
						Dim req As New GRequest
						Do
							EditFields = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, req)
							Sleep(250)
						Loop While req.SerialNumber.Value = "" And DateDiff(DateInterval.Second, d, Now) < 5
						Request.SerialNumber.Value = req.SerialNumber.Value
					End If
					' The formatted serial is split on dashes, and each sub-type prints one part.
					' If the split does not give exactly three parts, the whole formatted value is
					' printed.
					fi.Info = GGBasic.FormatSerialNumberWithLuhnKey(Request.SerialNumber.Value, True)
					Dim t() As String = fi.Info.Split("-"c)
					Select Case fi.FieldType
						' For a value "A-B-C", the prefix prints "A", the code "B", the key "C",
						' and the value without key "A-B".
						Case GDevice.GDeclaration.EFieldType.SerialNumberPrefix : If t.Length = 3 Then fi.Info = t(0)
						Case GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey : If t.Length = 3 Then fi.Info = t(2)
						Case GDevice.GDeclaration.EFieldType.SerialNumberCode : If t.Length = 3 Then fi.Info = t(1)
						Case GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey : If t.Length = 3 Then fi.Info = t(0) & "-" & t(1)
					End Select
					EditFields = EditTextField(fi, tmpstr)
				Case GDevice.GDeclaration.EFieldType.PermissionSerialNumber
					' In specimen mode the field's own text becomes the first ticket code's
					' permission serial, creating the collection and first entry if needed. The
					' path below then prints it.
					If Request.IsSpecimen Then
						If Request.RTicketsCodes Is Nothing Then Request.RTicketsCodes = New GCollectionGRTicketCode
						If Request.RTicketsCodes.Count = 0 Then Request.RTicketsCodes.Add(New GRTicketCode, Nothing, Nothing, Nothing)
						Request.RTicketsCodes(1).PermissionSerialNumber = fi.Info
					End If
					If Not Request.RTicketsCodes Is Nothing AndAlso Request.RTicketsCodes.Count > 0 Then
						' Same bounded wait as for serial numbers: 250 ms polls for about 5
						' seconds, then whatever value was found is copied back.
						If Request.RTicketsCodes(1).PermissionSerialNumber = "" Then 'on attend max 5 sec
							Dim d As Date = Now
							Dim req As New GRequest
							Do
								EditFields = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, req)
								Sleep(250)
							Loop While req.RTicketsCodes(1).PermissionSerialNumber = "" And DateDiff(DateInterval.Second, d, Now) < 5
							Request.RTicketsCodes(1).PermissionSerialNumber = req.RTicketsCodes(1).PermissionSerialNumber
							req = Nothing
						End If
						fi.Info = Request.RTicketsCodes(1).PermissionSerialNumber
						EditFields = EditTextField(fi, tmpstr)
					End If
			End Select

			' Each built command ends with CR LF inside the frame; a field that returns False is
			' left out.
			If EditFields Then
				st = st & tmpstr & vbCrLf
			End If
			' EditFields is overwritten by the next-field lookup, so a single field failure never
			' ends the ticket; the loop stops only when no field is left.
			EditFields = Request.FindNextField(fi)
		Loop
		' Only the access-control step can fail the whole ticket, and it reports SystemError.
		If Not EditAccessControlBarCode(Request, st) Then statusError = ERequestStatus.SystemError : Return False
		Return True
	End Function

	Private Function EditAccessControlBarCode(request As GRequest, ByRef st As String) As Boolean
		' With no active access-control instance, nothing is added and the ticket continues.
		If GAccessControl.CurrentAccessControl Is Nothing Then Return True
		Dim bcpv As CreateBarcodePermissionsView = GAccessControl.CurrentAccessControl.CreateBarcodePermissions(request)
		' Error fails the ticket and NoBarcodePermission adds nothing. Other statuses print the
		' barcode described by BarcodePrintData.
		Select Case bcpv.Status
			Case CreateBarcodePermissionsStatusEnum.Error : Return False
			Case CreateBarcodePermissionsStatusEnum.NoBarcodePermission : Return True
		End Select
		Dim field As GRField = bcpv.BarcodePrintData
		Dim str As String = ""
		If EditBarCodeField(field, str) Then st = st & str & vbCrLf
		' The optional readable text is printed next to the barcode, using the same position and
		' direction as its starting point.
		If Not String.IsNullOrEmpty(bcpv.HumanReadableInformation) Then EditReadableBC(bcpv.HumanReadableInformation, bcpv.BarcodePrintData.XPos, bcpv.BarcodePrintData.YPos, bcpv.BarcodePrintData.WritingDirection, st)
		Return True
	End Function

	Private Sub EditReadableBC(text As String, x As Integer, y As Integer, dir As Integer, ByRef st As String)
		' Offsets the text by 3 units from the barcode position. TopDown adds 3 to y, BottomUp
		' subtracts 3 from y, RightLeft adds 3 to x and LeftRight subtracts 3 from x. Other
		' directions keep the position.
		Select Case dir
			Case GDevice.GDeclaration.EFieldWritingDirection.TopDown : y += 3
			Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp : y -= 3
			Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft : x += 3
			Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight : x -= 3
		End Select
		Dim field As GDevice.GRField = New GDevice.GRField
		field.FieldType = GDevice.GDeclaration.EFieldType.Text
		field.Info = text
		field.XPos = x
		field.YPos = y
		' Fixed size 2 by 2, read by EditTextField as the two-digit XDim and YDim values.
		field.XDim = 2
		field.YDim = 2
		field.WritingDirection = dir
		Dim str As String = ""
		If EditTextField(field, str) Then st = st & str & vbCrLf
	End Sub

	'------------------------------------------------------------
	' Procedure : EditLoadedPictureField
	'
	'------------------------------------------------------------
	Private Function EditLoadedPictureField(ByRef Field As GRField, ByRef returnstr As String) As Boolean
		Dim x, y, r As Short
		' Refers to a picture the printer already holds, with no upload. The slot is the first two
		' characters of Info and the rotation is always 0. Example: XPos 5 and YPos 10 with zero
		' offsets give "^t0040^j080^bmp0" followed by those characters.
		x = (Field.XPos + Printer.dx) * ppm
		y = (Field.YPos + Printer.dy) * ppm
		r = 0

		returnstr = "^t" & VB6.Format(x, "0000") & "^j" & VB6.Format(y, "000") & "^bmp" & r & Left(Field.Info, 2)
		Return True
	End Function

	'------------------------------------------------------------
	' Procedure : EditPictureField
	'
	'------------------------------------------------------------
	Private Function EditPictureField(ByRef Field As GRField, ByRef returnstr As String) As Boolean
		Dim erreur As Short
		' LoadPictureField uploads the picture and builds its ^bmp reference. A non-zero error
		' code replaces that with "ERR:n" printed as ^O0 text at the field position.
		erreur = LoadPictureField(Field, returnstr)
		If erreur <> 0 Then returnstr = "^t" & VB6.Format((Field.XPos + Printer.dx) * ppm, "0000") & "^j" & VB6.Format((Field.YPos + Printer.dy) * ppm, "000") & "^O0" & "ERR:" & erreur
		' The slot advances even after an error or a missing file, so each picture field in a
		' ticket has its own slot number.
		nPictureIndex = nPictureIndex + 1
		' Always True, so picture problems never fail the ticket.
		Return True
	End Function

	'------------------------------------------------------------
	' Procedure : LoadPictureField
	'
	'------------------------------------------------------------
	Private Function LoadPictureField(ByRef Field As GRField, ByRef returnstr As String) As Short
		Dim xpos, ypos, sens, orientation, rr As Short
		Dim lng, haut As Integer
		Dim filename As String
		Dim bitmapLenght, bitmapHeight As Integer
		Dim strPictureName As String

		filename = Field.Info
		' A name without an extension gets ".JPG" and is looked up under the local PRINT\PHOTO
		' folder.
		If InStr(filename, ".") = 0 Then filename = filename + ".JPG"
		filename = UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\PRINT\PHOTO\" & filename

		' A missing file is not an error. It returns 0 with an empty picture command.
		If Dir(filename) = "" Then returnstr = "" : Return 0

		' Non-zero XDim and YDim set the converted size in dots (times ppm); otherwise the printer
		' type's default picture size is used.
		If Field.XDim <> 0 And Field.YDim <> 0 Then
			lng = Field.XDim * ppm
			haut = Field.YDim * ppm
		Else
			lng = Printer.PrinterType.PictureWidth
			haut = Printer.PrinterType.PictureHeight
		End If

		xpos = (Field.XPos + Printer.dx) * ppm
		ypos = (Field.YPos + Printer.dy) * ppm
		orientation = 0
		sens = Field.WritingDirection
		bitmapLenght = 0
		bitmapHeight = 0

		' Bitmap dimensions are read only for a rotated picture, since only the rotation offsets
		' use them; a read failure is logged and returns -1.
		If sens <> 0 Then
			Try
				Using bmp As System.Drawing.Bitmap = GBasicCS.Tool.BitmapFromFile(filename)
					bitmapLenght = bmp.Width
					bitmapHeight = bmp.Height
				End Using
			Catch ex As Exception
				UpgradeSupport.GBasicGBGlobal_definst.GB.Error.InitWithStringAndLog(GBasicCS.TraceLevel.Error, ex.Message, "GGIER512", "LoadPictureField", Field.Info, "")
				Return -1
			End Try
		End If

		' WritingDirection is an angle here. 90, 180 and 270 choose orientation codes 3, 1 and 2
		' and move the anchor by the bitmap size plus 1 or 1.5 times ppm. Example at 90 with a
		' 100-dot-wide bitmap and anchor (80, 400): x becomes 72 and y becomes 400 - 100 - 12 =
		' 288. Other angles keep orientation 0 and the anchor unchanged.
		Select Case sens
			Case 90 : orientation = 3 : xpos = xpos - 1 * ppm : ypos = ypos - bitmapLenght - 1.5 * ppm
			Case 180 : orientation = 1 : xpos = xpos + bitmapLenght : ypos = ypos - bitmapHeight - 1.5 * ppm
			Case 270 : orientation = 2 : xpos = xpos + bitmapHeight + 1 * ppm : ypos = ypos - 1.5 * ppm
		End Select

		' The picture is converted to PCX at lng by haut dots, in the temp folder, under a name
		' built from Info.
		strPictureName = UpgradeSupport.GBasicGBGlobal_definst.GB.ConcatDirectoryFile(UpgradeSupport.GBasicGBGlobal_definst.GB.FSystem.GetTempDir(), Field.Info & ".PCX")
		GGBasic.ConvertPicture(filename, strPictureName, GBasic.GDeclaration.EPictureFormat.EPFPcx, lng, haut, 0)


		' An upload failure returns its code at once, and EditPictureField then writes the ERR
		' text in place of the reference.
		rr = SendImage(strPictureName)
		If rr Then Return rr
		' The reference points at the slot just uploaded, e.g. orientation 3 and slot 10 give
		' "^bmp310".
		returnstr = "^t" & VB6.Format(xpos, "0000") & "^j" & VB6.Format(ypos, "000") & "^bmp" & orientation & VB6.Format(nPictureIndex, "00")
		' The temporary PCX is removed after upload; a failed delete does not change the result.
		Try
			System.IO.File.Delete(strPictureName)
		Catch
		End Try
		Return 0
	End Function

	'------------------------------------------------------------
	' Procedure : SendImage
	'
	'------------------------------------------------------------
	Private Function SendImage(ByRef strFilename As String) As Short
		On Error GoTo LoadPictureError

		' 53 is the runtime file-not-found code, which the ERR text then shows.
		If Dir(strFilename) = "" Then Return 53

		Dim FichierLng, RestantLng As Integer
		Dim FichierHandle, DernierIndex As Short
		Dim Buffer, HeaderBuffer As String
		Dim CurrentChar As String
		Dim AsciiCode As Short
		Dim Index, NbrOut As Integer

		'if we are here the file exist   
		FichierLng = FileLen(strFilename)
		FichierHandle = FreeFile()
		Buffer = New String(ControlChars.NullChar, FichierLng)

		FileOpen(FichierHandle, strFilename, OpenMode.Binary)
		FileGet(FichierHandle, Buffer)

		FileClose(FichierHandle)

		' The upload frame is STX, "^bmx" and the two-digit slot, then the escaped data, then ETX.
		HeaderBuffer = Chr(&H2) & "^bmx" & VB6.Format(nPictureIndex, "00")

		For Index = 1 To Len(Buffer)
			CurrentChar = Mid(Buffer, Index, 1)
			AsciiCode = Asc(CurrentChar)

			' Data bytes equal to STX, ETX or DLE get a DLE prefix so they are not read as frame
			' bounds, e.g. bytes 41 02 go out as 41 10 02.
			If AsciiCode = 3 Or AsciiCode = 2 Or AsciiCode = 16 Then
				HeaderBuffer = HeaderBuffer & Chr(&H10) & CurrentChar
			Else
				HeaderBuffer = HeaderBuffer & CurrentChar
			End If
		Next Index

		HeaderBuffer = HeaderBuffer + Chr(3)

		' Sends the frame in chunks of at most 512 characters and waits for the output buffer to
		' drain after each, e.g. 1100 characters go out as 512, 512 and 76.
		NbrOut = 1
		RestantLng = Len(HeaderBuffer)
		Do While RestantLng > 0
			If RestantLng > 512 Then
				DernierIndex = 512
			Else
				DernierIndex = RestantLng
			End If
			RestantLng = RestantLng - DernierIndex

			MyMsComm.Output() = Mid(HeaderBuffer, NbrOut, DernierIndex)
			Do While MyMsComm.OutBufferCount
			Loop
			NbrOut = NbrOut + 512
		Loop
		SendImage = 0
		Exit Function

LoadPictureError:
		' Any runtime error above returns its non-zero error number to LoadPictureField.
		SendImage = Err.Number
	End Function


	'------------------------------------------------------------
	' Procedure : EditTextField
	'
	'------------------------------------------------------------
	Private Function EditTextField(ByRef Field As GRField, ByRef returnstr As String) As Boolean
		Dim st As String

		EditTextField = True

		'-- Gestion des coordonnees
		st = Trim(Str((Field.XPos + Printer.dx) * ppm))
		' Same coordinate encoding as for barcodes: four-digit X after ^t and three-digit Y after
		' ^j.
		Do While Len(st) < 4
			st = "0" & st
		Loop
		returnstr = "^t" & st
		st = Trim(Str((Field.YPos + Printer.dy) * ppm))
		Do While Len(st) < 3
			st = "0" & st
		Loop
		st = "^j" & st
		returnstr = returnstr & st

		'-- Gestion taille
		If (Field.Style And 16) = 16 Then
			Select Case Field.WritingDirection
				Case 1 : st = "^O1"
				Case 0, 2 : st = "^O0"
				Case 3 : st = "^O3"
				Case 4 : st = "^O2"
			End Select
		Else
			Select Case Field.WritingDirection
				Case 1 : st = "^u" 'motif 1 = sens lecture "de bas en haut".
				Case 0, 2 : st = "^e" 'motif 2 = sens lecture "de gauche a droite".
				Case 4 : st = "^m" 'motif 3 = sens lecture "de haut en bas".
				Case 3 : st = "^v" 'motif 4 = sens lecture "de droite a gauche".
			End Select
			returnstr = returnstr & st

			st = Trim(Str(Field.YDim))
			Do While Len(st) < 2
				st = "0" & st
			Loop
			returnstr = returnstr & st

			st = Trim(Str(Field.XDim))
			Do While Len(st) < 2
				st = "0" & st
			Loop
		End If

		returnstr = returnstr & st

		'-- Gestion de la chaine a restituer
		st = Field.Info
		' Accents are stripped in place before the text is appended.
		CheckStr(st)

		'-- Gestion texte inverse
		If (Field.Style And 1) = 1 Then
			st = "^R" & st & "^R"
		End If
		returnstr = returnstr & st

	End Function

	'------------------------------------------------------------
	' Procedure : GetParam
	'
	'------------------------------------------------------------
	Private Function GetParam() As String
		' Returns everything after the first comma of Printer.Param, e.g. "9600,n,8,1" from
		' "COM2,9600,n,8,1", which goes to MSComm.Settings.
		GetParam = Mid(Printer.Param, InStr(Printer.Param, ",") + 1)
	End Function
	'------------------------------------------------------------
	' Procedure : GetPortNb
	'
	'------------------------------------------------------------
	Private Function GetPortNb() As Short
		' Takes the text before the first comma, drops its first three characters and converts the
		' rest, so "COM2,..." gives 2.
		GetPortNb = Mid(Left(Printer.Param, InStr(Printer.Param, ",") - 1), 4)
	End Function
	'------------------------------------------------------------
	' Procedure : TestBit
	'
	'------------------------------------------------------------
	Private Function TestBit(vv As Short, numbit As Short) As Boolean
		' True when bit numbit of vv is set, using 2 ^ numbit as the mask, so numbit 4 tests 16.
		TestBit = vv And (2 ^ numbit)
	End Function
	'------------------------------------------------------------
	' Procedure : GetStatusIER
	'
	'------------------------------------------------------------
	Private Function GetStatusIER() As ERequestStatus
		Dim tc As Integer
		Dim v As Short
		Dim s As String

		' Waits for pending output to leave, so the status byte answers after the latest commands
		' have gone out.
		Do While MyMsComm.OutBufferCount > 0
		Loop

		' Discards stale input and reads one byte at a time before sending ENQ (5).
		MyMsComm.InBufferCount = 0
		MyMsComm.InputLen = 1
		MyMsComm.Output = Chr(5)

		' Ready stays the result when no byte arrives within 500 ms.
		GetStatusIER = ERequestStatus.Ready

		'-- Recuperation de l'etat
		tc = GetTickCount()
		Do While GetTickCount() - tc <= 500
			If MyMsComm.InBufferCount > 0 Then
				s = MyMsComm.Input
				If s = "" Then Exit Function
				v = Asc(s)
				' Bits of the first byte received are tested in this priority order: bits 1 and 4
				' together mean InProcess, then bit 0 means Printing, bit 1 clear means Printed,
				' bit 2 means PrinterError, bit 5 means DoorOpen, bit 6 means InProcess, and
				' anything else is Ok. Example: byte 0 gives Printed, 2 gives Ok, 18 gives
				' InProcess.
				If (TestBit(v, 1) And TestBit(v, 4)) Then GetStatusIER = ERequestStatus.InProcess : Exit Function
				If TestBit(v, 0) Then GetStatusIER = ERequestStatus.Printing : Exit Function
				If Not TestBit(v, 1) Then GetStatusIER = ERequestStatus.Printed : Exit Function
				If TestBit(v, 2) Then GetStatusIER = ERequestStatus.PrinterError : Exit Function
				If TestBit(v, 5) Then GetStatusIER = ERequestStatus.DoorOpen : Exit Function
				If TestBit(v, 6) Then GetStatusIER = ERequestStatus.InProcess : Exit Function
				GetStatusIER = ERequestStatus.Ok : Exit Function
			End If
		Loop

	End Function
	'------------------------------------------------------------
	' Procedure : WaitBeginPrint()
	'
	'------------------------------------------------------------
	Private Function WaitBeginPrint() As ERequestStatus
		Dim tc As Integer
		Dim ss As ERequestStatus
		Dim oldss As ERequestStatus = CType(-1, ERequestStatus)

		tc = GetTickCount()
		' Polls for up to 800 ms and stops once the printer reports something other than Ok or
		' Ready. Edit then queries the status again on its own.
		Do While GetTickCount() - tc <= 800
			ss = GetStatusIER()
			If ss <> oldss Then 'status changed 
			End If
			oldss = ss
			If ss <> ERequestStatus.Ok And ss <> ERequestStatus.Ready Then
				Exit Do
			End If
			Sleep(50)
		Loop
		WaitBeginPrint = ss
	End Function

	'------------------------------------------------------------
	' Procedure : GetStatus
	'
	'------------------------------------------------------------
	Public Overrides Function GetStatus() As ERequestStatus
		Dim ss, oldss As ERequestStatus
		Dim tc As Integer
		Dim cpt As Short
		oldss = CType(-1, ERequestStatus)
		tc = GetTickCount()

		' Polls every 50 ms. InProcess keeps polling for up to 10 s, then is reported as Ready.
		' Ready is accepted once at least three reads have been made, and any other status returns
		' at once. Edit treats Ready as not Ok.
		Do Until False
			cpt = cpt + 1
			ss = GetStatusIER()
			If ss <> oldss Then 'status changed 
			End If
			oldss = ss
			Select Case ss
				Case ERequestStatus.InProcess
					If GetTickCount() - tc > 10000 Then ss = ERequestStatus.Ready : Exit Do
				Case ERequestStatus.Ready
					If cpt >= 3 Then Exit Do
				Case Else : Exit Do
			End Select
			Sleep(50)
		Loop
		GetStatus = ss
	End Function
	'------------------------------------------------------------
	' Procedure : Init
	'
	'------------------------------------------------------------
	Public Overrides Function Init(bBatchMode As Boolean, ByRef errorMsg As String) As Boolean

		Dim str As String = ""
		Dim st As String
		Dim o As Boolean = True
		Dim bEdpFile As Boolean = False

		' Each stage below runs only if every earlier one succeeded, so the first failure makes
		' Init return False.
		o = UpgradeSupport.GDeviceGDevGlobal_definst.GDev.Init()

		'-- GERE L'INI FILE
		If o Then
			' With an active season code, the ini lives in a per-season LocalIni subfolder,
			' created and seeded from the shared GIER512.ini on first use.
			If UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode <> "" Then
				If Dir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode, FileAttribute.Directory) = "" Then MkDir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode)
				If Dir(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GIER512.ini", FileAttribute.Normal) = "" Then FileCopy(UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GIER512.ini", UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GIER512.ini")
				st = UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\" & UpgradeSupport.GBasicGBGlobal_definst.GB.ActiveSeasonCode & "\GIER512.ini"
			Else
				st = UpgradeSupport.GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GIER512.ini"
			End If
			Config.Init(st)
		End If

		'-- ACCES FICHIER MESSAGE()
		If o Then
			' The [Database] Message entry names the message file, which is loaded from under
			' G7Path.
			o = Config.ReadString("Database", "Message", "", str, bEdpFile)
			If Not o Then UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMFile) & " GIER512.ini", MyBase.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
			If o Then
				o = MMessage.Init(UpgradeSupport.GBasicGBGlobal_definst.GB.G7Path & "\" & str)
				If Not o Then UpgradeSupport.GBasicGBGlobal_definst.GB.ErrorInitMessage(GGBasic.MessageForInit(GGBasic.EInitMessages.EIMMessage) & " GIER512", MyBase.GetType.Name, System.Reflection.MethodBase.GetCurrentMethod.Name, "")
			End If
		End If

		'-- CHARGE PARAMETRES
		If o Then o = Config.ReadBoolean("Param", "TextForSDBarCodeControl", False, bTextForBarCodeControl)

		'-- Initialisation SDCONTROL
		If o Then o = UpgradeSupport.GSDControlGSDGlobal_definst.GGSDC.Init()

		'-- Ouverture Port
		If o Then o = PortOpen()

		Init = o

	End Function
	'------------------------------------------------------------
	' Procedure : PortOpen
	'
	'------------------------------------------------------------
	Private Function PortOpen() As Boolean
		Dim port As Short

		port = GetPortNb()

		' Port number and line settings both come from Printer.Param; the output buffer is set to
		' 2048.
		With MyMsComm
			.CommPort = port
			.Settings = GetParam()
			.OutBufferSize = 2048
			' An error while opening the port shows a message box with the port number and returns
			' False.
			On Error GoTo PortOpenError
			.PortOpen = True
		End With
		Return True

PortOpenError:
		MsgBox("Erreur Initialisation GIER512 - ouverture du port série COM" & port & ":  " & Err.Description)

		PortOpen = False
	End Function

	'------------------------------------------------------------
	' Procedure : Send
	'
	'------------------------------------------------------------
	Friend Function Send(ByVal st As String) As Boolean
		' Writes to the port without waiting for the output to drain; GetStatusIER waits for that
		' before it queries.
		MyMsComm.Output = st
	End Function

	'----------------------------------------------------------------------
	' Procedure : Dispose
	'
	'-----------------------------------------------------------------------------
	Public Overrides Sub Dispose()
		' Closes the port only if it is open, so a repeated call does nothing more.
		If MyMsComm.PortOpen Then MyMsComm.PortOpen = False
	End Sub

End Class
