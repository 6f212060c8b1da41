' Runs a dialog for configuring and testing a ticket printer-encoder through the ObjPr object, on
' three tabs: parameters, tests and versions. On load the captions are filled from the message
' table, the saved GParam values go into the checkboxes, and the strobe spinners get their range
' and default from the coder settings. The test buttons share one pattern: the source chosen in
' cmbSource selects a tray or fetches a ticket, then the action runs and results are appended to
' txtDisplay. Only the checkbox options are written back to a GConfig, either by OK or by Save As.
' The strobe values are used only to build PrintParameters for tests.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GKDLibCS
Imports GSD360.UpgradeSupport
Imports GData
Imports GSDControl
Imports GBasicCS
Imports GSDKeyD
Imports GDevice
Imports GUI

Friend Class frmConfigureAndTest
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Message ids looked up with GGlobal.MMessage.FindMessage in domain MyDomain to get the
    ''' dialog's captions and result texts. The values are not contiguous, so any new member must
    ''' match an existing id in that domain and not an ordinal position.
    ''' </summary>
    Public Enum EGSD360CFG
        '** General 
        EGCCaption = 0
        EGCVersion = 1
        EGCDefault = 3
        EGCClearList = 5

        '** Print Options
        EGCMetamorphosis = 6

        '** Recycling sources 
        EGCSrcBack = 7
        EGCSrcFront = 8
        EGCSrcStack1 = 9
        EGCSrcStack2 = 10
        EGCSrcStack3 = 11

        '** Print options
        EGCStrobePrint = 14
        EGCStrobeErase = 15
        EGCStrobeFastErase = 17

        '** Version Functions
        EGCcmdLoadFirmware = 21
        '** Tests 
        EGCPrintTest = 22

        EGCSource = 23
        EGCSrcExternal = 24
        EGCcmdRecycle = 25

        '** Repair Functions
        EGCcmdRepair = 26
        EGCEnterSerialNumber = 27
        EGCRepair = 28

        '** Tests
        EGCPrint = 30
        EGCErase = 31
        EGCEject = 32
        EGCTestGeometrie = 33
        EGCTestBlack = 34
        EGCTestFonts = 35
        EGCTestLittle = 36
        EGCTestBig = 37
        EGCTestTicket = 38
        EGCTestMotifs = 39
        EGCcmdRead = 40
        EGCcmdSendBinaryFile = 41
        EGCcmdLoadFrom = 43
        EGCcmdSaveAs = 44
        EGCfrmAutoRecycle = 45

        EGCCardNumber = 46

        EGCTestDateHour = 47
        EGCchkPreInsert = 48
        EGCtabParameters = 49
        EGCtabTests = 50
        EGCtabVersions = 51
        EGCcmdClean = 53
        EGCfrmResult = 54
        EGCcmdSendEscapeCommand = 55
        EGCEnterEscapeCommand = 58
        EGCRepaired = 59
        EGCNotRepaired = 60
        EGCInvalidLuhnKey = 61
        EGCUpdateSucceded = 62
        EGCUpdateFailed = 63
        EGCUpdateInitError = 64
        EGCNumberOfRecycledKeycard = 65
        EGCEraseLength = 66
        EGCApplicationIDCardOK = 68
        EGCApplicationIDCardNotOK = 69

        EGCchkDeleteExpiredLevels = 72
        EGCTestBlackDiagonal = 73
        EGCTestLineHor = 74
        EGCTestLineVer = 75
        EGCTestBigSquare = 76
        EGCTestFontsBC = 77


        '** GetCoderCaracteristics
        EGCPrinterType = 78
        EGCPrinterTX = 79
        EGCPrinterTD = 80
        EGCSerialNumber = 81
        EGCNumberOfStacks = 82
        EGCFirmwaresVersions = 83
        EGCBarCodeReader = 84
        EGCBarCodeReaderPresent = 85
        EGCBarCodeReaderMissing = 86
        EGCPWMMotorSpeed = 87
        EGCHeadResistance = 88
        EGCCounters = 89
        EGCCounterTotal = 90
        EGCCounterPrint = 91
        EGCCounterErase = 92
        EGCCounterMetamorphosis = 93
        EGCcmdHeadState = 94

        EGCcmdReadAll = 100

        fraPrint = 101
        fraErase = 102


    End Enum

    ''' <summary>
    ''' Printer and encoder object that every test and save goes through. The form's Load handler
    ''' reads ObjPr.Param, so it must be set before the form is shown.
    ''' </summary>
    Public ObjPr As GGSD360
    ''' <summary>
    ''' Must be set before Load. When False, Load removes the parameters tab and disables OK, so
    ''' nothing can be saved from this dialog.
    ''' </summary>
    Public allowConfig As Boolean

    Dim Password As String
    ''' <summary>
    ''' Remembers the last serial number entered for repair, so the next repair prompt opens with it
    ''' already filled in.
    ''' </summary>
    Dim LastSerialNumber As String
    Private bConnectedAsAdministrator As Boolean
    Private bModeClearAuthorization As Boolean
    ''' <summary>
    ''' Message domain passed to every FindMessage call that takes an EGSD360CFG id.
    ''' </summary>
    Private Const MyDomain As Integer = GGlobal.EGSD360Domain.EGSDConfigTest

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Each option checkbox handler does the same thing: any change enables the Default button, so
    ''' the user can return to the factory values after an edit.
    ''' </summary>
    Private Sub chkDeleteExpiredLevels_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkDeleteExpiredLevels.CheckStateChanged

        If Not cmdDefault.Enabled Then cmdDefault.Enabled = True

    End Sub

    Private Sub chkPreInsert_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkPreInsert.CheckStateChanged

        If Not cmdDefault.Enabled Then
            cmdDefault.Enabled = True
        End If

    End Sub

    Private Sub chkRecycleBack_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkRecycleBack.CheckStateChanged

        If Not cmdDefault.Enabled Then
            cmdDefault.Enabled = True
        End If

    End Sub

    Private Sub chkRecycleFront_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkRecycleFront.CheckStateChanged

        If Not cmdDefault.Enabled Then
            cmdDefault.Enabled = True
        End If

    End Sub

    Private Sub chkRecycleStack1_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkRecycleStack1.CheckStateChanged

        If Not cmdDefault.Enabled Then
            cmdDefault.Enabled = True
        End If

    End Sub

    Private Sub chkRecycleStack2_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkRecycleStack2.CheckStateChanged

        If Not cmdDefault.Enabled Then
            cmdDefault.Enabled = True
        End If

    End Sub

    Private Sub chkRecycleStack3_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkRecycleStack3.CheckStateChanged

        If Not cmdDefault.Enabled Then
            cmdDefault.Enabled = True
        End If

    End Sub

    Private Sub chkRecycleUp_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles chkRecycleUp.CheckStateChanged

        If Not cmdDefault.Enabled Then
           cmdDefault.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Closes the form without saving. The checkbox values are written only by OK or Save As.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sends the head cleaning escape command, built from the updCleanHead count. For example, a
    ''' value of 3 sends "KW 3". The returned code is shown next to the button caption.
    ''' </summary>
    Private Sub cmdClean_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdClean.Click
        Dim CoErr As Integer

        CoErr = Me.ObjPr.CO370.SendEscapeCommand("KW " & CStr(updCleanHead.Value))
        Display(cmdClean.Text & " : " & CStr(CoErr))


    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
        txtDisplay.Text = ""
    End Sub

    ''' <summary>
    ''' Disabling must come after InitDefaultValue. Its ApplyValues call fires the CheckStateChanged
    ''' handlers, which would turn the button back on.
    ''' </summary>
    Private Sub cmdDefault_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdDefault.Click

        InitDefaultValue()
        cmdDefault.Enabled = False

    End Sub

    ''' <summary>
    ''' Moves one ticket from the chosen source straight to the exit without printing. Indices 3 to
    ''' 5 select a tray only when more than one tray is present. Index 2 fetches an external ticket,
    ''' and any other index except 1 fetches with source 0.
    ''' </summary>
    Private Sub cmdEject_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdEject.Click

        Dim bBack As Boolean
        Dim CoErr As Integer
        bBack = False

        ' The tray branches call only CO_SelectTray. A zero result from it still leads to
        ' CO_ExitTicket below.
        If (GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 3) Then
            CoErr = Me.ObjPr.CO370.CO_SelectTray(1, True)
        ElseIf (GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 4) Then
            CoErr = Me.ObjPr.CO370.CO_SelectTray(2, True)
        ElseIf (GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 5) Then
            CoErr = Me.ObjPr.CO370.CO_SelectTray(3, True)
        Else
            ' Index 1 takes no ticket at all. bBack then suppresses both the fetch report and the
            ' eject.
            If (cmbSource.SelectedIndex = 1) Then
                bBack = True
            Else

                If (cmbSource.SelectedIndex = 2) Then
                    CoErr = Me.ObjPr.CO370.CO_GetTicket(CO_ENTRYSOURCE.CO_ENTRY_EXTERNAL)
                Else
                    CoErr = Me.ObjPr.CO370.CO_GetTicket(0)
                End If

            End If
        End If
        If bBack = False Then
            Display("GetTicket: " & CStr(CoErr))
        End If
        ' The ticket is ejected only when the fetch or tray selection returned 0, so a failed
        ' fetch is reported and not followed by an eject.
        If (CoErr = 0 And bBack = False) Then
            CoErr = Me.ObjPr.CO370.CO_ExitTicket()
            Display(cmdEject.Text & ": " & CStr(CoErr))
        End If
        Display("")
    End Sub

    ''' <summary>
    ''' Fetches a ticket like Eject does, then erases it with the current strobe settings. When
    ''' index 1 is selected, no fetch is made and CoErr keeps its initial 0, so the erase runs on
    ''' whatever ticket is already in the printer.
    ''' </summary>
    Private Sub cmdErase_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdErase.Click

        Dim CoErr As Integer

        If GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 3 Then
            CoErr = Me.ObjPr.Co370.CO_SelectTray(1, True)
        ElseIf GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 4 Then
            CoErr = Me.ObjPr.Co370.CO_SelectTray(2, True)
        ElseIf GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 5 Then
            CoErr = Me.ObjPr.Co370.CO_SelectTray(3, True)
        Else
            If cmbSource.SelectedIndex <> 1 Then 'sauf Back
                If cmbSource.SelectedIndex = 2 Then
                    CoErr = Me.ObjPr.Co370.CO_GetTicket(CO_ENTRYSOURCE.CO_ENTRY_EXTERNAL)
                Else
                    CoErr = Me.ObjPr.Co370.CO_GetTicket(0)
                End If
            End If
        End If

        If CoErr = 0 Then
            CoErr = EraseTicketThermoRewrite()
            Display(cmdErase.Text & ": " & CoErr)
        End If
        Display("")
    End Sub

    ''' <summary>
    ''' Erases with the current print parameters, building them from the form's controls at call
    ''' time. The True argument is passed unchanged to ObjPr.EraseTicketThermoRewrite.
    ''' </summary>
    Private Function EraseTicketThermoRewrite() As Integer

        Return ObjPr.EraseTicketThermoRewrite(GetPrintParameters, True)

    End Function

    ''' <summary>
    ''' Flashes one firmware file. The device connection in GGlobal._bll is closed before the update
    ''' and reopened after it, whether the update succeeded or failed. The outcome and the file path
    ''' are shown in lblResult.
    ''' </summary>
    Private Sub cmdLoadFirmware_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadFirmware.Click
        lblResult.Text = ""
        Dim fdlg As New OpenFileDialog

        If fdlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.Refresh()
            Dim filePath As String = fdlg.FileName
            If IO.File.Exists(filePath) Then
                Me.Cursor = Cursors.WaitCursor
                GGlobal._bll.Disconnect()
                If frmFirmwareUpdate.UpdateSingleFirmware(Me.ObjPr, New GFirmwareUpdate(fdlg.FileName)) Then
                    lblResult.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCUpdateSucceded) & " " & filePath
                Else
                    lblResult.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCUpdateFailed) & " " & filePath
                End If

                ' A reconnect failure is only shown in a message box, so the label above still
                ' reports the firmware result.
                Try
                    GGlobal._bll.Connect()
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
                Me.Cursor = Cursors.Default
            End If
        End If

    End Sub

    ''' <summary>
    ''' Loads the option values from a chosen config file into the checkboxes only. Nothing is
    ''' persisted until OK or Save As. Default is enabled first, so the loaded values can be
    ''' reverted.
    ''' </summary>
    Private Sub cmdLoadFrom_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadFrom.Click

        cmdDefault.Enabled = True
        Dim fdlg As New OpenFileDialog
        If fdlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim filePath As String = fdlg.FileName

            Dim cfg As New GBasic.GConfig
            cfg.Init(filePath)
            Dim param As New GParam
            param.Load(cfg)
            ApplyValues(param)

        End If

    End Sub

    ''' <summary>
    ''' Prints a test ticket. The source is chosen as in Eject, then preheating is set, and then
    ''' either the built-in status layout is drawn or a printer-side test card is triggered. Any
    ''' nonzero code from fetching or preparing stops the test before printing.
    ''' </summary>
    Private Sub cmdPrintTest_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintTest.Click

        Dim CoErr As Integer
        Dim sRes As String

        If GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 3 Then
            CoErr = Me.ObjPr.Co370.CO_SelectTray(1, True)
        ElseIf GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 4 Then
            CoErr = Me.ObjPr.Co370.CO_SelectTray(2, True)
        ElseIf GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 5 Then
            CoErr = Me.ObjPr.Co370.CO_SelectTray(3, True)
        Else
            If cmbSource.SelectedIndex <> 1 Then
                If cmbSource.SelectedIndex = 2 Then
                    CoErr = Me.ObjPr.Co370.CO_GetTicket(CO_ENTRYSOURCE.CO_ENTRY_EXTERNAL)
                Else
                    CoErr = Me.ObjPr.Co370.CO_GetTicket(0)
                End If
            End If
        End If

        If CoErr <> 0 Then
            Display("Error GetTicket: " & CoErr)
            Exit Sub
        End If

        Dim pparams As PrintParameters = GetPrintParameters()

        CoErr = PreparePrintTicket(pparams)
        If CoErr <> 0 Then
            Display("Error SetPreheating: " & CoErr)
            Exit Sub
        End If

        ' Index 0 is the date and hour test. It clears the layer and draws a status sheet with
        ' DrawText, which places text in millimetres with the first argument as the row position
        ' and the second as the column.
        If cmbPrintTest.SelectedIndex = 0 Then


            CoErr = Me.ObjPr.Co370.CO_ClearLayer()
            DrawText(75, 5, VB6.Format(Now, "dd/mm/yyyy"))
            DrawText(75, 25, VB6.Format(Now, "hh:mm:ss"))


            ' Labels are drawn at y = 5, and values at y = 25 or 37 on the same x.
            DrawText(70, 5, GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCPrinterType)) '"Type Imprimante"
            If GGlobal.IsPrinterTX Then
                DrawText(70, 25, GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCPrinterTX)) 'TX
            Else
                DrawText(70, 25, GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCPrinterTD)) 'TD
            End If

            DrawText(67, 5, GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSerialNumber)) '"N ° Série imprimante"
            sRes = Me.ObjPr.Co370.CO_PollPrinterVersion(CO_PRINTERVERSION.CO_PV_SERIAL_NUMBER)
            DrawText(67, 25, sRes)

            DrawText(64, 5, GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCNumberOfStacks)) '"Nbr Bacs"
            DrawText(64, 25, CStr(Me.ObjPr.Co370.CO_ReadNbTrays))

            DrawText(59, 5, GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCBarCodeReader)) '"Barcode"
            CoErr = Me.ObjPr.Co370.CO_CheckBarcodeScanner()
            If CoErr = 0 Then
                DrawText(59, 37, GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCBarCodeReaderPresent)) '"Dectecté"
            Else
                DrawText(59, 37, GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCBarCodeReaderMissing)) '"Non Dectecté"
            End If

            ' These labels use message domain 5 with literal ids instead of MyDomain, so they come
            ' from a different part of the message table.
            DrawText(54, 5, GGlobal.MMessage.FindMessage(5, 88)) '"Vitesse moteur"
            sRes = Me.ObjPr.Co370.GetParameter("KA 3")
            DrawText(54, 37, sRes)

            '* Version Logiciel Imprimante
            DrawText(50, 5, GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCFirmwaresVersions)) '"Version Logicielle Imprimante"
            sRes = Me.ObjPr.Co370.CO_PollPrinterVersion(CO_PRINTERVERSION.CO_PV_FIRMWARE_CODE)
            DrawText(47, 9, sRes)

            ' Version kinds 2 and 3 are passed as raw casts because they have no named member used
            ' here. Each one is drawn on its own row below the firmware code.
            sRes = Me.ObjPr.Co370.CO_PollPrinterVersion(CType(2, CO_PRINTERVERSION))
            DrawText(44, 9, sRes)

            sRes = Me.ObjPr.Co370.CO_PollPrinterVersion(CType(3, CO_PRINTERVERSION))
            DrawText(41, 9, sRes)

            DrawText(24, 5, GGlobal.MMessage.FindMessage(5, 87)) '"Compteurs Imp., Efface, Metamor."
            sRes = Me.ObjPr.Co370.GetParameter("KA 20")
            DrawText(24, 37, sRes)

            DrawText(20, 5, GGlobal.MMessage.FindMessage(5, 89)) '"Résistance Tête"
            DrawText(17, 5, "  " + GGlobal.MMessage.FindMessage(5, 90)) '"Thermo Rewrite : "
            sRes = Me.ObjPr.Co370.GetParameter("KA 9")
            DrawText(17, 37, sRes)
            DrawText(15, 5, "  " + GGlobal.MMessage.FindMessage(5, 91)) '"Imprime : "
            sRes = Me.ObjPr.Co370.GetParameter("KA 10")
            DrawText(15, 37, sRes)
            DrawText(13, 5, "  " + GGlobal.MMessage.FindMessage(5, 92)) '"Efface : "
            sRes = Me.ObjPr.Co370.GetParameter("KA 11")
            DrawText(13, 37, sRes)
            DrawText(11, 5, "  " + GGlobal.MMessage.FindMessage(5, 93)) '"Fast Erase : "
            sRes = Me.ObjPr.Co370.GetParameter("KA 12")
            DrawText(11, 37, sRes)

            '* Dessin d'une mire
            If GGlobal.IsPrinterTX Then
                CoErr = Me.ObjPr.Co370.SendEscapeCommand("L 60 0 50 639 1")
            Else
                CoErr = Me.ObjPr.Co370.SendEscapeCommand("L 40 0 36 383 1")
            End If
            CoErr = Me.ObjPr.Co370.CO_DrawPoint(1023, 639)

            ' The drawn layer is printed with the same parameters used for preheating. False is
            ' passed here as it is to ApplyStrobe below.
            CoErr = Me.ObjPr.PrintTicket(pparams, False)


        Else
            ' For the other tests, only the strobe settings are applied, and the printer draws the
            ' pattern itself. SelectedIndex + 1 maps to the printer's test number. For example,
            ' index 1 becomes case 2 and sends "K testkarte 4", and index 2 becomes case 3 and
            ' sends "K testkarte 1". Only ten test items are added, so cases 2 to 10 cover every
            ' choice after the first.
            CoErr = Me.ObjPr.ApplyStrobe(pparams, False)

            Select Case cmbPrintTest.SelectedIndex + 1
                Case 2
                    CoErr = Me.ObjPr.CO370.SendEscapeCommand("K testkarte 4")
                Case 3
                    CoErr = Me.ObjPr.Co370.SendEscapeCommand("K testkarte 1")
                Case 4
                    CoErr = Me.ObjPr.Co370.SendEscapeCommand("K testkarte 2")

                Case 5
                    CoErr = Me.ObjPr.Co370.SendEscapeCommand("K testkarte 3")
                Case 6
                    CoErr = Me.ObjPr.Co370.SendEscapeCommand("K testkarte 5")
                Case 7
                    CoErr = Me.ObjPr.Co370.SendEscapeCommand("K testkarte 6")
                Case 8
                    CoErr = Me.ObjPr.Co370.SendEscapeCommand("K testkarte 7")
                Case 9
                    CoErr = Me.ObjPr.Co370.SendEscapeCommand("K testkarte 8")
                Case 10
                    CoErr = Me.ObjPr.Co370.SendEscapeCommand("K testkarte 9")
            End Select
        End If
        Display("")
    End Sub

    ''' <summary>
    ''' Draws one text line at a fixed font height. Exceptions are swallowed, so one field that
    ''' fails to draw leaves a blank spot but does not stop the rest of the status ticket.
    ''' </summary>
    Private Sub DrawText(ByVal x As Integer, ByVal y As Integer, ByVal text As String)
        Dim ptp As New PrintTextParam
        ptp.FontHeight = 1.65
        Try
            ObjPr.Co370.DrawTextMM(text, New PointF(x, y), ptp)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes the checkbox options into the printer's own config, then closes with DialogResult.OK
    ''' so the caller can tell a save from a cancel.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        GetAndSaveValues(ObjPr.Config)
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copies every option checkbox into a new GParam and saves it to cfg. The stack options are
    ''' saved even when their boxes are hidden. In that case they hold whatever state they had,
    ''' because ApplyValues sets them only when there is more than one tray.
    ''' </summary>
    Private Sub GetAndSaveValues(ByVal cfg As GBasic.GConfig)

        Dim pcfg As New GParam
        With pcfg
            .DeleteExpiredLevels = chkDeleteExpiredLevels.Checked
            .PreInsert = chkPreInsert.Checked
            .RecycleBack = chkRecycleBack.Checked
            .RecycleFront = chkRecycleFront.Checked
            .RecycleStack1 = chkRecycleStack1.Checked
            .RecycleStack2 = chkRecycleStack2.Checked
            .RecycleStack3 = chkRecycleStack3.Checked
            .RecycleUp = chkRecycleUp.Checked
        End With
        pcfg.Save(cfg)


    End Sub
    ''' <summary>
    ''' Appends a line to the log by putting the caret at the end and replacing the empty selection.
    ''' This adds text without reassigning the whole Text property.
    ''' </summary>
    Private Sub Display(ByVal st As String)
        With txtDisplay
            .SelectionStart = .Text.Length
            .SelectedText = st & vbNewLine
        End With

    End Sub

    ''' <summary>
    ''' Formatting overload: String.Format fills the {n} placeholders from params before the line is
    ''' appended.
    ''' </summary>
    Private Sub Display(ByVal format As String, ByVal ParamArray params() As Object)
        Me.Display(String.Format(format, params))
    End Sub

    ''' <summary>
    ''' Loads GParam's default values and shows them in the checkboxes, without saving.
    ''' </summary>
    Private Sub InitDefaultValue()
        Dim ParamCfg As New GParam
        ParamCfg.LoadDefaultValues()

        ApplyValues(ParamCfg)

    End Sub

    ''' <summary>
    ''' Sets every caption from the message table and fills both combo boxes. This must run before
    ''' any SelectedIndex is set, because the combos are empty until now. The tray items are added
    ''' only when more than one tray exists, which gives indices 3 to 5 that the test handlers check
    ''' together with NBTrays.
    ''' </summary>
    Private Sub LoadMessages()

        Me.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCCaption)
        cmdVersions.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCVersion)
        cmdDefault.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCDefault)
        cmdClear.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCClearList)

        cmdOK.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.EOK)
        cmdCancel.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ECancel)
        Me.cmdClear.Text = UpgradeSupport.GUIGUIGlobal_definst.GU.Translator.GetGlobalMessage(GUI.GDeclaration.EGGUIDglobalMessages.ResetButtonCaption)

        chkMetamorphosis.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCMetamorphosis)
        lblPrintStrobe.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCStrobePrint)
        lblEraseStrobe.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCStrobeErase)
        lblFastEraseStrobe.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCStrobeFastErase)
        lblEraseLength.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCEraseLength)

        cmdLoadFirmware.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdLoadFirmware)

        '** Tests
        fraTest.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCPrintTest)
        cmdSendEscapeCommand.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdSendEscapeCommand)
        cmdHeadState.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdHeadState)

        lblSource.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSource)
        cmbSource.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcFront))
        cmbSource.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcExternal))
        cmbSource.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcBack))
        If GGlobal.NBTrays > 1 Then
            cmbSource.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcStack1))
            cmbSource.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcStack2))
            cmbSource.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcStack3))
        End If
        '** Type de test
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestDateHour))
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestBlack))
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestBlackDiagonal))
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestGeometrie))
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestLittle))
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestBig))
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestLineHor))
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestLineVer))
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestBigSquare))
        cmbPrintTest.Items.Add(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCTestFonts))

        cmdPrintTest.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCPrint)
        cmdErase.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCErase)
        cmdEject.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCEject)
        cmdRead.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdRead)
        cmdReadAll.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdReadAll)
        cmdSave.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdSaveAs)

        frmAutoRecycle.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCfrmAutoRecycle)
        chkRecycleUp.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcExternal)
        chkRecycleBack.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcBack)
        chkRecycleFront.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcFront)
        chkRecycleStack1.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcStack1)
        chkRecycleStack2.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcStack2)
        chkRecycleStack3.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCSrcStack3)
        chkPreInsert.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCchkPreInsert)

        chkDeleteExpiredLevels.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCchkDeleteExpiredLevels)

        SSTab1.TabPages(0).Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCtabParameters)
        SSTab1.TabPages(1).Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCtabTests)
        SSTab1.TabPages(2).Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCtabVersions)

        cmdLoadFrom.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdLoadFrom)
        cmdSaveAs.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdSaveAs)
        cmdClean.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdClean)
        cmdRepair.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdRepair)
        frmRepairResult.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCfrmResult)
        lblResult.Text = ""

        fraPrint.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.fraPrint)
        fraErase.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.fraErase)

    End Sub

    ''' <summary>
    ''' Reads the card directory of one ticket and lists its descriptor with Luhn number, its serial
    ''' number fields and each level's layer, application and company numbers. When index 1 is
    ''' selected, no ticket is fetched; bBack is passed to MakeReadingUnit to choose the reading
    ''' unit, and the ticket is never ejected.
    ''' </summary>
    Private Sub cmdRead_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdRead.Click

        Dim bBack As Boolean
        Dim CoErr As CO_ERROR
        Dim cardDirectory As Directory
        Dim deviceInfo As DevStatusAndInfo
        Dim Cpt As Integer
        Dim e As Exception
        Dim serialNumber As DisplayProperty()

        bBack = False

        If (GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 3) Then
            CoErr = Me.ObjPr.Co370.CO_SelectTray(1, True)
        ElseIf (GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 4) Then
            CoErr = Me.ObjPr.Co370.CO_SelectTray(2, True)

        ElseIf (GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 5) Then
            CoErr = Me.ObjPr.Co370.CO_SelectTray(3, True)
        Else
            If (cmbSource.SelectedIndex = 1) Then
                bBack = True
                CoErr = 0
            Else
                If (cmbSource.SelectedIndex = 2) Then
                    CoErr = Me.ObjPr.Co370.CO_GetTicket(CO_ENTRYSOURCE.CO_ENTRY_EXTERNAL)
                Else
                    CoErr = Me.ObjPr.Co370.CO_GetTicket(0)
                End If
            End If
        End If

        If CoErr <> 0 Then
            Display("Get Ticket error: " & CStr(CoErr))
            Exit Sub
        End If

        ' On a read failure, the device status is shown and the fetched ticket is ejected before
        ' returning, so it is not left in the printer.
        Try

            cardDirectory = CType(GGlobal._bll, BLLDevice).ReadDirectory(BLLDevice.MakeReadingUnit(bBack), GAccessControl.GetBllReadFlags)

        Catch e
            deviceInfo = New DevStatusAndInfo(e)
            Me.Display(deviceInfo.ToString)
            If (bBack = False) Then
                CoErr = Me.ObjPr.CO370.CO_ExitTicket
            End If
            Exit Sub

        End Try
        Display(cardDirectory.Descriptor.ToStringWithLuhnNumber)

        serialNumber = GKDEncode.GetSerialNumberInfo(cardDirectory)

        ' Names are padded to 25 characters so the values line up in one column in the log.
        For Cpt = 0 To serialNumber.Length - 1
            Me.Display(vbTab & serialNumber(Cpt).Name.PadRight(25) & ": " & serialNumber(Cpt).Value)

        Next

        For Each level As DirectoryEntry In cardDirectory.Entries
            Me.Display("  Level {0}: {1} - {2}", level.LayerNumber, level.ApplicationNumber, level.CompanyNumber)
        Next


        If (bBack = False) Then
            CoErr = Me.ObjPr.CO370.CO_ExitTicket
        End If
        Me.Display("")

    End Sub

    ''' <summary>
    ''' Repairs a key card from a serial number the user types. An empty reply, which is what
    ''' InputBox returns on cancel, does nothing. The number is checked and split by
    ''' CheckSerialNumber, which fills resultLuhn and resultSerialNumber0. A failed check shows the
    ''' invalid key message and stops before the device is touched.
    ''' </summary>
    Private Sub cmdRepair_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdRepair.Click
        lblResult.Text = ""

        Dim ResultSerialNumber As String
        ResultSerialNumber = InputBox(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCEnterSerialNumber), _
        GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCRepair), LastSerialNumber)

        If ResultSerialNumber = "" Then Exit Sub
        LastSerialNumber = ResultSerialNumber

        Dim resultLuhn As String
        Dim resultSerialNumber0 As String
        Dim resultDomain As Integer

        resultLuhn = ""
        resultSerialNumber0 = ""

        If Not GGSDControl.CheckSerialNumber(ResultSerialNumber, _
            resultLuhn, resultSerialNumber0, resultDomain) Then

            lblResult.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCCardNumber) & " " & ResultSerialNumber & _
                    " : " & GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCInvalidLuhnKey)
            Exit Sub

        End If


        ' ULong.Parse and CByte throw on text that does not fit their type. Those exceptions, like
        ' device errors, end up in the Not Repaired message together with the exception text.
        Try

            Dim number As ULong = ULong.Parse(resultSerialNumber0)

            CType(GGlobal._bll, BLLDevice).RepairKeyCard(CType(40, ReadingUnit), CByte(resultLuhn), number)

            lblResult.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCCardNumber) & " " & ResultSerialNumber & _
                    " => " & GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCRepaired)

        Catch ee As Exception
            lblResult.Text = GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCCardNumber) & " " & ResultSerialNumber & _
                    " => " & GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCNotRepaired) & " " & ee.Message

        End Try

    End Sub

    ''' <summary>
    ''' Saves the current checkbox options to a file the user chooses, through the same
    ''' GetAndSaveValues path that OK uses. bUseOpenFile is set before Init, as the config object is
    ''' set up against that file.
    ''' </summary>
    Private Sub cmdSaveAs_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveAs.Click

        Dim fdlg As New SaveFileDialog

        If fdlg.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim cfg As New GBasic.GConfig
            cfg.bUseOpenFile = True
            cfg.Init(fdlg.FileName)

            GetAndSaveValues(cfg)
        End If


    End Sub

    ''' <summary>
    ''' Sends a raw command typed by the user and shows the printer's reply between angle brackets.
    ''' An empty entry or a cancel sends nothing.
    ''' </summary>
    Private Sub cmdSendEscapeCommand_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdSendEscapeCommand.Click

        Dim szRequest As String
        Dim RespMessage As String
        Dim CoErr As Integer

        szRequest = InputBox(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCEnterEscapeCommand), GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCcmdSendEscapeCommand))
        If szRequest = "" Then
            Exit Sub
        End If
        RespMessage = Me.ObjPr.Co370.GetParameter(szRequest)

        Display(GGlobal.MMessage.FindMessage(MyDomain, EGSD360CFG.EGCfrmResult) & " <" & RespMessage & "> : " & CStr(CoErr))
    End Sub

    ''' <summary>
    ''' Opens the thermal head status window as a modal dialog, so this form waits until it is
    ''' closed.
    ''' </summary>
    Private Sub cmdHeadState_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdHeadState.Click
        Dim f As New frmThermalHeadStatus
        f.ShowDialog()

    End Sub

    ''' <summary>
    ''' Lists printer versions 0 to 4 and encoder versions 0 to 1 in the versions box. DoEvents lets
    ''' the cleared box and the wait cursor paint before the blocking device calls. Load also calls
    ''' this, so the versions are shown when the form opens.
    ''' </summary>
    Private Sub cmdVersions_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles cmdVersions.Click

        Me.Cursor = Cursors.WaitCursor
        txtVersions.ResetText()
        Application.DoEvents()

        For i As Integer = 0 To 4

            Dim szRes As String = Me.ObjPr.Co370.CO_PollPrinterVersion(CType(i, CO_PRINTERVERSION))
            DisplayVersion("Version CO (" & CStr(i) & ") <" & szRes & ">")
        Next

        For i As Integer = 0 To 1

            Dim m As String = CType(GGlobal._bll, BLLDevice).GetKDVersion(CType(i, KDVersionEnum)) & " "
            DisplayVersion("Version KD (" & CStr(i) & ") <" & m & ">")
        Next

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Same append technique as Display, but for the versions box.
    ''' </summary>
    Private Sub DisplayVersion(ByVal msg As String)
        With txtVersions
            .SelectionStart = .Text.Length
            .SelectedText = msg & vbNewLine
        End With


    End Sub

    ''' <summary>
    ''' The order matters here. Captions and combo items come first, and then the saved options are
    ''' applied. Applying them fires the checkbox handlers, which enable Default.
    ''' InitCoderSettings(True) then resets the strobe spinners to the coder defaults. Setting
    ''' cmbSource.SelectedIndex to 0 runs its changed handler, which enables the source-dependent
    ''' buttons.
    ''' </summary>
    Private Sub frmConfigureAndTest_Load(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadMessages()
        Me.SSTab1.SelectedIndex = 0

        Me.bConnectedAsAdministrator = False

        Me.Password = "PASSWORD_PLACEHOLDER"

        '*Pour le KD3010 3 tiroirs

        If GGlobal.NBTrays > 1 Then
            chkRecycleStack1.Visible = True
            chkRecycleStack2.Visible = True
            chkRecycleStack3.Visible = True

        Else
            chkRecycleStack1.Visible = False
            chkRecycleStack2.Visible = False
            chkRecycleStack3.Visible = False

        End If

        ' Starts from the options already held by ObjPr instead of from defaults.
        Dim ParamCfg As GParam = ObjPr.Param
        ApplyValues(ParamCfg)


        InitCoderSettings(True)

        cmbPrintTest.SelectedIndex = 0
        cmbSource.SelectedIndex = 0


        cmdVersions_Click(cmdVersions, New System.EventArgs())

        ' Without configuration rights, the parameters tab is removed and OK is disabled, so the
        ' remaining tabs can only test.
        If Not allowConfig Then
            'disabled parameters
            SSTab1.TabPages.Remove(_SSTab1_TabPage0)
            cmdOK.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Copies GParam values into the checkboxes. Each change fires the matching CheckStateChanged
    ''' handler, which enables Default. Stack values are applied only when more than one tray
    ''' exists, so on a single-tray device those boxes keep their current state.
    ''' </summary>
    Private Sub ApplyValues(ByVal ParamCfg As GParam)

        '*Init Configurations generales 
        chkPreInsert.Checked = ParamCfg.PreInsert
        chkDeleteExpiredLevels.Checked = ParamCfg.DeleteExpiredLevels

        chkRecycleUp.Checked = ParamCfg.RecycleUp
        chkRecycleFront.Checked = ParamCfg.RecycleFront
        chkRecycleBack.Checked = ParamCfg.RecycleBack

        If GGlobal.NBTrays > 1 Then
            chkRecycleStack1.Checked = ParamCfg.RecycleStack1
            chkRecycleStack2.Checked = ParamCfg.RecycleStack2
            chkRecycleStack3.Checked = ParamCfg.RecycleStack3
        End If

    End Sub
    ''' <summary>
    ''' Saves the display log as a text file. The suggested name holds today's date as yyyyMMdd and
    ''' the folder is GCurrentPath. A write error is shown in a message box, and the form stays
    ''' open.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        SaveFileDialog1.InitialDirectory = UpgradeSupport.GBasicGBGlobal_definst.GB.GCurrentPath
        SaveFileDialog1.FileName = "Expl_Client_" & Format(Now, "yyyyMMdd") & ".txt"

        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Try
                IO.File.WriteAllText(SaveFileDialog1.FileName, txtDisplay.Text)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If

    End Sub

    '* Read All Directory

    Private Sub cmdReadAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReadAll.Click

        Dim coErr As CO_ERROR
        Dim cardDirectory As Directory
        Dim deviceInfo As DevStatusAndInfo
        Dim ExternalTicket As CO_ENTRYSOURCE

        txtDisplay.Text = ""

        ObjPr.CO370.CO_SetOptimizePrintMode(CO_OPTIMIZEPRINTMODE.CO_OPTIMIZEPRINTMODE_NO)

        ' ExternalTicket is the source passed to each later CO_GetTicket. It is 0 only for index
        ' 0, and -1 for the tray and external choices. Index 1 fetches nothing, so coErr and
        ' ExternalTicket keep their initial values.
        If GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 3 Then
            coErr = Me.ObjPr.CO370.CO_SelectTray(1, True)
            ExternalTicket = -1

        ElseIf GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 4 Then
            coErr = Me.ObjPr.CO370.CO_SelectTray(2, True)
            ExternalTicket = -1

        ElseIf GGlobal.NBTrays > 1 And cmbSource.SelectedIndex = 5 Then
            coErr = Me.ObjPr.CO370.CO_SelectTray(3, True)
            ExternalTicket = -1

        ElseIf cmbSource.SelectedIndex = 1 Then 'Back
            'nothing to do
        ElseIf (cmbSource.SelectedIndex = 2) Then
            coErr = Me.ObjPr.CO370.CO_GetTicket(CO_ENTRYSOURCE.CO_ENTRY_EXTERNAL)
            ExternalTicket = -1
        Else
            coErr = Me.ObjPr.CO370.CO_GetTicket(0)
            ExternalTicket = 0
        End If

        ' A failed read is logged and the loop goes on. Only a nonzero code from CO_ExitTicket or
        ' the next CO_GetTicket ends it. Refresh repaints the log between tickets, since the loop
        ' blocks the UI thread.
        Do While coErr = 0
            Try
                cardDirectory = CType(GGlobal._bll, BLLDevice).ReadDirectory(CType(20, ReadingUnit), GAccessControl.GetBllReadFlags)
                Display(cardDirectory.Descriptor.ToStringWithLuhnNumber)

            Catch ex As Exception
                deviceInfo = New DevStatusAndInfo(ex)
                Me.Display("Read Error: " & deviceInfo.ToString)

            End Try
            coErr = Me.ObjPr.Co370.CO_ExitTicket
            If coErr = 0 Then coErr = Me.ObjPr.CO370.CO_GetTicket(ExternalTicket)
            Me.Refresh()
        Loop
        Me.Display("")

    End Sub

    ''' <summary>
    ''' Builds print parameters from the current control values: the metamorphosis flag, the print,
    ''' erase and fast erase strobes, a fixed 0, and the erase length. Every print, erase and strobe
    ''' call takes its settings from here.
    ''' </summary>
    Private Function GetPrintParameters() As PrintParameters
        Return New PrintParameters(Me.chkMetamorphosis.Checked, Convert.ToInt32(updPrintStrobe.Value), _
            Convert.ToInt32(updEraseStrobe.Value), _
            Convert.ToInt32(updFastEraseStrobe.Value), _
            0, _
            Convert.ToInt32(updEraseLength.Value))
    End Function

    ''' <summary>
    ''' Changing metamorphosis switches the print strobe range. False keeps the current spinner
    ''' values if they fit the new ranges.
    ''' </summary>
    Private Sub chkMetamorphosis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMetamorphosis.CheckedChanged
        InitCoderSettings(False)
    End Sub

    ''' <summary>
    ''' The fast erase strobe is editable only with metamorphosis. The print strobe range comes from
    ''' FastPrintStrobe when metamorphosis is on, and from PrintStrobe when it is off. bReset True
    ''' loads the defaults, and False keeps the current values where they are still valid.
    ''' </summary>
    Private Sub InitCoderSettings(ByVal bReset As Boolean)

        updFastEraseStrobe.Enabled = chkMetamorphosis.Checked
        lblFastEraseStrobe.Enabled = chkMetamorphosis.Checked

        If chkMetamorphosis.Checked Then
            Me.InitNumericUpDown(updPrintStrobe, _
                     CoderFamily.Coder370TX.FastPrintStrobe, _
                     bReset)
        Else
            Me.InitNumericUpDown(updPrintStrobe, _
              CoderFamily.Coder370TX.PrintStrobe, _
              bReset)
        End If
        Me.InitNumericUpDown(updEraseStrobe, CoderFamily.Coder370TX.EraseStrobe, bReset)
        Me.InitNumericUpDown(updFastEraseStrobe, CoderFamily.Coder370TX.FastEraseStrobe, bReset)

    End Sub

    ''' <summary>
    ''' Sets a spinner's range from a coder setting and picks its value. The value is the default
    ''' when bReset is set, or else the current value. It is replaced by the default when it falls
    ''' outside the range. For example, with a range of 10 to 50, a current value of 60 becomes
    ''' DefaultValue. Clamping before setting Minimum, Maximum and Value keeps the value that is
    ''' finally assigned inside the NumericUpDown range.
    ''' </summary>
    Private Sub InitNumericUpDown(ByVal updown As NumericUpDown, _
        ByVal coderSetting As CoderSetting, _
        ByVal bReset As Boolean)
        Dim value As Integer

        If bReset Then
            value = coderSetting.DefaultValue
        Else
            value = Convert.ToInt32(updown.Value)
        End If

        If value < coderSetting.MinValue OrElse value > coderSetting.MaxValue Then
            value = coderSetting.DefaultValue
        End If

        updown.Minimum = coderSetting.MinValue
        updown.Maximum = coderSetting.MaxValue
        updown.Value = value


    End Sub

    ''' <summary>
    ''' Index 1 disables every action that moves a ticket in or out of the printer, or reads all, or
    ''' prints and erases, since the test handlers take no ticket for that index.
    ''' </summary>
    Private Sub cmbSource_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSource.SelectedIndexChanged

        Dim isBack As Boolean
        isBack = (cmbSource.SelectedIndex = 1)

        cmdReadAll.Enabled = Not isBack
        cmdErase.Enabled = Not isBack
        cmdEject.Enabled = Not isBack

        fraPrint.Enabled = Not isBack
        fraErase.Enabled = Not isBack

    End Sub

    ''' <summary>
    ''' Sets the preheating mode to match the metamorphosis flag. It returns the printer's code at
    ''' once if that fails. With metamorphosis it waits in frmWait.CheckTemperature before printing.
    ''' Returns 0 when ready.
    ''' </summary>
    Private Function PreparePrintTicket(ByVal pparams As PrintParameters) As Integer
        Dim coErr As Integer

        If pparams.UseMetamorphosis Then
            coErr = Me.ObjPr.CO370.CO_SetPreheating(CO_PREHEATING.CO_PH_METAMORPHOSIS)
        Else
            coErr = Me.ObjPr.CO370.CO_SetPreheating(CO_PREHEATING.CO_PH_NONE)
        End If

        If coErr <> 0 Then
            Return coErr
        End If

        If pparams.UseMetamorphosis Then
            frmWait.CheckTemperature()
        End If
        Me.Refresh()
        Return 0

    End Function
End Class
