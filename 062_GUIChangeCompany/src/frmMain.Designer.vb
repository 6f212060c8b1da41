<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar2 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.txtScriptPath = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtDataPath = New System.Windows.Forms.TextBox
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox
        Me.cmdChangeAll = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtOldCompanyCode = New System.Windows.Forms.TextBox
        Me.txtNewCompanyCode = New System.Windows.Forms.TextBox
        Me.cmdCheckAll = New System.Windows.Forms.Button
        Me.cmdUncheckAll = New System.Windows.Forms.Button
        Me.cmdCompareAll = New System.Windows.Forms.Button
        Me.cmdDescription = New System.Windows.Forms.Button
        Me.cmdCompareSQLServer = New System.Windows.Forms.Button
        Me.cmdDisplayLog = New System.Windows.Forms.Button
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.ToolStripProgressBar2, Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 478)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(883, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(564, 17)
        Me.ToolStripStatusLabel2.Spring = True
        Me.ToolStripStatusLabel2.Text = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolStripProgressBar2
        '
        Me.ToolStripProgressBar2.Name = "ToolStripProgressBar2"
        Me.ToolStripProgressBar2.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar2.Step = 1
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.AutoSize = False
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(100, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.AutoSize = False
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        Me.ToolStripProgressBar1.Step = 1
        '
        'txtScriptPath
        '
        Me.txtScriptPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtScriptPath.Location = New System.Drawing.Point(102, 37)
        Me.txtScriptPath.Name = "txtScriptPath"
        Me.txtScriptPath.Size = New System.Drawing.Size(769, 20)
        Me.txtScriptPath.TabIndex = 5
        Me.txtScriptPath.Text = "C:\G7\TRUNK\Components\Ressources\ModelDB\Script"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Scripts directory:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Data directory:"
        '
        'txtDataPath
        '
        Me.txtDataPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDataPath.Location = New System.Drawing.Point(102, 63)
        Me.txtDataPath.Name = "txtDataPath"
        Me.txtDataPath.Size = New System.Drawing.Size(769, 20)
        Me.txtDataPath.TabIndex = 7
        Me.txtDataPath.Text = "E:\Mes Documents\Visual Studio 2005\Projects\ChangeCompany\bin\Debug\DB"
        '
        'CheckedListBox1
        '
        Me.CheckedListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CheckedListBox1.CheckOnClick = True
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Location = New System.Drawing.Point(14, 89)
        Me.CheckedListBox1.Name = "CheckedListBox1"
        Me.CheckedListBox1.Size = New System.Drawing.Size(857, 334)
        Me.CheckedListBox1.Sorted = True
        Me.CheckedListBox1.TabIndex = 8
        '
        'cmdChangeAll
        '
        Me.cmdChangeAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdChangeAll.Location = New System.Drawing.Point(636, 436)
        Me.cmdChangeAll.Name = "cmdChangeAll"
        Me.cmdChangeAll.Size = New System.Drawing.Size(108, 28)
        Me.cmdChangeAll.TabIndex = 18
        Me.cmdChangeAll.Text = "Change company"
        Me.cmdChangeAll.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Old code:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(194, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 13)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "New code:"
        '
        'txtOldCompanyCode
        '
        Me.txtOldCompanyCode.Location = New System.Drawing.Point(102, 10)
        Me.txtOldCompanyCode.Name = "txtOldCompanyCode"
        Me.txtOldCompanyCode.Size = New System.Drawing.Size(53, 20)
        Me.txtOldCompanyCode.TabIndex = 1
        Me.txtOldCompanyCode.Text = "99"
        '
        'txtNewCompanyCode
        '
        Me.txtNewCompanyCode.Location = New System.Drawing.Point(259, 10)
        Me.txtNewCompanyCode.Name = "txtNewCompanyCode"
        Me.txtNewCompanyCode.Size = New System.Drawing.Size(53, 20)
        Me.txtNewCompanyCode.TabIndex = 3
        Me.txtNewCompanyCode.Text = "666"
        '
        'cmdCheckAll
        '
        Me.cmdCheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdCheckAll.Location = New System.Drawing.Point(14, 436)
        Me.cmdCheckAll.Name = "cmdCheckAll"
        Me.cmdCheckAll.Size = New System.Drawing.Size(94, 28)
        Me.cmdCheckAll.TabIndex = 13
        Me.cmdCheckAll.Text = "Check all"
        Me.cmdCheckAll.UseVisualStyleBackColor = True
        '
        'cmdUncheckAll
        '
        Me.cmdUncheckAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdUncheckAll.Location = New System.Drawing.Point(114, 436)
        Me.cmdUncheckAll.Name = "cmdUncheckAll"
        Me.cmdUncheckAll.Size = New System.Drawing.Size(94, 28)
        Me.cmdUncheckAll.TabIndex = 14
        Me.cmdUncheckAll.Text = "Uncheck all"
        Me.cmdUncheckAll.UseVisualStyleBackColor = True
        '
        'cmdCompareAll
        '
        Me.cmdCompareAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCompareAll.Location = New System.Drawing.Point(750, 436)
        Me.cmdCompareAll.Name = "cmdCompareAll"
        Me.cmdCompareAll.Size = New System.Drawing.Size(121, 28)
        Me.cmdCompareAll.TabIndex = 19
        Me.cmdCompareAll.Text = "Compare with script"
        Me.cmdCompareAll.UseVisualStyleBackColor = True
        '
        'cmdDescription
        '
        Me.cmdDescription.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDescription.Location = New System.Drawing.Point(519, 436)
        Me.cmdDescription.Name = "cmdDescription"
        Me.cmdDescription.Size = New System.Drawing.Size(111, 28)
        Me.cmdDescription.TabIndex = 17
        Me.cmdDescription.Text = "Make description"
        Me.cmdDescription.UseVisualStyleBackColor = True
        '
        'cmdCompareSQLServer
        '
        Me.cmdCompareSQLServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCompareSQLServer.Location = New System.Drawing.Point(259, 436)
        Me.cmdCompareSQLServer.Name = "cmdCompareSQLServer"
        Me.cmdCompareSQLServer.Size = New System.Drawing.Size(121, 28)
        Me.cmdCompareSQLServer.TabIndex = 15
        Me.cmdCompareSQLServer.Text = "Compare SQL server"
        Me.cmdCompareSQLServer.UseVisualStyleBackColor = True
        Me.cmdCompareSQLServer.Visible = False
        '
        'cmdDisplayLog
        '
        Me.cmdDisplayLog.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDisplayLog.Location = New System.Drawing.Point(402, 436)
        Me.cmdDisplayLog.Name = "cmdDisplayLog"
        Me.cmdDisplayLog.Size = New System.Drawing.Size(111, 28)
        Me.cmdDisplayLog.TabIndex = 16
        Me.cmdDisplayLog.Text = "Display log"
        Me.cmdDisplayLog.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(883, 500)
        Me.Controls.Add(Me.cmdDisplayLog)
        Me.Controls.Add(Me.cmdCompareSQLServer)
        Me.Controls.Add(Me.cmdCompareAll)
        Me.Controls.Add(Me.cmdUncheckAll)
        Me.Controls.Add(Me.cmdCheckAll)
        Me.Controls.Add(Me.txtNewCompanyCode)
        Me.Controls.Add(Me.txtOldCompanyCode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdChangeAll)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtDataPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtScriptPath)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.cmdDescription)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Change company"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents txtScriptPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtDataPath As System.Windows.Forms.TextBox
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmdChangeAll As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel2 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar2 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtOldCompanyCode As System.Windows.Forms.TextBox
    Friend WithEvents txtNewCompanyCode As System.Windows.Forms.TextBox
    Friend WithEvents cmdCheckAll As System.Windows.Forms.Button
    Friend WithEvents cmdUncheckAll As System.Windows.Forms.Button
    Friend WithEvents cmdCompareAll As System.Windows.Forms.Button
    Friend WithEvents cmdDescription As System.Windows.Forms.Button
    Friend WithEvents cmdCompareSQLServer As System.Windows.Forms.Button
    Friend WithEvents cmdDisplayLog As System.Windows.Forms.Button
End Class
