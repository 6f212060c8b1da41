<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStock
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStock))
        Me.fraIdentification = New System.Windows.Forms.GroupBox
        Me.picExe = New System.Windows.Forms.PictureBox
        Me.mskCode = New GXMask.GMask
        Me.lblCodeValue = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtLabel = New System.Windows.Forms.TextBox
        Me.lblLabel = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblArticle = New System.Windows.Forms.Label
        Me.GcmbArticle = New GXCombo.GCombo
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.fraOwner = New System.Windows.Forms.GroupBox
        Me.GcmbOwnerCashDeskModel = New GXCombo.GCombo
        Me.GcmbOwnerUser = New GXCombo.GCombo
        Me.lblOwnerCompany = New System.Windows.Forms.Label
        Me.lblOwnerCashDesk = New System.Windows.Forms.Label
        Me.lblOwnerCashDeskModel = New System.Windows.Forms.Label
        Me.lblOwnerUser = New System.Windows.Forms.Label
        Me.GcmbOwnerCompany = New GXCombo.GCombo
        Me.GcmbOwnerCashDesk = New GXCombo.GCombo
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.TL = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.cmdOpenFlow = New System.Windows.Forms.Button
        Me.cmdDeleteFlow = New System.Windows.Forms.Button
        Me.cmdNewFlow = New System.Windows.Forms.Button
        Me.fraIdentification.SuspendLayout()
        CType(Me.picExe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbArticle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.fraOwner.SuspendLayout()
        CType(Me.GcmbOwnerCashDeskModel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbOwnerUser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbOwnerCompany, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GcmbOwnerCashDesk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.TL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fraIdentification
        '
        Me.fraIdentification.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraIdentification.BackColor = System.Drawing.SystemColors.Control
        Me.fraIdentification.Controls.Add(Me.picExe)
        Me.fraIdentification.Controls.Add(Me.mskCode)
        Me.fraIdentification.Controls.Add(Me.lblCodeValue)
        Me.fraIdentification.Controls.Add(Me.lblCode)
        Me.fraIdentification.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraIdentification.Location = New System.Drawing.Point(9, 8)
        Me.fraIdentification.Name = "fraIdentification"
        Me.fraIdentification.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraIdentification.Size = New System.Drawing.Size(688, 58)
        Me.fraIdentification.TabIndex = 0
        Me.fraIdentification.TabStop = False
        Me.fraIdentification.Text = "fraIdentification"
        Me.fraIdentification.UseCompatibleTextRendering = True
        '
        'picExe
        '
        Me.picExe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picExe.BackColor = System.Drawing.SystemColors.Control
        Me.picExe.Cursor = System.Windows.Forms.Cursors.Default
        Me.picExe.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.picExe.ForeColor = System.Drawing.SystemColors.WindowText
        Me.picExe.Image = CType(resources.GetObject("picExe.Image"), System.Drawing.Image)
        Me.picExe.Location = New System.Drawing.Point(647, 17)
        Me.picExe.Name = "picExe"
        Me.picExe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.picExe.Size = New System.Drawing.Size(33, 34)
        Me.picExe.TabIndex = 6
        Me.picExe.TabStop = False
        '
        'mskCode
        '
        Me.mskCode.BackColor = System.Drawing.SystemColors.Window
        Me.mskCode.BorderStyle = CType(1, Short)
        Me.mskCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskCode.FontBold = False
        Me.mskCode.FontSize = CType(10, Short)
        Me.mskCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.mskCode.GEnabled = True
        Me.mskCode.Location = New System.Drawing.Point(190, 22)
        Me.mskCode.Mask = "AAAAA"
        Me.mskCode.MaxLength = CType(10, Short)
        Me.mskCode.Name = "mskCode"
        Me.mskCode.PasswordChar = ""
        Me.mskCode.PromptInclude = False
        Me.mskCode.Size = New System.Drawing.Size(65, 23)
        Me.mskCode.TabIndex = 1
        Me.mskCode.UpperLower = False
        '
        'lblCodeValue
        '
        Me.lblCodeValue.AutoSize = True
        Me.lblCodeValue.BackColor = System.Drawing.SystemColors.Control
        Me.lblCodeValue.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCodeValue.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCodeValue.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblCodeValue.Location = New System.Drawing.Point(204, 25)
        Me.lblCodeValue.Name = "lblCodeValue"
        Me.lblCodeValue.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCodeValue.Size = New System.Drawing.Size(90, 16)
        Me.lblCodeValue.TabIndex = 2
        Me.lblCodeValue.Text = "lblCodeValue"
        '
        'lblCode
        '
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Location = New System.Drawing.Point(48, 25)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(113, 23)
        Me.lblCode.TabIndex = 0
        Me.lblCode.Text = "lblCode :"
        '
        'txtLabel
        '
        Me.txtLabel.AcceptsReturn = True
        Me.txtLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLabel.BackColor = System.Drawing.SystemColors.Window
        Me.txtLabel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtLabel.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLabel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtLabel.Location = New System.Drawing.Point(186, 32)
        Me.txtLabel.MaxLength = 80
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtLabel.Size = New System.Drawing.Size(458, 22)
        Me.txtLabel.TabIndex = 2
        '
        'lblLabel
        '
        Me.lblLabel.AutoSize = True
        Me.lblLabel.BackColor = System.Drawing.SystemColors.Control
        Me.lblLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLabel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLabel.Location = New System.Drawing.Point(40, 32)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLabel.Size = New System.Drawing.Size(60, 16)
        Me.lblLabel.TabIndex = 1
        Me.lblLabel.Text = "lblLabel :"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(596, 432)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(101, 27)
        Me.cmdCancel.TabIndex = 6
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
        Me.cmdOK.Location = New System.Drawing.Point(489, 431)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(101, 27)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "cmdOK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblArticle
        '
        Me.lblArticle.BackColor = System.Drawing.SystemColors.Control
        Me.lblArticle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblArticle.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblArticle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArticle.Location = New System.Drawing.Point(40, 64)
        Me.lblArticle.Name = "lblArticle"
        Me.lblArticle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblArticle.Size = New System.Drawing.Size(148, 23)
        Me.lblArticle.TabIndex = 3
        Me.lblArticle.Text = "lblArticle :"
        '
        'GcmbArticle
        '
        Me.GcmbArticle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbArticle.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbArticle.BoundColumn = Nothing
        Me.GcmbArticle.BoundText = ""
        Me.GcmbArticle.DSN = Nothing
        Me.GcmbArticle.FontSize = CType(10, Short)
        Me.GcmbArticle.GEnabled = True
        Me.GcmbArticle.ListField = Nothing
        Me.GcmbArticle.Location = New System.Drawing.Point(186, 64)
        Me.GcmbArticle.Mask = Nothing
        Me.GcmbArticle.MaxLength = CType(0, Short)
        Me.GcmbArticle.Name = "GcmbArticle"
        Me.GcmbArticle.SelectedIndex = -1
        Me.GcmbArticle.Size = New System.Drawing.Size(458, 26)
        Me.GcmbArticle.SQL = Nothing
        Me.GcmbArticle.TabIndex = 4
        Me.GcmbArticle.Tabul = True
        Me.GcmbArticle.TextProportion = 0.2
        Me.GcmbArticle.UpperLower = False
        Me.GcmbArticle.VisibleText = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(9, 78)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(690, 342)
        Me.TabControl1.TabIndex = 7
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.fraOwner)
        Me.TabPage1.Controls.Add(Me.GcmbArticle)
        Me.TabPage1.Controls.Add(Me.lblLabel)
        Me.TabPage1.Controls.Add(Me.txtLabel)
        Me.TabPage1.Controls.Add(Me.lblArticle)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(682, 313)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        '
        'fraOwner
        '
        Me.fraOwner.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraOwner.Controls.Add(Me.GcmbOwnerCashDeskModel)
        Me.fraOwner.Controls.Add(Me.GcmbOwnerUser)
        Me.fraOwner.Controls.Add(Me.lblOwnerCompany)
        Me.fraOwner.Controls.Add(Me.lblOwnerCashDesk)
        Me.fraOwner.Controls.Add(Me.lblOwnerCashDeskModel)
        Me.fraOwner.Controls.Add(Me.lblOwnerUser)
        Me.fraOwner.Controls.Add(Me.GcmbOwnerCompany)
        Me.fraOwner.Controls.Add(Me.GcmbOwnerCashDesk)
        Me.fraOwner.Location = New System.Drawing.Point(29, 108)
        Me.fraOwner.Name = "fraOwner"
        Me.fraOwner.Size = New System.Drawing.Size(636, 184)
        Me.fraOwner.TabIndex = 5
        Me.fraOwner.TabStop = False
        Me.fraOwner.Text = "GroupBox1"
        '
        'GcmbOwnerCashDeskModel
        '
        Me.GcmbOwnerCashDeskModel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbOwnerCashDeskModel.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbOwnerCashDeskModel.BoundColumn = Nothing
        Me.GcmbOwnerCashDeskModel.BoundText = ""
        Me.GcmbOwnerCashDeskModel.DSN = Nothing
        Me.GcmbOwnerCashDeskModel.FontSize = CType(10, Short)
        Me.GcmbOwnerCashDeskModel.GEnabled = True
        Me.GcmbOwnerCashDeskModel.ListField = Nothing
        Me.GcmbOwnerCashDeskModel.Location = New System.Drawing.Point(157, 105)
        Me.GcmbOwnerCashDeskModel.Mask = Nothing
        Me.GcmbOwnerCashDeskModel.MaxLength = CType(0, Short)
        Me.GcmbOwnerCashDeskModel.Name = "GcmbOwnerCashDeskModel"
        Me.GcmbOwnerCashDeskModel.SelectedIndex = -1
        Me.GcmbOwnerCashDeskModel.Size = New System.Drawing.Size(458, 26)
        Me.GcmbOwnerCashDeskModel.SQL = Nothing
        Me.GcmbOwnerCashDeskModel.TabIndex = 4
        Me.GcmbOwnerCashDeskModel.Tabul = True
        Me.GcmbOwnerCashDeskModel.TextProportion = 0.2
        Me.GcmbOwnerCashDeskModel.UpperLower = False
        Me.GcmbOwnerCashDeskModel.VisibleText = True
        '
        'GcmbOwnerUser
        '
        Me.GcmbOwnerUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbOwnerUser.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbOwnerUser.BoundColumn = Nothing
        Me.GcmbOwnerUser.BoundText = ""
        Me.GcmbOwnerUser.DSN = Nothing
        Me.GcmbOwnerUser.FontSize = CType(10, Short)
        Me.GcmbOwnerUser.GEnabled = True
        Me.GcmbOwnerUser.ListField = Nothing
        Me.GcmbOwnerUser.Location = New System.Drawing.Point(157, 142)
        Me.GcmbOwnerUser.Mask = Nothing
        Me.GcmbOwnerUser.MaxLength = CType(0, Short)
        Me.GcmbOwnerUser.Name = "GcmbOwnerUser"
        Me.GcmbOwnerUser.SelectedIndex = -1
        Me.GcmbOwnerUser.Size = New System.Drawing.Size(458, 26)
        Me.GcmbOwnerUser.SQL = Nothing
        Me.GcmbOwnerUser.TabIndex = 4
        Me.GcmbOwnerUser.Tabul = True
        Me.GcmbOwnerUser.TextProportion = 0.2
        Me.GcmbOwnerUser.UpperLower = False
        Me.GcmbOwnerUser.VisibleText = True
        '
        'lblOwnerCompany
        '
        Me.lblOwnerCompany.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerCompany.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerCompany.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerCompany.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwnerCompany.Location = New System.Drawing.Point(10, 32)
        Me.lblOwnerCompany.Name = "lblOwnerCompany"
        Me.lblOwnerCompany.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerCompany.Size = New System.Drawing.Size(117, 23)
        Me.lblOwnerCompany.TabIndex = 3
        Me.lblOwnerCompany.Text = "lblOwnerCompany :"
        '
        'lblOwnerCashDesk
        '
        Me.lblOwnerCashDesk.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerCashDesk.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerCashDesk.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerCashDesk.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwnerCashDesk.Location = New System.Drawing.Point(10, 72)
        Me.lblOwnerCashDesk.Name = "lblOwnerCashDesk"
        Me.lblOwnerCashDesk.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerCashDesk.Size = New System.Drawing.Size(142, 23)
        Me.lblOwnerCashDesk.TabIndex = 3
        Me.lblOwnerCashDesk.Text = "lblOwnerCashDesk :"
        '
        'lblOwnerCashDeskModel
        '
        Me.lblOwnerCashDeskModel.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerCashDeskModel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerCashDeskModel.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerCashDeskModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwnerCashDeskModel.Location = New System.Drawing.Point(10, 107)
        Me.lblOwnerCashDeskModel.Name = "lblOwnerCashDeskModel"
        Me.lblOwnerCashDeskModel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerCashDeskModel.Size = New System.Drawing.Size(191, 23)
        Me.lblOwnerCashDeskModel.TabIndex = 3
        Me.lblOwnerCashDeskModel.Text = "lblOwnerCashDeskModel :"
        '
        'lblOwnerUser
        '
        Me.lblOwnerUser.BackColor = System.Drawing.SystemColors.Control
        Me.lblOwnerUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOwnerUser.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOwnerUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOwnerUser.Location = New System.Drawing.Point(10, 142)
        Me.lblOwnerUser.Name = "lblOwnerUser"
        Me.lblOwnerUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOwnerUser.Size = New System.Drawing.Size(151, 23)
        Me.lblOwnerUser.TabIndex = 3
        Me.lblOwnerUser.Text = "lblOwnerUser :"
        '
        'GcmbOwnerCompany
        '
        Me.GcmbOwnerCompany.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbOwnerCompany.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbOwnerCompany.BoundColumn = Nothing
        Me.GcmbOwnerCompany.BoundText = ""
        Me.GcmbOwnerCompany.DSN = Nothing
        Me.GcmbOwnerCompany.FontSize = CType(10, Short)
        Me.GcmbOwnerCompany.GEnabled = True
        Me.GcmbOwnerCompany.ListField = Nothing
        Me.GcmbOwnerCompany.Location = New System.Drawing.Point(157, 31)
        Me.GcmbOwnerCompany.Mask = Nothing
        Me.GcmbOwnerCompany.MaxLength = CType(0, Short)
        Me.GcmbOwnerCompany.Name = "GcmbOwnerCompany"
        Me.GcmbOwnerCompany.SelectedIndex = -1
        Me.GcmbOwnerCompany.Size = New System.Drawing.Size(458, 26)
        Me.GcmbOwnerCompany.SQL = Nothing
        Me.GcmbOwnerCompany.TabIndex = 4
        Me.GcmbOwnerCompany.Tabul = True
        Me.GcmbOwnerCompany.TextProportion = 0.2
        Me.GcmbOwnerCompany.UpperLower = False
        Me.GcmbOwnerCompany.VisibleText = True
        '
        'GcmbOwnerCashDesk
        '
        Me.GcmbOwnerCashDesk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GcmbOwnerCashDesk.BackColor = System.Drawing.SystemColors.Window
        Me.GcmbOwnerCashDesk.BoundColumn = Nothing
        Me.GcmbOwnerCashDesk.BoundText = ""
        Me.GcmbOwnerCashDesk.DSN = Nothing
        Me.GcmbOwnerCashDesk.FontSize = CType(10, Short)
        Me.GcmbOwnerCashDesk.GEnabled = True
        Me.GcmbOwnerCashDesk.ListField = Nothing
        Me.GcmbOwnerCashDesk.Location = New System.Drawing.Point(157, 68)
        Me.GcmbOwnerCashDesk.Mask = Nothing
        Me.GcmbOwnerCashDesk.MaxLength = CType(0, Short)
        Me.GcmbOwnerCashDesk.Name = "GcmbOwnerCashDesk"
        Me.GcmbOwnerCashDesk.SelectedIndex = -1
        Me.GcmbOwnerCashDesk.Size = New System.Drawing.Size(458, 26)
        Me.GcmbOwnerCashDesk.SQL = Nothing
        Me.GcmbOwnerCashDesk.TabIndex = 4
        Me.GcmbOwnerCashDesk.Tabul = True
        Me.GcmbOwnerCashDesk.TextProportion = 0.2
        Me.GcmbOwnerCashDesk.UpperLower = False
        Me.GcmbOwnerCashDesk.VisibleText = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.TL)
        Me.TabPage2.Controls.Add(Me.cmdOpenFlow)
        Me.TabPage2.Controls.Add(Me.cmdDeleteFlow)
        Me.TabPage2.Controls.Add(Me.cmdNewFlow)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(682, 313)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        '
        'TL
        '
        Me.TL.AllowColMove = False
        Me.TL.AllowFilter = False
        Me.TL.AllowSort = False
        Me.TL.AllowUpdate = False
        Me.TL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TL.CaptionHeight = 17
        Me.TL.ColumnFooters = True
        Me.TL.ExtendRightColumn = True
        Me.TL.GroupByCaption = "Drag a column header here to group by that column"
        Me.TL.Images.Add(CType(resources.GetObject("TL.Images"), System.Drawing.Image))
        Me.TL.Location = New System.Drawing.Point(13, 14)
        Me.TL.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.HighlightRow
        Me.TL.MultiSelect = C1.Win.C1TrueDBGrid.MultiSelectEnum.Simple
        Me.TL.Name = "TL"
        Me.TL.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.TL.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.TL.PreviewInfo.ZoomFactor = 75
        Me.TL.PrintInfo.PageSettings = CType(resources.GetObject("TL.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.TL.RowHeight = 15
        Me.TL.Size = New System.Drawing.Size(658, 253)
        Me.TL.TabIndex = 7
        Me.TL.PropBag = resources.GetString("TL.PropBag")
        '
        'cmdOpenFlow
        '
        Me.cmdOpenFlow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpenFlow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpenFlow.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpenFlow.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpenFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpenFlow.Location = New System.Drawing.Point(340, 274)
        Me.cmdOpenFlow.Name = "cmdOpenFlow"
        Me.cmdOpenFlow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpenFlow.Size = New System.Drawing.Size(101, 27)
        Me.cmdOpenFlow.TabIndex = 5
        Me.cmdOpenFlow.Text = "cmdOpenFlow"
        Me.cmdOpenFlow.UseVisualStyleBackColor = True
        '
        'cmdDeleteFlow
        '
        Me.cmdDeleteFlow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteFlow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteFlow.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteFlow.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteFlow.Location = New System.Drawing.Point(565, 274)
        Me.cmdDeleteFlow.Name = "cmdDeleteFlow"
        Me.cmdDeleteFlow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteFlow.Size = New System.Drawing.Size(106, 27)
        Me.cmdDeleteFlow.TabIndex = 5
        Me.cmdDeleteFlow.Text = "cmdDeleteFlow"
        Me.cmdDeleteFlow.UseVisualStyleBackColor = True
        '
        'cmdNewFlow
        '
        Me.cmdNewFlow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNewFlow.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNewFlow.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNewFlow.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNewFlow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNewFlow.Location = New System.Drawing.Point(450, 274)
        Me.cmdNewFlow.Name = "cmdNewFlow"
        Me.cmdNewFlow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNewFlow.Size = New System.Drawing.Size(101, 27)
        Me.cmdNewFlow.TabIndex = 5
        Me.cmdNewFlow.Text = "cmdNewFlow"
        Me.cmdNewFlow.UseVisualStyleBackColor = True
        '
        'frmStock
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(709, 477)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.fraIdentification)
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(717, 511)
        Me.Name = "frmStock"
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmStock"
        Me.fraIdentification.ResumeLayout(False)
        Me.fraIdentification.PerformLayout()
        CType(Me.picExe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mskCode, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbArticle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.fraOwner.ResumeLayout(False)
        CType(Me.GcmbOwnerCashDeskModel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbOwnerUser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbOwnerCompany, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GcmbOwnerCashDesk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.TL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents fraIdentification As System.Windows.Forms.GroupBox
    Public WithEvents picExe As System.Windows.Forms.PictureBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents lblLabel As System.Windows.Forms.Label
    Public WithEvents mskCode As GXMask.GMask
    Public WithEvents lblCodeValue As System.Windows.Forms.Label
    Public WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents lblArticle As System.Windows.Forms.Label
    Public WithEvents lblOwnerCompany As System.Windows.Forms.Label
    Public WithEvents lblOwnerCashDesk As System.Windows.Forms.Label
    Public WithEvents lblOwnerCashDeskModel As System.Windows.Forms.Label
    Public WithEvents lblOwnerUser As System.Windows.Forms.Label
    Public WithEvents GcmbArticle As GXCombo.GCombo
    Public WithEvents GcmbOwnerCompany As GXCombo.GCombo
    Public WithEvents GcmbOwnerCashDesk As GXCombo.GCombo
    Public WithEvents GcmbOwnerCashDeskModel As GXCombo.GCombo
    Public WithEvents GcmbOwnerUser As GXCombo.GCombo
    Friend WithEvents fraOwner As System.Windows.Forms.GroupBox
    Public WithEvents TL As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public WithEvents cmdOpenFlow As System.Windows.Forms.Button
    Public WithEvents cmdDeleteFlow As System.Windows.Forms.Button
    Public WithEvents cmdNewFlow As System.Windows.Forms.Button
End Class
