<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigureAndTest
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents txtLMin As System.Windows.Forms.TextBox
    Public WithEvents chkDebug As System.Windows.Forms.CheckBox
    Public WithEvents cmdSendBinary As System.Windows.Forms.Button
    Public WithEvents cmdLoadFrom As System.Windows.Forms.Button
    Public WithEvents cmdSaveAs As System.Windows.Forms.Button
    Public WithEvents cmdTest As System.Windows.Forms.Button
    Public WithEvents cmbTest As System.Windows.Forms.ComboBox
    Public WithEvents frmTest As System.Windows.Forms.GroupBox
    Public WithEvents cmdParameterSet As System.Windows.Forms.Button
    Public WithEvents cmdDefault As System.Windows.Forms.Button
    Public WithEvents txtLSS As System.Windows.Forms.TextBox
    Public WithEvents cmbPaperType As System.Windows.Forms.ComboBox
    Public WithEvents txtMediaSizeLength As System.Windows.Forms.TextBox
    Public WithEvents txtMediaSizeWidth As System.Windows.Forms.TextBox
    Public WithEvents cmbMediaType As System.Windows.Forms.ComboBox
    Public WithEvents _optSpeed_2 As System.Windows.Forms.RadioButton
    Public WithEvents _optSpeed_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optSpeed_0 As System.Windows.Forms.RadioButton
    Public WithEvents frmPrintSpeed As System.Windows.Forms.GroupBox
    Public WithEvents txtContrast As System.Windows.Forms.TextBox
    Public WithEvents lblLSS As System.Windows.Forms.Label
    Public WithEvents lblPaperType As System.Windows.Forms.Label
    Public WithEvents lblMediaSizeLength As System.Windows.Forms.Label
    Public WithEvents lblMediaSizeWidth As System.Windows.Forms.Label
    Public WithEvents lblMediaType As System.Windows.Forms.Label
    Public WithEvents lblContrast As System.Windows.Forms.Label
    Public WithEvents frmParameter As System.Windows.Forms.GroupBox
    Public WithEvents txtDK As System.Windows.Forms.TextBox
    Public WithEvents txtDF As System.Windows.Forms.TextBox
    Public WithEvents txtDY As System.Windows.Forms.TextBox
    Public WithEvents txtDX As System.Windows.Forms.TextBox
    Public WithEvents lblDK As System.Windows.Forms.Label
    Public WithEvents lblDF As System.Windows.Forms.Label
    Public WithEvents lblDY As System.Windows.Forms.Label
    Public WithEvents lblDX As System.Windows.Forms.Label
    Public WithEvents frmOffset As System.Windows.Forms.GroupBox
    Public WithEvents txtID As System.Windows.Forms.TextBox
    Public WithEvents cmdParameterGet As System.Windows.Forms.Button
    Public WithEvents cmdQuit As System.Windows.Forms.Button
    Public WithEvents lblLMin As System.Windows.Forms.Label
    Public WithEvents lblID As System.Windows.Forms.Label
    Public WithEvents optSpeed As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Friend WithEvents trkContrast As System.Windows.Forms.TrackBar
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfigureAndTest))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtLMin = New System.Windows.Forms.TextBox
        Me.chkDebug = New System.Windows.Forms.CheckBox
        Me.cmdSendBinary = New System.Windows.Forms.Button
        Me.cmdLoadFrom = New System.Windows.Forms.Button
        Me.cmdSaveAs = New System.Windows.Forms.Button
        Me.frmTest = New System.Windows.Forms.GroupBox
        Me.cmdTest = New System.Windows.Forms.Button
        Me.cmbTest = New System.Windows.Forms.ComboBox
        Me.cmdParameterSet = New System.Windows.Forms.Button
        Me.cmdDefault = New System.Windows.Forms.Button
        Me.frmParameter = New System.Windows.Forms.GroupBox
        Me.trkContrast = New System.Windows.Forms.TrackBar
        Me.txtLSS = New System.Windows.Forms.TextBox
        Me.cmbPaperType = New System.Windows.Forms.ComboBox
        Me.txtMediaSizeLength = New System.Windows.Forms.TextBox
        Me.txtMediaSizeWidth = New System.Windows.Forms.TextBox
        Me.cmbMediaType = New System.Windows.Forms.ComboBox
        Me.frmPrintSpeed = New System.Windows.Forms.GroupBox
        Me._optSpeed_2 = New System.Windows.Forms.RadioButton
        Me._optSpeed_1 = New System.Windows.Forms.RadioButton
        Me._optSpeed_0 = New System.Windows.Forms.RadioButton
        Me.txtContrast = New System.Windows.Forms.TextBox
        Me.lblLSS = New System.Windows.Forms.Label
        Me.lblPaperType = New System.Windows.Forms.Label
        Me.lblMediaSizeLength = New System.Windows.Forms.Label
        Me.lblMediaSizeWidth = New System.Windows.Forms.Label
        Me.lblMediaType = New System.Windows.Forms.Label
        Me.lblContrast = New System.Windows.Forms.Label
        Me.frmOffset = New System.Windows.Forms.GroupBox
        Me.txtDK = New System.Windows.Forms.TextBox
        Me.txtDF = New System.Windows.Forms.TextBox
        Me.txtDY = New System.Windows.Forms.TextBox
        Me.txtDX = New System.Windows.Forms.TextBox
        Me.lblDK = New System.Windows.Forms.Label
        Me.lblDF = New System.Windows.Forms.Label
        Me.lblDY = New System.Windows.Forms.Label
        Me.lblDX = New System.Windows.Forms.Label
        Me.txtID = New System.Windows.Forms.TextBox
        Me.cmdParameterGet = New System.Windows.Forms.Button
        Me.cmdQuit = New System.Windows.Forms.Button
        Me.lblLMin = New System.Windows.Forms.Label
        Me.lblID = New System.Windows.Forms.Label
        Me.optSpeed = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.frmTest.SuspendLayout()
        Me.frmParameter.SuspendLayout()
        CType(Me.trkContrast, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.frmPrintSpeed.SuspendLayout()
        Me.frmOffset.SuspendLayout()
        CType(Me.optSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtLMin
        '
        Me.txtLMin.AcceptsReturn = True
        Me.txtLMin.BackColor = System.Drawing.SystemColors.Window
        Me.txtLMin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLMin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLMin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLMin.Location = New System.Drawing.Point(220, 125)
        Me.txtLMin.MaxLength = 0
        Me.txtLMin.Name = "txtLMin"
        Me.txtLMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLMin.Size = New System.Drawing.Size(53, 24)
        Me.txtLMin.TabIndex = 51
        '
        'chkDebug
        '
        Me.chkDebug.BackColor = System.Drawing.SystemColors.Control
        Me.chkDebug.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDebug.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDebug.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDebug.Location = New System.Drawing.Point(10, 155)
        Me.chkDebug.Name = "chkDebug"
        Me.chkDebug.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDebug.Size = New System.Drawing.Size(121, 17)
        Me.chkDebug.TabIndex = 49
        Me.chkDebug.Text = "chkDebug"
        Me.chkDebug.UseVisualStyleBackColor = False
        '
        'cmdSendBinary
        '
        Me.cmdSendBinary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSendBinary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSendBinary.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSendBinary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSendBinary.Location = New System.Drawing.Point(496, 304)
        Me.cmdSendBinary.Name = "cmdSendBinary"
        Me.cmdSendBinary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSendBinary.Size = New System.Drawing.Size(121, 27)
        Me.cmdSendBinary.TabIndex = 38
        Me.cmdSendBinary.Text = "cmdSendBinary"
        Me.cmdSendBinary.UseVisualStyleBackColor = True
        '
        'cmdLoadFrom
        '
        Me.cmdLoadFrom.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLoadFrom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLoadFrom.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoadFrom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLoadFrom.Location = New System.Drawing.Point(251, 304)
        Me.cmdLoadFrom.Name = "cmdLoadFrom"
        Me.cmdLoadFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLoadFrom.Size = New System.Drawing.Size(112, 27)
        Me.cmdLoadFrom.TabIndex = 36
        Me.cmdLoadFrom.Text = "&Charger depuis"
        Me.cmdLoadFrom.UseVisualStyleBackColor = True
        '
        'cmdSaveAs
        '
        Me.cmdSaveAs.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveAs.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveAs.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveAs.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveAs.Location = New System.Drawing.Point(140, 304)
        Me.cmdSaveAs.Name = "cmdSaveAs"
        Me.cmdSaveAs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveAs.Size = New System.Drawing.Size(105, 27)
        Me.cmdSaveAs.TabIndex = 35
        Me.cmdSaveAs.Text = "cmdSaveAs"
        Me.cmdSaveAs.UseVisualStyleBackColor = True
        '
        'frmTest
        '
        Me.frmTest.BackColor = System.Drawing.SystemColors.Control
        Me.frmTest.Controls.Add(Me.cmdTest)
        Me.frmTest.Controls.Add(Me.cmbTest)
        Me.frmTest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmTest.Location = New System.Drawing.Point(10, 224)
        Me.frmTest.Name = "frmTest"
        Me.frmTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmTest.Size = New System.Drawing.Size(337, 55)
        Me.frmTest.TabIndex = 29
        Me.frmTest.TabStop = False
        Me.frmTest.Text = "frmTest"
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(224, 19)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(105, 25)
        Me.cmdTest.TabIndex = 31
        Me.cmdTest.Text = "cmdTest"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'cmbTest
        '
        Me.cmbTest.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTest.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTest.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbTest.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTest.Location = New System.Drawing.Point(8, 19)
        Me.cmbTest.Name = "cmbTest"
        Me.cmbTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTest.Size = New System.Drawing.Size(209, 24)
        Me.cmbTest.TabIndex = 30
        '
        'cmdParameterSet
        '
        Me.cmdParameterSet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdParameterSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdParameterSet.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdParameterSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdParameterSet.Location = New System.Drawing.Point(360, 256)
        Me.cmdParameterSet.Name = "cmdParameterSet"
        Me.cmdParameterSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdParameterSet.Size = New System.Drawing.Size(257, 25)
        Me.cmdParameterSet.TabIndex = 33
        Me.cmdParameterSet.Text = "cmdParameterSet"
        Me.cmdParameterSet.UseVisualStyleBackColor = True
        '
        'cmdDefault
        '
        Me.cmdDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefault.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefault.Location = New System.Drawing.Point(369, 304)
        Me.cmdDefault.Name = "cmdDefault"
        Me.cmdDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefault.Size = New System.Drawing.Size(121, 27)
        Me.cmdDefault.TabIndex = 37
        Me.cmdDefault.Text = "cmdDefault"
        Me.cmdDefault.UseVisualStyleBackColor = True
        '
        'frmParameter
        '
        Me.frmParameter.BackColor = System.Drawing.SystemColors.Control
        Me.frmParameter.Controls.Add(Me.trkContrast)
        Me.frmParameter.Controls.Add(Me.txtLSS)
        Me.frmParameter.Controls.Add(Me.cmbPaperType)
        Me.frmParameter.Controls.Add(Me.txtMediaSizeLength)
        Me.frmParameter.Controls.Add(Me.txtMediaSizeWidth)
        Me.frmParameter.Controls.Add(Me.cmbMediaType)
        Me.frmParameter.Controls.Add(Me.frmPrintSpeed)
        Me.frmParameter.Controls.Add(Me.txtContrast)
        Me.frmParameter.Controls.Add(Me.lblLSS)
        Me.frmParameter.Controls.Add(Me.lblPaperType)
        Me.frmParameter.Controls.Add(Me.lblMediaSizeLength)
        Me.frmParameter.Controls.Add(Me.lblMediaSizeWidth)
        Me.frmParameter.Controls.Add(Me.lblMediaType)
        Me.frmParameter.Controls.Add(Me.lblContrast)
        Me.frmParameter.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmParameter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmParameter.Location = New System.Drawing.Point(351, 8)
        Me.frmParameter.Name = "frmParameter"
        Me.frmParameter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmParameter.Size = New System.Drawing.Size(265, 201)
        Me.frmParameter.TabIndex = 11
        Me.frmParameter.TabStop = False
        Me.frmParameter.Text = "frmParameter"
        '
        'trkContrast
        '
        Me.trkContrast.AutoSize = False
        Me.trkContrast.LargeChange = 2
        Me.trkContrast.Location = New System.Drawing.Point(101, 24)
        Me.trkContrast.Name = "trkContrast"
        Me.trkContrast.Size = New System.Drawing.Size(105, 18)
        Me.trkContrast.TabIndex = 29
        Me.trkContrast.Value = 5
        '
        'txtLSS
        '
        Me.txtLSS.AcceptsReturn = True
        Me.txtLSS.BackColor = System.Drawing.SystemColors.Window
        Me.txtLSS.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLSS.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLSS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLSS.Location = New System.Drawing.Point(208, 104)
        Me.txtLSS.MaxLength = 3
        Me.txtLSS.Name = "txtLSS"
        Me.txtLSS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLSS.Size = New System.Drawing.Size(49, 24)
        Me.txtLSS.TabIndex = 24
        Me.txtLSS.Text = "100"
        '
        'cmbPaperType
        '
        Me.cmbPaperType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbPaperType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbPaperType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaperType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPaperType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbPaperType.Location = New System.Drawing.Point(104, 168)
        Me.cmbPaperType.Name = "cmbPaperType"
        Me.cmbPaperType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbPaperType.Size = New System.Drawing.Size(153, 24)
        Me.cmbPaperType.TabIndex = 28
        '
        'txtMediaSizeLength
        '
        Me.txtMediaSizeLength.AcceptsReturn = True
        Me.txtMediaSizeLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtMediaSizeLength.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMediaSizeLength.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMediaSizeLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMediaSizeLength.Location = New System.Drawing.Point(208, 80)
        Me.txtMediaSizeLength.MaxLength = 4
        Me.txtMediaSizeLength.Name = "txtMediaSizeLength"
        Me.txtMediaSizeLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMediaSizeLength.Size = New System.Drawing.Size(49, 24)
        Me.txtMediaSizeLength.TabIndex = 22
        Me.txtMediaSizeLength.Text = "1800"
        '
        'txtMediaSizeWidth
        '
        Me.txtMediaSizeWidth.AcceptsReturn = True
        Me.txtMediaSizeWidth.BackColor = System.Drawing.SystemColors.Window
        Me.txtMediaSizeWidth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMediaSizeWidth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMediaSizeWidth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMediaSizeWidth.Location = New System.Drawing.Point(208, 56)
        Me.txtMediaSizeWidth.MaxLength = 3
        Me.txtMediaSizeWidth.Name = "txtMediaSizeWidth"
        Me.txtMediaSizeWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMediaSizeWidth.Size = New System.Drawing.Size(49, 24)
        Me.txtMediaSizeWidth.TabIndex = 20
        Me.txtMediaSizeWidth.Text = "832"
        '
        'cmbMediaType
        '
        Me.cmbMediaType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbMediaType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbMediaType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMediaType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMediaType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbMediaType.Location = New System.Drawing.Point(104, 144)
        Me.cmbMediaType.Name = "cmbMediaType"
        Me.cmbMediaType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbMediaType.Size = New System.Drawing.Size(153, 24)
        Me.cmbMediaType.TabIndex = 26
        '
        'frmPrintSpeed
        '
        Me.frmPrintSpeed.BackColor = System.Drawing.SystemColors.Control
        Me.frmPrintSpeed.Controls.Add(Me._optSpeed_2)
        Me.frmPrintSpeed.Controls.Add(Me._optSpeed_1)
        Me.frmPrintSpeed.Controls.Add(Me._optSpeed_0)
        Me.frmPrintSpeed.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmPrintSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmPrintSpeed.Location = New System.Drawing.Point(8, 48)
        Me.frmPrintSpeed.Name = "frmPrintSpeed"
        Me.frmPrintSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmPrintSpeed.Size = New System.Drawing.Size(113, 81)
        Me.frmPrintSpeed.TabIndex = 15
        Me.frmPrintSpeed.TabStop = False
        Me.frmPrintSpeed.Text = "frmPrintSpeed"
        '
        '_optSpeed_2
        '
        Me._optSpeed_2.BackColor = System.Drawing.SystemColors.Control
        Me._optSpeed_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optSpeed_2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optSpeed_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSpeed.SetIndex(Me._optSpeed_2, CType(2, Short))
        Me._optSpeed_2.Location = New System.Drawing.Point(8, 56)
        Me._optSpeed_2.Name = "_optSpeed_2"
        Me._optSpeed_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optSpeed_2.Size = New System.Drawing.Size(97, 17)
        Me._optSpeed_2.TabIndex = 18
        Me._optSpeed_2.TabStop = True
        Me._optSpeed_2.Text = "Ultra High"
        Me._optSpeed_2.UseVisualStyleBackColor = False
        '
        '_optSpeed_1
        '
        Me._optSpeed_1.BackColor = System.Drawing.SystemColors.Control
        Me._optSpeed_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optSpeed_1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optSpeed_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSpeed.SetIndex(Me._optSpeed_1, CType(1, Short))
        Me._optSpeed_1.Location = New System.Drawing.Point(8, 40)
        Me._optSpeed_1.Name = "_optSpeed_1"
        Me._optSpeed_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optSpeed_1.Size = New System.Drawing.Size(97, 17)
        Me._optSpeed_1.TabIndex = 17
        Me._optSpeed_1.TabStop = True
        Me._optSpeed_1.Text = "High"
        Me._optSpeed_1.UseVisualStyleBackColor = False
        '
        '_optSpeed_0
        '
        Me._optSpeed_0.BackColor = System.Drawing.SystemColors.Control
        Me._optSpeed_0.Checked = True
        Me._optSpeed_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optSpeed_0.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optSpeed_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSpeed.SetIndex(Me._optSpeed_0, CType(0, Short))
        Me._optSpeed_0.Location = New System.Drawing.Point(8, 24)
        Me._optSpeed_0.Name = "_optSpeed_0"
        Me._optSpeed_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optSpeed_0.Size = New System.Drawing.Size(97, 17)
        Me._optSpeed_0.TabIndex = 16
        Me._optSpeed_0.TabStop = True
        Me._optSpeed_0.Text = "Normal"
        Me._optSpeed_0.UseVisualStyleBackColor = False
        '
        'txtContrast
        '
        Me.txtContrast.AcceptsReturn = True
        Me.txtContrast.BackColor = System.Drawing.SystemColors.Window
        Me.txtContrast.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtContrast.Enabled = False
        Me.txtContrast.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtContrast.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtContrast.Location = New System.Drawing.Point(216, 24)
        Me.txtContrast.MaxLength = 0
        Me.txtContrast.Name = "txtContrast"
        Me.txtContrast.ReadOnly = True
        Me.txtContrast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtContrast.Size = New System.Drawing.Size(41, 23)
        Me.txtContrast.TabIndex = 14
        Me.txtContrast.TabStop = False
        '
        'lblLSS
        '
        Me.lblLSS.BackColor = System.Drawing.SystemColors.Control
        Me.lblLSS.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLSS.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLSS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLSS.Location = New System.Drawing.Point(128, 104)
        Me.lblLSS.Name = "lblLSS"
        Me.lblLSS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLSS.Size = New System.Drawing.Size(73, 17)
        Me.lblLSS.TabIndex = 23
        Me.lblLSS.Text = "LSS"
        '
        'lblPaperType
        '
        Me.lblPaperType.BackColor = System.Drawing.SystemColors.Control
        Me.lblPaperType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPaperType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPaperType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPaperType.Location = New System.Drawing.Point(8, 168)
        Me.lblPaperType.Name = "lblPaperType"
        Me.lblPaperType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPaperType.Size = New System.Drawing.Size(89, 17)
        Me.lblPaperType.TabIndex = 27
        Me.lblPaperType.Text = "lblPaperType"
        '
        'lblMediaSizeLength
        '
        Me.lblMediaSizeLength.BackColor = System.Drawing.SystemColors.Control
        Me.lblMediaSizeLength.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMediaSizeLength.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMediaSizeLength.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMediaSizeLength.Location = New System.Drawing.Point(128, 80)
        Me.lblMediaSizeLength.Name = "lblMediaSizeLength"
        Me.lblMediaSizeLength.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMediaSizeLength.Size = New System.Drawing.Size(73, 17)
        Me.lblMediaSizeLength.TabIndex = 21
        Me.lblMediaSizeLength.Text = "Length"
        '
        'lblMediaSizeWidth
        '
        Me.lblMediaSizeWidth.BackColor = System.Drawing.SystemColors.Control
        Me.lblMediaSizeWidth.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMediaSizeWidth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMediaSizeWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMediaSizeWidth.Location = New System.Drawing.Point(128, 56)
        Me.lblMediaSizeWidth.Name = "lblMediaSizeWidth"
        Me.lblMediaSizeWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMediaSizeWidth.Size = New System.Drawing.Size(73, 17)
        Me.lblMediaSizeWidth.TabIndex = 19
        Me.lblMediaSizeWidth.Text = "Width"
        '
        'lblMediaType
        '
        Me.lblMediaType.BackColor = System.Drawing.SystemColors.Control
        Me.lblMediaType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMediaType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMediaType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMediaType.Location = New System.Drawing.Point(8, 144)
        Me.lblMediaType.Name = "lblMediaType"
        Me.lblMediaType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMediaType.Size = New System.Drawing.Size(89, 17)
        Me.lblMediaType.TabIndex = 25
        Me.lblMediaType.Text = "lblMediaType"
        '
        'lblContrast
        '
        Me.lblContrast.BackColor = System.Drawing.SystemColors.Control
        Me.lblContrast.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblContrast.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContrast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblContrast.Location = New System.Drawing.Point(8, 24)
        Me.lblContrast.Name = "lblContrast"
        Me.lblContrast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblContrast.Size = New System.Drawing.Size(89, 17)
        Me.lblContrast.TabIndex = 12
        Me.lblContrast.Text = "lblContrast"
        '
        'frmOffset
        '
        Me.frmOffset.BackColor = System.Drawing.SystemColors.Control
        Me.frmOffset.Controls.Add(Me.txtDK)
        Me.frmOffset.Controls.Add(Me.txtDF)
        Me.frmOffset.Controls.Add(Me.txtDY)
        Me.frmOffset.Controls.Add(Me.txtDX)
        Me.frmOffset.Controls.Add(Me.lblDK)
        Me.frmOffset.Controls.Add(Me.lblDF)
        Me.frmOffset.Controls.Add(Me.lblDY)
        Me.frmOffset.Controls.Add(Me.lblDX)
        Me.frmOffset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frmOffset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frmOffset.Location = New System.Drawing.Point(10, 35)
        Me.frmOffset.Name = "frmOffset"
        Me.frmOffset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frmOffset.Size = New System.Drawing.Size(265, 84)
        Me.frmOffset.TabIndex = 2
        Me.frmOffset.TabStop = False
        Me.frmOffset.Text = "frmOffset"
        '
        'txtDK
        '
        Me.txtDK.AcceptsReturn = True
        Me.txtDK.BackColor = System.Drawing.SystemColors.Window
        Me.txtDK.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDK.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDK.Location = New System.Drawing.Point(48, 19)
        Me.txtDK.MaxLength = 0
        Me.txtDK.Name = "txtDK"
        Me.txtDK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDK.Size = New System.Drawing.Size(73, 24)
        Me.txtDK.TabIndex = 4
        Me.txtDK.Text = "txtDK"
        '
        'txtDF
        '
        Me.txtDF.AcceptsReturn = True
        Me.txtDF.BackColor = System.Drawing.SystemColors.Window
        Me.txtDF.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDF.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDF.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDF.Location = New System.Drawing.Point(176, 19)
        Me.txtDF.MaxLength = 0
        Me.txtDF.Name = "txtDF"
        Me.txtDF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDF.Size = New System.Drawing.Size(73, 24)
        Me.txtDF.TabIndex = 6
        Me.txtDF.Text = "txtDF"
        '
        'txtDY
        '
        Me.txtDY.AcceptsReturn = True
        Me.txtDY.BackColor = System.Drawing.SystemColors.Window
        Me.txtDY.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDY.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDY.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDY.Location = New System.Drawing.Point(176, 51)
        Me.txtDY.MaxLength = 0
        Me.txtDY.Name = "txtDY"
        Me.txtDY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDY.Size = New System.Drawing.Size(73, 24)
        Me.txtDY.TabIndex = 10
        Me.txtDY.Text = "txtDY"
        '
        'txtDX
        '
        Me.txtDX.AcceptsReturn = True
        Me.txtDX.BackColor = System.Drawing.SystemColors.Window
        Me.txtDX.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDX.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDX.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDX.Location = New System.Drawing.Point(48, 51)
        Me.txtDX.MaxLength = 0
        Me.txtDX.Name = "txtDX"
        Me.txtDX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDX.Size = New System.Drawing.Size(73, 24)
        Me.txtDX.TabIndex = 8
        Me.txtDX.Text = "txtDX"
        '
        'lblDK
        '
        Me.lblDK.BackColor = System.Drawing.SystemColors.Control
        Me.lblDK.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDK.Location = New System.Drawing.Point(8, 19)
        Me.lblDK.Name = "lblDK"
        Me.lblDK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDK.Size = New System.Drawing.Size(33, 17)
        Me.lblDK.TabIndex = 3
        Me.lblDK.Text = "DK :"
        '
        'lblDF
        '
        Me.lblDF.BackColor = System.Drawing.SystemColors.Control
        Me.lblDF.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDF.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDF.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDF.Location = New System.Drawing.Point(136, 19)
        Me.lblDF.Name = "lblDF"
        Me.lblDF.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDF.Size = New System.Drawing.Size(33, 17)
        Me.lblDF.TabIndex = 5
        Me.lblDF.Text = "DF :"
        '
        'lblDY
        '
        Me.lblDY.BackColor = System.Drawing.SystemColors.Control
        Me.lblDY.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDY.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDY.Location = New System.Drawing.Point(136, 51)
        Me.lblDY.Name = "lblDY"
        Me.lblDY.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDY.Size = New System.Drawing.Size(33, 17)
        Me.lblDY.TabIndex = 9
        Me.lblDY.Text = "DY :"
        '
        'lblDX
        '
        Me.lblDX.BackColor = System.Drawing.SystemColors.Control
        Me.lblDX.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDX.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDX.Location = New System.Drawing.Point(8, 51)
        Me.lblDX.Name = "lblDX"
        Me.lblDX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDX.Size = New System.Drawing.Size(33, 17)
        Me.lblDX.TabIndex = 7
        Me.lblDX.Text = "DX :"
        '
        'txtID
        '
        Me.txtID.AcceptsReturn = True
        Me.txtID.BackColor = System.Drawing.SystemColors.Window
        Me.txtID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtID.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtID.Location = New System.Drawing.Point(120, 8)
        Me.txtID.MaxLength = 16
        Me.txtID.Name = "txtID"
        Me.txtID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtID.Size = New System.Drawing.Size(153, 23)
        Me.txtID.TabIndex = 1
        Me.txtID.Text = "txtID"
        '
        'cmdParameterGet
        '
        Me.cmdParameterGet.BackColor = System.Drawing.SystemColors.Control
        Me.cmdParameterGet.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdParameterGet.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdParameterGet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdParameterGet.Location = New System.Drawing.Point(360, 224)
        Me.cmdParameterGet.Name = "cmdParameterGet"
        Me.cmdParameterGet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdParameterGet.Size = New System.Drawing.Size(257, 25)
        Me.cmdParameterGet.TabIndex = 32
        Me.cmdParameterGet.Text = "cmdParameterGet"
        Me.cmdParameterGet.UseVisualStyleBackColor = True
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdQuit.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(29, 304)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(105, 27)
        Me.cmdQuit.TabIndex = 34
        Me.cmdQuit.Text = "cmdQuit"
        Me.cmdQuit.UseVisualStyleBackColor = True
        '
        'lblLMin
        '
        Me.lblLMin.BackColor = System.Drawing.SystemColors.Control
        Me.lblLMin.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLMin.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLMin.Location = New System.Drawing.Point(10, 130)
        Me.lblLMin.Name = "lblLMin"
        Me.lblLMin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLMin.Size = New System.Drawing.Size(205, 17)
        Me.lblLMin.TabIndex = 50
        Me.lblLMin.Text = "Longueur mini étiquette"
        '
        'lblID
        '
        Me.lblID.BackColor = System.Drawing.SystemColors.Control
        Me.lblID.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblID.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblID.Location = New System.Drawing.Point(8, 8)
        Me.lblID.Name = "lblID"
        Me.lblID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblID.Size = New System.Drawing.Size(105, 17)
        Me.lblID.TabIndex = 0
        Me.lblID.Text = "lblID"
        '
        'frmConfigureAndTest
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdQuit
        Me.ClientSize = New System.Drawing.Size(626, 343)
        Me.Controls.Add(Me.txtLMin)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.chkDebug)
        Me.Controls.Add(Me.cmdSendBinary)
        Me.Controls.Add(Me.cmdLoadFrom)
        Me.Controls.Add(Me.cmdSaveAs)
        Me.Controls.Add(Me.frmTest)
        Me.Controls.Add(Me.cmdParameterSet)
        Me.Controls.Add(Me.cmdDefault)
        Me.Controls.Add(Me.frmParameter)
        Me.Controls.Add(Me.frmOffset)
        Me.Controls.Add(Me.cmdParameterGet)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.lblLMin)
        Me.Controls.Add(Me.lblID)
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
        Me.frmTest.ResumeLayout(False)
        Me.frmParameter.ResumeLayout(False)
        CType(Me.trkContrast, System.ComponentModel.ISupportInitialize).EndInit()
        Me.frmPrintSpeed.ResumeLayout(False)
        Me.frmOffset.ResumeLayout(False)
        CType(Me.optSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
