<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmNewAgeSection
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
	Public WithEvents GcboCustomerType As GXCombo.GCombo
	Public WithEvents GcboPriceGroup As GXCombo.GCombo
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents GEcboMin As GXECombo.GECombo
	Public WithEvents GNumMin As GXNumeric.GNumeric
	Public WithEvents GEcboMax As GXECombo.GECombo
	Public WithEvents GNumMax As GXNumeric.GNumeric
	Public WithEvents lblCustomerType As System.Windows.Forms.Label
	Public WithEvents lblPriceGroup As System.Windows.Forms.Label
	Public WithEvents lblSection As System.Windows.Forms.Label
	Public WithEvents lblAge As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewAgeSection))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GcboCustomerType = New GXCombo.GCombo
        Me.GcboPriceGroup = New GXCombo.GCombo
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.GEcboMin = New GXECombo.GECombo
        Me.GNumMin = New GXNumeric.GNumeric
        Me.GEcboMax = New GXECombo.GECombo
        Me.GNumMax = New GXNumeric.GNumeric
        Me.lblCustomerType = New System.Windows.Forms.Label
        Me.lblPriceGroup = New System.Windows.Forms.Label
        Me.lblSection = New System.Windows.Forms.Label
        Me.lblAge = New System.Windows.Forms.Label
        CType(Me.GcboCustomerType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcboPriceGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GEcboMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GEcboMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GNumMax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GcboCustomerType
        '
        Me.GcboCustomerType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcboCustomerType.BackColor = System.Drawing.SystemColors.Window
        Me.GcboCustomerType.BoundColumn = Nothing
        Me.GcboCustomerType.BoundText = ""
        Me.GcboCustomerType.DSN = Nothing
        Me.GcboCustomerType.FontSize = CType(10, Short)
        Me.GcboCustomerType.GEnabled = True
        Me.GcboCustomerType.ListField = Nothing
        Me.GcboCustomerType.Location = New System.Drawing.Point(159, 117)
        Me.GcboCustomerType.Mask = Nothing
        Me.GcboCustomerType.MaxLength = 0
        Me.GcboCustomerType.Name = "GcboCustomerType"
        Me.GcboCustomerType.SelectedIndex = -1
        Me.GcboCustomerType.Size = New System.Drawing.Size(323, 24)
        Me.GcboCustomerType.SQL = Nothing
        Me.GcboCustomerType.TabIndex = 9
        Me.GcboCustomerType.Tabul = False
        Me.GcboCustomerType.TextProportion = 0.27
        Me.GcboCustomerType.UpperLower = False
        Me.GcboCustomerType.VisibleText = True
        '
        'GcboPriceGroup
        '
        Me.GcboPriceGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcboPriceGroup.BackColor = System.Drawing.SystemColors.Window
        Me.GcboPriceGroup.BoundColumn = Nothing
        Me.GcboPriceGroup.BoundText = ""
        Me.GcboPriceGroup.DSN = Nothing
        Me.GcboPriceGroup.FontSize = CType(10, Short)
        Me.GcboPriceGroup.GEnabled = True
        Me.GcboPriceGroup.ListField = Nothing
        Me.GcboPriceGroup.Location = New System.Drawing.Point(159, 70)
        Me.GcboPriceGroup.Mask = Nothing
        Me.GcboPriceGroup.MaxLength = 0
        Me.GcboPriceGroup.Name = "GcboPriceGroup"
        Me.GcboPriceGroup.SelectedIndex = -1
        Me.GcboPriceGroup.Size = New System.Drawing.Size(323, 24)
        Me.GcboPriceGroup.SQL = Nothing
        Me.GcboPriceGroup.TabIndex = 7
        Me.GcboPriceGroup.Tabul = False
        Me.GcboPriceGroup.TextProportion = 0.2
        Me.GcboPriceGroup.UpperLower = False
        Me.GcboPriceGroup.VisibleText = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(402, 173)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(80, 27)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "cmdCancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(317, 173)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'GEcboMin
        '
        Me.GEcboMin.BoundText = ""
        Me.GEcboMin.DatabaseName = Nothing
        Me.GEcboMin.Domain = "0"
        Me.GEcboMin.EmptyAllowed = False
        Me.GEcboMin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GEcboMin.FontSize = 10
        Me.GEcboMin.GEnabled = True
        Me.GEcboMin.Language = Nothing
        Me.GEcboMin.Location = New System.Drawing.Point(215, 24)
        Me.GEcboMin.Name = "GEcboMin"
        Me.GEcboMin.Size = New System.Drawing.Size(40, 24)
        Me.GEcboMin.TabIndex = 2
        '
        'GNumMin
        '
        Me.GNumMin.BackColor = System.Drawing.SystemColors.Window
        Me.GNumMin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumMin.FontSize = CType(10, Short)
        Me.GNumMin.GAllowEmpty = False
        Me.GNumMin.GEnabled = True
        Me.GNumMin.Location = New System.Drawing.Point(159, 25)
        Me.GNumMin.Name = "GNumMin"
        Me.GNumMin.Negative = False
        Me.GNumMin.Size = New System.Drawing.Size(47, 23)
        Me.GNumMin.TabIndex = 1
        Me.GNumMin.ViewFormat = ""
        '
        'GEcboMax
        '
        Me.GEcboMax.BoundText = ""
        Me.GEcboMax.DatabaseName = Nothing
        Me.GEcboMax.Domain = "0"
        Me.GEcboMax.EmptyAllowed = False
        Me.GEcboMax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GEcboMax.FontSize = 10
        Me.GEcboMax.GEnabled = True
        Me.GEcboMax.Language = Nothing
        Me.GEcboMax.Location = New System.Drawing.Point(312, 24)
        Me.GEcboMax.Name = "GEcboMax"
        Me.GEcboMax.Size = New System.Drawing.Size(40, 24)
        Me.GEcboMax.TabIndex = 4
        '
        'GNumMax
        '
        Me.GNumMax.BackColor = System.Drawing.SystemColors.Window
        Me.GNumMax.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GNumMax.FontSize = CType(10, Short)
        Me.GNumMax.GAllowEmpty = False
        Me.GNumMax.GEnabled = True
        Me.GNumMax.Location = New System.Drawing.Point(361, 25)
        Me.GNumMax.Name = "GNumMax"
        Me.GNumMax.Negative = False
        Me.GNumMax.Size = New System.Drawing.Size(47, 23)
        Me.GNumMax.TabIndex = 5
        Me.GNumMax.ViewFormat = ""
        '
        'lblCustomerType
        '
        Me.lblCustomerType.AutoSize = True
        Me.lblCustomerType.BackColor = System.Drawing.SystemColors.Control
        Me.lblCustomerType.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCustomerType.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomerType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCustomerType.Location = New System.Drawing.Point(12, 121)
        Me.lblCustomerType.Name = "lblCustomerType"
        Me.lblCustomerType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCustomerType.Size = New System.Drawing.Size(141, 16)
        Me.lblCustomerType.TabIndex = 8
        Me.lblCustomerType.Text = "Catégorie de clientèle :"
        '
        'lblPriceGroup
        '
        Me.lblPriceGroup.AutoSize = True
        Me.lblPriceGroup.BackColor = System.Drawing.SystemColors.Control
        Me.lblPriceGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPriceGroup.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPriceGroup.Location = New System.Drawing.Point(12, 74)
        Me.lblPriceGroup.Name = "lblPriceGroup"
        Me.lblPriceGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPriceGroup.Size = New System.Drawing.Size(107, 16)
        Me.lblPriceGroup.TabIndex = 6
        Me.lblPriceGroup.Text = "Groupe tarifaire :"
        '
        'lblSection
        '
        Me.lblSection.AutoSize = True
        Me.lblSection.BackColor = System.Drawing.SystemColors.Control
        Me.lblSection.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSection.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSection.Location = New System.Drawing.Point(12, 28)
        Me.lblSection.Name = "lblSection"
        Me.lblSection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSection.Size = New System.Drawing.Size(64, 16)
        Me.lblSection.TabIndex = 0
        Me.lblSection.Text = "Tranche :"
        '
        'lblAge
        '
        Me.lblAge.AutoSize = True
        Me.lblAge.BackColor = System.Drawing.SystemColors.Control
        Me.lblAge.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAge.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAge.Location = New System.Drawing.Point(271, 28)
        Me.lblAge.Name = "lblAge"
        Me.lblAge.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAge.Size = New System.Drawing.Size(29, 16)
        Me.lblAge.TabIndex = 3
        Me.lblAge.Text = "âge"
        '
        'frmNewAgeSection
        '
        Me.AcceptButton = Me.cmdOK
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(494, 214)
        Me.Controls.Add(Me.GcboCustomerType)
        Me.Controls.Add(Me.GcboPriceGroup)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.GEcboMin)
        Me.Controls.Add(Me.GNumMin)
        Me.Controls.Add(Me.GEcboMax)
        Me.Controls.Add(Me.GNumMax)
        Me.Controls.Add(Me.lblCustomerType)
        Me.Controls.Add(Me.lblPriceGroup)
        Me.Controls.Add(Me.lblSection)
        Me.Controls.Add(Me.lblAge)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(502, 248)
        Me.Name = "frmNewAgeSection"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmNewAgeSection"
        CType(Me.GcboCustomerType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcboPriceGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GEcboMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GEcboMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GNumMax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
