' Drives a printer-encoder through the GKDLibCS coder library. Each public request handler follows
' the same path: it opens the _bll link, checks device status, feeds a ticket, encodes or reads
' the chip through GSDKeyD or access control, builds a print layer from the request's fields and
' prints it, then ejects, disconnects and publishes the request status. Init must run first,
' because it creates the _bll link, binds the ini config, loads Param and sets head heating. A
' shared bInitAfterError flag is raised on device errors and aborted jobs, and it makes the next
' handler re-apply heating through ReInitParameters before doing any work. Printing has two
' phases: PrepareFields draws text, barcode and picture fields into the coder's layer, then
' EditFields sets strobe timing, can erase rewritable stock, and prints.
Option Strict Off
Option Explicit On



Imports GBasic.GGBasic

Imports GDevice
Imports GDevice.GDeclaration

Imports GKDLibCS.CO_ERROR
Imports GKDLibCS.CO_PREHEATING
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility


''' <summary>
''' Besides the base driver operations (Init, Edit, Cancel, GetStatus, ConfigureAndTest), the class
''' serves firmware update, monetic, permission reading, recycling and rental requests through the
''' interfaces it implements, and all of them share one device link and one print layer.
''' </summary>
Public Class GGSD360
    Inherits GDevice.GPrinterDriver
    Implements GDevice.IFirmwareUpdatable
    Implements GDevice.IPrinterMonetic
    Implements GDevice.IPrinterReadPermission
    Implements GDevice.IPrinterRecycle
    Implements GDevice.IPrinterRental

    ''' <summary>
    ''' Set in Init from the base Printer; its Param string holds the port before the first comma,
    ''' which GetPrinterPort parses when the _bll link is created.
    ''' </summary>
    Private Pr As GDevice.GPrinter

    ''' <summary>
    ''' Backing store for Config; created in Class_Initialize_Renamed and bound to the chosen
    ''' GSD360.ini file in Init before Param.Load reads it.
    ''' </summary>
    Private mvarConfig As GBasic.GConfig

    ''' <summary>
    ''' Holds a pixels-per-unit value; the ppm property below computes its own result and does not
    ''' read this field.
    ''' </summary>
    Private mvarppm As Short
#Region "Stack's"
    ''' <summary>
    ''' Each Stack field keeps the tray that one stack-pair paper source feeds from; GetTicket
    ''' selects it, and on a failed selection NextStack switches it and the new value is kept, so
    ''' later tickets start from the tray that last worked.
    ''' </summary>
    Private Stack1_2 As Short
    Private Stack1_3 As Short
    Private Stack2_3 As Short

    ''' <summary>
    ''' The only three-way stack; GetTicket may advance it twice in one feed to try all three trays.
    ''' </summary>
    Private Stack1_2_3 As Short
#End Region

    ''' <summary>
    ''' Created in the constructor and filled from Config by InitParameters; jobs read
    ''' MinTemperature, PreInsert, auto-recycle and expired-level settings from it.
    ''' </summary>
    Friend Param As GParam

    ''' <summary>
    ''' Filled by EditAccessControlBarcode and read back by AccessControlBarCode fields in the same
    ''' PrepareFields pass; PrepareFields blanks both first, so a ticket never reuses the previous
    ''' ticket's barcode.
    ''' </summary>
    Private BarcodeData As String, HumanReadableBC As String

    ''' <summary>
    ''' Set once in Init by CheckMetamorphosisInUse; when False, CheckTemperature returns True at
    ''' once and InitHeating switches preheating off.
    ''' </summary>
    Friend _IsMetamorphosisUsed As Boolean

#Region "Forward access to public properties of another interface class"
    ''' <summary>
    ''' Cancels an issued ticket: after status check and feed, it withdraws the encoded permission
    ''' by the route the paper source needs (keycard cancel, access-control cancel, or chip cancel
    ''' only on the card collector), then erases, reprints or ejects the ticket; the collector ends
    ''' with status 20, other sources with Ok.
    ''' </summary>
    Public Overrides Function Cancel(ByVal Request As GDevice.GRequest) As GDevice.GDeclaration.ERequestStatus
        Dim pparams As GData.PrintParameters

        Cancel = Nothing
        ' Print parameters are fetched before the port opens, because both the erase and the
        ' reprint paths below need strobe timings and the thermo-rewrite flag.
        pparams = GetPrintParameters(Request)


        ' On a failed connect OpenPortUpdateRequest has already set NoAnswer and published it, so
        ' the status is returned without a Disconnect.
        If Not OpenPortUpdateRequest(Request) Then
            Cancel = Request.Status
        Else
            ' A previous error may have reset the head heating on the device, so it is re-applied
            ' before any feed.
            If bInitAfterError Then
                ReInitParameters()
            End If

            ' Verification d'existence tickets
            If Not GetStatusInternal(Request) Then
                ' The device reported an error: GetStatusInternal has copied it into the request
                ' and raised bInitAfterError, so only the log entry and publication remain.
                Request.LogMessage = "GSD360.Cancel (1) : " & Request.NumberOfPrinted & "/" & Request.Quantity & " (" & Request.Status & " - " & Request.StatusText & ")"
                Request.UpdateInProcess()
                _bll.Disconnect()
                Return Request.Status
            Else
                ' The interim status is published before device work starts; the success path
                ' below replaces it, while each failing step leaves its own status in the request.
                Request.Status = 9 ' EASYERROR
                Request.LogMessage = "GSD360.Cancel (2) : " & Request.NumberOfPrinted & "/" & Request.Quantity & " (" & Request.Status & " - " & Request.StatusText & ")"
                Request.UpdateInProcess()

                ' Cancel feeds with optimized print mode off, as all single-ticket handlers here
                ' do; only Edit's first feed per ticket turns it on.
                Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)

                ' GetTicket has already written the coder error into the request on failure.
                If Not GetTicket(Request) Then
                    GoTo Exit_Cancel
                End If

                Select Case Request.PaperSource
                    Case EPaperSource.PSMiddleTransport, EPaperSource.PSImprintOnChipOn, EPaperSource.PSNoImprintOnChipOn, EPaperSource.PSMSImprintOnChipOn, EPaperSource.PSMSNoImprintOnChipOn, EPaperSource.PSSPToMSChipOn, EPaperSource.PSSPToSPChipOn, EPaperSource.PSSPIBToSPChipOn, EPaperSource.PSSPIBToMSChipOn
                        ' Chip-bearing sources: the keycard permission is cancelled first, and a
                        ' failed cancel ejects the ticket without touching its print.
                        If Not GSDKeyD.GKDEncode.ACCancelKeycard(_bll, Request, Request.PaperSource = EPaperSource.PSCardCollector) Then
                            Co370.CO_ExitTicket()
                            GoTo Exit_Cancel
                        End If
                        ' on efface et on imprime tout de suite car la carte étant avancée, on ne peut plus revenir en arrière
                        If Request.PrintingFormatCode.Value <> "" And Request.NumberOfField = 0 Then
                            If pparams.IsThermoRewrite AndAlso Not Request.IsDataCarrierSingleUse Then
                                ' The head must be hot enough before erasing when metamorphosis
                                ' heating is in use; CheckTemperature sets SystemError otherwise.
                                If Not CheckTemperature(Request) Then
                                    Co370.CO_ExitTicket()
                                    GoTo Exit_Cancel
                                End If
                                ' Passing True makes the erase eject the ticket, so no separate
                                ' CO_ExitTicket follows on success.
                                Dim err As GKDLibCS.CO_ERROR = EraseTicketThermoRewrite(pparams, True)
                                If err <> NOERROR Then
                                    GDevice.DevStatusAndInfo.UpdateRequestWithCoder370Error(Request, err)
                                    Co370.CO_ExitTicket()
                                    GoTo Exit_Cancel
                                End If
                            Else
                                Co370.CO_ExitTicket()
                            End If
                        ElseIf Request.PrintingFormatCode.Value <> "" And Request.NumberOfField > 0 Then
                            PrepareFields(Request, False)
                            If Not CheckTemperature(Request) Then
                                Co370.CO_ExitTicket()
                                GoTo Exit_Cancel
                            End If
                            If Not EditFields(Request, pparams, False) Then
                                Co370.CO_ExitTicket()
                                GoTo Exit_Cancel
                            End If
                        Else
                            Co370.CO_ExitTicket()
                        End If
                    ' On the card collector only the chip permission is cancelled; nothing is fed,
                    ' printed or ejected.
                    Case EPaperSource.PSCardCollector
                        If Not GSDKeyD.GKDEncode.ACCancelKeycard(_bll, Request, Request.PaperSource = EPaperSource.PSCardCollector) Then
                            GoTo Exit_Cancel
                        End If
                    ' Sources without a chip carry their permissions in access control, so those
                    ' are cancelled there, then the ticket is reprinted from its fields or
                    ' ejected.
                    Case EPaperSource.PSNoChipOnRear, EPaperSource.PSNoChipOnFront, EPaperSource.PSMSImprintOnNoChipOn, EPaperSource.PSMSNoImprintOnNoChipOn, EPaperSource.PSImprintOnNoChipOn, EPaperSource.PSNoImprintOnNoChipOn, EPaperSource.PSSPToMSNoChipOn, EPaperSource.PSSPToSPNoChipOn, EPaperSource.PSSPIBToSPNoChipOn, EPaperSource.PSSPIBToMSNoChipOn
                        If Not GSDControl.GAccessControl.CancelAllPermissionsInRequest(Request) Then
                            Co370.CO_ExitTicket()
                            GoTo Exit_Cancel
                        End If
                        If Request.PrintingFormatCode.Value <> "" And Request.NumberOfField > 0 Then
                            PrepareFields(Request, False)
                            If Not CheckTemperature(Request) Then
                                Co370.CO_ExitTicket()
                                GoTo Exit_Cancel
                            End If
                            If Not EditFields(Request, pparams, False) Then
                                Co370.CO_ExitTicket()
                                GoTo Exit_Cancel
                            End If
                        Else
                            Co370.CO_ExitTicket()
                        End If
                End Select

                If Request.PaperSource = EPaperSource.PSCardCollector Then
                    Request.Status = 20 'OK / Not Distributed
                Else
                    Request.Status = GDevice.GDeclaration.ERequestStatus.Ok
                End If
                ' Cancel handles the request as one unit, so success marks the whole quantity
                ' done.
                Request.NumberOfPrinted = Request.Quantity
            End If

' Reached by both success and failure; the status is published and the link closed either way, and
' unlike Edit's exit this path does not raise bInitAfterError.
Exit_Cancel:
            Request.UpdateInProcess()

            _bll.Disconnect()
            Cancel = Request.Status
        End If

    End Function
#End Region

