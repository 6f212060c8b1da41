Partial Class frmCriteria
#Region "Windows Form Designer generated code "
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCriteria))
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.LabelValue = New System.Windows.Forms.Label
        Me.TextBoxName = New System.Windows.Forms.TextBox
        Me.LabelName = New System.Windows.Forms.Label
        Me.LabelCriteria = New System.Windows.Forms.Label
        Me.cmbCriteria = New System.Windows.Forms.ComboBox
        Me.cmbEgality = New System.Windows.Forms.ComboBox
        Me.PanelName = New System.Windows.Forms.Panel
        Me.PanelValue1Line = New System.Windows.Forms.Panel
        Me.PanelBoolean = New System.Windows.Forms.Panel
        Me.RadioButtonChoiceTwo = New System.Windows.Forms.RadioButton
        Me.RadioButtonChoiceOne = New System.Windows.Forms.RadioButton
        Me.PanelNumeric = New System.Windows.Forms.Panel
        Me.mskNumeric = New GXNumeric.GNumeric
        Me.PanelDate = New System.Windows.Forms.Panel
        Me.mskDate = New GXMask.GMask
        Me.cmdChooseDate = New System.Windows.Forms.Button
        Me.PanelLblValue = New System.Windows.Forms.Panel
        Me.PanelList = New System.Windows.Forms.Panel
        Me.PanelLists = New System.Windows.Forms.Panel
        Me.GridSelected = New TorvoZo.Windows.Forms.Grid
        Me.GridViewSelected = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.GridToSelect = New TorvoZo.Windows.Forms.Grid
        Me.GridViewToSelect = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.TextBoxValueText = New System.Windows.Forms.TextBox
        Me.imageListSortOrder = New System.Windows.Forms.ImageList(Me.components)
        Me.PanelName.SuspendLayout()
        Me.PanelValue1Line.SuspendLayout()
        Me.PanelBoolean.SuspendLayout()
        Me.PanelNumeric.SuspendLayout()
        CType(Me.mskNumeric, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelDate.SuspendLayout()
        CType(Me.mskDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelLblValue.SuspendLayout()
        Me.PanelList.SuspendLayout()
        Me.PanelLists.SuspendLayout()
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
        Me.TextBoxName.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBoxName.Location = New System.Drawing.Point(117, 6)
        Me.TextBoxName.MaxLength = 64
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(549, 22)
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
        'cmbCriteria
        '
        Me.cmbCriteria.BackColor = System.Drawing.SystemColors.Window
        Me.cmbCriteria.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbCriteria.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCriteria.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbCriteria.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbCriteria.Location = New System.Drawing.Point(117, 35)
        Me.cmbCriteria.Name = "cmbCriteria"
        Me.cmbCriteria.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbCriteria.Size = New System.Drawing.Size(411, 24)
        Me.cmbCriteria.Sorted = True
        Me.cmbCriteria.TabIndex = 3
        '
        'cmbEgality
        '
        Me.cmbEgality.BackColor = System.Drawing.SystemColors.Window
        Me.cmbEgality.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbEgality.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEgality.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbEgality.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbEgality.Location = New System.Drawing.Point(534, 34)
        Me.cmbEgality.Name = "cmbEgality"
        Me.cmbEgality.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbEgality.Size = New System.Drawing.Size(132, 24)
        Me.cmbEgality.Sorted = True
        Me.cmbEgality.TabIndex = 4
        '
        'PanelName
        '
        Me.PanelName.Controls.Add(Me.PanelValue1Line)
        Me.PanelName.Controls.Add(Me.LabelName)
        Me.PanelName.Controls.Add(Me.TextBoxName)
        Me.PanelName.Controls.Add(Me.cmbEgality)
        Me.PanelName.Controls.Add(Me.LabelCriteria)
        Me.PanelName.Controls.Add(Me.cmbCriteria)
        Me.PanelName.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelName.Location = New System.Drawing.Point(0, 0)
        Me.PanelName.Name = "PanelName"
        Me.PanelName.Size = New System.Drawing.Size(678, 100)
        Me.PanelName.TabIndex = 0
        '
        'PanelValue1Line
        '
        Me.PanelValue1Line.Controls.Add(Me.PanelBoolean)
        Me.PanelValue1Line.Controls.Add(Me.PanelNumeric)
        Me.PanelValue1Line.Controls.Add(Me.PanelDate)
        Me.PanelValue1Line.Controls.Add(Me.PanelLblValue)
        Me.PanelValue1Line.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelValue1Line.Location = New System.Drawing.Point(0, 65)
        Me.PanelValue1Line.Name = "PanelValue1Line"
        Me.PanelValue1Line.Size = New System.Drawing.Size(678, 35)
        Me.PanelValue1Line.TabIndex = 10
        '
        'PanelBoolean
        '
        Me.PanelBoolean.Controls.Add(Me.RadioButtonChoiceTwo)
        Me.PanelBoolean.Controls.Add(Me.RadioButtonChoiceOne)
        Me.PanelBoolean.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelBoolean.Location = New System.Drawing.Point(446, 0)
        Me.PanelBoolean.Name = "PanelBoolean"
        Me.PanelBoolean.Size = New System.Drawing.Size(220, 35)
        Me.PanelBoolean.TabIndex = 3
        '
        'RadioButtonChoiceTwo
        '
        Me.RadioButtonChoiceTwo.AutoSize = True
        Me.RadioButtonChoiceTwo.Location = New System.Drawing.Point(140, 3)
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
        Me.PanelNumeric.Location = New System.Drawing.Point(270, 0)
        Me.PanelNumeric.Name = "PanelNumeric"
        Me.PanelNumeric.Size = New System.Drawing.Size(176, 35)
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
        'PanelDate
        '
        Me.PanelDate.Controls.Add(Me.mskDate)
        Me.PanelDate.Controls.Add(Me.cmdChooseDate)
        Me.PanelDate.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelDate.Location = New System.Drawing.Point(111, 0)
        Me.PanelDate.Name = "PanelDate"
        Me.PanelDate.Size = New System.Drawing.Size(159, 35)
        Me.PanelDate.TabIndex = 1
        '
        'mskDate
        '
        Me.mskDate.BackColor = System.Drawing.SystemColors.Window
        Me.mskDate.BorderStyle = CType(1, Short)
        Me.mskDate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDate.FontBold = False
        Me.mskDate.FontSize = CType(10, Short)
        Me.mskDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.mskDate.GEnabled = True
        Me.mskDate.Location = New System.Drawing.Point(6, 3)
        Me.mskDate.Mask = "##/##/####"
        Me.mskDate.MaxLength = CType(0, Short)
        Me.mskDate.Name = "mskDate"
        Me.mskDate.PasswordChar = Nothing
        Me.mskDate.PromptInclude = True
        Me.mskDate.Size = New System.Drawing.Size(109, 23)
        Me.mskDate.TabIndex = 0
        Me.mskDate.UpperLower = True
        '
        'cmdChooseDate
        '
        Me.cmdChooseDate.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChooseDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChooseDate.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChooseDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChooseDate.Image = CType(resources.GetObject("cmdChooseDate.Image"), System.Drawing.Image)
        Me.cmdChooseDate.Location = New System.Drawing.Point(121, 3)
        Me.cmdChooseDate.Name = "cmdChooseDate"
        Me.cmdChooseDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChooseDate.Size = New System.Drawing.Size(26, 26)
        Me.cmdChooseDate.TabIndex = 1
        Me.cmdChooseDate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdChooseDate.UseVisualStyleBackColor = True
        '
        'PanelLblValue
        '
        Me.PanelLblValue.Controls.Add(Me.LabelValue)
        Me.PanelLblValue.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelLblValue.Location = New System.Drawing.Point(0, 0)
        Me.PanelLblValue.Name = "PanelLblValue"
        Me.PanelLblValue.Size = New System.Drawing.Size(111, 35)
        Me.PanelLblValue.TabIndex = 0
        '
        'PanelList
        '
        Me.PanelList.Controls.Add(Me.PanelLists)
        Me.PanelList.Controls.Add(Me.TextBoxValueText)
        Me.PanelList.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelList.Location = New System.Drawing.Point(0, 100)
        Me.PanelList.Name = "PanelList"
        Me.PanelList.Size = New System.Drawing.Size(678, 365)
        Me.PanelList.TabIndex = 1
        '
        'PanelLists
        '
        Me.PanelLists.Controls.Add(Me.GridSelected)
        Me.PanelLists.Controls.Add(Me.cmdDelete)
        Me.PanelLists.Controls.Add(Me.cmdAdd)
        Me.PanelLists.Controls.Add(Me.GridToSelect)
        Me.PanelLists.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelLists.Location = New System.Drawing.Point(0, 72)
        Me.PanelLists.Name = "PanelLists"
        Me.PanelLists.Size = New System.Drawing.Size(678, 293)
        Me.PanelLists.TabIndex = 1
        '
        'GridSelected
        '
        Me.GridSelected.DefaultImageAlignment = TorvoZo.Windows.Forms.Grid.ImageAlignment.TopRight
        Me.GridSelected.EmbeddedNavigator.Name = ""
        Me.GridSelected.Location = New System.Drawing.Point(369, 0)
        Me.GridSelected.MainView = Me.GridViewSelected
        Me.GridSelected.Name = "GridSelected"
        Me.GridSelected.Size = New System.Drawing.Size(297, 287)
        Me.GridSelected.TabIndex = 3
        Me.GridSelected.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewSelected})
        '
        'GridViewSelected
        '
        Me.GridViewSelected.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridViewSelected.GridControl = Me.GridSelected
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
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Enabled = False
        Me.cmdDelete.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(318, 97)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(45, 29)
        Me.cmdDelete.TabIndex = 2
        Me.cmdDelete.Text = "< "
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdd.Location = New System.Drawing.Point(318, 62)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdd.Size = New System.Drawing.Size(45, 29)
        Me.cmdAdd.TabIndex = 1
        Me.cmdAdd.Text = ">"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'GridToSelect
        '
        Me.GridToSelect.DefaultImageAlignment = TorvoZo.Windows.Forms.Grid.ImageAlignment.TopRight
        Me.GridToSelect.EmbeddedNavigator.Name = ""
        Me.GridToSelect.Location = New System.Drawing.Point(15, 0)
        Me.GridToSelect.MainView = Me.GridViewToSelect
        Me.GridToSelect.Name = "GridToSelect"
        Me.GridToSelect.Size = New System.Drawing.Size(297, 287)
        Me.GridToSelect.TabIndex = 0
        Me.GridToSelect.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewToSelect})
        '
        'GridViewToSelect
        '
        Me.GridViewToSelect.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.GridViewToSelect.GridControl = Me.GridToSelect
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
        'TextBoxValueText
        '
        Me.TextBoxValueText.Location = New System.Drawing.Point(15, 0)
        Me.TextBoxValueText.Multiline = True
        Me.TextBoxValueText.Name = "TextBoxValueText"
        Me.TextBoxValueText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxValueText.Size = New System.Drawing.Size(651, 63)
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
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCriteria"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmCriteria"
        Me.PanelName.ResumeLayout(False)
        Me.PanelName.PerformLayout()
        Me.PanelValue1Line.ResumeLayout(False)
        Me.PanelBoolean.ResumeLayout(False)
        Me.PanelBoolean.PerformLayout()
        Me.PanelNumeric.ResumeLayout(False)
        CType(Me.mskNumeric, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelDate.ResumeLayout(False)
        CType(Me.mskDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelLblValue.ResumeLayout(False)
        Me.PanelList.ResumeLayout(False)
        Me.PanelList.PerformLayout()
        Me.PanelLists.ResumeLayout(False)
        CType(Me.GridSelected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewSelected, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridToSelect, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewToSelect, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents LabelValue As System.Windows.Forms.Label
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Public WithEvents LabelName As System.Windows.Forms.Label
    Public WithEvents LabelCriteria As System.Windows.Forms.Label
    Public WithEvents cmbCriteria As System.Windows.Forms.ComboBox
    Public WithEvents cmbEgality As System.Windows.Forms.ComboBox
    Friend WithEvents PanelName As System.Windows.Forms.Panel
    Friend WithEvents PanelLblValue As System.Windows.Forms.Panel
    Friend WithEvents PanelValue1Line As System.Windows.Forms.Panel
    Friend WithEvents PanelNumeric As System.Windows.Forms.Panel
    Public WithEvents mskNumeric As GXNumeric.GNumeric
    Friend WithEvents PanelDate As System.Windows.Forms.Panel
    Public WithEvents mskDate As GXMask.GMask
    Public WithEvents cmdChooseDate As System.Windows.Forms.Button
    Friend WithEvents PanelBoolean As System.Windows.Forms.Panel
    Friend WithEvents RadioButtonChoiceTwo As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonChoiceOne As System.Windows.Forms.RadioButton
    Friend WithEvents PanelList As System.Windows.Forms.Panel
    Friend WithEvents GridToSelect As TorvoZo.Windows.Forms.Grid
    Private WithEvents GridViewToSelect As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents TextBoxValueText As System.Windows.Forms.TextBox
    Friend WithEvents PanelLists As System.Windows.Forms.Panel
    Friend WithEvents GridSelected As TorvoZo.Windows.Forms.Grid
    Private WithEvents GridViewSelected As DevExpress.XtraGrid.Views.Grid.GridView
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdAdd As System.Windows.Forms.Button
    Private WithEvents imageListSortOrder As System.Windows.Forms.ImageList
    Public WithEvents cmdOK As System.Windows.Forms.Button
#End Region
End Class
