<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCriteria
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		AddHandler cmbCriteria.SelectedIndexChanged, AddressOf cmbCriteria_SelectedIndexChanged
		AddHandler cmbEgality.SelectedIndexChanged, AddressOf cmbEgality_SelectedIndexChanged
		AddHandler GridViewSelected.CustomDrawCell, AddressOf GridViewSelected_CustomDrawCell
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents LabelValue As System.Windows.Forms.Label
	Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
	Public WithEvents LabelName As System.Windows.Forms.Label
	Public WithEvents LabelCriteria As System.Windows.Forms.Label
	Friend WithEvents PanelName As System.Windows.Forms.Panel
	Friend WithEvents PanelLblValue As System.Windows.Forms.Panel
	Friend WithEvents PanelValue1Line As System.Windows.Forms.Panel
	Friend WithEvents PanelNumeric As System.Windows.Forms.Panel
	Public WithEvents mskNumeric As GXNumeric.GNumeric
	Friend WithEvents PanelBoolean As System.Windows.Forms.Panel
	Friend WithEvents RadioButtonChoiceTwo As System.Windows.Forms.RadioButton
	Friend WithEvents RadioButtonChoiceOne As System.Windows.Forms.RadioButton
	Friend WithEvents PanelList As System.Windows.Forms.Panel
	Friend WithEvents TextBoxValueText As System.Windows.Forms.TextBox
	Friend WithEvents PanelLists As System.Windows.Forms.Panel
	Private WithEvents imageListSortOrder As System.Windows.Forms.ImageList
	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GridSelected As TorvoZo.Windows.Forms.Grid
    Private WithEvents GridViewSelected As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents GridToSelect As TorvoZo.Windows.Forms.Grid
    Private WithEvents GridViewToSelect As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Public WithEvents cmbCriteria As System.Windows.Forms.ComboBox
    Public WithEvents cmbEgality As System.Windows.Forms.ComboBox
    Public WithEvents cmdOK As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCriteria))
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.LabelValue = New System.Windows.Forms.Label()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.LabelCriteria = New System.Windows.Forms.Label()
        Me.PanelName = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmbCriteria = New System.Windows.Forms.ComboBox()
        Me.cmbEgality = New System.Windows.Forms.ComboBox()
        Me.PanelValue1Line = New System.Windows.Forms.Panel()
        Me.PanelBoolean = New System.Windows.Forms.Panel()
        Me.RadioButtonChoiceTwo = New System.Windows.Forms.RadioButton()
        Me.RadioButtonChoiceOne = New System.Windows.Forms.RadioButton()
        Me.PanelNumeric = New System.Windows.Forms.Panel()
        Me.mskNumeric = New GXNumeric.GNumeric()
        Me.PanelLblValue = New System.Windows.Forms.Panel()
        Me.PanelList = New System.Windows.Forms.Panel()
        Me.PanelLists = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.GridSelected = New TorvoZo.Windows.Forms.Grid()
        Me.GridViewSelected = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.cmdDelete = New System.Windows.Forms.Button()
        Me.GridToSelect = New TorvoZo.Windows.Forms.Grid()
        Me.GridViewToSelect = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.TextBoxValueText = New System.Windows.Forms.TextBox()
        Me.imageListSortOrder = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelName.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.PanelValue1Line.SuspendLayout()
        Me.PanelBoolean.SuspendLayout()
        Me.PanelNumeric.SuspendLayout()
        CType(Me.mskNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLblValue.SuspendLayout()
        Me.PanelList.SuspendLayout()
        Me.PanelLists.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.GridSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridToSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewToSelect, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(586, 474)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.TabStop = False
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(495, 474)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.TabStop = False
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'LabelValue
        '
        Me.LabelValue.BackColor = System.Drawing.SystemColors.Control
        Me.LabelValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelValue.Location = New System.Drawing.Point(12, 6)
        Me.LabelValue.Name = "LabelValue"
        Me.LabelValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelValue.Size = New System.Drawing.Size(81, 17)
        Me.LabelValue.TabIndex = 0
        Me.LabelValue.Text = "lblVal :"
        '
        'TextBoxName
        '
        Me.TextBoxName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxName.Location = New System.Drawing.Point(117, 6)
        Me.TextBoxName.MaxLength = 64
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(551, 22)
        Me.TextBoxName.TabIndex = 1
        '
        'LabelName
        '
        Me.LabelName.BackColor = System.Drawing.SystemColors.Control
        Me.LabelName.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelName.Location = New System.Drawing.Point(12, 9)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelName.Size = New System.Drawing.Size(81, 17)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "lblName :"
        '
        'LabelCriteria
        '
        Me.LabelCriteria.BackColor = System.Drawing.SystemColors.Control
        Me.LabelCriteria.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelCriteria.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelCriteria.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelCriteria.Location = New System.Drawing.Point(12, 37)
        Me.LabelCriteria.Name = "LabelCriteria"
        Me.LabelCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelCriteria.Size = New System.Drawing.Size(81, 17)
        Me.LabelCriteria.TabIndex = 2
        Me.LabelCriteria.Text = "lblCriteria :"
        '
        'PanelName
        '
        Me.PanelName.Controls.Add(Me.TableLayoutPanel2)
        Me.PanelName.Controls.Add(Me.PanelValue1Line)
        Me.PanelName.Controls.Add(Me.LabelName)
        Me.PanelName.Controls.Add(Me.TextBoxName)
        Me.PanelName.Controls.Add(Me.LabelCriteria)
        Me.PanelName.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelName.Location = New System.Drawing.Point(0, 0)
        Me.PanelName.Name = "PanelName"
        Me.PanelName.Size = New System.Drawing.Size(678, 100)
        Me.PanelName.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.42781!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 39.57219!))
        Me.TableLayoutPanel2.Controls.Add(Me.cmbCriteria, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cmbEgality, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(114, 30)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(560, 31)
        Me.TableLayoutPanel2.TabIndex = 12
        '
        'cmbCriteria
        '
        Me.cmbCriteria.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCriteria.BackColor = System.Drawing.SystemColors.Window
        Me.cmbCriteria.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbCriteria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCriteria.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCriteria.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbCriteria.Location = New System.Drawing.Point(3, 3)
        Me.cmbCriteria.Name = "cmbCriteria"
        Me.cmbCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbCriteria.Size = New System.Drawing.Size(332, 24)
        Me.cmbCriteria.Sorted = True
        Me.cmbCriteria.TabIndex = 3
        '
        'cmbEgality
        '
        Me.cmbEgality.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbEgality.BackColor = System.Drawing.SystemColors.Window
        Me.cmbEgality.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbEgality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEgality.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEgality.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbEgality.Location = New System.Drawing.Point(341, 3)
        Me.cmbEgality.Name = "cmbEgality"
        Me.cmbEgality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbEgality.Size = New System.Drawing.Size(216, 24)
        Me.cmbEgality.Sorted = True
        Me.cmbEgality.TabIndex = 4
        '
        'PanelValue1Line
        '
        Me.PanelValue1Line.Controls.Add(Me.PanelBoolean)
        Me.PanelValue1Line.Controls.Add(Me.PanelNumeric)
        Me.PanelValue1Line.Controls.Add(Me.PanelLblValue)
        Me.PanelValue1Line.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelValue1Line.Location = New System.Drawing.Point(0, 62)
        Me.PanelValue1Line.Name = "PanelValue1Line"
        Me.PanelValue1Line.Size = New System.Drawing.Size(678, 38)
        Me.PanelValue1Line.TabIndex = 10
        '
        'PanelBoolean
        '
        Me.PanelBoolean.Controls.Add(Me.RadioButtonChoiceTwo)
        Me.PanelBoolean.Controls.Add(Me.RadioButtonChoiceOne)
        Me.PanelBoolean.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelBoolean.Location = New System.Drawing.Point(287, 0)
        Me.PanelBoolean.Name = "PanelBoolean"
        Me.PanelBoolean.Size = New System.Drawing.Size(220, 38)
        Me.PanelBoolean.TabIndex = 3
        '
        'RadioButtonChoiceTwo
        '
        Me.RadioButtonChoiceTwo.AutoSize = True
        Me.RadioButtonChoiceTwo.Location = New System.Drawing.Point(109, 3)
        Me.RadioButtonChoiceTwo.Name = "RadioButtonChoiceTwo"
        Me.RadioButtonChoiceTwo.Size = New System.Drawing.Size(56, 20)
        Me.RadioButtonChoiceTwo.TabIndex = 1
        Me.RadioButtonChoiceTwo.TabStop = True
        Me.RadioButtonChoiceTwo.Text = "False"
        Me.RadioButtonChoiceTwo.UseVisualStyleBackColor = True
        '
        'RadioButtonChoiceOne
        '
        Me.RadioButtonChoiceOne.AutoSize = True
        Me.RadioButtonChoiceOne.Location = New System.Drawing.Point(6, 3)
        Me.RadioButtonChoiceOne.Name = "RadioButtonChoiceOne"
        Me.RadioButtonChoiceOne.Size = New System.Drawing.Size(53, 20)
        Me.RadioButtonChoiceOne.TabIndex = 0
        Me.RadioButtonChoiceOne.TabStop = True
        Me.RadioButtonChoiceOne.Text = "True"
        Me.RadioButtonChoiceOne.UseVisualStyleBackColor = True
        '
        'PanelNumeric
        '
        Me.PanelNumeric.Controls.Add(Me.mskNumeric)
        Me.PanelNumeric.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelNumeric.Location = New System.Drawing.Point(111, 0)
        Me.PanelNumeric.Name = "PanelNumeric"
        Me.PanelNumeric.Size = New System.Drawing.Size(176, 38)
        Me.PanelNumeric.TabIndex = 2
        '
        'mskNumeric
        '
        Me.mskNumeric.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mskNumeric.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskNumeric.FontSize = CType(10, Short)
        Me.mskNumeric.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.mskNumeric.GAllowEmpty = False
        Me.mskNumeric.GEnabled = True
        Me.mskNumeric.Location = New System.Drawing.Point(6, 3)
        Me.mskNumeric.Name = "mskNumeric"
        Me.mskNumeric.Negative = False
        Me.mskNumeric.Size = New System.Drawing.Size(148, 23)
        Me.mskNumeric.TabIndex = 0
        Me.mskNumeric.ViewFormat = ""
        '
        'PanelLblValue
        '
        Me.PanelLblValue.Controls.Add(Me.LabelValue)
        Me.PanelLblValue.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelLblValue.Location = New System.Drawing.Point(0, 0)
        Me.PanelLblValue.Name = "PanelLblValue"
        Me.PanelLblValue.Size = New System.Drawing.Size(111, 38)
        Me.PanelLblValue.TabIndex = 0
        '
        'PanelList
        '
        Me.PanelList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelList.Controls.Add(Me.PanelLists)
        Me.PanelList.Controls.Add(Me.TextBoxValueText)
        Me.PanelList.Location = New System.Drawing.Point(0, 100)
        Me.PanelList.Name = "PanelList"
        Me.PanelList.Size = New System.Drawing.Size(678, 365)
        Me.PanelList.TabIndex = 1
        '
        'PanelLists
        '
        Me.PanelLists.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelLists.Controls.Add(Me.TableLayoutPanel1)
        Me.PanelLists.Location = New System.Drawing.Point(0, 72)
        Me.PanelLists.Name = "PanelLists"
        Me.PanelLists.Size = New System.Drawing.Size(678, 293)
        Me.PanelLists.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GridSelected, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdDelete, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GridToSelect, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cmdAdd, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(4, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(672, 287)
        Me.TableLayoutPanel1.TabIndex = 5
        '
        'GridSelected
        '
        Me.GridSelected.DefaultImageAlignment = TorvoZo.Windows.Forms.Grid.ImageAlignment.MiddleLeft
        Me.GridSelected.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridSelected.EmbeddedNavigator.Name = ""
        Me.GridSelected.Location = New System.Drawing.Point(364, 3)
        Me.GridSelected.MainView = Me.GridViewSelected
        Me.GridSelected.Name = "GridSelected"
        Me.TableLayoutPanel1.SetRowSpan(Me.GridSelected, 2)
        Me.GridSelected.Size = New System.Drawing.Size(305, 281)
        Me.GridSelected.TabIndex = 3
        Me.GridSelected.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewSelected})
        '
        'GridViewSelected
        '
        Me.GridViewSelected.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridViewSelected.GridControl = GridSelected
        Me.GridViewSelected.Name = "GridViewSelected"
        Me.GridViewSelected.OptionsBehavior.Editable = False
        Me.GridViewSelected.OptionsCustomization.AllowColumnMoving = False
        Me.GridViewSelected.OptionsCustomization.AllowFilter = False
        Me.GridViewSelected.OptionsPrint.UsePrintStyles = True
        Me.GridViewSelected.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridViewSelected.OptionsSelection.EnableAppearanceHideSelection = False
        Me.GridViewSelected.OptionsSelection.MultiSelect = True
        Me.GridViewSelected.OptionsSelection.UseIndicatorForSelection = False
        Me.GridViewSelected.OptionsView.RowAutoHeight = True
        Me.GridViewSelected.OptionsView.ShowAutoFilterRow = True
        Me.GridViewSelected.OptionsView.ShowDetailButtons = False
        Me.GridViewSelected.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridViewSelected.OptionsView.ShowGroupPanel = False
        Me.GridViewSelected.OptionsView.ShowIndicator = False
        Me.GridViewSelected.PaintStyleName = "WindowsXP"
        '
        'cmdDelete
        '
        Me.cmdDelete.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Enabled = False
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(314, 146)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(44, 29)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "< "
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'GridToSelect
        '
        Me.GridToSelect.DefaultImageAlignment = TorvoZo.Windows.Forms.Grid.ImageAlignment.MiddleLeft
        Me.GridToSelect.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridToSelect.EmbeddedNavigator.Name = ""
        Me.GridToSelect.Location = New System.Drawing.Point(3, 3)
        Me.GridToSelect.MainView = Me.GridViewToSelect
        Me.GridToSelect.Name = "GridToSelect"
        Me.TableLayoutPanel1.SetRowSpan(Me.GridToSelect, 2)
        Me.GridToSelect.Size = New System.Drawing.Size(305, 281)
        Me.GridToSelect.TabIndex = 0
        Me.GridToSelect.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewToSelect})
        '
        'GridViewToSelect
        '
        Me.GridViewToSelect.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridViewToSelect.GridControl = GridToSelect
        Me.GridViewToSelect.Name = "GridViewToSelect"
        Me.GridViewToSelect.OptionsBehavior.Editable = False
        Me.GridViewToSelect.OptionsCustomization.AllowColumnMoving = False
        Me.GridViewToSelect.OptionsCustomization.AllowFilter = False
        Me.GridViewToSelect.OptionsPrint.UsePrintStyles = True
        Me.GridViewToSelect.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.GridViewToSelect.OptionsSelection.EnableAppearanceHideSelection = False
        Me.GridViewToSelect.OptionsSelection.MultiSelect = True
        Me.GridViewToSelect.OptionsSelection.UseIndicatorForSelection = False
        Me.GridViewToSelect.OptionsView.RowAutoHeight = True
        Me.GridViewToSelect.OptionsView.ShowAutoFilterRow = True
        Me.GridViewToSelect.OptionsView.ShowDetailButtons = False
        Me.GridViewToSelect.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.GridViewToSelect.OptionsView.ShowGroupPanel = False
        Me.GridViewToSelect.OptionsView.ShowIndicator = False
        Me.GridViewToSelect.PaintStyleName = "WindowsXP"
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(314, 111)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(44, 29)
        Me.cmdAdd.TabIndex = 1
        Me.cmdAdd.Text = ">"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'TextBoxValueText
        '
        Me.TextBoxValueText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxValueText.Location = New System.Drawing.Point(6, 6)
        Me.TextBoxValueText.Multiline = True
        Me.TextBoxValueText.Name = "TextBoxValueText"
        Me.TextBoxValueText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxValueText.Size = New System.Drawing.Size(671, 63)
        Me.TextBoxValueText.TabIndex = 0
        '
        'imageListSortOrder
        '
        Me.imageListSortOrder.ImageStream = CType(resources.GetObject("imageListSortOrder.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imageListSortOrder.TransparentColor = System.Drawing.Color.Transparent
        Me.imageListSortOrder.Images.SetKeyName(0, "")
        Me.imageListSortOrder.Images.SetKeyName(1, "")
        '
        'frmCriteria
        '
        Me.AcceptButton = Me.cmdOK
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(678, 513)
        Me.Controls.Add(Me.PanelList)
        Me.Controls.Add(Me.PanelName)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(686, 322)
        Me.Name = "frmCriteria"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCriteria"
        Me.PanelName.ResumeLayout(False)
        Me.PanelName.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.PanelValue1Line.ResumeLayout(False)
        Me.PanelBoolean.ResumeLayout(False)
        Me.PanelBoolean.PerformLayout()
        Me.PanelNumeric.ResumeLayout(False)
        CType(Me.mskNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLblValue.ResumeLayout(False)
        Me.PanelList.ResumeLayout(False)
        Me.PanelList.PerformLayout()
        Me.PanelLists.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.GridSelected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewSelected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridToSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewToSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