#Region "Properties"

    Friend Property Config() As GBasic.GConfig
        Get
            Config = mvarConfig
        End Get
        Set(ByVal Value As GBasic.GConfig)
            mvarConfig = Value
        End Set
    End Property

    ''' <summary>
    ''' Fetched from GGlobal on each access rather than cached in the instance.
    ''' </summary>
    Friend ReadOnly Property Co370() As GKDLibCS.CO370
        Get
            Return GGlobal.GetCo370()
        End Get
    End Property

    ''' <summary>
    ''' Factor that turns field positions and sizes into coder coordinates: 12 on TX printers, 8
    ''' otherwise. Example: a field at XPos 10 with Printer.dx 2 lands at (10 + 2) * 8 = 96 on a
    ''' non-TX printer.
    ''' </summary>
    Friend ReadOnly Property ppm() As Short
        Get
            If GGlobal.IsPrinterTX Then
                ppm = 12
            Else
                ppm = 8
            End If
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Looks up erase and heating times, thermo-rewrite and metamorphosis settings for the
    ''' request's support and its cash desk and company, always under the Coder370TX family.
    ''' </summary>
    Private Function GetPrintParameters(ByVal request As GDevice.GRequest) As GData.PrintParameters
        Return GData.PrintParameters.GetFromSupportAndCoder(request.Support, GDevice.CoderFamily.Coder370TX, New GBasic.GCodeAndCompany(request.CashDeskCode.Value, request.CompanyCode.Value))
    End Function

    ''' <summary>
    ''' Opens the link for the configuration dialog; if the connect throws, the message is shown and
    ''' Exit Function returns the default False.
    ''' </summary>
    Public Overrides Function ConfigureAndTest(ByVal allowConfig As Boolean) As Boolean
        Dim frm As frmConfigureAndTest

        Try
            _bll.Connect()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Function
        End Try

        frm = New frmConfigureAndTest()
        frm.ObjPr = Me
        frm.allowConfig = allowConfig

        frm.ShowDialog()

        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            ' Parameters are reloaded after an OK dialog unless the host process name starts with
            ' GUIDEVICE, compared in upper case.
            If Not Process.GetCurrentProcess.ProcessName.ToUpper.StartsWith("GUIDEVICE") Then
                InitParameters()
            End If
        End If
        _bll.Disconnect()
        Return True
    End Function

    ''' <summary>
    ''' Returns True as soon as any ticket code carries a PermissionUPID; Edit uses this as proof
    ''' that encoding wrote a permission.
    ''' </summary>
    Private Function IsCodingSucceeded(ByVal request As GDevice.GRequest) As Boolean
        For Each o As GDevice.GRTicketCode In request.RTicketsCodes
            If Not String.IsNullOrEmpty(o.PermissionUPID) Then
                Return True
            End If
        Next

        Return False
    End Function


    ''' <summary>
    ''' Makes sure the head is at least Param.MinTemperature before metamorphosis printing or
    ''' erasing; with metamorphosis off the check is skipped.
    ''' </summary>
    Private Function CheckTemperature(ByVal request As GDevice.GRequest) As Boolean
        If Not _IsMetamorphosisUsed Then
            Return True
        End If

        Dim current As Integer, target As Integer
        ' The non-short-circuit And evaluates left to right, so the read fills current before it
        ' is compared. Example: MinTemperature 60 and a reading of 55 falls through to reheating.
        If Co370.CO_ReadHeadTemperature(current, target) = NOERROR And current >= Param.MinTemperature Then
            Return True
        End If

        ' One reheating attempt is made; the second reading decides, and a failure sets
        ' SystemError so the caller aborts the ticket.
        InitHeating()

        If Co370.CO_ReadHeadTemperature(current, target) <> NOERROR Or current < Param.MinTemperature Then
            request.Status = GDevice.GDeclaration.ERequestStatus.SystemError
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Prints the request's remaining tickets one by one: each is fed, encoded when the source has
    ''' a chip, laid out from its fields and printed; any abort goes to Exit_Edit, which ejects,
    ''' flags reinitialisation and publishes the status.
    ''' </summary>
    Public Overrides Function Edit( _
        ByVal Request As GDevice.GRequest, _
        ByRef StringToPrint As String _
        ) As GDevice.GDeclaration.ERequestStatus
        Dim pparams As GData.PrintParameters

        pparams = GetPrintParameters(Request)

        GetTickCount()

        If Not OpenPortUpdateRequest(Request) Then
            Return Request.Status
        Else
            If bInitAfterError Then
                ReInitParameters()
            End If

            ' StringToPrint is always handed back empty; output goes straight to the device.
            StringToPrint = ""
            Dim i As Integer
            Dim bEraseTRW As Boolean

            ' Verification d'existence tickets
            If Not GetStatusInternal(Request) Then
                Request.LogMessage = "GSD360.Edit (1) : " & Request.NumberOfPrinted & "/" & Request.Quantity & " (" & Request.Status & " - " & Request.StatusText & ")"
                _bll.Disconnect()
                Request.UpdateInProcess()
                Return Request.Status
            Else
                Request.Status = 9 ' EASYERROR
                Request.LogMessage = "GSD360.Edit (2) : " & Request.NumberOfPrinted & "/" & Request.Quantity & " (" & Request.Status & " - " & Request.StatusText & ")"
                Request.UpdateInProcess()

                ' The loop resumes after the tickets already counted. Example: Quantity 5 with
                ' NumberOfPrinted 2 prints tickets 3, 4 and 5.
                For i = Request.NumberOfPrinted + 1 To Request.Quantity
                    bEraseTRW = False

                    ' Temperature is checked per ticket, because heating can drop during a long
                    ' batch.
                    If Not CheckTemperature(Request) Then
                        GoTo Exit_Edit
                    End If

                    ' The first feed of each ticket uses optimized mode; the readiness retries
                    ' below switch it off.
                    Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_YES)

                    If Not GetTicket(Request) Then
                        GoTo Exit_Edit
                    End If

                    ' Sources without a chip are print only, chip sources are encoded and then
                    ' printed, and any other source is rejected with BadRequest.
                    Select Case Request.PaperSource
                        Case EPaperSource.PSNoChipOnFront, _
                            EPaperSource.PSNoChipOnRear, _
                            EPaperSource.PSImprintOnNoChipOn, _
                            EPaperSource.PSNoImprintOnNoChipOn, _
                            EPaperSource.PSMSImprintOnNoChipOn, _
                            EPaperSource.PSMSNoImprintOnNoChipOn, _
                            EPaperSource.PSSPToMSNoChipOn, _
                            EPaperSource.PSSPToSPNoChipOn, _
                            EPaperSource.PSSPIBToSPNoChipOn, _
                            EPaperSource.PSSPIBToMSNoChipOn
                            ' BCFlag True draws the access-control barcode, so a failure to create
                            ' barcode permissions aborts the ticket.
                            If Not PrepareFields(Request, True) Then
                                GoTo Exit_Edit
                            End If
                            ' If the ticket does not reach the print position, stack-pair sources
                            ' get one more feed, in which GetTicket may switch trays; single-tray
                            ' sources abort.
                            If Not IsTicketReady(Request) Then
                                If Not (Request.PaperSource = EPaperSource.PSSPToMSNoChipOn Or _
                                        Request.PaperSource = EPaperSource.PSSPToSPNoChipOn Or _
                                        Request.PaperSource = EPaperSource.PSSPIBToSPNoChipOn Or _
                                        Request.PaperSource = EPaperSource.PSSPIBToMSNoChipOn) Then
                                    GoTo Exit_Edit
                                End If
                                Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)
                                If Not GetTicket(Request) Then
                                    GoTo Exit_Edit
                                End If
                            End If
                            ' UPID text is drawn on top of the layer PrepareFields has just built.
                            If IsFormatHasUpid(Request) Then
                                ' maj du champ upid dans la request à partir de la collection des codes
                                PrepareUpidField(Request)
                            End If
                            ' Sources without a chip are never erased before printing.
                            If Not EditFields(Request, pparams, False) Then
                                GoTo Exit_Edit
                            End If

                        Case EPaperSource.PSMiddleTransport, _
                            EPaperSource.PSChipOnFront, _
                            EPaperSource.PSImprintOnChipOn, _
                            EPaperSource.PSCardCollector, _
                            EPaperSource.PSNoImprintOnChipOn, _
                            EPaperSource.PSMSImprintOnChipOn, _
                            EPaperSource.PSMSNoImprintOnChipOn, _
                            EPaperSource.PSSPToMSChipOn, _
                            EPaperSource.PSSPToSPChipOn, _
                            EPaperSource.PSSPIBToSPChipOn, _
                            EPaperSource.PSSPIBToMSChipOn
                            Dim hasSerialNumber As Boolean, hasUpidNumber As Boolean

                            ' Both flags depend only on the format, so they are computed once
                            ' before encoding.
                            hasSerialNumber = IsFormatHasSerialNumber(Request)
                            hasUpidNumber = IsFormatHasUpid(Request)

                            ' Without serial-number fields the layer is built before encoding;
                            ' with them it is built after encoding, from the request as the
                            ' encoding step leaves it.
                            If Not hasSerialNumber AndAlso Request.PaperSource <> EPaperSource.PSCardCollector Then
                                PrepareFields(Request, False)
                            End If

                            ' Same readiness retry as the no-chip path; on the card collector,
                            ' readiness means the chip directory could be read.
                            If Not IsTicketReady(Request) Then
                                Select Case Request.PaperSource
                                    Case EPaperSource.PSSPToMSChipOn, EPaperSource.PSSPToSPChipOn, EPaperSource.PSSPIBToSPChipOn, EPaperSource.PSSPIBToMSChipOn
                                    Case Else
                                        GoTo Exit_Edit
                                End Select
                                Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)
                                If Not GetTicket(Request) Then
                                    GoTo Exit_Edit
                                End If
                            End If

                            ' Starts from the per-source Param setting and is passed to the
                            ' encoder and then to EditFields as its erase flag.
                            Dim autoRecycle As Boolean = Param.IsAutoRecycle(Request.PaperSource)

                            ' Specimens are neither encoded nor personalised, so autoRecycle keeps
                            ' Param's value for them.
                            If Not Request.IsSpecimen Then
                                Dim ecrv As GSDControl.EncodeKeycardResponseView = GSDKeyD.GKDEncode.ACEncodeKeycard(_bll, Request, autoRecycle, Param.DeleteExpiredLevels, Request.PaperSource = EPaperSource.PSCardCollector, False)

                                ' When the encoder reports rewritable data to erase on reusable
                                ' thermo-rewrite stock, erasing before print is forced even if
                                ' Param disables auto-recycle.
                                If ecrv.EraseTRWNeeded And pparams.IsThermoRewrite Then
                                    If Not Request.IsDataCarrierSingleUse Then
                                        autoRecycle = True
                                    End If
                                End If

                                ' An encoding failure aborts through Exit_Edit, which ejects the
                                ' ticket and flags reinitialisation.
                                If Not ecrv.Result Then
                                    GoTo Exit_Edit
                                End If

                                ' Personalisation is written only when the request carries it, and
                                ' its result is not checked.
                                If Not Request.PersoClient Is Nothing Then
                                    GSDKeyD.GKDEncode.WritePersoClient(_bll, Request, Request.PaperSource = EPaperSource.PSCardCollector)
                                End If
                            End If

                            ' At this point, coding succeeded, whatever the print result.
                            bEraseTRW = IsCodingSucceeded(Request)

                            ' Deferred layer build for formats with serial-number fields.
                            If hasSerialNumber AndAlso Request.PaperSource <> EPaperSource.PSCardCollector Then
                                PrepareFields(Request, False)
                            End If

                            ' For chip sources PrepareUpidField copies the first ticket code's
                            ' permission serial number into the field when it is not empty.
                            If hasUpidNumber Then
                                PrepareUpidField(Request)
                            End If

                            ' The card collector is never printed.
                            If Request.PaperSource <> EPaperSource.PSCardCollector Then
                                ' A print failure after successful coding does not abort:
                                ' CO_ExitTicket runs as part of the Trace arguments,
                                ' reinitialisation is flagged, and the loop goes on with the
                                ' ticket counted. Without coding success the job aborts.
                                If Not EditFields(Request, pparams, autoRecycle) Then
                                    If bEraseTRW Then
                                        ' Keycard is coded, but the ticket is not printed. So we force restart to get a nice handling: 
                                        ' If possible, auto recycling will been done at restart.
                                        bInitAfterError = True
                                        Trace(GBasicCS.TraceLevel.TL_ERR, "Edit Error: Coding succeeded / Print error - status={0} crExit={1}", Request.Status, CInt(Co370.CO_ExitTicket))
                                    Else
                                        GoTo Exit_Edit
                                    End If
                                End If
                            End If

                            Exit Select
                        ' Paper sources not listed in either branch are refused.
                        Case Else
                            Request.Status = GDevice.GDeclaration.ERequestStatus.BadRequest
                            GoTo Exit_Edit
                    End Select
                    ' Advanced only after a ticket completes, so an abort leaves exactly the
                    ' finished tickets counted.
                    Request.NumberOfPrinted = i
                Next

                ' NumberOfPrinted counts each ticket once it went through, so an auto-increment
                ' field steps on and a jump to Exit_Edit leaves the tickets already done counted.
                Request.NumberOfPrinted = Request.Quantity

                If Request.IsKeycardExternal Then
                    Request.Status = 22 ' okinstat
                Else
                    Request.Status = GDevice.GDeclaration.ERequestStatus.Ok
                End If

                ' The success path returns here and never reaches Exit_Edit, so bInitAfterError
                ' stays as the loop left it, which may be True after a print failure following
                ' coding.
                _bll.Disconnect()

                Request.UpdateInProcess()

                Return Request.Status
            End If

' Reached only by GoTo from an aborted ticket.
Exit_Edit:
            If Request.PaperSource <> EPaperSource.PSCardCollector Then
                ' The collector holds no fed ticket to eject.
                Co370.CO_ExitTicket()
            End If
            ' Forces heating to be re-applied by the next handler.
            bInitAfterError = True
            _bll.Disconnect()
            Request.UpdateInProcess()

            Return Request.Status
        End If

    End Function

    ''' <summary>
    ''' Draws one barcode field, plus its human-readable text when asked; an empty Info draws
    ''' nothing at all, not even the text.
    ''' </summary>
    Private Sub EditBarCodeField( _
        ByVal Field As GDevice.GRField, _
        ByVal HumanReadableBC As String, _
        ByVal alwaysPrintHumanReadable As Boolean _
        )
        Dim BarCodeRotate As GKDLibCS.CO_ROTATE, Ret As GKDLibCS.CO_ERROR, x As Integer, y As Integer


        If String.IsNullOrEmpty(Field.Info) Then
            Exit Sub
        End If

        ' Rotate90 and LeftRight draw at CO_ROTATE_270; Rotate270, RightLeft and TopDown draw at
        ' CO_ROTATE_90; any other direction leaves the enum's default value.
        Select Case CType(Field.WritingDirection, EFieldWritingDirection)
            Case EFieldWritingDirection.Rotate90
                BarCodeRotate = GKDLibCS.CO_ROTATE.CO_ROTATE_270
            Case EFieldWritingDirection.Rotate270
                BarCodeRotate = GKDLibCS.CO_ROTATE.CO_ROTATE_90
            Case EFieldWritingDirection.LeftRight
                BarCodeRotate = GKDLibCS.CO_ROTATE.CO_ROTATE_270
            Case EFieldWritingDirection.RightLeft
                BarCodeRotate = GKDLibCS.CO_ROTATE.CO_ROTATE_90
            Case EFieldWritingDirection.TopDown
                BarCodeRotate = GKDLibCS.CO_ROTATE.CO_ROTATE_90
        End Select

        ' display human readable bar code according to style
        If alwaysPrintHumanReadable Or (Field.Style And 1) = 1 Then
            EditReadableBC(HumanReadableBC, Field.XPos, Field.YPos, Field.WritingDirection)
        End If

        ' Position in field units plus the printer offset, scaled by ppm.
        x = (Field.XPos + Printer.dx) * ppm
        y = (Field.YPos + Printer.dy) * ppm

        ' Bar height is YDim * ppm, for example 10 * 12 = 120 on TX; the returned error is not
        ' acted on.
        Ret = Co370.CO_DrawBarcode(x, y, BarCodeRotate, Field.YDim * ppm, Field.Info)
    End Sub

    ''' <summary>
    ''' Sets strobe timing: erase mode with EraseTime, metamorphosis heating followed by fast-erase
    ''' timing (stopping at the first error), or plain heating with HeatingTime.
    ''' </summary>
    Friend Function ApplyStrobe(pparams As GData.PrintParameters, bErase As Boolean) As GKDLibCS.CO_ERROR
        If bErase Then
            Return Co370.CO_SetStrobe(GKDLibCS.CO_STROBE_MODE.CO_SM_ERASE, pparams.EraseTime)
        ElseIf (pparams.UseMetamorphosis) Then
            Dim Ret As GKDLibCS.CO_ERROR

            Ret = Co370.CO_SetStrobe(GKDLibCS.CO_STROBE_MODE.CO_SM_HEATING_METAMORPHOSIS, pparams.HeatingTime)
            If Ret <> GKDLibCS.CO_ERROR.NOERROR Then
                Return Ret
            End If
            Return Co370.CO_SetStrobe(GKDLibCS.CO_STROBE_MODE.CO_SM_FAST_ERASE, pparams.FastEraseTime)
        Else
            Return Co370.CO_SetStrobe(GKDLibCS.CO_STROBE_MODE.CO_SM_HEATING, pparams.HeatingTime)
        End If
    End Function

    ''' <summary>
    ''' Optionally blanks rewritable stock, then prints the current layer; any coder error is
    ''' written into the request and False is returned, leaving eject to the caller.
    ''' </summary>
    Private Function EditFields(ByVal RE As GDevice.GRequest, pparams As GData.PrintParameters, ByVal eraseTRW As Boolean) As Boolean
        ' And binds tighter than AndAlso, so this reads (eraseTRW And IsThermoRewrite) AndAlso a
        ' reusable carrier.
        If eraseTRW And pparams.IsThermoRewrite AndAlso Not RE.IsDataCarrierSingleUse Then
            Dim ret As GKDLibCS.CO_ERROR

            ' Without metamorphosis a separate erase runs with no eject, so printing follows on
            ' the same ticket; with metamorphosis CO_DrawPoint over EraseLength * ppm is used
            ' instead, with a second argument that depends on the printer model.
            If Not pparams.UseMetamorphosis Then
                ret = EraseTicketThermoRewrite(pparams, False)
            ElseIf GGlobal.IsPrinterTX Then
                ret = Co370.CO_DrawPoint(pparams.EraseLength * ppm, 639)
            Else
                ret = Co370.CO_DrawPoint(pparams.EraseLength * ppm, 383)
            End If
            If ret <> GKDLibCS.CO_ERROR.NOERROR Then
                GDevice.DevStatusAndInfo.UpdateRequestWithCoder370Error(RE, ret)

                Return False
            End If
        End If

        Dim bAutoRetract As Boolean

        ' Auto retract needs PreInsert, a ticket that is not the end of batch, and a source other
        ' than the two imprint-on sources. Example: PreInsert on, EndBatch off, PSNoChipOnFront
        ' gives True; the batch's last ticket gives False.
        bAutoRetract = Param.PreInsert And Not RE.EndBatch And Not (RE.PaperSource = EPaperSource.PSImprintOnChipOn Or RE.PaperSource = EPaperSource.PSImprintOnNoChipOn)

        Dim crPrintTicket As GKDLibCS.CO_ERROR = PrintTicket(pparams, bAutoRetract)
        If crPrintTicket <> GKDLibCS.CO_ERROR.NOERROR Then
            GDevice.DevStatusAndInfo.UpdateRequestWithCoder370Error(RE, crPrintTicket)

            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Prints an image stored under the local PRINT\PHOTO folder by converting it to a temporary
    ''' BMP sized for the field and sending that bitmap to the coder.
    ''' </summary>
    Private Sub EditPictureField(ByVal Field As GDevice.GRField)


        Dim fich As String, fich8 As String, w As Integer, h As Integer

        fich = Field.Info
        ' A name with no dot is taken as JPEG, e.g. "logo" becomes "logo.JPG", while "logo.png" is
        ' kept.
        If InStr(fich, ".") = 0 Then
            fich = fich & ".JPG"
        End If

        fich = GBasicGBGlobal_definst.GB.GLocalPath + "\PRINT\PHOTO\" + fich

        ' Explicit field sizes are scaled by ppm (XDim 20 at ppm 8 gives 160); otherwise the
        ' printer type's default picture size is used.
        If Field.XDim <> 0 And Field.YDim <> 0 Then
            w = Field.XDim * ppm
            h = Field.YDim * ppm
        Else
            w = Printer.PrinterType.PictureWidth
            h = Printer.PrinterType.PictureHeight
        End If

        ' Dir returns an empty string for a missing file, and then nothing is printed or traced.
        If Dir(fich) <> "" Then
            fich8 = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.FSystem.GetTempDir(), Field.Info + ".BMP")
            If Not ConvertPicture(fich, fich8, GBasic.GDeclaration.EPictureFormat.EPFBmp, w, h, Field.WritingDirection) Then
                Trace(GBasicCS.TraceLevel.TL_ERR, "Error ConvertPicture <{0}> to {1} : {2}", fich, fich8, GBasicGBGlobal_definst.GB.Error.ToString)
            Else
                Try
                    Dim bmp As System.Drawing.Bitmap = GBasicCS.Tool.BitmapFromFile(fich8)

                    Dim xx As Integer = (Field.XPos + Printer.dx) * ppm
                    Dim yy As Integer = (Field.YPos + Printer.dy) * ppm


                    ' Printing errors are traced, not passed to the caller.
                    Co370.PrintPicture(xx, yy, bmp)
                Catch ex As Exception
                    Trace(GBasicCS.TraceLevel.TL_ERR, "Error printing image <" + fich8 + "> : " + ex.ToString)
                End Try

                ' The temporary BMP is removed whether or not printing worked, and delete errors
                ' are ignored.
                Try
                    IO.File.Delete(fich8)
                Catch ex2 As Exception
                    ' No care
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws one text field at its location plus the printer offset; no ppm scaling is applied
    ''' here, unlike barcodes and pictures.
    ''' </summary>
    Private Sub EditTextField(ByRef Field As GDevice.GRField)
        ' "#" becomes a single space, so the field is drawn blank instead of skipped by the empty
        ' check; since the field is ByRef, the caller's field keeps the space.
        If Field.Info = "#" Then
            Field.Info = " "
        End If

        If Field.Info = "" Then
            Exit Sub
        End If

        Try
            ' The global font-unit setting chooses between the two text renderers.
            If GDataGDGlobal_definst.GD.GDConfig.NewFontsCodingUnit.Value Then
                Co370.DrawTextMM(Field.Info, Field.Location + New System.Drawing.SizeF(Printer.dx, Printer.dy), Field.MakePrintTextParam())
            Else
                Co370.DrawTextOld(Field.Info, Field.Location + New System.Drawing.SizeF(Printer.dx, Printer.dy), Field.MakePrintTextParam())
            End If
        Catch ex As Exception
            ' window is possibly not enouth large for desired text.
        End Try
    End Sub

    ''' <summary>
    ''' Ejects the fed ticket on request; returns False only when the link cannot open, and
    ''' otherwise always reports Ok.
    ''' </summary>
    Public Function EjectCard(ByVal Request As GDevice.GRequest) As Boolean
        If Not OpenPortUpdateRequest(Request) Then
            Return False
        End If

        If bInitAfterError Then
            ReInitParameters()
        End If

        ' Middle transport and the card collector hold nothing to eject.
        Select Case Request.PaperSource
            Case EPaperSource.PSMiddleTransport
            Case EPaperSource.PSCardCollector
            Case Else
                Co370.CO_ExitTicket()
        End Select

        _bll.Disconnect()

        Request.Status = GDevice.GDeclaration.ERequestStatus.Ok
        Request.UpdateInProcess()

        EjectCard = True
    End Function

    ''' <summary>
    ''' Text after the first comma of Pr.Param; with no comma InStr gives 0 and the whole string is
    ''' returned.
    ''' </summary>
    Private Function GetParam() As String
        GetParam = Mid(Pr.Param, InStr(Pr.Param, ",") + 1)
    End Function

    ''' <summary>
    ''' Part of Pr.Param before the first comma, converted to Short.
    ''' </summary>
    Private Function GetPortNb() As Short
        GetPortNb = CShort(Left(Pr.Param, InStr(Pr.Param, ",") - 1))
    End Function

    ''' <summary>
    ''' Takes the port part before the comma and skips its first three characters. Example: "COM3,x"
    ''' yields 3, so the port is ComPortId + 2.
    ''' </summary>
    Private Function GetPrinterPort() As GKDLibCS.KDLibPort
        Dim portNumber As Integer, port As GKDLibCS.KDLibPort

        portNumber = CInt(Mid(Left(Pr.Param, InStr(Pr.Param, ",") - 1), 4))

        port = CType(GKDLibCS.KDLibPort.ComPortId + portNumber - 1, GKDLibCS.KDLibPort)

        Return port
    End Function

    ''' <summary>
    ''' Reads the personalisation data of a chip ticket and reports whether a serial number came
    ''' back.
    ''' </summary>
    Public Function GetSerialNumber(ByVal Request As GDevice.GRequest) As Boolean
        ' Cleared first, so every failure path returns False.
        Request.ClearSerialAndData()

        If Not OpenPortUpdateRequest(Request) Then
            Return False
        End If

        ' A failed status check falls through to Exit_GetSN, which still ejects and disconnects.
        If GetStatusInternal(Request) Then
            Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)
            If GetTicket(Request) Then
                Select Case Request.PaperSource
                    Case EPaperSource.PSMiddleTransport, _
                        EPaperSource.PSChipOnFront, _
                        EPaperSource.PSImprintOnChipOn, _
                        EPaperSource.PSCardCollector, _
                        EPaperSource.PSNoImprintOnChipOn, _
                        EPaperSource.PSMSImprintOnChipOn, _
                        EPaperSource.PSMSNoImprintOnChipOn, _
                        EPaperSource.PSSPToMSChipOn, _
                        EPaperSource.PSSPToSPChipOn, _
                        EPaperSource.PSSPIBToSPChipOn, _
                        EPaperSource.PSSPIBToMSChipOn
                        If Not IsTicketReady(Request) Then
                            GoTo Exit_GetSN
                        End If
                        ' Personalisation reading is what fills the serial number for chip
                        ' sources; for other sources it is cleared again.
                        If Not GSDKeyD.GKDEncode.ReadPersoClient(_bll, Request, Request.PaperSource = EPaperSource.PSCardCollector) Then
                            GoTo Exit_GetSN
                        End If
                    Case Else
                        Request.ClearSerialAndData()
                End Select

                Request.Status = 4 'OK
                Request.NumberOfPrinted = Request.Quantity
            End If
        End If

