''' <summary>
''' The Windows printer's test window for the driver ObjPr: its printer's name, and a test page
''' printed with the driver's fields (a line of text and the date) through the driver's own
''' printing (StartTestPrint). Its texts are the driver's messages (domain EConfigTest).
''' </summary>
Friend Class frmConfigureAndTest
    Inherits Form

    Friend ObjPr As GGDrvWinPrinter

    Private Enum ELabel
        ELCaption = 0
        ELlblPrinter = 1
        ELcmdTest = 2
        ELcmdQuit = 3
        ELTestText = 4
    End Enum

    Friend WithEvents lblPrinter As New Label With {.Location = New Drawing.Point(8, 12), .AutoSize = True}
    Friend WithEvents txtPrinter As New TextBox With {.Location = New Drawing.Point(120, 8), .Width = 220, .ReadOnly = True}
    Friend WithEvents cmdTest As New Button With {.Location = New Drawing.Point(8, 44), .Width = 160}
    Friend WithEvents cmdQuit As New Button With {.Location = New Drawing.Point(250, 44), .Width = 90}

    Public Sub New()
        ClientSize = New Drawing.Size(350, 78)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Controls.AddRange(New Control() {lblPrinter, txtPrinter, cmdTest, cmdQuit})
        CancelButton = cmdQuit
    End Sub

    Private Shared Function Message(ByVal Code As ELabel) As String
        Return GGlobal.MMessage.FindMessage(GGlobal.EGDomain.EConfigTest, Code)
    End Function

    Private Sub frmConfigureAndTest_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = Message(ELabel.ELCaption)
        lblPrinter.Text = Message(ELabel.ELlblPrinter)
        cmdTest.Text = Message(ELabel.ELcmdTest)
        cmdQuit.Text = Message(ELabel.ELcmdQuit)
        txtPrinter.Text = Mid(ObjPr.Printer.Param, 2).TrimEnd(","c)
    End Sub

    ''' <summary>A page with the test text at 10 mm, 10 mm and the date and time below it.</summary>
    Private Sub cmdTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdTest.Click
        ObjPr.Fields = New List(Of GDevice.GRField) From {
            New GDevice.GRField With {.FieldType = GDevice.GDeclaration.EFieldType.Text, .Info = Message(ELabel.ELTestText) & " " & ObjPr.Printer.PrinterName, .XPos = 10, .YPos = 10, .YDim = 5},
            New GDevice.GRField With {.FieldType = GDevice.GDeclaration.EFieldType.Date, .Info = "dd/mm/yyyy hh:nn", .XPos = 10, .YPos = 20, .YDim = 5}}
        Try
            ObjPr.StartTestPrint()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text)
        End Try
    End Sub

    Private Sub cmdQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQuit.Click
        Close()
    End Sub
End Class
