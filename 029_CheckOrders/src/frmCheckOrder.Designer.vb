<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckOrder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckOrder))
        Me.cmdBegin = New System.Windows.Forms.Button()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.txtResult = New System.Windows.Forms.TextBox()
        Me.cmdContinue = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'cmdBegin
        '
        Me.cmdBegin.Location = New System.Drawing.Point(582, 510)
        Me.cmdBegin.Name = "cmdBegin"
        Me.cmdBegin.Size = New System.Drawing.Size(130, 23)
        Me.cmdBegin.TabIndex = 0
        Me.cmdBegin.Text = "Contrôler"
        Me.cmdBegin.UseVisualStyleBackColor = True
        '
        'cmdQuit
        '
        Me.cmdQuit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdQuit.Location = New System.Drawing.Point(449, 510)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.Size = New System.Drawing.Size(127, 23)
        Me.cmdQuit.TabIndex = 1
        Me.cmdQuit.Text = "Abandon"
        Me.cmdQuit.UseVisualStyleBackColor = True
        '
        'txtResult
        '
        Me.txtResult.Location = New System.Drawing.Point(12, 12)
        Me.txtResult.Multiline = True
        Me.txtResult.Name = "txtResult"
        Me.txtResult.Size = New System.Drawing.Size(700, 492)
        Me.txtResult.TabIndex = 2
        '
        'cmdContinue
        '
        Me.cmdContinue.Location = New System.Drawing.Point(12, 510)
        Me.cmdContinue.Name = "cmdContinue"
        Me.cmdContinue.Size = New System.Drawing.Size(416, 23)
        Me.cmdContinue.TabIndex = 3
        Me.cmdContinue.Text = "Continuer"
        Me.cmdContinue.UseVisualStyleBackColor = True
        '
        'frmCheckOrder
        '
        Me.AcceptButton = Me.cmdBegin
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdQuit
        Me.ClientSize = New System.Drawing.Size(723, 545)
        Me.Controls.Add(Me.cmdContinue)
        Me.Controls.Add(Me.txtResult)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdBegin)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCheckOrder"
        Me.Text = "Contrôle des commandes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdBegin As System.Windows.Forms.Button
    Friend WithEvents cmdQuit As System.Windows.Forms.Button
    Friend WithEvents txtResult As System.Windows.Forms.TextBox
    Friend WithEvents cmdContinue As System.Windows.Forms.Button

End Class
