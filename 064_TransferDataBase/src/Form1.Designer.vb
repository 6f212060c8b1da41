<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.cmdSelectDatabase = New System.Windows.Forms.Button()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.progData = New System.Windows.Forms.ProgressBar()
        Me.cmdTransferToNewDatabase = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtPath
        '
        Me.txtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPath.Location = New System.Drawing.Point(76, 12)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(793, 20)
        Me.txtPath.TabIndex = 0
        '
        'cmdSelectDatabase
        '
        Me.cmdSelectDatabase.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSelectDatabase.Location = New System.Drawing.Point(875, 9)
        Me.cmdSelectDatabase.Name = "cmdSelectDatabase"
        Me.cmdSelectDatabase.Size = New System.Drawing.Size(29, 23)
        Me.cmdSelectDatabase.TabIndex = 1
        Me.cmdSelectDatabase.Text = "..."
        Me.cmdSelectDatabase.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.cmdSelectDatabase.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtResult.Location = New System.Drawing.Point(12, 67)
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtResult.Size = New System.Drawing.Size(890, 358)
        Me.txtResult.TabIndex = 2
        '
        'progData
        '
        Me.progData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.progData.Location = New System.Drawing.Point(12, 434)
        Me.progData.Name = "progData"
        Me.progData.Size = New System.Drawing.Size(890, 10)
        Me.progData.TabIndex = 7
        '
        'cmdTransferToNewDatabase
        '
        Me.cmdTransferToNewDatabase.Location = New System.Drawing.Point(17, 38)
        Me.cmdTransferToNewDatabase.Name = "cmdTransferToNewDatabase"
        Me.cmdTransferToNewDatabase.Size = New System.Drawing.Size(156, 23)
        Me.cmdTransferToNewDatabase.TabIndex = 8
        Me.cmdTransferToNewDatabase.Text = "Transfer To New Database"
        Me.cmdTransferToNewDatabase.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Database:"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 457)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdTransferToNewDatabase)
        Me.Controls.Add(Me.progData)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.cmdSelectDatabase)
        Me.Controls.Add(Me.txtPath)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Check & Transfer Database"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents cmdSelectDatabase As System.Windows.Forms.Button
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents progData As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdTransferToNewDatabase As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