Exit_GetSN:
        If Request.PaperSource <> EPaperSource.PSCardCollector Then
            Co370.CO_ExitTicket()
        End If

        _bll.Disconnect()
        Request.UpdateInProcess()

        ' The result depends only on the serial number, not on Request.Status.
        GetSerialNumber = (Request.SerialNumber.Value <> "")
    End Function

    ''' <summary>
    ''' Standalone status query with its own connect and disconnect; a failed connect maps to
    ''' NoAnswer.
    ''' </summary>
    Public Overrides Function GetStatus() As GDevice.GDeclaration.ERequestStatus
        Try
            _bll.Connect()
        Catch
            Return GDevice.GDeclaration.ERequestStatus.NoAnswer
        End Try

        Dim ret As GKDLibCS.CO_ERROR = Co370.CO_GetErrorStatus()
        Dim info1 As New GDevice.DevStatusAndInfo(ret)
        _bll.Disconnect()

        Return info1.Code
    End Function

    ''' <summary>
    ''' Assumes the link is already open; an error status raises bInitAfterError and is copied into
    ''' the request.
    ''' </summary>
    Private Function GetStatusInternal(ByVal request As GDevice.GRequest) As Boolean
        Dim err As GKDLibCS.CO_ERROR = Co370.CO_GetErrorStatus()
        If err = NOERROR Then
            Return True
        Else
            bInitAfterError = True
            GDevice.DevStatusAndInfo.UpdateRequestWithCoder370Error(request, err)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Brings a ticket to the print position for the request's source, feeding only when the paper
    ''' sensor is empty, and writes any coder error into the request.
    ''' </summary>
    Private Function GetTicket(ByVal request As GDevice.GRequest) As Boolean
        Dim paperSource As EPaperSource = request.PaperSource
        Dim bOnPaperSensor As Boolean
        Dim bErrorSensorAfterPaperSensor As Boolean

        ' The collector has no paper path, so the poll is skipped and both sensor flags stay
        ' False.
        If paperSource <> GDevice.GDeclaration.EPaperSource.PSCardCollector Then
            Co370.CO_PollTicketPosition(bOnPaperSensor, bErrorSensorAfterPaperSensor)
        End If

        Dim ret As GKDLibCS.CO_ERROR = NOERROR
        Select Case paperSource
            ' Imprint-on sources feed from the front entry; the sources in the next case feed with
            ' -1.
            Case EPaperSource.PSImprintOnChipOn, EPaperSource.PSImprintOnNoChipOn
                If bOnPaperSensor = False Then
                    ret = Co370.CO_GetTicket(GKDLibCS.CO_ENTRYSOURCE.ES_Front)
                End If
            Case EPaperSource.PSNoChipOnFront, EPaperSource.PSChipOnFront, EPaperSource.PSNoChipOnRear
                If bOnPaperSensor = False Then
                    ret = Co370.CO_GetTicket(-1)
                End If
            Case EPaperSource.PSNoImprintOnChipOn, EPaperSource.PSNoImprintOnNoChipOn
                ' On three-tray printers each fixed source maps to one tray: 1 for NoImprintOn, 2
                ' for MSImprintOn, 3 for MSNoImprintOn; other printers feed with -1.
                If GGlobal.NBTrays = 3 Then
                    If Not bOnPaperSensor Then
                        ret = Co370.CO_SelectTray(1, True)
                    End If
                Else
                    If bOnPaperSensor = False Then
                        ret = Co370.CO_GetTicket(-1)
                    End If
                End If
            Case EPaperSource.PSMSImprintOnChipOn, EPaperSource.PSMSImprintOnNoChipOn
                If GGlobal.NBTrays = 3 Then
                    If Not bOnPaperSensor Then
                        ret = Co370.CO_SelectTray(2, True)
                    End If
                Else
                    If bOnPaperSensor = False Then
                        ret = Co370.CO_GetTicket(-1)
                    End If
                End If
            Case EPaperSource.PSMSNoImprintOnChipOn, EPaperSource.PSMSNoImprintOnNoChipOn
                If GGlobal.NBTrays = 3 Then
                    If Not bOnPaperSensor Then
                        ret = Co370.CO_SelectTray(3, True)
                    End If
                Else
                    If bOnPaperSensor = False Then
                        ret = Co370.CO_GetTicket(-1)
                    End If
                End If
            Case EPaperSource.PSCardCollector
                ret = NOERROR
            ' Stack-pair sources try the stored tray and, on error, switch through NextStack and
            ' retry once. Example: Stack1_2 is 1, tray 1 fails, it becomes 2 and the next ticket
            ' starts from tray 2.
            Case EPaperSource.PSSPToMSNoChipOn, EPaperSource.PSSPToMSChipOn
                If GGlobal.NBTrays = 3 Then
                    If Not bOnPaperSensor Then
                        ret = Co370.CO_SelectTray(Stack1_2, True)
                        If ret <> NOERROR Then
                            Stack1_2 = NextStack(paperSource, Stack1_2)
                            ret = Co370.CO_SelectTray(Stack1_2, True)
                        End If
                    End If
                Else
                    If bOnPaperSensor = False Then
                        ret = Co370.CO_GetTicket(-1)
                    End If
                End If
            Case EPaperSource.PSSPToSPNoChipOn, EPaperSource.PSSPToSPChipOn
                If GGlobal.NBTrays = 3 Then
                    If Not bOnPaperSensor Then
                        ret = Co370.CO_SelectTray(Stack1_3, True)
                        If ret <> NOERROR Then
                            Stack1_3 = NextStack(paperSource, Stack1_3)
                            ret = Co370.CO_SelectTray(Stack1_3, True)
                        End If
                    End If
                Else
                    If bOnPaperSensor = False Then
                        ret = Co370.CO_GetTicket(-1)
                    End If
                End If
            Case EPaperSource.PSSPIBToSPNoChipOn, EPaperSource.PSSPIBToSPChipOn
                If GGlobal.NBTrays = 3 Then
                    If Not bOnPaperSensor Then
                        ret = Co370.CO_SelectTray(Stack2_3, True)
                        If ret <> NOERROR Then
                            Stack2_3 = NextStack(paperSource, Stack2_3)
                            ret = Co370.CO_SelectTray(Stack2_3, True)
                        End If
                    End If
                Else
                    If bOnPaperSensor = False Then
                        ret = Co370.CO_GetTicket(-1)
                    End If
                End If
            ' The three-way source can switch twice, so all three trays are tried in turn.
            Case EPaperSource.PSSPIBToMSNoChipOn, EPaperSource.PSSPIBToMSChipOn
                If GGlobal.NBTrays = 3 Then
                    If Not bOnPaperSensor Then
                        ret = Co370.CO_SelectTray(Stack1_2_3, True)
                        If ret <> NOERROR Then
                            Stack1_2_3 = NextStack(paperSource, Stack1_2_3)
                            ret = Co370.CO_SelectTray(Stack1_2_3, True)
                            If ret <> NOERROR Then
                                Stack1_2_3 = NextStack(paperSource, Stack1_2_3)
                                ret = Co370.CO_SelectTray(Stack1_2_3, True)
                            End If
                        End If
                    End If
                Else
                    If bOnPaperSensor = False Then
                        ret = Co370.CO_GetTicket(-1)
                    End If
                End If
            ' An unknown source is treated as an invalid request.
            Case Else
                ret = CO_INVALID_REQUEST
        End Select

        If ret <> NOERROR Then
            DevStatusAndInfo.UpdateRequestWithCoder370Error(request, ret)

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Decides whether any support set up for this printer uses metamorphosis, judged under the
    ''' active cash desk's code and company.
    ''' </summary>
    Private Function CheckMetamorphosisInUse() As Boolean
        Dim supports() As GData.GPrintSupport = GData.GPrintSupport.FindAllSupportsForPrinter(Printer, GDevice.GDeclaration.SupportTypeEnum.KeycardReaderWriter)
        Dim activeCodeAndCompanyCode As GBasic.GCodeAndCompany = New GBasic.GCodeAndCompany
        Dim lockkey As GBasic.GBString = New GBasic.GBString
        Dim activecashdesk As New GData.GCashDesk

        ' The active cash desk is found through the lock key; if none is found an empty code pair
        ' is used for the lookups.
        If GBasicGBGlobal_definst.GB.LockKey(lockkey) Then
            If GDataGDGlobal_definst.GD.FindCashDeskWithLockKey(GDataGDGlobal_definst.GD.CompanyCode, lockkey, activecashdesk) Then
                activeCodeAndCompanyCode.Code = activecashdesk.Code.Value
                activeCodeAndCompanyCode.CompanyCode = activecashdesk.CompanyCode.Value
            End If
        End If

        ' Keycard reader-writer supports are scanned first, then ticket supports; the first
        ' support with metamorphosis ends the search.
        For Each supp As GData.GPrintSupport In supports
            If GData.PrintParameters.GetFromSupportAndCoder(New GBasic.GCodeAndCompany(supp.Support.Code.Value, supp.Support.CompanyCode.Value), CoderFamily.Coder370TX, activeCodeAndCompanyCode).UseMetamorphosis Then
                Return True
            End If
        Next

        supports = GData.GPrintSupport.FindAllSupportsForPrinter(Printer, GDevice.GDeclaration.SupportTypeEnum.Ticket)
        For Each supp As GData.GPrintSupport In supports
            If GData.PrintParameters.GetFromSupportAndCoder(New GBasic.GCodeAndCompany(supp.Support.Code.Value, supp.Support.CompanyCode.Value), CoderFamily.Coder370TX, activeCodeAndCompanyCode).UseMetamorphosis Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Prepares the driver: sets the TX flag, initialises the global modules, picks and loads the
    ''' ini file and message base, opens the link, checks the device, enables chips and
    ''' authorizations, loads parameters and heating, then disconnects.
    ''' </summary>
    Public Overrides Function Init(ByVal bBatchMode As Boolean, ByRef errorMsg As String) As Boolean
        ' Set first, because ppm and EditFields read IsPrinterTX.
        GGlobal._IsPrinterTX = (Printer.PrinterType.Code = GDeclaration.EPrinterType.GSD370TX)

        Dim strMMessage As String = "", inifile As String
        Dim localInitDir As GBasic.GDirectory = New GBasic.GDirectory
        Dim localIniFile As GBasic.GBasicFile = New GBasic.GBasicFile
        Dim defaultIniFile As GBasic.GBasicFile = New GBasic.GBasicFile
        Dim error_init As GKDLibCS.CO_ERROR

        Pr = Printer

        ' Modules are initialised in order and the first failure returns False without filling
        ' errorMsg.
        If Not GBasicGBGlobal_definst.GB.Init(True) Then
            Return False
        End If

        If Not GDeviceGDevGlobal_definst.GDev.Init Then
            Return False
        End If

        If Not GDataGDGlobal_definst.GD.Init Then
            Return False
        End If

        If Not GUIGUIGlobal_definst.GU.Init() Then
            Return False
        End If

        If Not GSDControlGSDGlobal_definst.GGSDC.Init Then
            Return False
        End If

        If Not GSDKeyDGSDKDGlobal_definst.GSDKD.Init Then
            Return False
        End If

        ' Must come before InitParameters, since InitHeating reads this flag.
        _IsMetamorphosisUsed = CheckMetamorphosisInUse()

        ' Case of seasons ver 6.34
        If GBasicGBGlobal_definst.GB.ActiveSeasonCode <> "" Then
            ' Season case
            localInitDir.Root = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni")
            ' With a season, the ini lives in LocalIni\<season>\GSD360.ini under GLocalPath.
            localInitDir.Root = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(localInitDir.Root, GBasicGBGlobal_definst.GB.ActiveSeasonCode)

            ' The seasonal folder is created on first use.
            If localInitDir.IsAccessible(True) = False Then
                localInitDir.Create()
            End If

            localIniFile.Path = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(localInitDir.Root, "GSD360.ini")

            ' A missing seasonal ini is seeded from LocalIni\GSD360.ini, or from
            ' ModelLocalIni\GSD360.ini under G7Path if that is absent too, overwriting any target.
            If localIniFile.IsAccessible(False) = False Then
                defaultIniFile.Path = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni")
                defaultIniFile.Path = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(defaultIniFile.Path, "GSD360.ini")

                If defaultIniFile.IsAccessible(False) = False Then
                    defaultIniFile.Path = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.G7Path, "ModelLocalIni")
                    defaultIniFile.Path = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(defaultIniFile.Path, "GSD360.ini")
                End If

                defaultIniFile.Copy((localIniFile.Path), True)
            End If

            inifile = localIniFile.Path

        Else
            ' Without a season the shared LocalIni\GSD360.ini is used directly.
            inifile = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.GLocalPath, "LocalIni\GSD360.ini")
        End If

        Config.Init(inifile)
        ' The message database path defaults to Message\GMGSD360.mdb and is resolved under G7Path.
        Config.ReadString("Database", "Message", "Message\GMGSD360.mdb", strMMessage)

        If Not MMessage.Init(GBasicGBGlobal_definst.GB.ConcatDirectoryFile(GBasicGBGlobal_definst.GB.G7Path, strMMessage)) Then
            GBasicGBGlobal_definst.GB.ErrorInitMessage(GBasic.GGBasic.MessageForInit(GBasic.GGBasic.EInitMessages.EIMMessage) & " GSD360", Me.GetType().Name, System.Reflection.MethodBase.GetCurrentMethod().Name, "")
            Return False
        End If

        ' The link is bound to the serial port parsed from Pr.Param.
        _bll = New GKDLibCS.BLLKDLib(GetPrinterPort, 0)
        Try
            _bll.Connect()
        Catch ex As Exception
            errorMsg = MMessage.FindMessage(4, 3) & " " & ex.Message
            Return False
        End Try

        ' Any device error after connecting fails Init and closes the link again.
        error_init = Co370.CO_CheckStatusAfterInit()
        If error_init <> NOERROR Then
            _bll.Disconnect()
            errorMsg = MMessage.FindMessage(4, 3) & " " & error_init
            Return False
        End If

        Try
            ' Chip types from all companies and all authorizations are loaded into the device; an
            ' exception closes the link and fails Init.
            CType(_bll, GKDLibCS.BLLDevice).EnableChips(GSDControl.GSupportedChipType.Proxy.GetAllForAllCompanies)
            CType(_bll, GKDLibCS.BLLDevice).SendAllAuthorizations()
        Catch ex As Exception
            _bll.Disconnect()
            errorMsg = MMessage.FindMessage(4, 3) & " " & ex.Message
            Return False
        End Try

        ' Parameters and heating are set while still connected; handlers then reconnect per call.
        InitParameters()

        _bll.Disconnect()

        Init = True
    End Function

    ''' <summary>
    ''' Called at the start of a handler when bInitAfterError is set.
    ''' </summary>
    Private Sub ReInitParameters()
        ' Error occured. We assume that reset to default values has been done
        ' by the device (not true for keycard counter who use an other mechanism)
        ' So, we reset heating level.
        InitHeating()

        ' Cleared only after heating is re-applied; GetStatusInternal and Exit_Edit raise it
        ' again.
        bInitAfterError = False
    End Sub

    ''' <summary>
    ''' Reads the tray count from the device, loads Param from the ini, and sets heating; used by
    ''' Init and after an OK configuration dialog.
    ''' </summary>
    Private Sub InitParameters()
        NBTrays = Co370.CO_ReadNbTrays()

        Param.Load(Config)

        ' Set heating for TR, keycard counter, etc...
        InitHeating()
    End Sub

    ''' <summary>
    ''' With metamorphosis, normal and then metamorphosis preheating are switched on and frmWait
    ''' waits on the temperature; otherwise preheating is turned off.
    ''' </summary>
    Private Sub InitHeating()
        If _IsMetamorphosisUsed Then
            Co370.CO_SetPreheating(GKDLibCS.CO_PREHEATING.CO_PH_NORMAL)
            Co370.CO_SetPreheating(GKDLibCS.CO_PREHEATING.CO_PH_METAMORPHOSIS)
        Else
            Co370.CO_SetPreheating(GKDLibCS.CO_PREHEATING.CO_PH_NONE)
        End If
        If _IsMetamorphosisUsed Then
            frmWait.CheckTemperature()
        End If
    End Sub

    ''' <summary>
    ''' Confirms the fed ticket can be worked on; each failure leaves a status in the request.
    ''' </summary>
    Private Function IsTicketReady(ByVal request As GDevice.GRequest) As Boolean
        Select Case request.PaperSource
            ' Middle transport is never ready, so Edit's chip path and RentalWrite abort for it
            ' with BadRequest.
            Case GDevice.GDeclaration.EPaperSource.PSMiddleTransport
                request.Status = GDevice.GDeclaration.ERequestStatus.BadRequest
                Return False
            Case GDevice.GDeclaration.EPaperSource.PSCardCollector
                ' On the collector, readiness means a directory read through unit s6 succeeds; an
                ' exception leaves InProcess.
                Try
                    CType(_bll, GKDLibCS.BLLDevice).ReadDirectory(GKDLibCS.ReadingUnit.s6, GSDControl.GAccessControl.GetBllReadFlags)
                Catch err As Exception
                    request.Status = GDevice.GDeclaration.ERequestStatus.InProcess
                    Return False
                End Try
            Case Else
                ' Other sources poll the paper sensor for up to 3000 GetTickCount units.
                Dim crIsTicketReadyToPrint As GKDLibCS.CO_ERROR = Me.IsTicketReadyToPrint(3000)
                If crIsTicketReadyToPrint <> GKDLibCS.CO_ERROR.NOERROR Then
                    GDevice.DevStatusAndInfo.UpdateRequestWithCoder370Error(request, crIsTicketReadyToPrint)

                    Return False
                End If
        End Select

        Return True

    End Function

    ''' <summary>
    ''' Polls until a ticket sits on the paper sensor with no error sensor behind it, or the timeout
    ''' passes.
    ''' </summary>
    Private Function IsTicketReadyToPrint(ByVal TimeOut As Integer) As GKDLibCS.CO_ERROR
        Dim startTickCount As Integer = GetTickCount(), IsOnPaperSensor As Boolean, IsErrorSensorAfterPaperSensor As Boolean

        ' The body runs at least once, and failed polls are simply retried.
        Do
            Dim crPollTicketPosition As GKDLibCS.CO_ERROR = Co370.CO_PollTicketPosition(IsOnPaperSensor, IsErrorSensorAfterPaperSensor)
            If crPollTicketPosition = GKDLibCS.CO_ERROR.NOERROR Then
                If IsOnPaperSensor AndAlso Not IsErrorSensorAfterPaperSensor Then
                    Return GKDLibCS.CO_ERROR.NOERROR
                End If
            End If
        Loop While startTickCount + TimeOut > GetTickCount()

        ' After timeout the flags of the last poll choose between a transport error and no ticket.
        If IsErrorSensorAfterPaperSensor Then
            Return GKDLibCS.CO_ERROR.CO_ERROR_TRANSPORT_ELECTRICAL
        Else
            Return GKDLibCS.CO_ERROR.CO_ERROR_NO_TICKET_IN_THE_PRINTER
        End If
    End Function

    ''' <summary>
    ''' Gives the next tray for a stack-pair source: 1 and 2 alternate for SPToMS, 1 and 3 for
    ''' SPToSP, 2 and 3 for SPIBToSP, and 1, 2, 3 cycle for SPIBToMS.
    ''' </summary>
    Private Function NextStack(ByRef PaperSource As EPaperSource, ByRef CurrentStack As Short) As Short
        Select Case PaperSource
            Case EPaperSource.PSSPToMSNoChipOn, EPaperSource.PSSPToMSChipOn
                ' The separate Ifs all test the unchanged CurrentStack, so only one assignment
                ' applies. Example: CurrentStack 1 gives 2, and the following test still sees 1.
                If CurrentStack = 1 Then
                    NextStack = 2
                End If
                If CurrentStack = 2 Then
                    NextStack = 1
                End If
            Case EPaperSource.PSSPToSPNoChipOn, EPaperSource.PSSPToSPChipOn
                If CurrentStack = 1 Then
                    NextStack = 3
                End If
                If CurrentStack = 3 Then
                    NextStack = 1
                End If
            Case EPaperSource.PSSPIBToSPNoChipOn, EPaperSource.PSSPIBToSPChipOn
                If CurrentStack = 2 Then
                    NextStack = 3
                End If
                If CurrentStack = 3 Then
                    NextStack = 2
                End If
            Case EPaperSource.PSSPIBToMSNoChipOn, EPaperSource.PSSPIBToMSChipOn
                If CurrentStack = 1 Then
                    NextStack = 2
                End If
                If CurrentStack = 2 Then
                    NextStack = 3
                End If
                If CurrentStack = 3 Then
                    NextStack = 1
                End If
            Case Else
                ' Sources outside the stack pairs keep their current tray.
                NextStack = CurrentStack
        End Select
    End Function

    ''' <summary>
    ''' True if any field is one of the five serial-number types; FindFirstField returns False for a
    ''' format with no fields.
    ''' </summary>
    Private Function IsFormatHasSerialNumber(ByVal Request As GDevice.GRequest) As Boolean
        Dim rField As New GDevice.GRField, bStop As Boolean

        bStop = Request.FindFirstField(rField)
        Do While bStop
            If rField.FieldType = GDevice.GDeclaration.EFieldType.SerialNumber Then
                Return True
            End If
            If rField.FieldType = GDevice.GDeclaration.EFieldType.SerialNumberPrefix Then
                Return True
            End If
            If rField.FieldType = GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey Then
                Return True
            End If
            If rField.FieldType = GDevice.GDeclaration.EFieldType.SerialNumberCode Then
                Return True
            End If
            If rField.FieldType = GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey Then
                Return True
            End If
            bStop = Request.FindNextField(rField)
        Loop

        Return False
    End Function

    ''' <summary>
    ''' True if any field carries the UPID, either as PermissionSerialNumber or UpidNumeric.
    ''' </summary>
    Private Function IsFormatHasUpid(ByVal Request As GDevice.GRequest) As Boolean
        Dim rField As New GDevice.GRField, bStop As Boolean

        ' contains upid
        bStop = Request.FindFirstField(rField)
        Do While bStop
            ' FATicketNumber is upid !
            If rField.FieldType = GDevice.GDeclaration.EFieldType.PermissionSerialNumber Then
                Return True
            End If
            If rField.FieldType = GDevice.GDeclaration.EFieldType.UpidNumeric Then
                Return True
            End If
            bStop = Request.FindNextField(rField)
        Loop

        Return False
    End Function

    ''' <summary>
    ''' Fills and draws the UPID fields: specimens seed the first ticket code from the field, chip
    ''' sources take the code's value, and sources without a chip wait for it on the in-process
    ''' request.
    ''' </summary>
    Private Sub PrepareUpidField(ByRef Request As GDevice.GRequest)
        Dim rField As New GDevice.GRField, bStop As Boolean

        bStop = Request.FindFirstField(rField)
        Do While bStop
            ' FATicketNumber is the upid
            If rField.FieldType = GDevice.GDeclaration.EFieldType.PermissionSerialNumber Then
                ' For a specimen the field's own Info becomes the first code's value; an empty
                ' Info ends the whole field scan.
                If Request.IsSpecimen() Then
                    If rField.Info = "" Then
                        Exit Do
                    End If
                    If Request.RTicketsCodes Is Nothing Then
                        Request.RTicketsCodes = New GDevice.GCollectionGRTicketCode
                    End If
                    If Request.RTicketsCodes.Count = 0 Then
                        Request.RTicketsCodes.Add(New GDevice.GRTicketCode) ' index = 1
                    End If
                    Request.RTicketsCodes.Item(1).PermissionSerialNumber = rField.Info
                End If

                ' Chip sources: the field takes the first code's permission serial number when one
                ' exists, otherwise it keeps its Info.
                If Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSImprintOnNoChipOn _
                    And Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSNoChipOnFront _
                    And Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSNoChipOnRear _
                    And Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSNoImprintOnNoChipOn _
                    And Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSSPToMSNoChipOn _
                    And Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSSPIBToMSNoChipOn _
                    And Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSSPToSPNoChipOn _
                    And Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSMSImprintOnNoChipOn _
                    And Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSSPIBToSPNoChipOn _
                    And Request.PaperSource <> GDevice.GDeclaration.EPaperSource.PSMSNoImprintOnNoChipOn Then
                    ' maj du champ upid de la request à  partir de la collection des codes
                    If (Request.RTicketsCodes IsNot Nothing) AndAlso _
                        Request.RTicketsCodes.Count > 0 AndAlso _
                        Request.RTicketsCodes.Item(1).PermissionSerialNumber <> "" Then
                        rField.Info = Request.RTicketsCodes.Item(1).PermissionSerialNumber
                    End If
                Else
                    ' Sources without a chip: an empty code value is waited for before it is
                    ' copied into the field.
                    If (Request.RTicketsCodes IsNot Nothing) AndAlso _
                        Request.RTicketsCodes.Count > 0 Then
                        ' maj du champ upid de la request à  partir de l'attribut serialnumber du code
                        If Request.RTicketsCodes.Item(1).PermissionSerialNumber = "" Then
                            Dim blockUnitfeature As Date = Now
                            Dim requestinprocess As New GDevice.GRequest
                            ' Reloads the in-process request with Sleep(250) between reads until
                            ' its code has a value or about 10 seconds pass (DateDiff in seconds);
                            ' whatever it holds then is copied, even empty.
                            Do
                                GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, requestinprocess)
                                GBasicGBGlobal_definst.GB.FSystem.Sleep(250)
                            Loop While requestinprocess.RTicketsCodes.Item(1).PermissionSerialNumber = "" And DateDiff(DateInterval.Second, blockUnitfeature, Now) < 10
                            Request.RTicketsCodes.Item(1).PermissionSerialNumber = requestinprocess.RTicketsCodes.Item(1).PermissionSerialNumber
                        End If
                        rField.Info = Request.RTicketsCodes.Item(1).PermissionSerialNumber
                    End If
                End If
                ' The permission field is drawn only when codes exist; UpidNumeric fields are
                ' drawn unconditionally.
                If (Request.RTicketsCodes IsNot Nothing) AndAlso _
                    Request.RTicketsCodes.Count > 0 Then
                    EditTextField(rField)
                End If
            ElseIf rField.FieldType = GDevice.GDeclaration.EFieldType.UpidNumeric Then
                EditTextField(rField)
            End If

            bStop = Request.FindNextField(rField)
        Loop

    End Sub

    ''' <summary>
    ''' Rebuilds the print layer from the request's fields; BCFlag adds the access-control barcode
    ''' first. Returns False only when that barcode cannot be created.
    ''' </summary>
    Private Function PrepareFields( _
                                   ByRef Request As GDevice.GRequest, _
                                   ByVal BCFlag As Boolean _
                                   ) As Boolean
        Dim RField As New GDevice.GRField, bStop As Boolean
        Dim res As GDevice.GRequest

        ' Each call starts from a blank layer and empty barcode buffers, so nothing from the
        ' previous ticket is printed again.
        Co370.CO_ClearLayer()
        BarcodeData = String.Empty
        HumanReadableBC = String.Empty

        If BCFlag Then
            If Not EditAccessControlBarcode(Request) Then
                Return False
            End If
        End If

        bStop = Request.FindFirstField(RField)

        Do While bStop
            ' This computes an auto-increment field for the current ticket as Info + AutoIncr *
            ' NumberOfPrinted, the tickets printed before it. Example: "100" with AutoIncr 5 and
            ' NumberOfPrinted 2 gives 110. Non-numeric text counts as 0.
            If RField.AutoIncr <> 0 And Request.NumberOfPrinted <> 0 Then
                ' Str puts a leading space before non-negative numbers, which Trim removes.
                Dim newValue As Integer = CInt(Val(RField.Info) + RField.AutoIncr * Request.NumberOfPrinted)
                RField.Info = Trim(Str(newValue))
            End If

            Select Case RField.FieldType
                Case GDevice.GDeclaration.EFieldType.Text
                    EditTextField(RField)
                Case GDevice.GDeclaration.EFieldType.Picture
                    EditPictureField(RField)
                Case GDevice.GDeclaration.EFieldType.BarCode
                    EditBarCodeField(RField, RField.Info, False)
                Case GDevice.GDeclaration.EFieldType.AccessControlBarCode
                    ' The bars come from BarcodeData and the text from HumanReadableBC; both are
                    ' empty when no permission barcode was made, so EditBarCodeField draws
                    ' nothing.
                    RField.Info = BarcodeData
                    EditBarCodeField(RField, HumanReadableBC, False)

                Case GDevice.GDeclaration.EFieldType.Date
                    ' Info is a VB6 format pattern, for example "dd/MM/yyyy" prints today's date.
                    RField.Info = VB6.Format(Now, RField.Info)
                    EditTextField(RField)
                Case GDevice.GDeclaration.EFieldType.StaticPicture
                    ' An empty static picture is skipped; ordinary Picture fields go straight to
                    ' EditPictureField.
                    If RField.Info <> "" Then
                        EditPictureField(RField)
                    End If
                Case GDevice.GDeclaration.EFieldType.SerialNumber, _
                    GDevice.GDeclaration.EFieldType.SerialNumberPrefix, _
                    GDevice.GDeclaration.EFieldType.SerialNumberCode, _
                    GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey, _
                    GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey
                    ' On paper, a specimen takes the field's Info as its serial number; a real
                    ' ticket with no serial waits for it on the in-process request, up to about 10
                    ' seconds, as the UPID wait does.
                    If Request.IsPaper Then
                        If Request.IsSpecimen Then
                            Request.SerialNumber.Value = RField.Info
                        Else
                            If Request.SerialNumber.Value = "" Then
                                Dim blockUnitfeature As Date = Now
                                res = New GDevice.GRequest
                                Do
                                    GDeviceGDevGlobal_definst.GDev.FindRequestInProcess(Request.CashDeskCode, Request.Code, Request.LocalPrinterCode, Request.DistantPrinterCode, res)
                                    GBasicGBGlobal_definst.GB.FSystem.Sleep(250)
                                Loop While res.SerialNumber.Value = "" And DateDiff(DateInterval.Second, blockUnitfeature, Now) < 10
                                Request.SerialNumber.Value = res.SerialNumber.Value
                            End If
                        End If
                    End If
                    ' The formatted value is split on dashes. Example: "AB-123-7" gives prefix
                    ' "AB", code "123", key "7", and "AB-123" without the key.
                    RField.Info = FormatSerialNumberWithLuhnKey(Request.SerialNumber.Value, True)

                    Dim SerialNumberTab As String() = RField.Info.Split("-"c)

                    Select Case RField.FieldType
                        Case GDevice.GDeclaration.EFieldType.SerialNumberPrefix
                            If SerialNumberTab.Length = 3 Then
                                RField.Info = SerialNumberTab(0)
                            End If
                        Case GDevice.GDeclaration.EFieldType.SerialNumberLuhnKey
                            If SerialNumberTab.Length = 3 Then
                                RField.Info = SerialNumberTab(2)
                            End If
                        Case GDevice.GDeclaration.EFieldType.SerialNumberCode
                            If SerialNumberTab.Length = 3 Then
                                RField.Info = SerialNumberTab(1)
                            End If
                        Case GDevice.GDeclaration.EFieldType.SerialNumberWithoutKey
                            If SerialNumberTab.Length = 3 Then
                                RField.Info = SerialNumberTab(0) + "-" + SerialNumberTab(1)
                            End If
                    End Select

                    ' When the split does not give three parts, the whole formatted value is
                    ' printed.
                    EditTextField(RField)
                Case Else
            End Select

            bStop = Request.FindNextField(RField)
        Loop

        Return True
    End Function

    ''' <summary>
    ''' Creates the barcode permissions for the request through the current access control and draws
    ''' the barcode; with no access control or no barcode permission it succeeds without drawing.
    ''' </summary>
    Private Function EditAccessControlBarcode(ByVal Request As GDevice.GRequest) As Boolean
        If GSDControl.GAccessControl.CurrentAccessControl Is Nothing Then
            Return True
        End If

        Dim view As GSDControl.CreateBarcodePermissionsView = GSDControl.GAccessControl.CurrentAccessControl.CreateBarcodePermissions(Request)

        Select Case view.Status
            Case GSDControl.CreateBarcodePermissionsStatusEnum.NoBarcodePermission
                Return True
            Case GSDControl.CreateBarcodePermissionsStatusEnum.Error
                Request.Status = Request.Status
                Return False
            Case Else
                Dim alwaysPrintHumanReadable As Boolean

                alwaysPrintHumanReadable = True

                ' The direction is rewritten before drawing, so the bars come out at CO_ROTATE_90
                ' for RightLeft and at CO_ROTATE_270 for TopDown, and EditReadableBC receives the
                ' rewritten direction.
                Select Case CType(view.BarcodePrintData.WritingDirection, EFieldWritingDirection)
                    Case EFieldWritingDirection.RightLeft
                        view.BarcodePrintData.WritingDirection = EFieldWritingDirection.Rotate270
                    Case EFieldWritingDirection.TopDown
                        view.BarcodePrintData.WritingDirection = EFieldWritingDirection.Rotate90
                End Select

                ' Kept for the AccessControlBarCode fields that PrepareFields draws later in the
                ' same pass.
                BarcodeData = view.BarcodePrintData.Info
                HumanReadableBC = view.HumanReadableInformation

                EditBarCodeField(view.BarcodePrintData, view.HumanReadableInformation, alwaysPrintHumanReadable)
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Prints barcode text as a temporary text field beside the bars.
    ''' </summary>
    Private Sub EditReadableBC( _
        ByVal text As String, _
        ByVal x As Integer, _
        ByVal y As Integer, _
        ByVal dir As Integer _
        )
        If String.IsNullOrEmpty(text) Then
            Exit Sub
        End If

        Dim ReadableBC As New GDevice.GRField

        With ReadableBC
            .FieldType = EFieldType.Text
            .Info = text

            ' Direction values 2 and 3 put the text 3 units before x; all others put it 4 units
            ' after.
            If dir = 2 Or dir = 3 Then
                .XPos = CShort(x - 3)
            Else
                .XPos = CShort(x + 4)
            End If

            .YPos = CShort(y)
            .WritingDirection = CShort(dir)

            ' The text size is 2 with the new font units and 1 with the old ones.
            If GDataGDGlobal_definst.GD.GDConfig.NewFontsCodingUnit.Value Then
                .XDim = 2
                .YDim = 2
            Else
                .XDim = 1
                .YDim = 1
            End If
        End With

        EditTextField(ReadableBC)
    End Sub

    ''' <summary>
    ''' Like OpenPortNoUpdateRequest, but also publishes the NoAnswer status when the connect fails.
    ''' </summary>
    Private Function OpenPortUpdateRequest(ByVal Request As GDevice.GRequest) As Boolean
        If Not OpenPortNoUpdateRequest(Request) Then
            Request.UpdateInProcess()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Connect failures are traced and turned into NoAnswer, not exceptions.
    ''' </summary>
    Private Function OpenPortNoUpdateRequest(ByVal Request As GDevice.GRequest) As Boolean
        Try
            _bll.Connect()
        Catch ex As Exception
            Trace(GBasicCS.TraceLevel.TL_ERR, "Error OpenPort: " & ex.Message)
            Request.Status = GDevice.GDeclaration.ERequestStatus.NoAnswer
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reads a permission from the chip or from a printed barcode, depending on the source; returns
    ''' True whenever the link opened and does not publish the request.
    ''' </summary>
    Public Function ReadPermission(ByVal Request As GDevice.GRequest) As Boolean Implements GDevice.IPrinterReadPermission.ReadPermission
        If Not OpenPortNoUpdateRequest(Request) Then
            Return False
        End If

        If bInitAfterError Then
            ReInitParameters()
        End If

        ' Ok is set up front; the read routines can overwrite it.
        Request.Status = GDevice.GDeclaration.ERequestStatus.Ok

        Select Case Request.PaperSource
            Case EPaperSource.PSChipOnFront, EPaperSource.PSImprintOnChipOn, EPaperSource.PSCardCollector, EPaperSource.PSNoImprintOnChipOn, EPaperSource.PSMSImprintOnChipOn, EPaperSource.PSMSNoImprintOnChipOn, EPaperSource.PSSPToMSChipOn, EPaperSource.PSSPToSPChipOn, EPaperSource.PSSPIBToSPChipOn, EPaperSource.PSSPIBToMSChipOn
                Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)
                If Not GetTicket(Request) Then
                    GoTo Exit_ReadPermission
                End If
                ' The read result is left in the request and not checked here; the ticket is
                ' ejected unless it is on the collector.
                GSDKeyD.GKDEncode.ReadPermission(_bll, Request, Request.PaperSource = EPaperSource.PSCardCollector)
                If Request.PaperSource <> EPaperSource.PSCardCollector Then
                    Co370.CO_ExitTicket()
                End If
            Case EPaperSource.PSNoChipOnFront, EPaperSource.PSNoChipOnRear, EPaperSource.PSImprintOnNoChipOn, EPaperSource.PSNoImprintOnNoChipOn, EPaperSource.PSMSImprintOnNoChipOn, EPaperSource.PSMSNoImprintOnNoChipOn, EPaperSource.PSSPToMSNoChipOn, EPaperSource.PSSPToSPNoChipOn, EPaperSource.PSSPIBToSPNoChipOn, EPaperSource.PSSPIBToMSNoChipOn
                ' The scanner is checked before feeding, so a missing scanner never pulls a
                ' ticket.
                If Co370.CO_CheckBarcodeScanner() <> NOERROR Then
                    GoTo Exit_ReadPermission
                End If
                Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)
                If Not GetTicket(Request) Then
                    GoTo Exit_ReadPermission
                End If
                ' ReadBarCode's result is ignored; a successful read lands in Request.BarcodeData.
                ReadBarCode(Request)
                Co370.CO_ExitTicket()
            Case Else
        End Select

