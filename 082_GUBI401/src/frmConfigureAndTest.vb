' Holds one set of printer parameters in private fields and moves it between form controls, the
' printer object ObjPr, a parameter file and fixed defaults. Load sets bComponentsLoaded, sets
' captions and lists, then reads the parameters from the device. DisplayValue copies the fields
' into the controls. The change handlers copy edits back into the fields and enable cmdDefault.
' ObjPr must be assigned before the form is first shown, because Load reads its printer type and
' calls it. allowConfig must also be set by then, since Load reads it only once.
Imports VB = Microsoft.VisualBasic
Imports GGlobal
Imports System.IO

Friend Class frmConfigureAndTest
    Inherits System.Windows.Forms.Form
    Const MyDomain As EGUBI401Domain = EGUBI401Domain.EGUBIfrmConfigTest

    ''' <summary>
    ''' Printer object that every device operation goes through: reading and writing parameters,
    ''' sending a file and printing tests.
    ''' </summary>
    Public ObjPr As GGUBI401
    ''' <summary>
    ''' Read only in Load, where it enables the set and send buttons; later changes have no effect
    ''' on them.
    ''' </summary>
    Public allowConfig As Boolean
    Private Contrast As Short
    Private LSSAdjust As Short
    Private MSWidth As Short
    Private MSLength As Short
    Private MediaType As String
    Private PrintDefs As String
    Private Performance As Short
    Private TextID As String
    Private DX As Short
    Private DY As Short
    Private DF As Short
    Private DK As Short
    Private DBG As Short
    Private LMIN As Short
    Private CUT As Short   '0 = No Cutter, 1 = with cutter

    ''' <summary>
    ''' False until Load starts. The change handlers that test it ignore events raised before then.
    ''' Once it is True, the text assignments in DisplayValue also pass through those handlers.
    ''' </summary>
    Private bComponentsLoaded As Boolean

    ' --- UBI 401 functions -------------------------------------------------------------------

    Private Sub DisplayValue()

        ' Setting Text or Value here raises the change handlers. They write the same values back
        ' into the fields and enable cmdDefault, which is why callers disable cmdDefault again
        ' afterwards.
        trkContrast.Value = Contrast
        txtContrast.Text = CStr(Contrast)
        txtLSS.Text = CStr(LSSAdjust)
        txtMediaSizeWidth.Text = CStr(MSWidth)
        txtMediaSizeLength.Text = CStr(MSLength)
        cmbMediaType.Text = MediaType
        cmbPaperType.Text = PrintDefs
        ' Performance is used as the index of the checked speed button; optSpeed_CheckedChanged
        ' stores that same index back.
        optSpeed.Item(Performance).Checked = True
        txtID.Text = TextID
        txtDX.Text = CStr(DX)
        txtDY.Text = CStr(DY)
        txtDF.Text = CStr(DF)
        txtDK.Text = CStr(DK)
        txtLMin.Text = CStr(LMIN)
        ' The Short maps directly to CheckState, so 0 is unchecked and 1 is checked;
        ' chkDebug_CheckStateChanged stores it back the same way.
        chkDebug.CheckState = DBG

    End Sub

    ''' <summary>
    ''' These values match the fallback values that cmdLoadFrom_Click passes for each key. CUT is
    ''' not reset here, so it keeps its last value.
    ''' </summary>
    Private Sub InitDefaultValue()

        Contrast = 5                          'Default Contrast value
        LSSAdjust = 110                       'Default Adjust value
        MSWidth = 832                         'Default Width value
        MSLength = 1800                       'Default Length value
        MediaType = "LABEL (w GAPS)"          'Default Marque type
        PrintDefs = "RICOH 130LAB/LAM"        'Default Type Papier
        Performance = 0                       'Default vitesse d'impression
        TextID = "UBI 401-501"                'Default ID
        DX = 0                                'Default X
        DY = 0                                'Default Y
        DF = 130                              'Default Shift
        DK = 130                              'Default Offset
        DBG = 0                               'Default Debug
        LMIN = 0

    End Sub

    Private Sub LoadMessages()

        ' IIf returns Object, so CInt is needed. The Intermec F4 printer type gets its own caption
        ' message; every other type shares one.
        Text = GGlobal.MMessage.FindMessage(0, CInt(IIf(ObjPr.Printer.PrinterTypeCode = GDevice.GDeclaration.EPrinterType.INTERMEC_F4, EGUBI401CFG.EGCCaptionIntermecF4, EGUBI401CFG.EGCCaption)))
        lblID.Text = GGlobal.MMessage.FindMessage(0, 1)
        frmOffset.Text = GGlobal.MMessage.FindMessage(0, 2)
        lblDK.Text = GGlobal.MMessage.FindMessage(0, 3)
        lblDF.Text = GGlobal.MMessage.FindMessage(0, 4)
        lblDX.Text = GGlobal.MMessage.FindMessage(0, 5)
        lblDY.Text = GGlobal.MMessage.FindMessage(0, 6)
        frmParameter.Text = GGlobal.MMessage.FindMessage(0, 7)
        lblContrast.Text = GGlobal.MMessage.FindMessage(0, 8)
        frmPrintSpeed.Text = GGlobal.MMessage.FindMessage(0, 9)
        optSpeed.Item(0).Text = GGlobal.MMessage.FindMessage(0, 10)
        optSpeed.Item(1).Text = GGlobal.MMessage.FindMessage(0, 11)
        optSpeed.Item(2).Text = GGlobal.MMessage.FindMessage(0, 12)
        lblMediaSizeWidth.Text = GGlobal.MMessage.FindMessage(0, 13)
        lblMediaSizeLength.Text = GGlobal.MMessage.FindMessage(0, 14)
        lblLSS.Text = GGlobal.MMessage.FindMessage(0, 15)
        lblMediaType.Text = GGlobal.MMessage.FindMessage(0, 16)
        lblPaperType.Text = GGlobal.MMessage.FindMessage(0, 17)

        chkDebug.Text = GGlobal.MMessage.FindMessage(0, 19)
        frmTest.Text = GGlobal.MMessage.FindMessage(0, 20)
        cmdTest.Text = GGlobal.MMessage.FindMessage(0, 21)
        cmdParameterGet.Text = GGlobal.MMessage.FindMessage(0, 34)
        cmdParameterSet.Text = GGlobal.MMessage.FindMessage(0, 35)
        cmdDefault.Text = GGlobal.MMessage.FindMessage(0, 36)
        cmdQuit.Text = GGlobal.MMessage.FindMessage(0, 37)
        cmdSaveAs.Text = GGlobal.MMessage.FindMessage(0, 49)
        cmdLoadFrom.Text = GGlobal.MMessage.FindMessage(0, 48)
        cmdSendBinary.Text = GGlobal.MMessage.FindMessage(0, 50)

        lblLMin.Text = GGlobal.MMessage.FindMessage(0, 53)


        ' --- Building Media Type list
        cmbMediaType.Items.Add("LABEL (w GAPS)")
        cmbMediaType.Items.Add("TICKET (w MARK)")
        cmbMediaType.Items.Add("TICKET (w GAPS)")
        cmbMediaType.Items.Add("FIX LENGTH STRIP")
        cmbMediaType.Items.Add("VAR LENGTH STRIP")
        ' --- Building Paper Type list
        cmbPaperType.Items.Add("RICOH 130LAB/LAM")
        cmbPaperType.Items.Add("UBI HP 20")
        cmbPaperType.Items.Add("UBI HP 21")
        ' --- Building Test choice list
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 22))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 23))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 24))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 25))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 26))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 27))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 28))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 29))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 30))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 31))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 32))
        cmbTest.Items.Add(GGlobal.MMessage.FindMessage(0, 33))
        cmbTest.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Reads all parameters from the device. If the read fails, it warns the user and falls back to
    ''' defaults, then shows the result either way.
    ''' </summary>
    Private Sub ParameterGet()
        Dim resu As Boolean

        ' The fields are passed in the same order that ParameterSet sends them.
        resu = ObjPr.ParameterGet _
               (Contrast, LSSAdjust, MSWidth, _
                MSLength, MediaType, PrintDefs, _
                Performance, TextID, DX, DY, DF, DK, DBG, LMIN, CUT)

        If Not resu Then
            ' --- Error get parameter, default init
            MsgBox(MMessage.FindMessage(0, 52), MsgBoxStyle.Exclamation, Text)
            InitDefaultValue()
            ' Disables the button before DisplayValue, whose change handlers may enable it again.
            If cmdDefault.Enabled Then cmdDefault.Enabled = False
        End If

        DisplayValue()
        ' Needed after DisplayValue because its text assignments re-enable cmdDefault through the
        ' change handlers. On success the button is left as those handlers set it.
        If Not resu Then cmdDefault.Enabled = False
    End Sub

    ''' <summary>
    ''' Sends all the fields to the device. Callers must first copy the combo texts into MediaType
    ''' and PrintDefs, because typed combo text never reaches the fields on its own.
    ''' </summary>
    Private Sub ParameterSet()
        ' Any CUT value read from a file or the device is replaced by the printer's current cutter
        ' setting before sending.
        CUT = ObjPr.Printer.cut   'Change CUT to actual value

        Call ObjPr.ParameterSet _
                (Contrast, LSSAdjust, MSWidth, _
                 MSLength, MediaType, PrintDefs, _
                  Performance, TextID, DX, DY, DF, DK, DBG, LMIN, CUT)

    End Sub

    ' --- Control Event -------------------------------------------------------

    Private Sub chkDebug_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDebug.CheckStateChanged
        If Not bComponentsLoaded Then Return
        ' 0 for unchecked and 1 for checked, the same mapping DisplayValue uses in reverse.
        DBG = chkDebug.CheckState
        cmdDefault.Enabled = True
    End Sub

    Private Sub cmdDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefault.Click
        Me.Cursor = Cursors.WaitCursor
        ' Resets the fields and shows them. DisplayValue raises the change handlers, which enable
        ' the button, so the last line disables it again.
        InitDefaultValue()
        DisplayValue()
        Me.Cursor = Cursors.Default
        If cmdDefault.Enabled Then cmdDefault.Enabled = False
    End Sub

    Private Sub cmdLoadFrom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadFrom.Click
        Dim cdlOpen As OpenFileDialog
        Dim cfg As GBasic.GConfig
        Dim resu As Boolean

        ' The dialog has no filter or initial folder, so any file can be chosen.
        cdlOpen = New OpenFileDialog
        If cdlOpen.ShowDialog() = DialogResult.OK Then
            ' --- Load config from file
            cfg = New GBasic.GConfig
            cfg.Init(cdlOpen.FileName)
            ' Every key is in section "Param". Several key names differ from the field names:
            ' PrintSpeed is Performance, LSS is LSSAdjust, Width and Length are MSWidth and
            ' MSLength, PaperType is PrintDefs, Cutter is CUT and Debug is DBG. These key names
            ' must stay identical to those in cmdSaveAs_Click. Each third argument matches
            ' InitDefaultValue, except Cutter, which has the value 1.
            resu = cfg.ReadString("Param", "ID", "UBI 401-501", TextID)
            resu = cfg.ReadInteger("Param", "DX", 0, DX)
            resu = cfg.ReadInteger("Param", "DY", 0, DY)
            resu = cfg.ReadInteger("Param", "DF", 130, DF)
            resu = cfg.ReadInteger("Param", "DK", 130, DK)
            resu = cfg.ReadInteger("Param", "Contrast", 5, Contrast)
            resu = cfg.ReadInteger("Param", "PrintSpeed", 0, Performance)
            resu = cfg.ReadInteger("Param", "Width", 832, MSWidth)
            resu = cfg.ReadInteger("Param", "Length", 1800, MSLength)
            resu = cfg.ReadInteger("Param", "LSS", 110, LSSAdjust)
            resu = cfg.ReadString("Param", "MediaType", "LABEL (w GAPS)", MediaType)
            resu = cfg.ReadString("Param", "PaperType", "RICOH 130LAB/LAM", PrintDefs)
            resu = cfg.ReadInteger("Param", "Cutter", 1, CUT)
            resu = cfg.ReadInteger("Param", "Debug", 0, DBG)
            resu = cfg.ReadInteger("Param", "LMIN", 0, LMIN)
        Else
            ' Cancelling the dialog keeps the current values.
            Exit Sub
        End If
        ' Only the controls are refreshed; nothing is sent to the device until the set button is
        ' used.
        DisplayValue()
    End Sub

    Private Sub cmdParameterGet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdParameterGet.Click
        Me.Cursor = Cursors.WaitCursor
        ' Overwrites any unsent edits with the device values, or with defaults if the read fails.
        ParameterGet()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdParameterSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdParameterSet.Click
        Me.Cursor = Cursors.WaitCursor
        ' Combo text typed by the user raises no SelectedIndexChanged, so the current text is
        ' copied here before sending.
        MediaType = cmbMediaType.Text
        PrintDefs = cmbPaperType.Text
        ParameterSet()
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
        ' The form is only hidden, so its fields survive. Showing it again does not raise Load, so
        ' the device is not read again.
        Me.Hide()
    End Sub

    Private Sub cmdSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveAs.Click
        Dim cdlSave As SaveFileDialog
        Dim cfg As GBasic.GConfig
        Dim resu As Boolean

        ' --- Getting media Type
        MediaType = cmbMediaType.Text
        PrintDefs = cmbPaperType.Text

        cdlSave = New SaveFileDialog
        With cdlSave
            If .ShowDialog() = DialogResult.OK Then
                cfg = New GBasic.GConfig
                cfg.Init(cdlSave.FileName)
                ' The keys and section must stay identical to those read in cmdLoadFrom_Click so
                ' that a saved file loads back into the same fields. CUT is written as it
                ' currently stands.
                resu = cfg.WriteString("Param", "ID", TextID)
                resu = cfg.WriteInteger("Param", "DX", DX)
                resu = cfg.WriteInteger("Param", "DY", DY)
                resu = cfg.WriteInteger("Param", "DF", DF)
                resu = cfg.WriteInteger("Param", "DK", DK)
                resu = cfg.WriteInteger("Param", "Contrast", Contrast)
                resu = cfg.WriteInteger("Param", "PrintSpeed", Performance)
                resu = cfg.WriteInteger("Param", "Width", MSWidth)
                resu = cfg.WriteInteger("Param", "Length", MSLength)
                resu = cfg.WriteInteger("Param", "LSS", LSSAdjust)
                resu = cfg.WriteString("Param", "MediaType", MediaType)
                resu = cfg.WriteString("Param", "PaperType", PrintDefs)
                resu = cfg.WriteInteger("Param", "Cutter", CUT)
                resu = cfg.WriteInteger("Param", "Debug", DBG)
                resu = cfg.WriteInteger("Param", "LMIN", LMIN)
            End If
        End With
    End Sub

    Private Sub cmdSendBinary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSendBinary.Click
        Dim cdlSend As OpenFileDialog
        Dim LineData As String

        cdlSend = New OpenFileDialog
        With cdlSend
            If .ShowDialog() = DialogResult.OK Then
                ' The whole file is sent, each byte as one character of code page 1252, which the
                ' port turns back into the same bytes.
                LineData = System.Text.Encoding.GetEncoding(1252).GetString(IO.File.ReadAllBytes(.FileName))
                ' The button is enabled only when allowConfig was True at Load.
                ObjPr.Send(LineData)
            End If
        End With
    End Sub

    Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
        ' The list index starts at 0 and the test numbers at 1, so the third entry (index 2) runs
        ' test 3.
        ObjPr.TestPrinter(cmbTest.SelectedIndex + 1)
    End Sub

    Private Sub frmConfigureAndTest_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Set before LoadMessages and ParameterGet, so the control updates they make already pass
        ' through the change handlers.
        bComponentsLoaded = True
        If ObjPr.Printer.PrinterTypeCode = GDevice.GDeclaration.EPrinterType.INTERMEC_F4 Then
            ' For this printer type the parameter frame is hidden, but its fields are still read
            ' from the device and displayed.
            frmParameter.Visible = False
        End If
        LoadMessages()

        ' Runs after LoadMessages, so the combo lists already exist when DisplayValue sets their
        ' text.
        ParameterGet()
        cmdParameterSet.Enabled = allowConfig   'allow the save only when the KEY is enable
        cmdSendBinary.Enabled = allowConfig     'allow the save only when the KEY is enable

    End Sub

    Private Sub optSpeed_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optSpeed.CheckedChanged
        If Not bComponentsLoaded Then Return

        ' Both the button being unchecked and the one being checked raise this event; only the
        ' checked one updates Performance. For example, choosing the second button stores 1.
        If eventSender.Checked Then
            Dim Index As Short = optSpeed.GetIndex(eventSender)
            Performance = Index
            cmdDefault.Enabled = True
        End If
    End Sub

    Private Sub trkContrast_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkContrast.Scroll
        Dim Bar As TrackBar = CType(sender, TrackBar)
        ' Scroll fires only on user action, so no load check is needed here. The text box is
        ' updated to match.
        Contrast = CShort(Bar.Value)
        txtContrast.Text = Contrast.ToString
        cmdDefault.Enabled = True
    End Sub

    ''' <summary>True for numeric text within Short range, which CShort takes without overflow.</summary>
    Private Shared Function FitsShort(ByVal Text As String) As Boolean
        ' IsNumeric is tested first, so AndAlso never lets CDbl see text such as "abc". "-32768"
        ' passes and "32768" fails.
        Return IsNumeric(Text) AndAlso CDbl(Text) >= Short.MinValue AndAlso CDbl(Text) <= Short.MaxValue
    End Function

    ''' <summary>
    ''' Unlike the other numeric boxes, this handler has no load check, so DF follows the text
    ''' whenever it changes.
    ''' </summary>
    Private Sub txtDF_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDF.TextChanged
        ' IsNumeric accepts text such as "1.5" or "40000". CShort rounds "1.5" to 2, and values
        ' outside Short range are treated as invalid text, as this box has no length limit.
        If FitsShort(txtDF.Text) Then
            DF = CShort(txtDF.Text)
            cmdDefault.Enabled = True
        ElseIf txtDF.Text <> "" Then
            ' Resetting the text raises this handler again, which then accepts the restored value.
            ' An empty box is left alone while typing, and Leave fills it.
            txtDF.Text = CStr(DF)
        End If
    End Sub

    Private Sub txtDF_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDF.Leave
        ' An empty or non-numeric box is restored from DF when focus moves away. For example,
        ' clearing the box and tabbing out shows 130 again after defaults.
        If Not IsNumeric(txtDF.Text) Then
            txtDF.Text = CStr(DF)
        End If
    End Sub

    Private Sub txtDK_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDK.TextChanged
        If Not bComponentsLoaded Then Return
        ' With DK at 130, typing "13x" fails the test, so the text reverts to "130" and DK is
        ' unchanged.
        If FitsShort(txtDK.Text) Then
            DK = CShort(txtDK.Text)
            cmdDefault.Enabled = True
        ElseIf txtDK.Text <> "" Then
            txtDK.Text = CStr(DK)
        End If
    End Sub

    Private Sub txtDK_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDK.Leave
        ' Restores the last accepted DK value when the box is left empty or non-numeric.
        If Not IsNumeric(txtDK.Text) Then
            txtDK.Text = CStr(DK)
        End If
    End Sub

    Private Sub txtDX_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDX.TextChanged
        If Not bComponentsLoaded Then Return
        ' Same pattern as the DK box: valid Short text updates DX, other non-empty text reverts,
        ' and empty text waits for Leave.
        If FitsShort(txtDX.Text) Then
            DX = CShort(txtDX.Text)
            cmdDefault.Enabled = True
        ElseIf txtDX.Text <> "" Then
            txtDX.Text = CStr(DX)
        End If

    End Sub

    Private Sub txtDX_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDX.Leave
        ' Restores the last accepted DX when focus leaves the box with empty or non-numeric text.
        If Not IsNumeric(txtDX.Text) Then
            txtDX.Text = CStr(DX)
        End If
    End Sub

    Private Sub txtDY_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDY.TextChanged
        If Not bComponentsLoaded Then Return
        ' Valid Short text updates DY; other non-empty text reverts to the stored value.
        If FitsShort(txtDY.Text) Then
            DY = CShort(txtDY.Text)
            cmdDefault.Enabled = True
        ElseIf txtDY.Text <> "" Then
            txtDY.Text = CStr(DY)
        End If
    End Sub

    Private Sub txtDY_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDY.Leave
        ' Restores the last accepted DY on leaving an empty or non-numeric box.
        If Not IsNumeric(txtDY.Text) Then
            txtDY.Text = CStr(DY)
        End If
    End Sub

    Private Sub txtLMin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLMin.TextChanged
        If Not bComponentsLoaded Then Return
        ' Valid Short text updates LMIN; other non-empty text reverts to the stored value.
        If FitsShort(txtLMin.Text) Then
            LMIN = CShort(txtLMin.Text)
            cmdDefault.Enabled = True
        ElseIf txtLMin.Text <> "" Then
            txtLMin.Text = CStr(LMIN)
        End If

    End Sub

    Private Sub txtLMin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLMin.Leave
        ' Restores the last accepted LMIN on leaving an empty or non-numeric box.
        If Not IsNumeric(txtLMin.Text) Then
            txtLMin.Text = CStr(LMIN)
        End If
    End Sub

    Private Sub txtID_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtID.TextChanged
        If Not bComponentsLoaded Then Return
        ' Any text is accepted, including empty text.
        TextID = txtID.Text
        cmdDefault.Enabled = True
    End Sub

    Private Sub txtLSS_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLSS.TextChanged
        If Not bComponentsLoaded Then Return
        ' This box and the two media size boxes test only IsNumeric, not FitsShort, before the
        ' conversion.
        If IsNumeric(txtLSS.Text) Then
            LSSAdjust = CShort(txtLSS.Text)
            cmdDefault.Enabled = True
        ElseIf txtLSS.Text <> "" Then
            txtLSS.Text = CStr(LSSAdjust)
        End If

    End Sub

    Private Sub txtLSS_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLSS.Leave
        ' Restores the last accepted LSSAdjust on leaving an empty or non-numeric box.
        If Not IsNumeric(txtLSS.Text) Then
            txtLSS.Text = CStr(LSSAdjust)
        End If
    End Sub

    Private Sub txtMediaSizeLength_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMediaSizeLength.TextChanged
        If Not bComponentsLoaded Then Return
        ' On success the length is stored; other non-empty text reverts to MSLength.
        If IsNumeric(txtMediaSizeLength.Text) Then
            MSLength = CShort(txtMediaSizeLength.Text)
            cmdDefault.Enabled = True
        ElseIf txtMediaSizeLength.Text <> "" Then
            txtMediaSizeLength.Text = CStr(MSLength)
        End If

    End Sub

    Private Sub txtMediaSizeLength_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMediaSizeLength.Leave
        ' Restores the last accepted MSLength on leaving an empty or non-numeric box.
        If Not IsNumeric(txtMediaSizeLength.Text) Then
            txtMediaSizeLength.Text = CStr(MSLength)
        End If
    End Sub

    Private Sub txtMediaSizeWidth_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMediaSizeWidth.TextChanged
        If Not bComponentsLoaded Then Return
        ' On success the width is stored; other non-empty text reverts to MSWidth.
        If IsNumeric(txtMediaSizeWidth.Text) Then
            MSWidth = CShort(txtMediaSizeWidth.Text)
            cmdDefault.Enabled = True
        ElseIf txtMediaSizeWidth.Text <> "" Then
            txtMediaSizeWidth.Text = CStr(MSWidth)
        End If
    End Sub

    Private Sub txtMediaSizeWidth_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMediaSizeWidth.Leave
        ' Restores the last accepted MSWidth on leaving an empty or non-numeric box.
        If Not IsNumeric(txtMediaSizeWidth.Text) Then
            txtMediaSizeWidth.Text = CStr(MSWidth)
        End If
    End Sub

    Private Sub cmbPaperType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPaperType.SelectedIndexChanged
        ' Fires only when a list item is chosen. Typed text is picked up by the set and save
        ' handlers instead.
        PrintDefs = cmbPaperType.Text
        cmdDefault.Enabled = True
    End Sub

    Private Sub cmbMediaType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMediaType.SelectedIndexChanged
        ' Fires only when a list item is chosen. Typed text is copied by the set and save
        ' handlers.
        MediaType = cmbMediaType.Text
        cmdDefault.Enabled = True
    End Sub
End Class
