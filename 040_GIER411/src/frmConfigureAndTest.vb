''' <summary>
''' The IER printers' test dialog (this file serves the IER 411 and, linked, the IER 512) for the
''' printer ObjPr: prints one of the nine harlequin backgrounds stored in the printer (^?01 to ^?09)
''' on a ticket, or sends a file as it is, through the driver's open port. Its texts are the
''' driver's messages (domain EConfigTest); GIERDriver, EGIERDomain and EGIERCFG are the driver's
''' own class and message enums, named by each project's imports.
''' </summary>
Friend Class frmConfigureAndTest
    Inherits Form

    Friend ObjPr As GIERDriver

    Friend WithEvents frmTest As New GroupBox With {.Location = New Drawing.Point(8, 8), .Size = New Drawing.Size(300, 60)}
    Friend WithEvents cmbTest As New ComboBox With {.Location = New Drawing.Point(8, 24), .Width = 180, .DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cmdTest As New Button With {.Location = New Drawing.Point(200, 22), .Width = 90}
    Friend WithEvents cmdSendBinary As New Button With {.Location = New Drawing.Point(8, 76), .Width = 140}
    Friend WithEvents cmdQuit As New Button With {.Location = New Drawing.Point(218, 76), .Width = 90}

    Public Sub New()
        ClientSize = New Drawing.Size(316, 108)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        frmTest.Controls.Add(cmbTest)
        frmTest.Controls.Add(cmdTest)
        Controls.AddRange(New Control() {frmTest, cmdSendBinary, cmdQuit})
        CancelButton = cmdQuit
    End Sub

    Private Function Message(ByVal Code As EGIERCFG) As String
        Return MMessage.FindMessage(EGIERDomain.EConfigTest, Code)
    End Function

    Private Sub frmConfigureAndTest_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = Message(EGIERCFG.EGfrmCaption)
        frmTest.Text = Message(EGIERCFG.EGfrmTest)
        cmdTest.Text = Message(EGIERCFG.EGcmdTest)
        cmdSendBinary.Text = Message(EGIERCFG.EGcmdSendBinary)
        cmdQuit.Text = Message(EGIERCFG.EGcmdQuit)
        ' Item n prints the harlequin n + 1.
        For i As Integer = EGIERCFG.EGArlequin1 To EGIERCFG.EGArlequin9
            cmbTest.Items.Add(Message(CType(i, EGIERCFG)))
        Next
        cmbTest.SelectedIndex = 0
    End Sub

    ''' <summary>A ticket with the background chosen, cut as the printer's tickets are (not when Cut is -1).</summary>
    Private Sub cmdTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdTest.Click
        Dim st As String = "^K" & If(ObjPr.Printer.cut = -1, "1", "0") & "^?" & (cmbTest.SelectedIndex + 1).ToString("00")
        ObjPr.Send(Chr(2) & st & "^," & Chr(3))
    End Sub

    Private Sub cmdSendBinary_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSendBinary.Click
        Using dlg As New OpenFileDialog
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                ObjPr.Send(System.Text.Encoding.GetEncoding(1252).GetString(IO.File.ReadAllBytes(dlg.FileName)))
            End If
        End Using
    End Sub

    Private Sub cmdQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQuit.Click
        Close()
    End Sub
End Class
