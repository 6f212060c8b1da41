' Lets the user read a printer's twelve parameters, edit them, save or reload them from a file and
' write them back, and also run printer tests or send a raw file. Twelve Short fields hold the
' working copy. ParameterGet fills them from ObjPr and DisplayValue pushes them into the controls,
' while each control's change handler writes user edits back into its field. ParameterSet, Save As
' and Load From work only from those fields. ObjPr and allowConfig must be assigned before the
' form loads, because the Load handler uses both.
Option Strict Off
Option Explicit On
Friend Class frmConfigureAndTest
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Printer object used for reading and writing parameters, tests and raw sends; it must be set
	''' before Load, which calls ParameterGet.
	''' </summary>
	Public ObjPr As GGMEC4100
	''' <summary>
	''' Read only in Load, so changing it after the form has loaded does not re-enable or disable
	''' the settings frame or the send button.
	''' </summary>
	Public allowConfig As Boolean
	
	''' <summary>
	''' Working copy of the printer parameters, passed in the same order to both ObjPr.ParameterGet
	''' and ObjPr.ParameterSet; bBack and bCutter hold 0 or 1 for the check boxes, DetectType and
	''' PrintType hold radio button indices.
	''' </summary>
	Dim TicketLength As Short
	Dim UpMargin As Short
	Dim CutOffset As Short
	Dim BackBeforePrinting As Short
	Dim bBack As Short
	Dim Speed As Short
	Dim DetectType As Short
	Dim PrintType As Short
	Dim PrintTypeValue As Short
	Dim Contrast As Short
	Dim bCutter As Short
	Dim ImageBand As Short
	
	''' <summary>
	''' False until Load starts; the ArlequinCourt and DetectType handlers ignore changes made
	''' before then.
	''' </summary>
	Dim bComponentsLoaded As Boolean
	
	
	
	
	''' <summary>
	''' Setting each control raises its change handler, which stores the value back into the same
	''' field. DetectType must be 0 to 2 and PrintType 0 or 1, the indices of the radio buttons
	''' given text in LoadMessages. Any nonzero flag checks its box.
	''' </summary>
	Private Sub DisplayValue()
        sldContrast.Value = Contrast
        sldSpeed.Value = Speed
        txtBack.Text = BackBeforePrinting
        txtCutOffset.Text = CutOffset
        txtPrintType.Text = PrintTypeValue
        txtTicketLength.Text = TicketLength
        txtUpMargin.Text = UpMargin
        txtImageBand.Text = ImageBand
        chkBack.Checked = bBack <> 0
        chkCutter.Checked = bCutter <> 0
        optDetectType(DetectType).Checked = True
        optPrintType(PrintType).Checked = True
	End Sub
	
	''' <summary>
	''' Uses the same values that cmdLoadFrom supplies as defaults, so a missing key in a file and a
	''' reset give the same setting; DetectType 1 selects the second detection button.
	''' </summary>
	Private Sub InitDefaultValue()
		Contrast = 0
		Speed = 65
		BackBeforePrinting = 0
		CutOffset = 0
		PrintTypeValue = 420
		TicketLength = 1000
		UpMargin = 60
		ImageBand = 3
		bBack = 1
		bCutter = 0
		DetectType = 1
		PrintType = 0
	End Sub
	
	''' <summary>
	''' Captions come from message group 0. The eleven test names are added in the order that
	''' cmdTest maps to test numbers 1 to 11.
	''' </summary>
	Private Sub LoadMessages()
		me.Text = MMessage.FindMessage(0, 0)
		frmSettings.Text = MMessage.FindMessage(0, 7)
		frmParameters.Text = MMessage.FindMessage(0, 8)
		lblTicketLength.Text = MMessage.FindMessage(0, 9)
		lblUpMargin.Text = MMessage.FindMessage(0, 10)
		lblCutOffset.Text = MMessage.FindMessage(0, 11)
		chkBack.Text = MMessage.FindMessage(0, 12)
		chkCutter.Text = MMessage.FindMessage(0, 13)
		frmDetectType.Text = MMessage.FindMessage(0, 14)
        optDetectType(0).Text = MMessage.FindMessage(0, 15)
        optDetectType(1).Text = MMessage.FindMessage(0, 16)
        optDetectType(2).Text = MMessage.FindMessage(0, 17)
		frmPrintType.Text = MMessage.FindMessage(0, 18)
        optPrintType(0).Text = MMessage.FindMessage(0, 19)
        optPrintType(1).Text = MMessage.FindMessage(0, 20)
		lblPrintType.Text = MMessage.FindMessage(0, 21)
		frmContrast.Text = MMessage.FindMessage(0, 22)
		frmSpeed.Text = MMessage.FindMessage(0, 23)
		lblImageBand.Text = MMessage.FindMessage(0, 29)
		cmdParameterGet.Text = MMessage.FindMessage(0, 24)
		cmdParameterSet.Text = MMessage.FindMessage(0, 25)
		cmdDefaultValue.Text = MMessage.FindMessage(0, 26)
		cmdSaveAs.Text = MMessage.FindMessage(0, 27)
		cmdLoadFrom.Text = MMessage.FindMessage(0, 28)
		cmdSendBinary.Text = MMessage.FindMessage(0, 6)
		cmdQuit.Text = MMessage.FindMessage(0, 1)
		frmTests.Text = MMessage.FindMessage(0, 2)
		cmdTest.Text = MMessage.FindMessage(0, 3)
		cmbTest.Items.Add(MMessage.FindMessage(0, 4))
		cmbTest.Items.Add(MMessage.FindMessage(0, 30))
		cmbTest.Items.Add(MMessage.FindMessage(0, 31))
		cmbTest.Items.Add(MMessage.FindMessage(0, 32))
		cmbTest.Items.Add(MMessage.FindMessage(0, 33))
		cmbTest.Items.Add(MMessage.FindMessage(0, 34))
		cmbTest.Items.Add(MMessage.FindMessage(0, 35))
		cmbTest.Items.Add(MMessage.FindMessage(0, 36))
		cmbTest.Items.Add(MMessage.FindMessage(0, 37))
		cmbTest.Items.Add(MMessage.FindMessage(0, 38))
		cmbTest.Items.Add(MMessage.FindMessage(0, 5))
		cmbTest.SelectedIndex = 0
	End Sub
	
	Private Sub ParameterGet()
        ' When the call returns False, the user is warned and the defaults replace whatever is in
        ' the fields. The controls are refreshed in either case.
        If ObjPr.ParameterGet(Contrast, Speed, bBack, BackBeforePrinting, bCutter, CutOffset, PrintType, PrintTypeValue, TicketLength, UpMargin, DetectType, ImageBand) = False Then
            MsgBox("L'imprimante ne répond pas : vérifier les branchements", MsgBoxStyle.Exclamation, Text)
            InitDefaultValue()
        End If
		DisplayValue()
	End Sub
	
	Private Sub ParameterSet()
		' Sends the fields as they are, so every edit must already have passed through its control
		' handler.
		ObjPr.ParameterSet(Contrast, Speed, bBack, BackBeforePrinting, bCutter, CutOffset, PrintType, PrintTypeValue, TicketLength, UpMargin, DetectType, ImageBand)
	End Sub
	
	Private Sub chkArlequinCourt_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkArlequinCourt.CheckStateChanged
		If bComponentsLoaded = True Then
			' Stored to the configuration immediately, outside the twelve printer parameters and
			' ParameterSet.
			bArlequinCourt = (chkArlequinCourt.CheckState = System.Windows.Forms.CheckState.Checked)
			Config.WriteBoolean("Param", "ArlequinCourt", bArlequinCourt)
		End If
	End Sub
	
	Private Sub chkBack_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBack.CheckStateChanged
        ' CheckStateChanged fires only on a real change, so DisplayValue normalizes bBack to 1 or
        ' 0 only when the box state flips.
        If chkBack.Checked = True Then
            bBack = 1
        Else
            bBack = 0
        End If
	End Sub
	
	Private Sub chkCutter_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkCutter.CheckStateChanged
        If chkCutter.Checked = True Then
            bCutter = 1
        Else
            bCutter = 0
        End If
	End Sub
	
	Private Sub cmdDefaultValue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultValue.Click
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		InitDefaultValue()
		DisplayValue()
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub cmdLoadFrom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLoadFrom.Click
        Dim dlg As New System.Windows.Forms.OpenFileDialog
		dlg.ShowReadOnly = False
		dlg.CheckFileExists = True
		dlg.CheckPathExists = True
		
        ' The third argument of each read matches InitDefaultValue. The keys match those written
        ' by cmdSaveAs, so a saved file reloads into the same fields. Loading only updates the
        ' form; ParameterSet is still needed to reach the printer.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim cfg As New GBasic.GConfig
            cfg.Init(dlg.FileName)
            cfg.ReadInteger("Param", "TicketLength", 1000, TicketLength)
            cfg.ReadInteger("Param", "UpMargin", 60, UpMargin)
            cfg.ReadInteger("Param", "CutOffset", 0, CutOffset)
            cfg.ReadInteger("Param", "BackBeforePrinting", 0, BackBeforePrinting)
            cfg.ReadInteger("Param", "bBack", 1, bBack)
            cfg.ReadInteger("Param", "Speed", 65, Speed)
            cfg.ReadInteger("Param", "ImageBand", 3, ImageBand)
            cfg.ReadInteger("Param", "DetectType", 1, DetectType)
            cfg.ReadInteger("Param", "PrintType", 0, PrintType)
            cfg.ReadInteger("Param", "PrintTypeValue", 420, PrintTypeValue)
            cfg.ReadInteger("Param", "Contrast", 0, Contrast)
            cfg.ReadInteger("Param", "bCutter", 0, bCutter)
            DisplayValue()
        End If
	End Sub
	
	Private Sub cmdParameterGet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdParameterGet.Click
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		ParameterGet()
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub cmdParameterSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdParameterSet.Click
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		ParameterSet()
		Me.Cursor = System.Windows.Forms.Cursors.Default
	End Sub
	
	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
		' Hides rather than closes, so the instance keeps its fields and controls for the next
		' showing.
		Me.Hide()
	End Sub
	
	Private Sub cmdSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveAs.Click
		Dim dlg As New System.Windows.Forms.SaveFileDialog
		dlg.CheckPathExists = True
		dlg.OverwritePrompt = True
		
        ' Writes the working fields, not a fresh read from the printer, so unsent edits are saved
        ' too.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim cfg As New GBasic.GConfig
            cfg.Init(dlg.FileName)
            cfg.WriteInteger("Param", "TicketLength", TicketLength)
            cfg.WriteInteger("Param", "UpMargin", UpMargin)
            cfg.WriteInteger("Param", "CutOffset", CutOffset)
            cfg.WriteInteger("Param", "BackBeforePrinting", BackBeforePrinting)
            cfg.WriteInteger("Param", "bBack", bBack)
            cfg.WriteInteger("Param", "Speed", Speed)
            cfg.WriteInteger("Param", "ImageBand", ImageBand)
            cfg.WriteInteger("Param", "DetectType", DetectType)
            cfg.WriteInteger("Param", "PrintType", PrintType)
            cfg.WriteInteger("Param", "PrintTypeValue", PrintTypeValue)
            cfg.WriteInteger("Param", "Contrast", Contrast)
            cfg.WriteInteger("Param", "bCutter", bCutter)
        End If
	End Sub
	
	Private Sub cmdSendBinary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSendBinary.Click
		Dim strBinary As String
        Dim dlg As New System.Windows.Forms.OpenFileDialog
		
		If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
			Try
                ' Each byte of the file becomes one character (code page 1252, which the port turns
                ' back into the same bytes; byte order marks ignored), and the result is sent as one string.
                Dim reader As New System.IO.StreamReader(dlg.FileName, System.Text.Encoding.GetEncoding(1252), False)
                strBinary = reader.ReadToEnd
                reader.Close()
                ObjPr.Send(strBinary, False)
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Exclamation, Text)
			End Try
		End If
	End Sub
	
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
		' The list is zero-based and test numbers start at 1, so the first entry runs test 1 and
		' the eleventh runs test 11.
		ObjPr.TestPrinter((cmbTest.SelectedIndex + 1))
	End Sub
	
	Private Sub frmConfigureAndTest_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Set before the controls are filled, so the ArlequinCourt and DetectType handlers act on
		' the values assigned below.
		bComponentsLoaded = True
		LoadMessages()
		chkArlequinCourt.Checked = bArlequinCourt
		ParameterGet()
		' Applied after ParameterGet, so the values are displayed even when editing and raw sends
		' are disabled.
		frmSettings.Enabled = allowConfig
		cmdSendBinary.Enabled = allowConfig
	End Sub
	
	Private Sub optDetectType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDetectType.CheckedChanged
        If bComponentsLoaded = False Then Exit Sub

        Dim eventSenderTemp As System.Windows.Forms.RadioButton = eventSender
        If eventSenderTemp.Checked Then
            ' The index is the button's position in the optDetectType array, the same value
            ' DisplayValue uses to check it.
            Dim Index As Short = optDetectType.GetIndex(eventSenderTemp)
            Me.DetectType = Index
            ' The back-before-printing box is shown only for the first detection type.
            txtBack.Visible = Index = 0
        End If
	End Sub
	
	Private Sub optPrintType_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optPrintType.CheckedChanged
        Dim eventSenderTemp As System.Windows.Forms.RadioButton = eventSender
        If eventSenderTemp.Checked Then
            Dim Index As Short = optPrintType.GetIndex(eventSenderTemp)
            Me.PrintType = Index
        End If
	End Sub
	
	Private Sub sldContrast_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldContrast.Change
		' Scroll only updates the readout; Change also stores the value, so the field follows the
		' slider's final position.
		txtContrast.Text = Trim(Str(sldContrast.Value))
		Contrast = sldContrast.Value
	End Sub
	
	Private Sub sldContrast_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldContrast.Scroll
		txtContrast.Text = Trim(Str(sldContrast.Value))
	End Sub
	
	Private Sub sldSpeed_Change(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldSpeed.Change
		txtSpeed.Text = Trim(Str(sldSpeed.Value))
		Speed = sldSpeed.Value
	End Sub
	
	Private Sub sldSpeed_Scroll(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles sldSpeed.Scroll
		txtSpeed.Text = Trim(Str(sldSpeed.Value))
	End Sub
	
	Private Sub txtBack_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBack.TextChanged
		' Numeric text is converted implicitly to Short, so "12.6" is stored as 13. Empty text is
		' allowed while typing and leaves the field unchanged. Any other text is replaced by the
		' last stored value, which re-enters this handler with numeric text.
		If IsNumeric(txtBack.Text) Then
			BackBeforePrinting = txtBack.Text
		ElseIf txtBack.Text <> "" Then 
			txtBack.Text = BackBeforePrinting
		End If
	End Sub
	
	Private Sub txtCutOffset_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCutOffset.TextChanged
		If IsNumeric(txtCutOffset.Text) Then
			CutOffset = txtCutOffset.Text
		ElseIf txtCutOffset.Text <> "" And txtCutOffset.Text <> "-" Then 
			txtCutOffset.Text = CutOffset
		End If
	End Sub
	
	Private Sub txtImageBand_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtImageBand.TextChanged
		If IsNumeric(txtImageBand.Text) Then
			ImageBand = txtImageBand.Text
		ElseIf txtImageBand.Text <> "" Then 
			' Restores the last accepted value, so ImageBand always holds the last numeric entry.
			txtImageBand.Text = ImageBand
		End If
	End Sub
	
	Private Sub txtPrintType_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPrintType.TextChanged
		If IsNumeric(txtPrintType.Text) Then
			PrintTypeValue = txtPrintType.Text
		ElseIf txtPrintType.Text <> "" Then 
			' PrintTypeValue is kept separately from the PrintType radio index and is edited only
			' through this box.
			txtPrintType.Text = PrintTypeValue
		End If
	End Sub
	
	Private Sub txtTicketLength_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTicketLength.TextChanged
		If IsNumeric(txtTicketLength.Text) Then
			TicketLength = txtTicketLength.Text
		ElseIf txtTicketLength.Text <> "" Then 
			' Same rule as the other numeric boxes: empty text keeps the old length, and other
			' non-numeric text snaps back to it.
			txtTicketLength.Text = TicketLength
		End If
	End Sub
	
	Private Sub txtUpMargin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUpMargin.TextChanged
		If IsNumeric(txtUpMargin.Text) Then
			UpMargin = txtUpMargin.Text
		ElseIf txtUpMargin.Text <> "" And txtUpMargin.Text <> "-" Then 
			txtUpMargin.Text = UpMargin
		End If
	End Sub
End Class
