<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStdContractList
    Inherits GGlobal.GAbstractContractList

    'Form remplace la méthode Dispose() pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents cmdList As System.Windows.Forms.Button
    Public WithEvents CommandReset As System.Windows.Forms.Button
    Public WithEvents GComboCContrat As GXCombo.GCombo
    Public WithEvents GComboCClient As GXCombo.GCombo
    Public WithEvents GMaskFacture As GXMask.GMask
    Public WithEvents LabelFactureNumber As System.Windows.Forms.Label
    Public WithEvents LabelContract As System.Windows.Forms.Label
    Public WithEvents LabelClient As System.Windows.Forms.Label
    Public WithEvents FraList As System.Windows.Forms.GroupBox
    Public WithEvents cmdPrint As System.Windows.Forms.Button
    Public WithEvents cmdclose As System.Windows.Forms.Button
    Public WithEvents cmdFac As System.Windows.Forms.Button
    Public WithEvents cmdOpen As System.Windows.Forms.Button
    Friend WithEvents List As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStdContractList))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FraList = New System.Windows.Forms.GroupBox
        Me.cmdList = New System.Windows.Forms.Button
        Me.CommandReset = New System.Windows.Forms.Button
        Me.GComboCContrat = New GXCombo.GCombo
        Me.GComboCClient = New GXCombo.GCombo
        Me.GMaskFacture = New GXMask.GMask
        Me.LabelFactureNumber = New System.Windows.Forms.Label
        Me.LabelContract = New System.Windows.Forms.Label
        Me.LabelClient = New System.Windows.Forms.Label
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.cmdclose = New System.Windows.Forms.Button
        Me.cmdFac = New System.Windows.Forms.Button
        Me.cmdOpen = New System.Windows.Forms.Button
        Me.List = New C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Me.FraList.SuspendLayout()
        CType(Me.GComboCContrat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GComboCClient, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GMaskFacture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.List, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FraList
        '
        Me.FraList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FraList.BackColor = System.Drawing.SystemColors.Control
        Me.FraList.Controls.Add(Me.cmdList)
        Me.FraList.Controls.Add(Me.CommandReset)
        Me.FraList.Controls.Add(Me.GComboCContrat)
        Me.FraList.Controls.Add(Me.GComboCClient)
        Me.FraList.Controls.Add(Me.GMaskFacture)
        Me.FraList.Controls.Add(Me.LabelFactureNumber)
        Me.FraList.Controls.Add(Me.LabelContract)
        Me.FraList.Controls.Add(Me.LabelClient)
        Me.FraList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraList.Location = New System.Drawing.Point(7, 0)
        Me.FraList.Name = "FraList"
        Me.FraList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraList.Size = New System.Drawing.Size(729, 73)
        Me.FraList.TabIndex = 0
        Me.FraList.TabStop = False
        Me.FraList.Text = "Critères de contrôle 1"
        Me.FraList.UseCompatibleTextRendering = True
        '
        'cmdList
        '
        Me.cmdList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdList.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdList.Location = New System.Drawing.Point(632, 15)
        Me.cmdList.Name = "cmdList"
        Me.cmdList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdList.Size = New System.Drawing.Size(89, 25)
        Me.cmdList.TabIndex = 7
        Me.cmdList.Text = "cmdList"
        Me.cmdList.UseVisualStyleBackColor = True
        '
        'CommandReset
        '
        Me.CommandReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CommandReset.BackColor = System.Drawing.SystemColors.Control
        Me.CommandReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.CommandReset.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CommandReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CommandReset.Location = New System.Drawing.Point(632, 42)
        Me.CommandReset.Name = "CommandReset"
        Me.CommandReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CommandReset.Size = New System.Drawing.Size(89, 25)
        Me.CommandReset.TabIndex = 8
        Me.CommandReset.Text = "cmdReset"
        Me.CommandReset.UseVisualStyleBackColor = True
        '
        'GComboCContrat
        '
        Me.GComboCContrat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboCContrat.BackColor = System.Drawing.SystemColors.Window
        Me.GComboCContrat.BoundColumn = Nothing
        Me.GComboCContrat.BoundText = ""
        Me.GComboCContrat.DSN = Nothing
        Me.GComboCContrat.FontSize = CType(10, Short)
        Me.GComboCContrat.GEnabled = True
        Me.GComboCContrat.ListField = Nothing
        Me.GComboCContrat.Location = New System.Drawing.Point(141, 42)
        Me.GComboCContrat.Mask = Nothing
        Me.GComboCContrat.MaxLength = CType(5, Short)
        Me.GComboCContrat.Name = "GComboCContrat"
        Me.GComboCContrat.SelectedIndex = -1
        Me.GComboCContrat.Size = New System.Drawing.Size(365, 24)
        Me.GComboCContrat.SQL = Nothing
        Me.GComboCContrat.TabIndex = 4
        Me.GComboCContrat.Tabul = True
        Me.GComboCContrat.TextProportion = 0.16R
        Me.GComboCContrat.UpperLower = False
        Me.GComboCContrat.VisibleText = True
        '
        'GComboCClient
        '
        Me.GComboCClient.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GComboCClient.BackColor = System.Drawing.SystemColors.Window
        Me.GComboCClient.BoundColumn = Nothing
        Me.GComboCClient.BoundText = ""
        Me.GComboCClient.DSN = Nothing
        Me.GComboCClient.FontSize = CType(10, Short)
        Me.GComboCClient.GEnabled = True
        Me.GComboCClient.ListField = Nothing
        Me.GComboCClient.Location = New System.Drawing.Point(141, 15)
        Me.GComboCClient.Mask = Nothing
        Me.GComboCClient.MaxLength = CType(5, Short)
        Me.GComboCClient.Name = "GComboCClient"
        Me.GComboCClient.SelectedIndex = -1
        Me.GComboCClient.Size = New System.Drawing.Size(365, 24)
        Me.GComboCClient.SQL = Nothing
        Me.GComboCClient.TabIndex = 2
        Me.GComboCClient.Tabul = True
        Me.GComboCClient.TextProportion = 0.16R
        Me.GComboCClient.UpperLower = False
        Me.GComboCClient.VisibleText = True
        '
        'GMaskFacture
        '
        Me.GMaskFacture.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GMaskFacture.BackColor = System.Drawing.SystemColors.Window
        Me.GMaskFacture.BorderStyle = CType(1, Short)
        Me.GMaskFacture.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GMaskFacture.FontBold = False
        Me.GMaskFacture.FontSize = CType(10, Short)
        Me.GMaskFacture.GEnabled = True
        Me.GMaskFacture.Location = New System.Drawing.Point(510, 43)
        Me.GMaskFacture.Mask = Nothing
        Me.GMaskFacture.MaxLength = CType(0, Short)
        Me.GMaskFacture.Name = "GMaskFacture"
        Me.GMaskFacture.PasswordChar = Nothing
        Me.GMaskFacture.PromptInclude = False
        Me.GMaskFacture.Size = New System.Drawing.Size(113, 23)
        Me.GMaskFacture.TabIndex = 6
        Me.GMaskFacture.UpperLower = False
        '
        'LabelFactureNumber
        '
        Me.LabelFactureNumber.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFactureNumber.AutoSize = True
        Me.LabelFactureNumber.BackColor = System.Drawing.SystemColors.Control
        Me.LabelFactureNumber.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelFactureNumber.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFactureNumber.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelFactureNumber.Location = New System.Drawing.Point(510, 19)
        Me.LabelFactureNumber.Name = "LabelFactureNumber"
        Me.LabelFactureNumber.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelFactureNumber.Size = New System.Drawing.Size(126, 16)
        Me.LabelFactureNumber.TabIndex = 5
        Me.LabelFactureNumber.Text = "Numéro de facture 1"
        '
        'LabelContract
        '
        Me.LabelContract.AutoSize = True
        Me.LabelContract.BackColor = System.Drawing.SystemColors.Control
        Me.LabelContract.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelContract.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelContract.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelContract.Location = New System.Drawing.Point(16, 46)
        Me.LabelContract.Name = "LabelContract"
        Me.LabelContract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelContract.Size = New System.Drawing.Size(61, 16)
        Me.LabelContract.TabIndex = 3
        Me.LabelContract.Text = "Contrat 1"
        '
        'LabelClient
        '
        Me.LabelClient.AutoSize = True
        Me.LabelClient.BackColor = System.Drawing.SystemColors.Control
        Me.LabelClient.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelClient.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelClient.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelClient.Location = New System.Drawing.Point(16, 19)
        Me.LabelClient.Name = "LabelClient"
        Me.LabelClient.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelClient.Size = New System.Drawing.Size(51, 16)
        Me.LabelClient.TabIndex = 1
        Me.LabelClient.Text = "Client 1"
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrint.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrint.Location = New System.Drawing.Point(570, 419)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrint.Size = New System.Drawing.Size(80, 27)
        Me.cmdPrint.TabIndex = 12
        Me.cmdPrint.Text = "&Print"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdclose
        '
        Me.cmdclose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdclose.BackColor = System.Drawing.SystemColors.Control
        Me.cmdclose.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdclose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdclose.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdclose.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdclose.Location = New System.Drawing.Point(656, 419)
        Me.cmdclose.Name = "cmdclose"
        Me.cmdclose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdclose.Size = New System.Drawing.Size(80, 27)
        Me.cmdclose.TabIndex = 13
        Me.cmdclose.Text = "&Annuler"
        Me.cmdclose.UseVisualStyleBackColor = True
        '
        'cmdFac
        '
        Me.cmdFac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFac.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFac.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFac.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFac.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFac.Location = New System.Drawing.Point(457, 419)
        Me.cmdFac.Name = "cmdFac"
        Me.cmdFac.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFac.Size = New System.Drawing.Size(107, 27)
        Me.cmdFac.TabIndex = 11
        Me.cmdFac.Text = "&Facturer"
        Me.cmdFac.UseVisualStyleBackColor = True
        '
        'cmdOpen
        '
        Me.cmdOpen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOpen.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOpen.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOpen.Location = New System.Drawing.Point(371, 419)
        Me.cmdOpen.Name = "cmdOpen"
        Me.cmdOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOpen.Size = New System.Drawing.Size(80, 27)
        Me.cmdOpen.TabIndex = 10
        Me.cmdOpen.Text = "&Ouvrir"
        Me.cmdOpen.UseVisualStyleBackColor = True
        '
        'List
        '
        Me.List.AllowColMove = False
        Me.List.AllowColSelect = False
        Me.List.AllowSort = False
        Me.List.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.List.ExtendRightColumn = True
        Me.List.GroupByCaption = "Drag a column header here to group by that column"
        Me.List.Images.Add(CType(resources.GetObject("List.Images"), System.Drawing.Image))
        Me.List.Location = New System.Drawing.Point(7, 80)
        Me.List.MarqueeStyle = C1.Win.C1TrueDBGrid.MarqueeEnum.FloatingEditor
        Me.List.Name = "List"
        Me.List.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.List.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.List.PreviewInfo.ZoomFactor = 75
        Me.List.PrintInfo.PageSettings = CType(resources.GetObject("List.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.List.RowHeight = 15
        Me.List.Size = New System.Drawing.Size(729, 330)
        Me.List.TabIndex = 15
        Me.List.Text = "C1TrueDBGrid1"
        Me.List.PropBag = resources.GetString("List.PropBag")
        '
        'frmStdContractList
        '
        Me.AcceptButton = Me.cmdOpen
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 16)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdclose
        Me.ClientSize = New System.Drawing.Size(744, 458)
        Me.Controls.Add(Me.List)
        Me.Controls.Add(Me.FraList)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdclose)
        Me.Controls.Add(Me.cmdFac)
        Me.Controls.Add(Me.cmdOpen)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStdContractList"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmStdContractList"
        Me.FraList.ResumeLayout(False)
        Me.FraList.PerformLayout()
        CType(Me.GComboCContrat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GComboCClient, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GMaskFacture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.List, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
