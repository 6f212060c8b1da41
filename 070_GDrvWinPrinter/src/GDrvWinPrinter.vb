#Region "Imports"
Imports GBasic
Imports GBasicCS
Imports CS = GBasicCS
Imports GDevice
Imports GSDControl
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Math
#End Region

#Region "Classe GGDrvWinPrinter"
Partial Public Class GGDrvWinPrinter
    Inherits GPrinterDriver

#Region "Fields"
    Friend Config As GConfig = New GConfig

    'Les champs à imprimer n'étant pas récupérés via la base, à l'instar de tous les drivers
    'd'impression (et, tant qu'à faire, afin de réduire l'espace disque occupé par l'application),
    'il est nécessaire d'utiliser une astuce : vu que l'interface des drivers d'impression indique
    'que l'on peut implémenter une impression dans GRequest.Edit/GPrinter.Driver.Edit, la partie
    'la plus lourde (impression) n'est pas réalisée "directement" dans ces fonctions de l'interface,
    'mais dans ces dernières, on enregistre une référence des ces champs. L'objet proprement dit
    'de l'impression est, ensuite, appelé lorsque l'on fait un Refresh du "dessin", c'est à ce moment là
    'que l'objet d'impression GRField.ShapeRectangle.Draw est appelé
    Friend Fields As List(Of GDevice.GRField)

    Private CurrentEditRequest As GRequest

    Private nLogPixelX As Single
    Private nLogPixelY As Single

    Private _printContext As PrintContext
    Private _printerName As String

    Private WithEvents PrintDoc As Drawing.Printing.PrintDocument
    Private hDC As IntPtr
    Private MyGraphics As Graphics
#End Region

    Public Sub New(ByVal Printer As GPrinter)
        MyBase.New(Printer)
        PrintDoc = New Drawing.Printing.PrintDocument
    End Sub

#Region "Initialization"
    'Sortie : Fonction retournant : True si initialisation OK, Faux en cas d'erreur
    '         Le paramétrage sera utilisé ultérieurement pour la fonction configure
    Public Overrides Function Init(ByVal bBatchMode As Boolean, ByRef errorMsg As String) As Boolean
        Dim MessageFile As String = ""

        ' Exit Function returns the default False, so any failed global initialisation makes Init
        ' fail.
        If Not GBasicGBGlobal_definst.GB.Init(True) Then
            Exit Function
        End If
        If Not GDeviceGDevGlobal_definst.GDev.Init() Then
            Exit Function
        End If
        If Not GUIGUIGlobal_definst.GU.Init() Then
            Exit Function
        End If

        Config.Init(GBasicGBGlobal_definst.GB.GLocalPath & "\LocalIni\GDrvWinPrinter.ini")
        ' The message database path is relative to G7Path, and the default applies when the INI
        ' has no entry.
        Config.ReadString("Database", "Message", "Message\GMGDrvWinPrinter.mdb", MessageFile, False)
        If Not GGlobal.MMessage.Init(GBasicGBGlobal_definst.GB.G7Path & "\" & MessageFile) Then

            'Erreur d'initialisation, le message est envoyé par ErrorInitMessage.
            GBasicGBGlobal_definst.GB.ErrorInitMessage(MessageForInit(EInitMessages.EIMMessage) & " GDrvWinPrinter", Me.GetType.Name, System.Reflection.MethodInfo.GetCurrentMethod.Name, "")
            Exit Function
        End If

        Dim Param As String
        ' The first character of Printer.Param is dropped, along with one trailing comma:
        ' "#Printer1," becomes "Printer1".
        Param = Mid(Printer.Param, 2)
        If Right(Param, 1) = "," Then
            Param = Left(Param, Len(Param) - 1)
        End If
        _printerName = Param

        Trace(CS.TraceLevel.Warning, "Start <{0}>", _printerName)

        Return True
    End Function

    'Cette fonction n'a pas un grand intérêt car le paramétrage de l'imprimante est fait dans
    'la carte d'accès
    Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        Dim frm As New frmConfigureAndTest
        frm.ObjPr = Me
        frm.ShowDialog()
        ' The result is always True, whatever happens in the dialog.
        Return True
    End Function
#End Region

#Region "Requests"
    Public Overrides Function Cancel(ByVal Request As GRequest) As GDevice.GDeclaration.ERequestStatus
        Cancel = GDevice.GDeclaration.ERequestStatus.Ok

        ' Every copy is marked as printed, so nothing more is attempted for this request.
        Request.NumberOfPrinted = Request.Quantity
        Request.Status = GDevice.GDeclaration.ERequestStatus.Ok
        Request.LogMessage = "GDrvPReader.Cancel (1) : " & CStr(Request.NumberOfPrinted) & "/" & CStr(Request.Quantity) & " (" & CStr(Request.Status) & " - " & Request.StatusText & ")"
        Request.UpdateInProcess()
    End Function


    Public Overrides Function GetStatus() As GDevice.GDeclaration.ERequestStatus
        For Each PN As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters()
            ' Names are matched case-insensitively. ERPDone here only means the printer is
            ' installed, not that it is ready.
            If String.Compare(_printerName, PN, True) = 0 Then
                Trace(CS.TraceLevel.Warning, "GetStatus: OK")
                Return GDevice.GDeclaration.ERequestStatus.Ok
            End If
        Next
        Trace(CS.TraceLevel.Info, "GetStatus: Not Found")
        Return GDevice.GDeclaration.ERequestStatus.ErrorPrinterNotFound
    End Function


    Public Overrides Function Edit(ByVal Request As GRequest, ByRef StringToPrint As String) As GDevice.GDeclaration.ERequestStatus
        Dim i As Integer
        Dim Field As GRField

        Dim bRet As Boolean

        CurrentEditRequest = Request

        Request.Status = GDevice.GDeclaration.ERequestStatus.InProcess
        Request.LogMessage = "GDrvPReader.Edit (1) : " & CStr(Request.NumberOfPrinted) & "/" & CStr(Request.Quantity) & " (" & CStr(Request.Status) & " - " & Request.StatusText & ")"
        Request.UpdateInProcess()

        ' No text is returned; all output goes straight to the Windows printer.
        StringToPrint = ""
        ' Starting after NumberOfPrinted means a request resumed after a partial print only prints
        ' the copies still due. Fields are re-read for every copy because EditFields overwrites
        ' Info in place with date text and serial parts.
        For i = Request.NumberOfPrinted + 1 To Request.Quantity
            Field = New GDevice.GRField
            Fields = New List(Of GRField)
            bRet = Request.FindFirstField(Field)
            While bRet
                Fields.Add(Field)

                Field = New GDevice.GRField
                bRet = Request.FindNextField(Field)
            End While

            Try
                StartPrint()
            Catch ex As System.Exception
                Request.Status = GDevice.GDeclaration.ERequestStatus.DeviceError
                Request.StatusText = ex.Message
                GGlobal.Trace(CS.TraceLevel.Error, "GGDrvWinPrinter.Edit Error: " & ex.ToString())
                ' The jump skips setting ERPDone, so the request keeps ERPCriticalError and
                ' NumberOfPrinted counts only the copies that succeeded.
                GoTo EndEdit
            End Try

            Request.NumberOfPrinted += 1
        Next

        Request.Status = GDevice.GDeclaration.ERequestStatus.Ok
EndEdit:
        Request.LogMessage = "GDrvPReader.Edit (3) : " & CStr(Request.NumberOfPrinted) & "/" & CStr(Request.Quantity) & " (" & CStr(Request.Status) & " - " & Request.StatusText & ")"
        Request.UpdateInProcess()

        Return Request.Status
    End Function

    Friend Sub EditFields(ByVal bUseGraphics As Boolean)
        For Each rField As GRField In Fields.ToArray()

            Select Case rField.FieldType
                ' The first Select only filters fields for the current pass; the second does the
                ' drawing.
                Case GDevice.GDeclaration.EFieldType.Picture, GDevice.GDeclaration.EFieldType.BarCode, GDevice.GDeclaration.EFieldType.StaticPicture
                    If Not bUseGraphics Then
                        Continue For
                    End If
                Case Else
                    If bUseGraphics Then
                        Continue For
                    End If
            End Select

            Select Case rField.FieldType
                Case GDevice.GDeclaration.EFieldType.Text, GDevice.GDeclaration.EFieldType.VariableText
                    EditTextField(rField)
                Case GDevice.GDeclaration.EFieldType.BarCode
                    EditBarCodeField(rField)
                Case GDevice.GDeclaration.EFieldType.Date
                    ' On entry Info holds a VB6 format string, which is replaced by the formatted
                    ' current time, e.g. "dd/mm/yyyy" becomes today's date.
                    rField.Info = VB6.Format(Now, rField.Info)
                    EditTextField(rField)
                Case GDevice.GDeclaration.EFieldType.Picture
                    EditPictureField(rField)
                Case GDevice.GDeclaration.EFieldType.StaticPicture
                    If rField.Info <> "" Then
                        EditPictureField(rField)
                    End If

                Case GDevice.GDeclaration.EFieldType.SerialNumber, GDevice.GDeclaration.EFieldType.SerialNumberPrefix, GDevice.GDeclaration.EFieldType.SerialNumberCode, GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey, GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey
                    'Cas de la première édition du ticket, la pré-alimentation du numéro de série
                    'est assurée par le GPrinterDeskPReader
                    If CurrentEditRequest.IsSpecimen Then
                        ' For a specimen, the field's own content becomes the serial number that
                        ' gets printed.
                        CurrentEditRequest.SerialNumber.Value = rField.Info
                    Else
                        'Si by-passage file d'attente, il faut attendre la synchronisation avec le
                        'détour du GPrinterDeskPReader dans lequel le numéro de série est renseigné
                        'Note : il faut attendre la fin de synchronisation, c'est à dire
                        'CurrentEditRequest.SerialNumber.Value <> "", ne marchera pas, la variable
                        'est vide en sortie de boucle
                        If CurrentEditRequest.SerialNumber.Value = "" Then
                            Dim beginTime As Date = Now
                            Dim request As New GRequest
                            ' This polls for the serial number every 250 ms and stops after about
                            ' 5 seconds; the query runs at least once. If no serial arrives, the
                            ' field is formatted from an empty value.
                            Do
                                Dim bRet As Boolean = GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(CurrentEditRequest.CashDeskCode, CurrentEditRequest.Code, CurrentEditRequest.LocalPrinterCode, CurrentEditRequest.DistantPrinterCode, request)
                                GBasicGBGlobal_definst.GB.FSystem.Sleep(250)
                            Loop While (request.SerialNumber.Value = "") And DateDiff(DateInterval.Second, beginTime, Now) < 5
                            CurrentEditRequest.SerialNumber.Value = request.SerialNumber.Value
                        End If
                    End If
                    ' With the key, the value is expected as three dash-separated parts, and each
                    ' field type below keeps one or two of them. Any other part count leaves the
                    ' whole formatted value to be printed.
                    rField.Info = FormatSerialNumberWithLuhnKey(CurrentEditRequest.SerialNumber.Value, True)
                    Dim str() As String = rField.Info.Split("-")
                    Select Case rField.FieldType
                        Case GDevice.GDeclaration.EFieldType.SerialNumberPrefix
                            If str.Length = 3 Then
                                rField.Info = str(0)
                            End If
                        Case GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey
                            If str.Length = 3 Then
                                rField.Info = str(2)
                            End If
                        Case GDevice.GDeclaration.EFieldType.SerialNumberCode
                            If str.Length = 3 Then
                                rField.Info = str(1)
                            End If
                        Case GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey
                            If str.Length = 3 Then
                                rField.Info = str(0) & "-" & str(1)
                            End If
                    End Select
                    EditTextField(rField)
                Case GDevice.GDeclaration.EFieldType.PermissionSerialNumber

                    If CurrentEditRequest.IsSpecimen Then
                        If CurrentEditRequest.RTicketsCodes Is Nothing Then
                            CurrentEditRequest.RTicketsCodes = New GCollectionGRTicketCode
                        End If
                        If CurrentEditRequest.RTicketsCodes.Count = 0 Then
                            CurrentEditRequest.RTicketsCodes.Add(New GRTicketCode, Nothing, Nothing, Nothing)
                        End If
                        ' Item is 1-based here. For a specimen, the first ticket code is created
                        ' if missing and receives the field's value.
                        CurrentEditRequest.RTicketsCodes.Item(1).PermissionSerialNumber = rField.Info
                    Else
                        If CurrentEditRequest.RTicketsCodes IsNot Nothing Then
                            If CurrentEditRequest.RTicketsCodes.Count > 0 Then
                                If CurrentEditRequest.RTicketsCodes.Item(1).PermissionSerialNumber = "" Then
                                    Dim beginTime As Date = Now
                                    Dim request As New GRequest
                                    ' This is the same 250 ms / 5 s wait as for the serial number,
                                    ' here for the first ticket code's permission number.
                                    Do
                                        Dim bRet As Boolean = GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(CurrentEditRequest.CashDeskCode, CurrentEditRequest.Code, CurrentEditRequest.LocalPrinterCode, CurrentEditRequest.DistantPrinterCode, request)
                                        GBasicGBGlobal_definst.GB.FSystem.Sleep(250)
                                    Loop While (request.RTicketsCodes.Item(1).PermissionSerialNumber = "") And DateDiff(DateInterval.Second, beginTime, Now) < 5
                                    CurrentEditRequest.RTicketsCodes.Item(1).PermissionSerialNumber = request.RTicketsCodes.Item(1).PermissionSerialNumber
                                End If
                            End If
                        End If
                    End If
                    If CurrentEditRequest.RTicketsCodes IsNot Nothing Then
                        If CurrentEditRequest.RTicketsCodes.Count > 0 Then
                            rField.Info = CurrentEditRequest.RTicketsCodes.Item(1).PermissionSerialNumber
                            EditTextField(rField)
                        End If
                    End If
            End Select
        Next
    End Sub

    Private Function EditPictureField(ByRef Field As GDevice.GRField) As Boolean
        With Field
            If .Info = "" Then
                Return False
            End If


            Dim x As Integer
            Dim y As Integer
            Dim fileName As String

            ' Positions are in mm plus the printer's dx/dy offset. CShort rounds halves to even
            ' and throws beyond 32767.
            x = CShort(Field.XPos + Printer.dx)
            y = CShort(Field.YPos + Printer.dy)

            fileName = Field.Info

            ' A name without a dot gets ".JPG", and every photo is looked up under
            ' GLocalPath\PRINT\PHOTO.
            If InStr(fileName, ".") = 0 Then
                fileName += ".JPG"
            End If
            fileName = GBasicGBGlobal_definst.GB.GLocalPath & "\PRINT\PHOTO\" & fileName

            Dim ImageToPrint As Image
            Try
                ImageToPrint = Image.FromFile(fileName)
            Catch ex As System.Exception
                ' A missing or unreadable picture is skipped, and the function returns False.
                Return False
            End Try

            Dim bRotated As Boolean = False

            ' Angles from 90 to 179 and from 270 to 359 exchange the image's width and height, so
            ' XDim and YDim are swapped below to keep the printed box the same shape. Angles below
            ' 90 print unrotated.
            Select Case Field.WritingDirection
                Case 90 To 179
                    ImageToPrint.RotateFlip(RotateFlipType.Rotate90FlipNone)
                    bRotated = True
                Case 180 To 269
                    ImageToPrint.RotateFlip(RotateFlipType.Rotate180FlipNone)
                Case 270 To 359
                    ImageToPrint.RotateFlip(RotateFlipType.Rotate270FlipNone)
                    bRotated = True
            End Select

            Try
                ' Scaling needs both dimensions to be nonzero; otherwise the image is drawn at its
                ' own size, taken from its DPI.
                If Field.XDim <> 0 And Field.YDim <> 0 Then
                    Dim swapWidthHeight As Integer = Field.XDim
                    Dim swapHeightWidth As Integer = Field.YDim
                    If bRotated Then
                        'Swap Width et Height
                        Dim swap As Integer = swapWidthHeight
                        swapWidthHeight = swapHeightWidth
                        swapHeightWidth = swap
                    End If
                    MyGraphics.DrawImage(ImageToPrint, x, y, swapWidthHeight, swapHeightWidth)
                Else
                    MyGraphics.DrawImage(ImageToPrint, x, y)
                End If
            Catch ex As Exception
                Trace(CS.TraceLevel.Error, "Erreur DrawImage x={0} y={1} <{2}> : {3}", x, y, fileName, ex)
                Return False
            End Try
            ImageToPrint.Dispose()
        End With

        Return True
    End Function
    Private Sub EditTextField(ByVal Field As GRField)

        With Field

            If .Info = "" Then
                Exit Sub
            End If
            ' A lone "#" prints as a single space, and an empty Info prints nothing.
            If .Info = "#" Then .Info = " "

            _printContext.PrintTextDirect(hDC, Field.Info, Field.Location, Field.MakePrintTextParam(), True)

        End With
    End Sub
    Private Sub EditBarCodeField(ByVal [field] As GRField)

        If [field].Info = "" Then
            Exit Sub
        End If

        ' Only the ECic_Q8 and ECustomer_Code formats are drawn; any other format prints nothing.
        If [field].Format <> GDevice.GDeclaration.EFieldFormat.CicQ8 And [field].Format <> GDevice.GDeclaration.EFieldFormat.CustomerCode Then
            Exit Sub
        End If

        Dim e_rotateFlipType As RotateFlipType = RotateFlipType.RotateNoneFlipNone

        Select Case CType([field].WritingDirection, GDevice.GDeclaration.EFieldWritingDirection)
            Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                e_rotateFlipType = System.Drawing.RotateFlipType.Rotate270FlipNone
            Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp
                e_rotateFlipType = System.Drawing.RotateFlipType.Rotate180FlipNone
            Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight
                e_rotateFlipType = System.Drawing.RotateFlipType.Rotate90FlipNone
        End Select

        'Et les mm de la feuille sont indépendants de l'orientation
        'de l'imprimante, mais dépendent de l'orientation du page layout, c'est à dire du
        'champ d'impression, seule la largeur et la hauteur du champ d'impression inverse
        'ces deux valeurs
        'Convertir les mm en pixels, afin d'appeler DrawImage selon l'orientation du "DPI" :
        'logX est la résolution de l'imprimante selon l'axe des X (normalement 600dpi) et
        'Et les mm de la feuille d'impression sont toujours centimétrés de la même façon,
        'selon l' "axe des X" ou l' "axe des Y", c'est l'imprimante qui comprend quel paramétrage
        'appliquer via le logPixels, se qui fait que pour mettre ou imprimer de la de la largeur à X mm,
        'il faut attribuer autant de pixel que ce que dit le logPixels, ainsi il faut passer par la formule X mm vers pixels *
        'ou X pixels vers nb de mm de cette manière :
        'Ainsi pour convertir un nombre X de mm vers pixel, il faut passer par la formule :
        'Pixels = (nb de mm de X) * (Résolution dpi de X) est égale à X mm * (dpi de X / 25,4)))
        'exemple avec l'imprimante : dpi = 600 et impression en 840 mm
        '840 mm = 840 * (600 / 25.4) =  19842.519685039370078740157480315 pixels
        Dim nlogPixelHeight As Single
        Dim nlogPixelWidth As Single

        'Traiter le facteur de redimensionnement provenant de l'orientation
        If ([field].WritingDirection = GDevice.GDeclaration.EFieldWritingDirection.RightLeft) Or ([field].WritingDirection = GDevice.GDeclaration.EFieldWritingDirection.LeftRight) Then
            'Inversion de nlog si le writing direction va à 90 et 270
            nlogPixelHeight = Me.nLogPixelY
            ' Each dimension takes the DPI of the axis it lands on after rotation. When DpiX
            ' equals DpiY, the swap changes nothing.
            nlogPixelWidth = Me.nLogPixelX
        Else
            nlogPixelHeight = Me.nLogPixelX
            nlogPixelWidth = Me.nLogPixelY
        End If

        Dim nBarCodeHeight As Double

        'Épaisseur de la barre
        nBarCodeHeight = [field].XDim
        If nBarCodeHeight = 0 Then
            'Si =0 alors on veut l'épaisseur la plus fine possible i.e. 1 px
            nBarCodeHeight = 1
        End If
        '4 px = 1 mm donc on divise par "4" pour obtenir une épaisseur de la barre en mm i.e. le "GetYDim"
        '25,4 mm = 1 pouce donc (1 mm = [valeur] pouce) il faut diviser par "25,4"
        nBarCodeHeight = nBarCodeHeight / 4 / 25.4
        '(Nombre de pixels) = (Nb mm) * (Nb pixels au pouce)
        '(ce qui revient donc à faire un tableau de proportionnalité : un pouce = tant de pixels, et l'orientation écran entre en compte)
        nBarCodeHeight = nBarCodeHeight * nlogPixelHeight
        Dim nBarCodeYDim As Integer
        ' XDim is in quarter millimetres, and CType rounds to nearest. At 600 dpi, XDim 2 gives 2
        ' / 4 / 25.4 * 600 ≈ 11.81, so 12 px of bar thickness. XDim 0 is treated as 1, giving ≈
        ' 5.9, so 6 px.
        nBarCodeYDim = CType(nBarCodeHeight, Integer)

        Dim nBarCodeQZFwHeight As Integer
        ' The quiet-zone height is 2.5 times the bar thickness, rounded up: 12 px gives 30 px.
        nBarCodeQZFwHeight = CType(Ceiling(nBarCodeYDim * 2.5), Integer)

        Dim nBarCodeWidth As Integer
        ' YDim is the barcode length in mm: 15 mm at 600 dpi gives 15 / 25.4 * 600 ≈ 354 px.
        nBarCodeWidth = CType([field].YDim / 25.4 * nlogPixelWidth, Integer)

        Dim bitmap As Bitmap = GBasicCS.Barcode.DrawBarcode2Of5Interleaved([field].Info, nBarCodeWidth, nBarCodeYDim, nBarCodeQZFwHeight)

        Dim nBarCodeWidthInMM As Single
        'Le Width est converti en size de Graphics.DrawImage
        'La largeur (avant d'être convertie on pixels par la propriété SetResolution)
        'par rapport au dpi et on convertit cette largeur en mm
        nBarCodeWidthInMM = CType(bitmap.Width / nlogPixelHeight * 25.4, Single)
        Dim nBarCodeHeightInMM As Single
        nBarCodeHeightInMM = [field].YDim

        ' With the bitmap resolution set to the printer DPI, DrawImage without a size prints it at
        ' its physical size (pixels / dpi inches).
        bitmap.SetResolution(Me.nLogPixelX, Me.nLogPixelY)
        bitmap.RotateFlip(e_rotateFlipType)


        'Logix (premier paramètre de la fonction DrawImage)
        Dim LogX As Single
        'Logy (second parmaètre de DrawImage)
        Dim LogY As Single

        'Il n'y a pas de writing direction sur le "Graphics.DrawImage"
        'D'où le traitement particulier
        LogX = CShort(([field].XPos + Me.Printer.dx))
        LogY = CShort(([field].YPos + Me.Printer.dy))

        Select Case [field].WritingDirection
            'C'est la position du X qui change selon le writing direction
            'Les "Height"/"YDim" et "Width"/"XDim" étant invariants !!
            'Notes : Le 90 et le 270 = Height <=> Width
            Case GDevice.GDeclaration.EFieldWritingDirection.RightLeft
                'L'origine du point est le bas (l'angle bottom left)
                LogX -= nBarCodeHeightInMM
                ' Offsets in mm are subtracted per direction, because DrawImage always places the
                ' bitmap's top-left corner at LogX/LogY. At 90° no offset is applied.
                LogY -= nBarCodeWidthInMM

            Case GDevice.GDeclaration.EFieldWritingDirection.BottomUp
                'L'origine du point est la droite : le bas (l'angle down right)
                LogX -= nBarCodeWidthInMM
            Case GDevice.GDeclaration.EFieldWritingDirection.LeftRight
                'L'origine du point est la droite : le bas (l'angle top right)
            Case Else
                LogY -= nBarCodeHeightInMM
        End Select

        Try
            ' At its size in mm at the printer's resolution: Mono draws a bitmap given no size by its pixels.
            MyGraphics.DrawImage(bitmap, LogX, LogY, CSng(bitmap.Width / Me.nLogPixelX * 25.4), CSng(bitmap.Height / Me.nLogPixelY * 25.4))
        Catch ex As Exception
            Trace(CS.TraceLevel.Error, "Erreur DrawBarcode x={0} y={1} : {2}", LogX, LogY, ex)
        End Try
        bitmap.Dispose()


        'Ajout code barre humain
        If [field].Style = 1 Then
            ' Style 1 adds human-readable text at the field's unadjusted position and direction.
            EditReadableBC([field].Info, [field].XPos, [field].YPos, CType([field].WritingDirection, GDevice.GDeclaration.EFieldWritingDirection))
        End If
    End Sub

    Private Function EditAccessControlBarcode(ByVal Request As GRequest) As Boolean

        ' With no access control active, nothing is printed and the call counts as success.
        If GSDControl.GAccessControl.CurrentAccessControl Is Nothing Then
            Return True
        End If
        Dim ret As GSDControl.CreateBarcodePermissionsView
        ret = GSDControl.GAccessControl.CurrentAccessControl.CreateBarcodePermissions(Request)
        ' Error returns False; NoBarcodePermission returns True without printing anything.
        Select Case ret.Status
            Case GSDControl.CreateBarcodePermissionsStatusEnum.Error
                Return False
            Case GSDControl.CreateBarcodePermissionsStatusEnum.NoBarcodePermission
                Return True
        End Select
        'Appel de la fonction spécialisé pour imprimer un code barre
        'sachant que l'on doit adapter dans toutes les orientations
        'ce code barre (si c'est à 90 ou 270 degrés, on ajuste les dimensions de la page
        'sinon on l'adapte à 180 ou on le laisse tel quel)
        EditBarCodeField(ret.BarcodePrintData)
        'Si pas de code humain, aucune raison que l'on imprime la permission visuelle
        If ret.HumanReadableInformation <> "" Then
            ' The human-readable line uses the barcode's own position and direction.
            With ret.BarcodePrintData
                EditReadableBC(ret.HumanReadableInformation, .XPos, .YPos, CType(.WritingDirection, GDevice.GDeclaration.EFieldWritingDirection))
            End With
        End If

        Return True
    End Function

    Friend Sub StartTestPrint()
        ' Without a request, the access-control barcode is skipped and the current Fields list is
        ' printed as it stands.
        CurrentEditRequest = Nothing
        StartPrint()
    End Sub

    Private Sub StartPrint()
        Trace(CS.TraceLevel.Warning, "Print - Begin")

        Dim PrinterSettings As New System.Drawing.Printing.PrinterSettings()
        PrinterSettings.PrinterName = _printerName 'PrinterName = "" :n'imprime pas
        With PrintDoc
            .PrinterSettings = PrinterSettings
            'Eviter qu'il envoie un MessageBox 'Merci de patienter'
            .PrintController = New Drawing.Printing.StandardPrintController()
            ' Print runs synchronously and raises PrintPage once. HasMorePages is never set, so
            ' each call prints one page, i.e. one copy, and exceptions thrown here reach the Catch
            ' in Edit.
            .Print()
        End With

        Trace(CS.TraceLevel.Warning, "Print - End")
    End Sub

    Private Sub PrintDoc_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs) Handles PrintDoc.PrintPage
        With e.Graphics
            ' The DPI is kept for barcode sizing. Both values stay zero until a page has started.
            Me.nLogPixelX = .DpiX
            Me.nLogPixelY = .DpiY
            ' PrintContext gets pixels per millimetre from the vertical DPI: 600 dpi gives 600 /
            ' 25.4 ≈ 23.62. Once PageUnit is set to millimetres, every Graphics coordinate on this
            ' page is in mm, so field positions reach DrawImage without conversion.
            _printContext = New PrintContext(0, 0, CSng(.DpiY / 25.4))
            .PageUnit = GraphicsUnit.Millimeter
        End With

        MyGraphics = e.Graphics
        If CurrentEditRequest IsNot Nothing Then
            EditAccessControlBarcode(CurrentEditRequest)
        End If
        ' This pass draws only images, interleaved 2-of-5 barcodes and static images; every other
        ' field waits for the HDC pass below. The access-control barcode is drawn first, and only
        ' when a real request is being edited.
        EditFields(True)
        MyGraphics = Nothing

        ' The device context is taken only after every Graphics-based draw has finished, because
        ' the Graphics object cannot be drawn on while its HDC is held. Text fields go through
        ' this raw HDC, while images and barcodes go through Graphics.
        hDC = e.Graphics.GetHdc()
        EditFields(False)
        e.Graphics.ReleaseHdc(hDC)
    End Sub
#End Region

    Public Overrides Sub Dispose()

    End Sub

End Class
#End Region


#Region "Classe GGlobal"
Module GGlobal

    Public Enum EGDomain
        EConfigTest = 0
    End Enum

    ''' <summary>
    ''' One trace source is shared by the whole driver.
    ''' </summary>
    Private _trace As New GTrace(CS.TraceSourceEnum.GDRVWinPrinter)
    Public Sub Trace(ByVal level As CS.TraceLevel, ByVal format As String, ByVal ParamArray params() As Object)
        _trace.Print(level, format, params)
    End Sub
    Public Sub Trace(ByVal level As CS.TraceLevel, ByVal msg As String)
        _trace.Print(level, msg)
    End Sub

    Public Config As New GBasic.GConfig, _
           MMessage As New GBasic.GMMessage

End Module
#End Region


#Region "Module UpgradeSupport"
Module UpgradeSupport
    Friend GBasicGBGlobal_definst As New GBasic.GBGlobal
    Friend GUIGUIGlobal_definst As New GUI.GUIGlobal
    Friend GDeviceGDevGlobal_definst As New GDevice.GDevGlobal
End Module
#End Region
