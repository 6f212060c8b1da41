<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmConfigureAndTest
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdSendBinary As System.Windows.Forms.Button
	Public WithEvents cmbTest As System.Windows.Forms.ComboBox
	Public WithEvents cmdTest As System.Windows.Forms.Button
	Public WithEvents frmTests As System.Windows.Forms.GroupBox
	Public WithEvents cmdSaveAs As System.Windows.Forms.Button
	Public WithEvents cmdLoadFrom As System.Windows.Forms.Button
	Public WithEvents cmdDefaultValue As System.Windows.Forms.Button
	Public WithEvents cmdParameterSet As System.Windows.Forms.Button
	Public WithEvents cmdParameterGet As System.Windows.Forms.Button
	Public WithEvents chkArlequinCourt As System.Windows.Forms.CheckBox
	Public WithEvents txtImageBand As System.Windows.Forms.TextBox
	Public WithEvents chkCutter As System.Windows.Forms.CheckBox
	Public WithEvents txtBack As System.Windows.Forms.TextBox
	Public WithEvents chkBack As System.Windows.Forms.CheckBox
	Public WithEvents txtTicketLength As System.Windows.Forms.TextBox
	Public WithEvents txtCutOffset As System.Windows.Forms.TextBox
	Public WithEvents txtUpMargin As System.Windows.Forms.TextBox
	Public WithEvents lblImageBand As System.Windows.Forms.Label
	Public WithEvents lblTicketLength As System.Windows.Forms.Label
	Public WithEvents lblCutOffset As System.Windows.Forms.Label
	Public WithEvents lblUpMargin As System.Windows.Forms.Label
	Public WithEvents frmParameters As System.Windows.Forms.GroupBox
	Public WithEvents txtContrast As System.Windows.Forms.TextBox
	Public WithEvents sldContrast As AxMSComctlLib.AxSlider
	Public WithEvents frmContrast As System.Windows.Forms.GroupBox
	Public WithEvents sldSpeed As AxMSComctlLib.AxSlider
	Public WithEvents txtSpeed As System.Windows.Forms.TextBox
	Public WithEvents frmSpeed As System.Windows.Forms.GroupBox
	Public WithEvents _optDetectType_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optDetectType_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optDetectType_0 As System.Windows.Forms.RadioButton
	Public WithEvents frmDetectType As System.Windows.Forms.GroupBox
	Public WithEvents txtPrintType As System.Windows.Forms.TextBox
	Public WithEvents _optPrintType_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optPrintType_0 As System.Windows.Forms.RadioButton
	Public WithEvents lblPrintType As System.Windows.Forms.Label
	Public WithEvents frmPrintType As System.Windows.Forms.GroupBox
	Public WithEvents frmSettings As System.Windows.Forms.GroupBox
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents optDetectType As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	Public WithEvents optPrintType As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigureAndTest))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdSendBinary = New System.Windows.Forms.Button()
        Me.frmTests = New System.Windows.Forms.GroupBox()
        Me.cmbTest = New System.Windows.Forms.ComboBox()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.frmSettings = New System.Windows.Forms.GroupBox()
        Me.cmdSaveAs = New System.Windows.Forms.Button()
        Me.cmdLoadFrom = New System.Windows.Forms.Button()
        Me.cmdDefaultValue = New System.Windows.Forms.Button()
        Me.cmdParameterSet = New System.Windows.Forms.Button()
        Me.cmdParameterGet = New System.Windows.Forms.Button()
        Me.frmParameters = New System.Windows.Forms.GroupBox()
        Me.chkArlequinCourt = New System.Windows.Forms.CheckBox()
        Me.txtImageBand = New System.Windows.Forms.TextBox()
        Me.chkCutter = New System.Windows.Forms.CheckBox()
        Me.txtBack = New System.Windows.Forms.TextBox()
        Me.chkBack = New System.Windows.Forms.CheckBox()
        Me.txtTicketLength = New System.Windows.Forms.TextBox()
        Me.txtCutOffset = New System.Windows.Forms.TextBox()
        Me.txtUpMargin = New System.Windows.Forms.TextBox()
        Me.lblImageBand = New System.Windows.Forms.Label()
        Me.lblTicketLength = New System.Windows.Forms.Label()
        Me.lblCutOffset = New System.Windows.Forms.Label()
        Me.lblUpMargin = New System.Windows.Forms.Label()
        Me.frmContrast = New System.Windows.Forms.GroupBox()
        Me.txtContrast = New System.Windows.Forms.TextBox()
        Me.sldContrast = New AxMSComctlLib.AxSlider()
        Me.frmSpeed = New System.Windows.Forms.GroupBox()
        Me.sldSpeed = New AxMSComctlLib.AxSlider()
        Me.txtSpeed = New System.Windows.Forms.TextBox()
        Me.frmDetectType = New System.Windows.Forms.GroupBox()
        Me._optDetectType_2 = New System.Windows.Forms.RadioButton()
        Me._optDetectType_1 = New System.Windows.Forms.RadioButton()
        Me._optDetectType_0 = New System.Windows.Forms.RadioButton()
        Me.frmPrintType = New System.Windows.Forms.GroupBox()
        Me.txtPrintType = New System.Windows.Forms.TextBox()
        Me._optPrintType_1 = New System.Windows.Forms.RadioButton()
        Me._optPrintType_0 = New System.Windows.Forms.RadioButton()
        Me.lblPrintType = New System.Windows.Forms.Label()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.optDetectType = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.optPrintType = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.frmTests.SuspendLayout()
        Me.frmSettings.SuspendLayout()
        Me.frmParameters.SuspendLayout()
        Me.frmContrast.SuspendLayout()
        CType(Me.sldContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmSpeed.SuspendLayout()
        CType(Me.sldSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmDetectType.SuspendLayout()
        Me.frmPrintType.SuspendLayout()
        CType(Me.optDetectType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.optPrintType, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdSendBinary
        '
        Me.cmdSendBinary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSendBinary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSendBinary.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendBinary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSendBinary.Location = New System.Drawing.Point(384, 409)
        Me.cmdSendBinary.Name = "cmdSendBinary"
        Me.cmdSendBinary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSendBinary.Size = New System.Drawing.Size(193, 33)
        Me.cmdSendBinary.TabIndex = 34
        Me.cmdSendBinary.Text = "cmdSendBinary"
        Me.cmdSendBinary.UseVisualStyleBackColor = False
        '
        'frmTests
        '
        Me.frmTests.BackColor = System.Drawing.SystemColors.Control
        Me.frmTests.Controls.Add(Me.cmbTest)
        Me.frmTests.Controls.Add(Me.cmdTest)
        Me.frmTests.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTests.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTests.Location = New System.Drawing.Point(8, 337)
        Me.frmTests.Name = "frmTests"
        Me.frmTests.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmTests.Size = New System.Drawing.Size(569, 65)
        Me.frmTests.TabIndex = 2
        Me.frmTests.TabStop = False
        Me.frmTests.Text = "frmTests"
        '
        'cmbTest
        '
        Me.cmbTest.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTest.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTest.Location = New System.Drawing.Point(8, 24)
        Me.cmbTest.Name = "cmbTest"
        Me.cmbTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTest.Size = New System.Drawing.Size(353, 24)
        Me.cmbTest.TabIndex = 35
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(376, 24)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(185, 25)
        Me.cmdTest.TabIndex = 33
        Me.cmdTest.Text = "cmdTest"
        Me.cmdTest.UseVisualStyleBackColor = False
        '
        'frmSettings
        '
        Me.frmSettings.BackColor = System.Drawing.SystemColors.Control
        Me.frmSettings.Controls.Add(Me.cmdSaveAs)
        Me.frmSettings.Controls.Add(Me.cmdLoadFrom)
        Me.frmSettings.Controls.Add(Me.cmdDefaultValue)
        Me.frmSettings.Controls.Add(Me.cmdParameterSet)
        Me.frmSettings.Controls.Add(Me.cmdParameterGet)
        Me.frmSettings.Controls.Add(Me.frmParameters)
        Me.frmSettings.Controls.Add(Me.frmContrast)
        Me.frmSettings.Controls.Add(Me.frmSpeed)
        Me.frmSettings.Controls.Add(Me.frmDetectType)
        Me.frmSettings.Controls.Add(Me.frmPrintType)
        Me.frmSettings.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSettings.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSettings.Location = New System.Drawing.Point(10, 8)
        Me.frmSettings.Name = "frmSettings"
        Me.frmSettings.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmSettings.Size = New System.Drawing.Size(569, 327)
        Me.frmSettings.TabIndex = 1
        Me.frmSettings.TabStop = False
        Me.frmSettings.Text = "frmSettings"
        '
        'cmdSaveAs
        '
        Me.cmdSaveAs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveAs.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveAs.Location = New System.Drawing.Point(376, 262)
        Me.cmdSaveAs.Name = "cmdSaveAs"
        Me.cmdSaveAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveAs.Size = New System.Drawing.Size(185, 25)
        Me.cmdSaveAs.TabIndex = 32
        Me.cmdSaveAs.Text = "cmdSaveAs"
        Me.cmdSaveAs.UseVisualStyleBackColor = False
        '
        'cmdLoadFrom
        '
        Me.cmdLoadFrom.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadFrom.Location = New System.Drawing.Point(376, 294)
        Me.cmdLoadFrom.Name = "cmdLoadFrom"
        Me.cmdLoadFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadFrom.Size = New System.Drawing.Size(185, 25)
        Me.cmdLoadFrom.TabIndex = 31
        Me.cmdLoadFrom.Text = "cmdLoadFrom"
        Me.cmdLoadFrom.UseVisualStyleBackColor = False
        '
        'cmdDefaultValue
        '
        Me.cmdDefaultValue.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaultValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaultValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefaultValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaultValue.Location = New System.Drawing.Point(213, 275)
        Me.cmdDefaultValue.Name = "cmdDefaultValue"
        Me.cmdDefaultValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaultValue.Size = New System.Drawing.Size(153, 25)
        Me.cmdDefaultValue.TabIndex = 30
        Me.cmdDefaultValue.Text = "cmdDefaultValue"
        Me.cmdDefaultValue.UseVisualStyleBackColor = False
        '
        'cmdParameterSet
        '
        Me.cmdParameterSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdParameterSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdParameterSet.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdParameterSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdParameterSet.Location = New System.Drawing.Point(8, 294)
        Me.cmdParameterSet.Name = "cmdParameterSet"
        Me.cmdParameterSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdParameterSet.Size = New System.Drawing.Size(185, 25)
        Me.cmdParameterSet.TabIndex = 29
        Me.cmdParameterSet.Text = "cmdParameterSet"
        Me.cmdParameterSet.UseVisualStyleBackColor = False
        '
        'cmdParameterGet
        '
        Me.cmdParameterGet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdParameterGet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdParameterGet.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdParameterGet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdParameterGet.Location = New System.Drawing.Point(8, 260)
        Me.cmdParameterGet.Name = "cmdParameterGet"
        Me.cmdParameterGet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdParameterGet.Size = New System.Drawing.Size(185, 25)
        Me.cmdParameterGet.TabIndex = 28
        Me.cmdParameterGet.Text = "cmdParameterGet"
        Me.cmdParameterGet.UseVisualStyleBackColor = False
        '
        'frmParameters
        '
        Me.frmParameters.BackColor = System.Drawing.SystemColors.Control
        Me.frmParameters.Controls.Add(Me.chkArlequinCourt)
        Me.frmParameters.Controls.Add(Me.txtImageBand)
        Me.frmParameters.Controls.Add(Me.chkCutter)
        Me.frmParameters.Controls.Add(Me.txtBack)
        Me.frmParameters.Controls.Add(Me.chkBack)
        Me.frmParameters.Controls.Add(Me.txtTicketLength)
        Me.frmParameters.Controls.Add(Me.txtCutOffset)
        Me.frmParameters.Controls.Add(Me.txtUpMargin)
        Me.frmParameters.Controls.Add(Me.lblImageBand)
        Me.frmParameters.Controls.Add(Me.lblTicketLength)
        Me.frmParameters.Controls.Add(Me.lblCutOffset)
        Me.frmParameters.Controls.Add(Me.lblUpMargin)
        Me.frmParameters.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmParameters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmParameters.Location = New System.Drawing.Point(8, 24)
        Me.frmParameters.Name = "frmParameters"
        Me.frmParameters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmParameters.Size = New System.Drawing.Size(185, 226)
        Me.frmParameters.TabIndex = 18
        Me.frmParameters.TabStop = False
        Me.frmParameters.Text = "frmParameters"
        '
        'chkArlequinCourt
        '
        Me.chkArlequinCourt.BackColor = System.Drawing.SystemColors.Control
        Me.chkArlequinCourt.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkArlequinCourt.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkArlequinCourt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkArlequinCourt.Location = New System.Drawing.Point(10, 205)
        Me.chkArlequinCourt.Name = "chkArlequinCourt"
        Me.chkArlequinCourt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkArlequinCourt.Size = New System.Drawing.Size(166, 16)
        Me.chkArlequinCourt.TabIndex = 38
        Me.chkArlequinCourt.Text = "Arlequin court"
        Me.chkArlequinCourt.UseVisualStyleBackColor = False
        '
        'txtImageBand
        '
        Me.txtImageBand.AcceptsReturn = True
        Me.txtImageBand.BackColor = System.Drawing.SystemColors.Window
        Me.txtImageBand.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtImageBand.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtImageBand.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtImageBand.Location = New System.Drawing.Point(120, 120)
        Me.txtImageBand.MaxLength = 4
        Me.txtImageBand.Name = "txtImageBand"
        Me.txtImageBand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtImageBand.Size = New System.Drawing.Size(57, 23)
        Me.txtImageBand.TabIndex = 36
        Me.txtImageBand.Text = "0"
        '
        'chkCutter
        '
        Me.chkCutter.BackColor = System.Drawing.SystemColors.Control
        Me.chkCutter.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCutter.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCutter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCutter.Location = New System.Drawing.Point(8, 176)
        Me.chkCutter.Name = "chkCutter"
        Me.chkCutter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCutter.Size = New System.Drawing.Size(169, 17)
        Me.chkCutter.TabIndex = 27
        Me.chkCutter.Text = "chkCutter"
        Me.chkCutter.UseVisualStyleBackColor = False
        '
        'txtBack
        '
        Me.txtBack.AcceptsReturn = True
        Me.txtBack.BackColor = System.Drawing.SystemColors.Window
        Me.txtBack.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBack.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBack.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBack.Location = New System.Drawing.Point(120, 152)
        Me.txtBack.MaxLength = 4
        Me.txtBack.Name = "txtBack"
        Me.txtBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBack.Size = New System.Drawing.Size(57, 24)
        Me.txtBack.TabIndex = 26
        Me.txtBack.Text = "0"
        '
        'chkBack
        '
        Me.chkBack.BackColor = System.Drawing.SystemColors.Control
        Me.chkBack.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBack.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBack.Location = New System.Drawing.Point(8, 152)
        Me.chkBack.Name = "chkBack"
        Me.chkBack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBack.Size = New System.Drawing.Size(105, 17)
        Me.chkBack.TabIndex = 25
        Me.chkBack.Text = "chkBack"
        Me.chkBack.UseVisualStyleBackColor = False
        '
        'txtTicketLength
        '
        Me.txtTicketLength.AcceptsReturn = True
        Me.txtTicketLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtTicketLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTicketLength.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTicketLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTicketLength.Location = New System.Drawing.Point(120, 24)
        Me.txtTicketLength.MaxLength = 4
        Me.txtTicketLength.Name = "txtTicketLength"
        Me.txtTicketLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTicketLength.Size = New System.Drawing.Size(57, 24)
        Me.txtTicketLength.TabIndex = 24
        Me.txtTicketLength.Text = "1000"
        '
        'txtCutOffset
        '
        Me.txtCutOffset.AcceptsReturn = True
        Me.txtCutOffset.BackColor = System.Drawing.SystemColors.Window
        Me.txtCutOffset.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCutOffset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCutOffset.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCutOffset.Location = New System.Drawing.Point(120, 88)
        Me.txtCutOffset.MaxLength = 4
        Me.txtCutOffset.Name = "txtCutOffset"
        Me.txtCutOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCutOffset.Size = New System.Drawing.Size(57, 23)
        Me.txtCutOffset.TabIndex = 22
        Me.txtCutOffset.Text = "0"
        '
        'txtUpMargin
        '
        Me.txtUpMargin.AcceptsReturn = True
        Me.txtUpMargin.BackColor = System.Drawing.SystemColors.Window
        Me.txtUpMargin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUpMargin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUpMargin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUpMargin.Location = New System.Drawing.Point(120, 56)
        Me.txtUpMargin.MaxLength = 4
        Me.txtUpMargin.Name = "txtUpMargin"
        Me.txtUpMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUpMargin.Size = New System.Drawing.Size(57, 23)
        Me.txtUpMargin.TabIndex = 20
        Me.txtUpMargin.Text = "60"
        '
        'lblImageBand
        '
        Me.lblImageBand.BackColor = System.Drawing.SystemColors.Control
        Me.lblImageBand.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblImageBand.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageBand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblImageBand.Location = New System.Drawing.Point(8, 120)
        Me.lblImageBand.Name = "lblImageBand"
        Me.lblImageBand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblImageBand.Size = New System.Drawing.Size(105, 17)
        Me.lblImageBand.TabIndex = 37
        Me.lblImageBand.Text = "lblImageBand"
        '
        'lblTicketLength
        '
        Me.lblTicketLength.BackColor = System.Drawing.SystemColors.Control
        Me.lblTicketLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTicketLength.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTicketLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTicketLength.Location = New System.Drawing.Point(8, 24)
        Me.lblTicketLength.Name = "lblTicketLength"
        Me.lblTicketLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTicketLength.Size = New System.Drawing.Size(105, 17)
        Me.lblTicketLength.TabIndex = 23
        Me.lblTicketLength.Text = "lblTicketLength"
        '
        'lblCutOffset
        '
        Me.lblCutOffset.BackColor = System.Drawing.SystemColors.Control
        Me.lblCutOffset.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCutOffset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCutOffset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCutOffset.Location = New System.Drawing.Point(8, 88)
        Me.lblCutOffset.Name = "lblCutOffset"
        Me.lblCutOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCutOffset.Size = New System.Drawing.Size(105, 17)
        Me.lblCutOffset.TabIndex = 21
        Me.lblCutOffset.Text = "lblCutOffset"
        '
        'lblUpMargin
        '
        Me.lblUpMargin.BackColor = System.Drawing.SystemColors.Control
        Me.lblUpMargin.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUpMargin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUpMargin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUpMargin.Location = New System.Drawing.Point(8, 56)
        Me.lblUpMargin.Name = "lblUpMargin"
        Me.lblUpMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUpMargin.Size = New System.Drawing.Size(105, 17)
        Me.lblUpMargin.TabIndex = 19
        Me.lblUpMargin.Text = "lblUpMargin"
        '
        'frmContrast
        '
        Me.frmContrast.BackColor = System.Drawing.SystemColors.Control
        Me.frmContrast.Controls.Add(Me.txtContrast)
        Me.frmContrast.Controls.Add(Me.sldContrast)
        Me.frmContrast.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmContrast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmContrast.Location = New System.Drawing.Point(200, 115)
        Me.frmContrast.Name = "frmContrast"
        Me.frmContrast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmContrast.Size = New System.Drawing.Size(361, 57)
        Me.frmContrast.TabIndex = 15
        Me.frmContrast.TabStop = False
        Me.frmContrast.Text = "frmContrast"
        '
        'txtContrast
        '
        Me.txtContrast.AcceptsReturn = True
        Me.txtContrast.BackColor = System.Drawing.SystemColors.Window
        Me.txtContrast.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContrast.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContrast.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContrast.Location = New System.Drawing.Point(280, 24)
        Me.txtContrast.MaxLength = 0
        Me.txtContrast.Name = "txtContrast"
        Me.txtContrast.ReadOnly = True
        Me.txtContrast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContrast.Size = New System.Drawing.Size(73, 21)
        Me.txtContrast.TabIndex = 17
        Me.txtContrast.Text = "0"
        '
        'sldContrast
        '
        Me.sldContrast.Location = New System.Drawing.Point(8, 24)
        Me.sldContrast.Name = "sldContrast"
        Me.sldContrast.OcxState = CType(resources.GetObject("sldContrast.OcxState"), System.Windows.Forms.AxHost.State)
        Me.sldContrast.Size = New System.Drawing.Size(265, 17)
        Me.sldContrast.TabIndex = 16
        '
        'frmSpeed
        '
        Me.frmSpeed.BackColor = System.Drawing.SystemColors.Control
        Me.frmSpeed.Controls.Add(Me.sldSpeed)
        Me.frmSpeed.Controls.Add(Me.txtSpeed)
        Me.frmSpeed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmSpeed.Location = New System.Drawing.Point(200, 190)
        Me.frmSpeed.Name = "frmSpeed"
        Me.frmSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmSpeed.Size = New System.Drawing.Size(361, 57)
        Me.frmSpeed.TabIndex = 12
        Me.frmSpeed.TabStop = False
        Me.frmSpeed.Text = "frmSpeed"
        '
        'sldSpeed
        '
        Me.sldSpeed.Location = New System.Drawing.Point(8, 24)
        Me.sldSpeed.Name = "sldSpeed"
        Me.sldSpeed.OcxState = CType(resources.GetObject("sldSpeed.OcxState"), System.Windows.Forms.AxHost.State)
        Me.sldSpeed.Size = New System.Drawing.Size(265, 17)
        Me.sldSpeed.TabIndex = 14
        '
        'txtSpeed
        '
        Me.txtSpeed.AcceptsReturn = True
        Me.txtSpeed.BackColor = System.Drawing.SystemColors.Window
        Me.txtSpeed.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSpeed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpeed.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSpeed.Location = New System.Drawing.Point(280, 24)
        Me.txtSpeed.MaxLength = 0
        Me.txtSpeed.Name = "txtSpeed"
        Me.txtSpeed.ReadOnly = True
        Me.txtSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSpeed.Size = New System.Drawing.Size(73, 24)
        Me.txtSpeed.TabIndex = 13
        Me.txtSpeed.Text = "65"
        '
        'frmDetectType
        '
        Me.frmDetectType.BackColor = System.Drawing.SystemColors.Control
        Me.frmDetectType.Controls.Add(Me._optDetectType_2)
        Me.frmDetectType.Controls.Add(Me._optDetectType_1)
        Me.frmDetectType.Controls.Add(Me._optDetectType_0)
        Me.frmDetectType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmDetectType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmDetectType.Location = New System.Drawing.Point(200, 24)
        Me.frmDetectType.Name = "frmDetectType"
        Me.frmDetectType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmDetectType.Size = New System.Drawing.Size(153, 73)
        Me.frmDetectType.TabIndex = 8
        Me.frmDetectType.TabStop = False
        Me.frmDetectType.Text = "frmDetectType"
        '
        '_optDetectType_2
        '
        Me._optDetectType_2.BackColor = System.Drawing.SystemColors.Control
        Me._optDetectType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDetectType_2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDetectType_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDetectType.SetIndex(Me._optDetectType_2, CType(2, Short))
        Me._optDetectType_2.Location = New System.Drawing.Point(8, 48)
        Me._optDetectType_2.Name = "_optDetectType_2"
        Me._optDetectType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDetectType_2.Size = New System.Drawing.Size(137, 17)
        Me._optDetectType_2.TabIndex = 11
        Me._optDetectType_2.TabStop = True
        Me._optDetectType_2.Text = "Marque noire"
        Me._optDetectType_2.UseVisualStyleBackColor = False
        '
        '_optDetectType_1
        '
        Me._optDetectType_1.BackColor = System.Drawing.SystemColors.Control
        Me._optDetectType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDetectType_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDetectType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDetectType.SetIndex(Me._optDetectType_1, CType(1, Short))
        Me._optDetectType_1.Location = New System.Drawing.Point(8, 32)
        Me._optDetectType_1.Name = "_optDetectType_1"
        Me._optDetectType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDetectType_1.Size = New System.Drawing.Size(137, 17)
        Me._optDetectType_1.TabIndex = 10
        Me._optDetectType_1.TabStop = True
        Me._optDetectType_1.Text = "Transparence"
        Me._optDetectType_1.UseVisualStyleBackColor = False
        '
        '_optDetectType_0
        '
        Me._optDetectType_0.BackColor = System.Drawing.SystemColors.Control
        Me._optDetectType_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDetectType_0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optDetectType_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDetectType.SetIndex(Me._optDetectType_0, CType(0, Short))
        Me._optDetectType_0.Location = New System.Drawing.Point(8, 16)
        Me._optDetectType_0.Name = "_optDetectType_0"
        Me._optDetectType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDetectType_0.Size = New System.Drawing.Size(137, 17)
        Me._optDetectType_0.TabIndex = 9
        Me._optDetectType_0.TabStop = True
        Me._optDetectType_0.Text = "Continue"
        Me._optDetectType_0.UseVisualStyleBackColor = False
        '
        'frmPrintType
        '
        Me.frmPrintType.BackColor = System.Drawing.SystemColors.Control
        Me.frmPrintType.Controls.Add(Me.txtPrintType)
        Me.frmPrintType.Controls.Add(Me._optPrintType_1)
        Me.frmPrintType.Controls.Add(Me._optPrintType_0)
        Me.frmPrintType.Controls.Add(Me.lblPrintType)
        Me.frmPrintType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPrintType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPrintType.Location = New System.Drawing.Point(360, 24)
        Me.frmPrintType.Name = "frmPrintType"
        Me.frmPrintType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmPrintType.Size = New System.Drawing.Size(201, 73)
        Me.frmPrintType.TabIndex = 3
        Me.frmPrintType.TabStop = False
        Me.frmPrintType.Text = "frmPrintType"
        '
        'txtPrintType
        '
        Me.txtPrintType.AcceptsReturn = True
        Me.txtPrintType.BackColor = System.Drawing.SystemColors.Window
        Me.txtPrintType.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPrintType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPrintType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPrintType.Location = New System.Drawing.Point(128, 40)
        Me.txtPrintType.MaxLength = 4
        Me.txtPrintType.Name = "txtPrintType"
        Me.txtPrintType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPrintType.Size = New System.Drawing.Size(65, 24)
        Me.txtPrintType.TabIndex = 6
        Me.txtPrintType.Text = "420"
        '
        '_optPrintType_1
        '
        Me._optPrintType_1.BackColor = System.Drawing.SystemColors.Control
        Me._optPrintType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPrintType_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPrintType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintType.SetIndex(Me._optPrintType_1, CType(1, Short))
        Me._optPrintType_1.Location = New System.Drawing.Point(8, 48)
        Me._optPrintType_1.Name = "_optPrintType_1"
        Me._optPrintType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPrintType_1.Size = New System.Drawing.Size(113, 17)
        Me._optPrintType_1.TabIndex = 5
        Me._optPrintType_1.TabStop = True
        Me._optPrintType_1.Text = "Transfert"
        Me._optPrintType_1.UseVisualStyleBackColor = False
        '
        '_optPrintType_0
        '
        Me._optPrintType_0.BackColor = System.Drawing.SystemColors.Control
        Me._optPrintType_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optPrintType_0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optPrintType_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPrintType.SetIndex(Me._optPrintType_0, CType(0, Short))
        Me._optPrintType_0.Location = New System.Drawing.Point(8, 32)
        Me._optPrintType_0.Name = "_optPrintType_0"
        Me._optPrintType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optPrintType_0.Size = New System.Drawing.Size(113, 17)
        Me._optPrintType_0.TabIndex = 4
        Me._optPrintType_0.TabStop = True
        Me._optPrintType_0.Text = "Direct"
        Me._optPrintType_0.UseVisualStyleBackColor = False
        '
        'lblPrintType
        '
        Me.lblPrintType.BackColor = System.Drawing.SystemColors.Control
        Me.lblPrintType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPrintType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrintType.Location = New System.Drawing.Point(80, 16)
        Me.lblPrintType.Name = "lblPrintType"
        Me.lblPrintType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPrintType.Size = New System.Drawing.Size(113, 17)
        Me.lblPrintType.TabIndex = 7
        Me.lblPrintType.Text = "lblPrintType"
        Me.lblPrintType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(8, 409)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(121, 33)
        Me.cmdQuit.TabIndex = 0
        Me.cmdQuit.Text = "cmdQuit"
        Me.cmdQuit.UseVisualStyleBackColor = False
        '
        'frmConfigureAndTest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(585, 458)
        Me.Controls.Add(Me.cmdSendBinary)
        Me.Controls.Add(Me.frmTests)
        Me.Controls.Add(Me.frmSettings)
        Me.Controls.Add(Me.cmdQuit)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfigureAndTest"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmConfigureAndTest"
        Me.frmTests.ResumeLayout(False)
        Me.frmSettings.ResumeLayout(False)
        Me.frmParameters.ResumeLayout(False)
        Me.frmContrast.ResumeLayout(False)
        CType(Me.sldContrast, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmSpeed.ResumeLayout(False)
        CType(Me.sldSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmDetectType.ResumeLayout(False)
        Me.frmPrintType.ResumeLayout(False)
        CType(Me.optDetectType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.optPrintType, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
