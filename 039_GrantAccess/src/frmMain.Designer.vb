<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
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
	Public WithEvents txtVersion As System.Windows.Forms.TextBox
	Public WithEvents chkRecursive As System.Windows.Forms.CheckBox
	Public WithEvents cmdBrowseAllDatabases As System.Windows.Forms.Button
	Public WithEvents cmdBrowseOneDatabase As System.Windows.Forms.Button
	Public WithEvents txtAllDatabases As System.Windows.Forms.TextBox
	Public WithEvents txtOneDataBase As System.Windows.Forms.TextBox
	Public WithEvents optDatabase_All As System.Windows.Forms.RadioButton
	Public WithEvents optDatabase_One As System.Windows.Forms.RadioButton
	Public WithEvents frmDatabase As System.Windows.Forms.GroupBox
	Public WithEvents cmdCreateEmptyDataBase As System.Windows.Forms.Button
	Public WithEvents txtNewDatabase As System.Windows.Forms.TextBox
	Public WithEvents cmdBrowseEmptyDatabase As System.Windows.Forms.Button
	Public WithEvents txtEmptyDataBase As System.Windows.Forms.TextBox
	Public WithEvents lblEmptyDatabase As System.Windows.Forms.Label
	Public WithEvents frmDatabaseCreate As System.Windows.Forms.GroupBox
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents cmdUnprotect As System.Windows.Forms.Button
	Public WithEvents cmdApplyRights As System.Windows.Forms.Button
	Public WithEvents cmdBrowseScript As System.Windows.Forms.Button
	Public WithEvents txtScript As System.Windows.Forms.TextBox
	Public WithEvents cmdApplyScript As System.Windows.Forms.Button
	Public WithEvents chkDisplayLog As System.Windows.Forms.CheckBox
	Public WithEvents cmdDispTables As System.Windows.Forms.Button
	Public WithEvents cmdTables As System.Windows.Forms.Button
	Public WithEvents txtLog As System.Windows.Forms.TextBox
	Public WithEvents lblScript As System.Windows.Forms.Label
	Public WithEvents frmTreat As System.Windows.Forms.GroupBox
	'Remarque : la procédure suivante est requise par le Concepteur Windows Form
	'Elle peut être modifiée à l'aide du Concepteur Windows Form.
	'Ne la modifiez pas à l'aide de l'éditeur de code.
	Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
	Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
	Friend WithEvents opt30 As System.Windows.Forms.RadioButton
	Friend WithEvents opt40 As System.Windows.Forms.RadioButton
	Public WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents cmdCompactDatabase As System.Windows.Forms.Button
	Friend WithEvents chkConvertJet40 As System.Windows.Forms.CheckBox
	Public WithEvents cmdBrowseEmptyFile As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
		Me.frmDatabase = New System.Windows.Forms.GroupBox()
		Me.chkConvertJet40 = New System.Windows.Forms.CheckBox()
		Me.cmdCompactDatabase = New System.Windows.Forms.Button()
		Me.txtVersion = New System.Windows.Forms.TextBox()
		Me.chkRecursive = New System.Windows.Forms.CheckBox()
		Me.cmdBrowseAllDatabases = New System.Windows.Forms.Button()
		Me.cmdBrowseOneDatabase = New System.Windows.Forms.Button()
		Me.txtAllDatabases = New System.Windows.Forms.TextBox()
		Me.txtOneDataBase = New System.Windows.Forms.TextBox()
		Me.optDatabase_All = New System.Windows.Forms.RadioButton()
		Me.optDatabase_One = New System.Windows.Forms.RadioButton()
		Me.frmDatabaseCreate = New System.Windows.Forms.GroupBox()
		Me.cmdBrowseEmptyFile = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.opt30 = New System.Windows.Forms.RadioButton()
		Me.opt40 = New System.Windows.Forms.RadioButton()
		Me.cmdCreateEmptyDataBase = New System.Windows.Forms.Button()
		Me.txtNewDatabase = New System.Windows.Forms.TextBox()
		Me.cmdBrowseEmptyDatabase = New System.Windows.Forms.Button()
		Me.txtEmptyDataBase = New System.Windows.Forms.TextBox()
		Me.lblEmptyDatabase = New System.Windows.Forms.Label()
		Me.cmdQuit = New System.Windows.Forms.Button()
		Me.frmTreat = New System.Windows.Forms.GroupBox()
		Me.cmdApplyRights = New System.Windows.Forms.Button()
		Me.cmdBrowseScript = New System.Windows.Forms.Button()
		Me.txtScript = New System.Windows.Forms.TextBox()
		Me.cmdApplyScript = New System.Windows.Forms.Button()
		Me.chkDisplayLog = New System.Windows.Forms.CheckBox()
		Me.cmdDispTables = New System.Windows.Forms.Button()
		Me.cmdTables = New System.Windows.Forms.Button()
		Me.txtLog = New System.Windows.Forms.TextBox()
		Me.lblScript = New System.Windows.Forms.Label()
		Me.cmdUnprotect = New System.Windows.Forms.Button()
		Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
		Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
		Me.frmDatabase.SuspendLayout()
		Me.frmDatabaseCreate.SuspendLayout()
		Me.frmTreat.SuspendLayout()
		Me.StatusStrip1.SuspendLayout()
		Me.SuspendLayout()
		'
		'frmDatabase
		'
		Me.frmDatabase.BackColor = System.Drawing.SystemColors.Control
		Me.frmDatabase.Controls.Add(Me.chkConvertJet40)
		Me.frmDatabase.Controls.Add(Me.cmdCompactDatabase)
		Me.frmDatabase.Controls.Add(Me.txtVersion)
		Me.frmDatabase.Controls.Add(Me.chkRecursive)
		Me.frmDatabase.Controls.Add(Me.cmdBrowseAllDatabases)
		Me.frmDatabase.Controls.Add(Me.cmdBrowseOneDatabase)
		Me.frmDatabase.Controls.Add(Me.txtAllDatabases)
		Me.frmDatabase.Controls.Add(Me.txtOneDataBase)
		Me.frmDatabase.Controls.Add(Me.optDatabase_All)
		Me.frmDatabase.Controls.Add(Me.optDatabase_One)
		Me.frmDatabase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmDatabase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmDatabase.Location = New System.Drawing.Point(6, 91)
		Me.frmDatabase.Name = "frmDatabase"
		Me.frmDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmDatabase.Size = New System.Drawing.Size(674, 138)
		Me.frmDatabase.TabIndex = 0
		Me.frmDatabase.TabStop = False
		Me.frmDatabase.Text = "Base(s) de données à traiter"
		'
		'chkConvertJet40
		'
		Me.chkConvertJet40.AutoSize = True
		Me.chkConvertJet40.Location = New System.Drawing.Point(165, 112)
		Me.chkConvertJet40.Name = "chkConvertJet40"
		Me.chkConvertJet40.Size = New System.Drawing.Size(226, 18)
		Me.chkConvertJet40.TabIndex = 11
		Me.chkConvertJet40.Text = "Convert To Access 2000 Format (Jet 4.0)"
		Me.chkConvertJet40.UseVisualStyleBackColor = True
		'
		'cmdCompactDatabase
		'
		Me.cmdCompactDatabase.Location = New System.Drawing.Point(8, 109)
		Me.cmdCompactDatabase.Name = "cmdCompactDatabase"
		Me.cmdCompactDatabase.Size = New System.Drawing.Size(151, 23)
		Me.cmdCompactDatabase.TabIndex = 10
		Me.cmdCompactDatabase.Text = "Compact Database(s)"
		Me.cmdCompactDatabase.UseVisualStyleBackColor = True
		'
		'txtVersion
		'
		Me.txtVersion.AcceptsReturn = True
		Me.txtVersion.BackColor = System.Drawing.SystemColors.Window
		Me.txtVersion.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtVersion.Enabled = False
		Me.txtVersion.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtVersion.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtVersion.Location = New System.Drawing.Point(588, 24)
		Me.txtVersion.MaxLength = 0
		Me.txtVersion.Name = "txtVersion"
		Me.txtVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtVersion.Size = New System.Drawing.Size(41, 20)
		Me.txtVersion.TabIndex = 4
		Me.txtVersion.Text = "vX.Y"
		'
		'chkRecursive
		'
		Me.chkRecursive.AutoSize = True
		Me.chkRecursive.BackColor = System.Drawing.SystemColors.Control
		Me.chkRecursive.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkRecursive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkRecursive.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkRecursive.Location = New System.Drawing.Point(38, 71)
		Me.chkRecursive.Name = "chkRecursive"
		Me.chkRecursive.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkRecursive.Size = New System.Drawing.Size(67, 18)
		Me.chkRecursive.TabIndex = 9
		Me.chkRecursive.Text = "Récursi&f"
		Me.chkRecursive.UseVisualStyleBackColor = False
		'
		'cmdBrowseAllDatabases
		'
		Me.cmdBrowseAllDatabases.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdBrowseAllDatabases.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseAllDatabases.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseAllDatabases.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowseAllDatabases.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowseAllDatabases.Location = New System.Drawing.Point(635, 48)
		Me.cmdBrowseAllDatabases.Name = "cmdBrowseAllDatabases"
		Me.cmdBrowseAllDatabases.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowseAllDatabases.Size = New System.Drawing.Size(33, 21)
		Me.cmdBrowseAllDatabases.TabIndex = 8
		Me.cmdBrowseAllDatabases.Text = "..."
		Me.cmdBrowseAllDatabases.UseVisualStyleBackColor = False
		'
		'cmdBrowseOneDatabase
		'
		Me.cmdBrowseOneDatabase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdBrowseOneDatabase.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseOneDatabase.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseOneDatabase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowseOneDatabase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowseOneDatabase.Location = New System.Drawing.Point(635, 23)
		Me.cmdBrowseOneDatabase.Name = "cmdBrowseOneDatabase"
		Me.cmdBrowseOneDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowseOneDatabase.Size = New System.Drawing.Size(33, 21)
		Me.cmdBrowseOneDatabase.TabIndex = 5
		Me.cmdBrowseOneDatabase.Text = "..."
		Me.cmdBrowseOneDatabase.UseVisualStyleBackColor = False
		'
		'txtAllDatabases
		'
		Me.txtAllDatabases.AcceptsReturn = True
		Me.txtAllDatabases.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtAllDatabases.BackColor = System.Drawing.SystemColors.Window
		Me.txtAllDatabases.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAllDatabases.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAllDatabases.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAllDatabases.Location = New System.Drawing.Point(96, 48)
		Me.txtAllDatabases.MaxLength = 0
		Me.txtAllDatabases.Name = "txtAllDatabases"
		Me.txtAllDatabases.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAllDatabases.Size = New System.Drawing.Size(533, 20)
		Me.txtAllDatabases.TabIndex = 7
		Me.txtAllDatabases.Text = "C:\IXNOREL7\ModelDB\"
		'
		'txtOneDataBase
		'
		Me.txtOneDataBase.AcceptsReturn = True
		Me.txtOneDataBase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtOneDataBase.BackColor = System.Drawing.SystemColors.Window
		Me.txtOneDataBase.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOneDataBase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOneDataBase.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOneDataBase.Location = New System.Drawing.Point(96, 24)
		Me.txtOneDataBase.MaxLength = 0
		Me.txtOneDataBase.Name = "txtOneDataBase"
		Me.txtOneDataBase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOneDataBase.Size = New System.Drawing.Size(486, 20)
		Me.txtOneDataBase.TabIndex = 3
		Me.txtOneDataBase.Text = "C:\IXNOREL7\ModelDB\GAccount.MDB"
		'
		'optDatabase_All
		'
		Me.optDatabase_All.BackColor = System.Drawing.SystemColors.Control
		Me.optDatabase_All.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDatabase_All.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDatabase_All.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDatabase_All.Location = New System.Drawing.Point(8, 48)
		Me.optDatabase_All.Name = "optDatabase_All"
		Me.optDatabase_All.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDatabase_All.Size = New System.Drawing.Size(105, 17)
		Me.optDatabase_All.TabIndex = 6
		Me.optDatabase_All.TabStop = True
		Me.optDatabase_All.Text = "Toutes dans :"
		Me.optDatabase_All.UseVisualStyleBackColor = False
		'
		'optDatabase_One
		'
		Me.optDatabase_One.BackColor = System.Drawing.SystemColors.Control
		Me.optDatabase_One.Cursor = System.Windows.Forms.Cursors.Default
		Me.optDatabase_One.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.optDatabase_One.ForeColor = System.Drawing.SystemColors.ControlText
		Me.optDatabase_One.Location = New System.Drawing.Point(8, 24)
		Me.optDatabase_One.Name = "optDatabase_One"
		Me.optDatabase_One.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.optDatabase_One.Size = New System.Drawing.Size(105, 17)
		Me.optDatabase_One.TabIndex = 2
		Me.optDatabase_One.TabStop = True
		Me.optDatabase_One.Text = "Une seule :"
		Me.optDatabase_One.UseVisualStyleBackColor = False
		'
		'frmDatabaseCreate
		'
		Me.frmDatabaseCreate.BackColor = System.Drawing.SystemColors.Control
		Me.frmDatabaseCreate.Controls.Add(Me.cmdBrowseEmptyFile)
		Me.frmDatabaseCreate.Controls.Add(Me.Label1)
		Me.frmDatabaseCreate.Controls.Add(Me.opt30)
		Me.frmDatabaseCreate.Controls.Add(Me.opt40)
		Me.frmDatabaseCreate.Controls.Add(Me.cmdCreateEmptyDataBase)
		Me.frmDatabaseCreate.Controls.Add(Me.txtNewDatabase)
		Me.frmDatabaseCreate.Controls.Add(Me.cmdBrowseEmptyDatabase)
		Me.frmDatabaseCreate.Controls.Add(Me.txtEmptyDataBase)
		Me.frmDatabaseCreate.Controls.Add(Me.lblEmptyDatabase)
		Me.frmDatabaseCreate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmDatabaseCreate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmDatabaseCreate.Location = New System.Drawing.Point(8, 3)
		Me.frmDatabaseCreate.Name = "frmDatabaseCreate"
		Me.frmDatabaseCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmDatabaseCreate.Size = New System.Drawing.Size(674, 65)
		Me.frmDatabaseCreate.TabIndex = 0
		Me.frmDatabaseCreate.TabStop = False
		Me.frmDatabaseCreate.Text = "Création de base"
		'
		'cmdBrowseEmptyFile
		'
		Me.cmdBrowseEmptyFile.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseEmptyFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseEmptyFile.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowseEmptyFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowseEmptyFile.Location = New System.Drawing.Point(300, 40)
		Me.cmdBrowseEmptyFile.Name = "cmdBrowseEmptyFile"
		Me.cmdBrowseEmptyFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowseEmptyFile.Size = New System.Drawing.Size(33, 21)
		Me.cmdBrowseEmptyFile.TabIndex = 5
		Me.cmdBrowseEmptyFile.Text = "..."
		Me.cmdBrowseEmptyFile.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(9, 39)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(81, 17)
		Me.Label1.TabIndex = 3
		Me.Label1.Text = "Fichier :"
		'
		'opt30
		'
		Me.opt30.AutoSize = True
		Me.opt30.Location = New System.Drawing.Point(353, 36)
		Me.opt30.Name = "opt30"
		Me.opt30.Size = New System.Drawing.Size(104, 18)
		Me.opt30.TabIndex = 7
		Me.opt30.Text = "Access 97 (3.0)"
		Me.opt30.UseVisualStyleBackColor = True
		'
		'opt40
		'
		Me.opt40.AutoSize = True
		Me.opt40.Checked = True
		Me.opt40.Location = New System.Drawing.Point(353, 19)
		Me.opt40.Name = "opt40"
		Me.opt40.Size = New System.Drawing.Size(116, 18)
		Me.opt40.TabIndex = 6
		Me.opt40.TabStop = True
		Me.opt40.Text = "Access 2003 (4.0)"
		Me.opt40.UseVisualStyleBackColor = True
		'
		'cmdCreateEmptyDataBase
		'
		Me.cmdCreateEmptyDataBase.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCreateEmptyDataBase.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCreateEmptyDataBase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCreateEmptyDataBase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCreateEmptyDataBase.Location = New System.Drawing.Point(499, 17)
		Me.cmdCreateEmptyDataBase.Name = "cmdCreateEmptyDataBase"
		Me.cmdCreateEmptyDataBase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCreateEmptyDataBase.Size = New System.Drawing.Size(161, 37)
		Me.cmdCreateEmptyDataBase.TabIndex = 8
		Me.cmdCreateEmptyDataBase.Text = "&Créer une base vide"
		Me.cmdCreateEmptyDataBase.UseVisualStyleBackColor = False
		'
		'txtNewDatabase
		'
		Me.txtNewDatabase.AcceptsReturn = True
		Me.txtNewDatabase.BackColor = System.Drawing.SystemColors.Window
		Me.txtNewDatabase.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNewDatabase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNewDatabase.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNewDatabase.Location = New System.Drawing.Point(96, 39)
		Me.txtNewDatabase.MaxLength = 0
		Me.txtNewDatabase.Name = "txtNewDatabase"
		Me.txtNewDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNewDatabase.Size = New System.Drawing.Size(201, 20)
		Me.txtNewDatabase.TabIndex = 4
		Me.txtNewDatabase.Text = "GAccount.MDB"
		'
		'cmdBrowseEmptyDatabase
		'
		Me.cmdBrowseEmptyDatabase.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseEmptyDatabase.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseEmptyDatabase.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowseEmptyDatabase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowseEmptyDatabase.Location = New System.Drawing.Point(300, 16)
		Me.cmdBrowseEmptyDatabase.Name = "cmdBrowseEmptyDatabase"
		Me.cmdBrowseEmptyDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowseEmptyDatabase.Size = New System.Drawing.Size(33, 21)
		Me.cmdBrowseEmptyDatabase.TabIndex = 2
		Me.cmdBrowseEmptyDatabase.Text = "..."
		Me.cmdBrowseEmptyDatabase.UseVisualStyleBackColor = False
		'
		'txtEmptyDataBase
		'
		Me.txtEmptyDataBase.AcceptsReturn = True
		Me.txtEmptyDataBase.BackColor = System.Drawing.SystemColors.Window
		Me.txtEmptyDataBase.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtEmptyDataBase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtEmptyDataBase.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtEmptyDataBase.Location = New System.Drawing.Point(96, 16)
		Me.txtEmptyDataBase.MaxLength = 0
		Me.txtEmptyDataBase.Name = "txtEmptyDataBase"
		Me.txtEmptyDataBase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtEmptyDataBase.Size = New System.Drawing.Size(201, 20)
		Me.txtEmptyDataBase.TabIndex = 1
		Me.txtEmptyDataBase.Text = "C:\IXNOREL7\ModelDB\"
		'
		'lblEmptyDatabase
		'
		Me.lblEmptyDatabase.BackColor = System.Drawing.SystemColors.Control
		Me.lblEmptyDatabase.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEmptyDatabase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEmptyDatabase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEmptyDatabase.Location = New System.Drawing.Point(8, 19)
		Me.lblEmptyDatabase.Name = "lblEmptyDatabase"
		Me.lblEmptyDatabase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEmptyDatabase.Size = New System.Drawing.Size(81, 17)
		Me.lblEmptyDatabase.TabIndex = 0
		Me.lblEmptyDatabase.Text = "Emplacement :"
		'
		'cmdQuit
		'
		Me.cmdQuit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdQuit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQuit.Location = New System.Drawing.Point(504, 205)
		Me.cmdQuit.Name = "cmdQuit"
		Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdQuit.Size = New System.Drawing.Size(161, 26)
		Me.cmdQuit.TabIndex = 10
		Me.cmdQuit.Text = "&Quitter"
		Me.cmdQuit.UseVisualStyleBackColor = False
		'
		'frmTreat
		'
		Me.frmTreat.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.frmTreat.BackColor = System.Drawing.SystemColors.Control
		Me.frmTreat.Controls.Add(Me.cmdApplyRights)
		Me.frmTreat.Controls.Add(Me.cmdBrowseScript)
		Me.frmTreat.Controls.Add(Me.txtScript)
		Me.frmTreat.Controls.Add(Me.cmdQuit)
		Me.frmTreat.Controls.Add(Me.cmdApplyScript)
		Me.frmTreat.Controls.Add(Me.chkDisplayLog)
		Me.frmTreat.Controls.Add(Me.cmdDispTables)
		Me.frmTreat.Controls.Add(Me.cmdTables)
		Me.frmTreat.Controls.Add(Me.txtLog)
		Me.frmTreat.Controls.Add(Me.lblScript)
		Me.frmTreat.Controls.Add(Me.cmdUnprotect)
		Me.frmTreat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.frmTreat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.frmTreat.Location = New System.Drawing.Point(8, 235)
		Me.frmTreat.Name = "frmTreat"
		Me.frmTreat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.frmTreat.Size = New System.Drawing.Size(679, 316)
		Me.frmTreat.TabIndex = 0
		Me.frmTreat.TabStop = False
		Me.frmTreat.Text = "Traitements"
		'
		'cmdApplyRights
		'
		Me.cmdApplyRights.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdApplyRights.BackColor = System.Drawing.SystemColors.Control
		Me.cmdApplyRights.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdApplyRights.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdApplyRights.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdApplyRights.Location = New System.Drawing.Point(504, 73)
		Me.cmdApplyRights.Name = "cmdApplyRights"
		Me.cmdApplyRights.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdApplyRights.Size = New System.Drawing.Size(161, 26)
		Me.cmdApplyRights.TabIndex = 6
		Me.cmdApplyRights.Text = "&Rectifier les droits d'accès"
		Me.cmdApplyRights.UseVisualStyleBackColor = False
		'
		'cmdBrowseScript
		'
		Me.cmdBrowseScript.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseScript.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseScript.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowseScript.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowseScript.Location = New System.Drawing.Point(456, 16)
		Me.cmdBrowseScript.Name = "cmdBrowseScript"
		Me.cmdBrowseScript.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowseScript.Size = New System.Drawing.Size(25, 21)
		Me.cmdBrowseScript.TabIndex = 2
		Me.cmdBrowseScript.Text = "..."
		Me.cmdBrowseScript.UseVisualStyleBackColor = False
		'
		'txtScript
		'
		Me.txtScript.AcceptsReturn = True
		Me.txtScript.BackColor = System.Drawing.SystemColors.Window
		Me.txtScript.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtScript.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtScript.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtScript.Location = New System.Drawing.Point(96, 16)
		Me.txtScript.MaxLength = 0
		Me.txtScript.Name = "txtScript"
		Me.txtScript.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtScript.Size = New System.Drawing.Size(354, 20)
		Me.txtScript.TabIndex = 1
		Me.txtScript.Text = "C:\IXNOREL7\ModelDB\SQL\"
		'
		'cmdApplyScript
		'
		Me.cmdApplyScript.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdApplyScript.BackColor = System.Drawing.SystemColors.Control
		Me.cmdApplyScript.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdApplyScript.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdApplyScript.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdApplyScript.Location = New System.Drawing.Point(504, 40)
		Me.cmdApplyScript.Name = "cmdApplyScript"
		Me.cmdApplyScript.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdApplyScript.Size = New System.Drawing.Size(161, 26)
		Me.cmdApplyScript.TabIndex = 5
		Me.cmdApplyScript.Text = "&Appliquer le script"
		Me.cmdApplyScript.UseVisualStyleBackColor = False
		'
		'chkDisplayLog
		'
		Me.chkDisplayLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.chkDisplayLog.BackColor = System.Drawing.SystemColors.Control
		Me.chkDisplayLog.Checked = True
		Me.chkDisplayLog.CheckState = System.Windows.Forms.CheckState.Checked
		Me.chkDisplayLog.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDisplayLog.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDisplayLog.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDisplayLog.Location = New System.Drawing.Point(469, 291)
		Me.chkDisplayLog.Name = "chkDisplayLog"
		Me.chkDisplayLog.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDisplayLog.Size = New System.Drawing.Size(17, 17)
		Me.chkDisplayLog.TabIndex = 4
		Me.chkDisplayLog.UseVisualStyleBackColor = False
		'
		'cmdDispTables
		'
		Me.cmdDispTables.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdDispTables.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDispTables.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDispTables.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDispTables.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDispTables.Location = New System.Drawing.Point(504, 172)
		Me.cmdDispTables.Name = "cmdDispTables"
		Me.cmdDispTables.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDispTables.Size = New System.Drawing.Size(161, 26)
		Me.cmdDispTables.TabIndex = 9
		Me.cmdDispTables.Text = "Affiche les permissions"
		Me.cmdDispTables.UseVisualStyleBackColor = False
		'
		'cmdTables
		'
		Me.cmdTables.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdTables.BackColor = System.Drawing.SystemColors.Control
		Me.cmdTables.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdTables.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdTables.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdTables.Location = New System.Drawing.Point(504, 139)
		Me.cmdTables.Name = "cmdTables"
		Me.cmdTables.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdTables.Size = New System.Drawing.Size(161, 26)
		Me.cmdTables.TabIndex = 8
		Me.cmdTables.Text = "Liste des &tables"
		Me.cmdTables.UseVisualStyleBackColor = False
		'
		'txtLog
		'
		Me.txtLog.AcceptsReturn = True
		Me.txtLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
			Or System.Windows.Forms.AnchorStyles.Left) _
			Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.txtLog.BackColor = System.Drawing.SystemColors.Window
		Me.txtLog.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLog.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLog.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLog.Location = New System.Drawing.Point(8, 40)
		Me.txtLog.MaxLength = 0
		Me.txtLog.Multiline = True
		Me.txtLog.Name = "txtLog"
		Me.txtLog.ReadOnly = True
		Me.txtLog.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLog.ScrollBars = System.Windows.Forms.ScrollBars.Both
		Me.txtLog.Size = New System.Drawing.Size(478, 268)
		Me.txtLog.TabIndex = 3
		Me.txtLog.WordWrap = False
		'
		'lblScript
		'
		Me.lblScript.BackColor = System.Drawing.SystemColors.Control
		Me.lblScript.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblScript.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblScript.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblScript.Location = New System.Drawing.Point(8, 16)
		Me.lblScript.Name = "lblScript"
		Me.lblScript.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblScript.Size = New System.Drawing.Size(81, 17)
		Me.lblScript.TabIndex = 0
		Me.lblScript.Text = "Script SQL :"
		'
		'cmdUnprotect
		'
		Me.cmdUnprotect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.cmdUnprotect.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUnprotect.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUnprotect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUnprotect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUnprotect.Location = New System.Drawing.Point(504, 106)
		Me.cmdUnprotect.Name = "cmdUnprotect"
		Me.cmdUnprotect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUnprotect.Size = New System.Drawing.Size(161, 26)
		Me.cmdUnprotect.TabIndex = 7
		Me.cmdUnprotect.Text = "&Déprotéger"
		Me.cmdUnprotect.UseVisualStyleBackColor = False
		'
		'StatusStrip1
		'
		Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
		Me.StatusStrip1.Location = New System.Drawing.Point(0, 559)
		Me.StatusStrip1.Name = "StatusStrip1"
		Me.StatusStrip1.Size = New System.Drawing.Size(697, 22)
		Me.StatusStrip1.TabIndex = 27
		Me.StatusStrip1.Text = "StatusStrip1"
		'
		'ToolStripStatusLabel1
		'
		Me.ToolStripStatusLabel1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
		Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(682, 17)
		Me.ToolStripStatusLabel1.Spring = True
		Me.ToolStripStatusLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'frmMain
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdQuit
		Me.ClientSize = New System.Drawing.Size(697, 581)
		Me.Controls.Add(Me.StatusStrip1)
		Me.Controls.Add(Me.frmDatabase)
		Me.Controls.Add(Me.frmDatabaseCreate)
		Me.Controls.Add(Me.frmTreat)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Name = "frmMain"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "GrantAccess"
		Me.frmDatabase.ResumeLayout(False)
		Me.frmDatabase.PerformLayout()
		Me.frmDatabaseCreate.ResumeLayout(False)
		Me.frmDatabaseCreate.PerformLayout()
		Me.frmTreat.ResumeLayout(False)
		Me.frmTreat.PerformLayout()
		Me.StatusStrip1.ResumeLayout(False)
		Me.StatusStrip1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
