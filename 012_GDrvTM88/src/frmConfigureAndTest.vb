Imports GDevice

''' <summary>
''' The TM-88's test dialog for the printer ObjPr: prints a test ticket (the test text with the
''' printer's name, and the time) through the driver's page mode, cut unless the printer's Cut is
''' -1. Its texts are the driver's messages (domain EGDomain.EConfigTest, codes EGDrvTM88CFG).
''' </summary>
Friend Class frmConfigureAndTest
    Inherits Form

    ''' <summary>The dialog's texts in the domain EConfigTest.</summary>
    Friend Enum EGDrvTM88CFG
        EGfrmCaption = 0
        EGcmdTest = 1
        EGcmdQuit = 2
        EGTestText = 3
    End Enum

    Friend ObjPr As GGDrvTM88

    Friend WithEvents cmdTest As New Button With {.Location = New Drawing.Point(8, 8), .Width = 120}
    Friend WithEvents cmdQuit As New Button With {.Location = New Drawing.Point(136, 8), .Width = 120}

    Public Sub New()
        ClientSize = New Drawing.Size(264, 40)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Controls.AddRange(New Control() {cmdTest, cmdQuit})
        CancelButton = cmdQuit
    End Sub

    Private Function Message(ByVal Code As EGDrvTM88CFG) As String
        Return MMessage.FindMessage(EGDomain.EConfigTest, Code)
    End Function

    Private Sub frmConfigureAndTest_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = Message(EGDrvTM88CFG.EGfrmCaption) & " " & ObjPr.Printer.PrinterName
        cmdTest.Text = Message(EGDrvTM88CFG.EGcmdTest)
        cmdQuit.Text = Message(EGDrvTM88CFG.EGcmdQuit)
    End Sub

    Private Sub cmdTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdTest.Click
        Dim fields As New Collection
        fields.Add(New GRField With {.FieldType = EFieldType.Text, .Info = Message(EGDrvTM88CFG.EGTestText) & " " & ObjPr.Printer.PrinterName, .XPos = 5, .YPos = 5, .XDim = 3, .YDim = 3, .WritingDirection = EFieldWritingDirection.LeftRight})
        fields.Add(New GRField With {.FieldType = EFieldType.Date, .Info = "dd/mm/yyyy hh:nn", .XPos = 5, .YPos = 15, .XDim = 1, .YDim = 1, .WritingDirection = EFieldWritingDirection.LeftRight})
        ObjPr.EditCollFields(fields)
    End Sub

    Private Sub cmdQuit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdQuit.Click
        Close()
    End Sub
End Class