Exit_ReadPermission:
        _bll.Disconnect()

        Return True


    End Function

    ''' <summary>
    ''' Tries up to three scan positions, 240, 340 and 440 (140 + i * 100), and stops at the first
    ''' non-empty read.
    ''' </summary>
    Private Function ReadBarCode(ByRef Request As GDevice.GRequest) As Boolean
        Dim BCData As String = "", i As Integer = 1

        Do
            Co370.CO_ReadBarcode(False, 60, 140 + i * 100, BCData)


            If BCData.Length > 0 Then
                Exit Do
            End If

            i = i + 1
        Loop While i <= 3

        If BCData.Length = 0 Then
            Return False
        Else
            Request.BarcodeData = BCData
            Return True
        End If
    End Function

    ''' <summary>
    ''' Recycles keycards: each pass feeds one, clears its permissions through the encoder, then
    ''' erases and ejects rewritable stock or simply ejects it; paper requests are refused with
    ''' BadValue.
    ''' </summary>
    Public Function Recycle(ByVal Request As GDevice.GRequest) As GDevice.GDeclaration.ERequestStatus Implements IPrinterRecycle.Recycle
        If Request.IsPaper() Then
            Request.Status = GDevice.GDeclaration.ERequestStatus.BadValue
            Request.UpdateInProcess()

            Return Request.Status
        End If

        Dim pparams As GData.PrintParameters = GetPrintParameters(Request)
        If Not OpenPortUpdateRequest(Request) Then
            Return Request.Status
        End If

        ' trc is the target count and prc the passes made; with trc 0 the loop runs until a feed
        ' or recycle fails.
        Dim prc As Integer = 0
        Dim trc As Integer = 0
        ' The collector and a serial-number check each limit the run to one card.
        If Request.PaperSource = EPaperSource.PSCardCollector Then
            trc = 1
        Else
            If Not String.IsNullOrEmpty(Request.SerialNumberToCheck.Value) Then
                trc = 1
            End If
        End If

        Request.Status = 4

        ' Example: with trc 1, the first pass sets prc to 1 and the next check leaves the loop.
        Do
            If trc > 0 And trc = prc Then
                Exit Do
            End If

            prc = prc + 1
            Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)

            If Not GetTicket(Request) Then
                Exit Do
            End If

            Select Case Request.PaperSource
                Case EPaperSource.PSCardCollector
                    If Not GSDKeyD.GKDEncode.Recycle(_bll, Request, True) Then
                        Exit Do
                    End If
                    ' Continue Do returns to the count check, skipping the erase and eject that
                    ' collector cards do not need.
                    Continue Do
            End Select

            If Not GSDKeyD.GKDEncode.Recycle(_bll, Request, False) Then
                Co370.CO_ExitTicket()
                Exit Do
            End If

            If pparams.IsThermoRewrite AndAlso Not Request.IsDataCarrierSingleUse Then
                If Not CheckTemperature(Request) Then
                    Co370.CO_ExitTicket()
                    Exit Do
                End If

                ' Reusable thermo-rewrite stock is erased with eject, after the same heat check
                ' Edit makes.
                Dim result As GKDLibCS.CO_ERROR = EraseTicketThermoRewrite(pparams, True)
                If result <> NOERROR Then
                    DevStatusAndInfo.UpdateRequestWithCoder370Error(Request, result)

                    Co370.CO_ExitTicket()
                    Exit Do
                End If
            Else
                Co370.CO_ExitTicket()
            End If

        Loop

        ' Both counters come from the encoder's count of recycled keycards, so the request
        ' reflects what was actually done.
        Request.NumberOfPrinted = Request.NumberOfRecycledKeycard
        Request.Quantity = Request.NumberOfRecycledKeycard

        Request.UpdateInProcess()

        _bll.Disconnect()
        Return Request.Status
    End Function

    ''' <summary>
    ''' Reads rental data from a keycard; non-keycards get status 51, and the whole quantity is
    ''' always marked done.
    ''' </summary>
    Public Function RentalRead(ByVal Request As GDevice.GRequest) As GDevice.GDeclaration.ERequestStatus Implements IPrinterRental.RentalRead
        If Not OpenPortUpdateRequest(Request) Then
            Return Request.Status
        End If

        If GetStatusInternal(Request) Then
            If Request.IsKeyCard Then
                Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)
                If GetTicket(Request) Then
                    ' The third argument passes IsKeycardExternal on to the encoder.
                    GSDKeyD.GKDEncode.ReadRental(_bll, Request, Request.IsKeycardExternal)
                    If Request.PaperSource <> EPaperSource.PSCardCollector Then
                        Co370.CO_ExitTicket()
                    End If
                End If
            Else
                Request.Status = 51 'Badrequest
            End If
        End If

        Request.NumberOfPrinted = Request.Quantity
        Request.LogMessage = "GSD360.RentalRead (2) : " & Request.NumberOfPrinted & "/" & Request.Quantity & " (" & Request.Status & " - " & Request.StatusText & ")"
        Request.UpdateInProcess()

        _bll.Disconnect()

        Return Request.Status
    End Function

    ''' <summary>
    ''' Writes rental data to a chip ticket and prints its fields, except on the collector, which
    ''' ends with status 22; sources without a chip are rejected with status 51.
    ''' </summary>
    Public Function RentalWrite(ByVal Request As GDevice.GRequest) As GDevice.GDeclaration.ERequestStatus Implements IPrinterRental.RentalWrite
        Dim pparams As GData.PrintParameters = GetPrintParameters(Request)

        If Not OpenPortUpdateRequest(Request) Then
            Return Request.Status
        End If

        If GetStatusInternal(Request) Then
            Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)
            If GetTicket(Request) Then
                Select Case Request.PaperSource
                    Case EPaperSource.PSMiddleTransport, _
                        EPaperSource.PSChipOnFront, _
                        EPaperSource.PSImprintOnChipOn, _
                        EPaperSource.PSCardCollector, _
                        EPaperSource.PSNoImprintOnChipOn, _
                        EPaperSource.PSMSImprintOnChipOn, _
                        EPaperSource.PSMSNoImprintOnChipOn, _
                        EPaperSource.PSSPToMSChipOn, _
                        EPaperSource.PSSPToSPChipOn, _
                        EPaperSource.PSSPIBToSPChipOn, _
                        EPaperSource.PSSPIBToMSChipOn
                        ' Same readiness retry as in Edit: only stack-pair sources get a second
                        ' feed.
                        If Not IsTicketReady(Request) Then
                            If Not (Request.PaperSource = EPaperSource.PSSPToMSChipOn _
                                Or Request.PaperSource = EPaperSource.PSSPToSPChipOn _
                                Or Request.PaperSource = EPaperSource.PSSPIBToSPChipOn _
                                Or Request.PaperSource = EPaperSource.PSSPIBToMSChipOn) Then
                                GoTo Exit_RentalWrite
                            End If
                            Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)
                            If Not GetTicket(Request) Then
                                GoTo Exit_RentalWrite
                            End If
                        End If
                        If Not GSDKeyD.GKDEncode.RentalCode(_bll, Request, Request.PaperSource = EPaperSource.PSCardCollector) Then
                            Co370.CO_ExitTicket()
                            GoTo Exit_RentalWrite
                        End If
                        ' The layer is built without the access-control barcode and printed with
                        ' no erase pass.
                        If Request.PaperSource <> EPaperSource.PSCardCollector Then
                            PrepareFields(Request, False)
                            If Not EditFields(Request, pparams, False) Then
                                Co370.CO_ExitTicket()
                                GoTo Exit_RentalWrite
                            End If
                        End If
                    Case Else
                        Request.Status = 51 'Badrequest
                        GoTo Exit_RentalWrite
                End Select
                If Request.PaperSource = EPaperSource.PSCardCollector Then
                    Request.Status = 22 'okinstat
                Else
                    Request.Status = GDevice.GDeclaration.ERequestStatus.Ok
                End If

                Request.NumberOfPrinted = Request.Quantity
            End If
        End If

Exit_RentalWrite:

        Request.UpdateInProcess()

        _bll.Disconnect()

        Return Request.Status

    End Function

    ''' <summary>
    ''' Runs a monetic read, a read-then-erase or an eject on chip sources; other sources get status
    ''' 51 before the link is opened.
    ''' </summary>
    Public Function TreatMonetic(ByVal Request As GDevice.GRequest) As ERequestStatus Implements IPrinterMonetic.TreatMonetic
        Select Case Request.PaperSource
            Case EPaperSource.PSChipOnFront, _
              EPaperSource.PSImprintOnChipOn, _
              EPaperSource.PSCardCollector, _
              EPaperSource.PSNoImprintOnChipOn, _
              EPaperSource.PSMSImprintOnChipOn, _
              EPaperSource.PSMSNoImprintOnChipOn, _
              EPaperSource.PSSPToMSChipOn, _
              EPaperSource.PSSPToSPChipOn, _
              EPaperSource.PSSPIBToSPChipOn, _
              EPaperSource.PSSPIBToMSChipOn

            Case Else
                Request.Status = 51 'Badrequest
                ' Jumps past the declaration of bNeedToExit, which VB has already set to False, so
                ' no eject is attempted.
                GoTo Exit_TreatMonetic
        End Select

        If Not OpenPortUpdateRequest(Request) Then
            Return Request.Status
        End If

        If bInitAfterError Then
            ReInitParameters()
        End If

        ' The read functions feed a ticket; EjectCard ejects it and ends with status 4; any other
        ' function is reported as not implemented.
        Select Case Request.MoneticFunction
            Case GDevice.GDeclaration.ERTRequestMoneticType.RTMDebug, GDevice.GDeclaration.ERTRequestMoneticType.RTMRead, GDevice.GDeclaration.ERTRequestMoneticType.RTMReadThenEraseTRW
                If Request.PaperSource <> EPaperSource.PSCardCollector Then
                    Co370.CO_SetOptimizePrintMode(GKDLibCS.CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)
                End If
                If Not GetTicket(Request) Then
                    GoTo Exit_TreatMonetic
                End If
            Case GDevice.GDeclaration.ERTRequestMoneticType.EjectCard
                If Request.PaperSource <> EPaperSource.PSCardCollector Then
                    Co370.CO_ExitTicket()
                End If
                Request.Status = 4
                GoTo Exit_TreatMonetic
            Case Else
                Request.Status = GDevice.GDeclaration.ERequestStatus.MethodNotImplemented
                Request.StatusText = "Invalid monetic function: " & Request.MoneticFunction.ToString

                GoTo Exit_TreatMonetic
        End Select

        Dim bNeedToExit As Boolean

        ' After the operation the ticket is ejected only when MoneticWithEject is set and the
        ' source is not the collector.
        bNeedToExit = Request.MoneticWithEject And Not (Request.PaperSource = EPaperSource.PSCardCollector)

        ' add ReadThenEraseTRW
        Select Case Request.MoneticFunction
            Case GDevice.GDeclaration.ERTRequestMoneticType.RTMRead
                If Not GSDKeyD.GKDEncode.ReadMonetic(_bll, Request, Request.PaperSource = EPaperSource.PSCardCollector) Then
                    GoTo Exit_TreatMonetic
                End If

            ' The read-then-erase function goes through WriteMonetic.
            Case GDevice.GDeclaration.ERTRequestMoneticType.RTMReadThenEraseTRW
                If Not GSDKeyD.GKDEncode.WriteMonetic(_bll, Request, Request.PaperSource = EPaperSource.PSCardCollector) Then
                    GoTo Exit_TreatMonetic
                End If

            ' Debug calls no encoder, so it ends with Ok right after the feed.
            Case GDevice.GDeclaration.ERTRequestMoneticType.RTMDebug
        End Select

        Request.Status = GDevice.GDeclaration.ERequestStatus.Ok

' Every path, including early failures, logs, publishes the request and disconnects.
Exit_TreatMonetic:
        If bNeedToExit Then
            Co370.CO_ExitTicket()
        End If
        Request.LogMessage = "GSD360.TreatMonetic (1) : " & Request.NumberOfPrinted & "/" & Request.Quantity & " (" & Request.Status & " - " & Request.StatusText & ")"
        Request.UpdateInProcess()
        _bll.Disconnect()

        Return Request.Status

    End Function

    ''' <summary>
    ''' Starting trays are 1 for the pairs that include tray 1 and the three-way stack, and 2 for
    ''' the 2/3 pair, so each starts at a tray its source cycles through.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Config = New GBasic.GConfig

        MMessage = New GBasic.GMMessage

        Stack1_2 = 1
        Stack1_2_3 = 1
        Stack1_3 = 1
        Stack2_3 = 2
    End Sub

    ''' <summary>
    ''' Param is created before Class_Initialize_Renamed and before any Init, so InitParameters
    ''' always has an object to load.
    ''' </summary>
    Public Sub New(ByVal Printer As GDevice.GPrinter)
        MyBase.New(Printer)

        Param = New GParam()
        Class_Initialize_Renamed()
    End Sub

    Public Overrides Sub Dispose()
    End Sub

    ''' <summary>
    ''' Sets erase strobe timing, then erases EraseLength * ppm of the ticket, ejecting when bEject
    ''' is True. Example: EraseLength 50 on a non-TX printer erases 400.
    ''' </summary>
    Friend Function EraseTicketThermoRewrite(ByVal pparams As GData.PrintParameters, ByVal bEject As Boolean) As GKDLibCS.CO_ERROR
        Dim result As GKDLibCS.CO_ERROR = ApplyStrobe(pparams, True)
        If result <> NOERROR Then
            Return result
        End If

        EraseTicketThermoRewrite = Co370.CO_EraseTicket(bEject, 0, pparams.EraseLength * ppm)
    End Function

    ''' <summary>
    ''' Sets heating strobe timing, then prints the layer with mode flags built from NOP:
    ''' COLOR_CHOICE when metamorphosis is used, AUTO_RETRACT when requested, both combined with Or
    ''' when both apply.
    ''' </summary>
    Friend Function PrintTicket(ByVal pparams As GData.PrintParameters, ByVal bAutoRetract As Boolean) As GKDLibCS.CO_ERROR
        Dim result As GKDLibCS.CO_ERROR = ApplyStrobe(pparams, False)

        If result <> NOERROR Then
            Return result
        End If

        Dim mode As GKDLibCS.CO_PRINT_MODE = GKDLibCS.CO_PRINT_MODE.CO_PM_NOP

        If pparams.UseMetamorphosis Then
            mode = mode Or GKDLibCS.CO_PRINT_MODE.CO_PM_COLOR_CHOICE
        End If

        If bAutoRetract Then
            mode = mode Or GKDLibCS.CO_PRINT_MODE.CO_PM_AUTO_RETRACT
        End If

        Return Co370.CO_PrintTicket(mode)
    End Function

#End Region

#Region "IFirmwareUpdatable"
    ''' <summary>
    ''' Set when ApplyFirmwareUpdate starts; while it holds the default DateTime, compared equal to
    ''' Nothing, progress reads 0.
    ''' </summary>
    Private _dtStartFirmwareUpdate As DateTime

    ''' <summary>
    ''' Offers the newest firmware file in the printer type's update folder whose version is above
    ''' the device's, or Nothing when there is none or the version cannot be read.
    ''' </summary>
    Public Function QueryFirmwareUpdates() As GDevice.GFirmwareUpdate() Implements GDevice.IFirmwareUpdatable.QueryFirmwareUpdates
        Try
            _bll.Connect()
        Catch
            Return Nothing
        End Try

        Dim currentVersionString As String = GetPrinterVersion()
        _bll.Disconnect()

        If String.IsNullOrEmpty(currentVersionString) Then
            Return Nothing
        End If
        ' The dotted version is packed into six characters, e.g. "01.23.45" becomes "012345", the
        ' same form as file names.
        Dim currentVersion As String = currentVersionString.Substring(0, 2) & currentVersionString.Substring(3, 2) & currentVersionString.Substring(6, 2)

        Dim dir As String = Printer.PrinterType.GetFirmwareUpdateDirectory()
        If String.IsNullOrEmpty(dir) Then
            Return Nothing
        End If

        ' Names match TX plus six characters plus .x70, and Substring(2, 6) takes the
        ' six-character version; these equal-length digit strings compare correctly as text.
        Dim files As String() = Directory.GetFiles(dir, "TX??????.x70")
        Dim fileName As String = Nothing
        Dim fileVersion As String = Nothing

        For Each file As String In files
            Dim v As String = (New FileInfo(file)).Name.Substring(2, 6)
            ' VB compares Nothing as an empty string, so the first file newer than the device is
            ' accepted and later files replace it only if higher.
            If v > currentVersion And v > fileVersion Then
                fileVersion = v
                fileName = Path.Combine(dir, file)
            End If
        Next

        If fileName Is Nothing Then
            Return Nothing
        End If

        Return New GDevice.GFirmwareUpdate() {New GDevice.GFirmwareUpdate(fileName)}
    End Function

    ' Get printer version from the firmware code "COx70TX " followed by the version.
    Private Function GetPrinterVersion() As String
        ' The firmware code must start with the "COx70TX " prefix; the next eight characters are
        ' taken, and they are accepted if position 2 or position 5 holds a dot.
        Dim response As String = Co370.CO_PollPrinterVersion(GKDLibCS.CO_PRINTERVERSION.CO_PV_FIRMWARE_CODE)
        If Not response.StartsWith("COx70TX ") Then
            Return Nothing
        End If
        Dim version As String = response.Substring("COx70TX ".Length, 8)
        If Not (version(2) = "." Or version(5) = ".") Then
            Return Nothing
        End If
        Return version
    End Function

    ' Apply firmware update
    Public Function ApplyFirmwareUpdate(ByVal firmwareUpdate As GDevice.GFirmwareUpdate) As Boolean Implements GDevice.IFirmwareUpdatable.ApplyFirmwareUpdate
        ' Stamped before connecting, so the progress estimate starts counting at once.
        _dtStartFirmwareUpdate = DateTime.Now

        Try
            _bll.Connect()
        Catch ex As Exception
            Trace(GBasicCS.TraceLevel.TL_ERR, "Error Update firmware {0} : Device not connected - {1}", firmwareUpdate.Filename, ex)
            Return False
        End Try

        Try
            ' Flashing errors are traced, the link is closed, and False is returned.
            Co370.UpdateFirmware(firmwareUpdate.Filename)
        Catch ex As Exception
            Trace(GBasicCS.TraceLevel.TL_ERR, "Error Update firmware {0} : {1}", firmwareUpdate.Filename, ex)
            _bll.Disconnect()
            Return False
        End Try

        ' The device gets a 10000 ms pause before its version is read again; the new version is
        ' only logged, and success does not depend on it.
        System.Threading.Thread.Sleep(10000)

        Dim newVersion As String = GetPrinterVersion()

        Trace(GBasicCS.TraceLevel.TL_INF, "Update firmware {0} : Success (new Version={1})", firmwareUpdate.Filename, newVersion)

        _bll.Disconnect()

        Return True
    End Function

    ''' <summary>
    ''' Estimates progress from elapsed time: 0 to 45 seconds maps to 0-75%, the next 45 seconds to
    ''' 75-100%, capped at 100. Example: 30 s gives 50%, 60 s gives 75 + CInt(8.33) = 83%.
    ''' </summary>
    Public Function GetFirmwareUpdateProgress() As GDevice.FirmwareUpdateProgress Implements GDevice.IFirmwareUpdatable.GetFirmwareUpdateProgress
        Dim progress As Integer

        If _dtStartFirmwareUpdate = Nothing Then
            progress = 0
        Else
            Dim t As Double = DateTime.Now.Subtract(_dtStartFirmwareUpdate).TotalSeconds

            If t < 0 Then
                progress = 0
            ElseIf t < 45 Then
                progress = CInt(t / 45 * 75)   ' Erasing => 0 to 75%
            Else
                progress = 75 + CInt((t - 45) / 45 * 25)   ' Writing => 75 to 100%
                If progress > 100 Then
                    progress = 100
                End If
            End If
        End If

        ' The download state is always reported as Unknown; only the percentage carries
        ' information.
        Return New GDevice.FirmwareUpdateProgress(progress, GDevice.FirmwareDownloadStateEnum.Unknown)
    End Function
#End Region


End Class
