''' <summary>
''' The XML printer's settings and test for the driver ObjPr: the folder its requests are saved in
''' (GDrvXML.ini [Param] SaveDirectory, unless the printer's Param names it: then it is only
''' shown), and a test request saved there. allowConfig: the folder may be changed. Its texts are
''' the driver's messages (domain EGSDConfigTest).
''' </summary>
Friend Class frmConfigureAndTest
    Inherits Form

    Friend ObjPr As GGDrvXML
    Friend allowConfig As Boolean

    Private Enum ELabel
        ELCaption = 0
        ELlblSaveDirectory = 1
        ELcmdBrowse = 2
        ELcmdTest = 3
        ELcmdOK = 4
        ELcmdCancel = 5
        ELTestSaved = 6
        ELTestFailed = 7
        ELTestText = 8
    End Enum

    Friend WithEvents lblSaveDirectory As New Label With {.Location = New Drawing.Point(8, 12), .AutoSize = True}
    Friend WithEvents txtSaveDirectory As New TextBox With {.Location = New Drawing.Point(8, 32), .Width = 360}
    Friend WithEvents cmdBrowse As New Button With {.Location = New Drawing.Point(374, 30), .Width = 90}
    Friend WithEvents cmdTest As New Button With {.Location = New Drawing.Point(8, 64), .Width = 150}
    Friend WithEvents lblResult As New Label With {.Location = New Drawing.Point(8, 96), .Size = New Drawing.Size(456, 36)}
    Friend WithEvents cmdOK As New Button With {.Location = New Drawing.Point(278, 138), .Width = 90}
    Friend WithEvents cmdCancel As New Button With {.Location = New Drawing.Point(374, 138), .Width = 90}

    Public Sub New()
        ClientSize = New Drawing.Size(472, 170)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Controls.AddRange(New Control() {lblSaveDirectory, txtSaveDirectory, cmdBrowse, cmdTest, lblResult, cmdOK, cmdCancel})
        CancelButton = cmdCancel
    End Sub

    Private Shared Function Message(ByVal Code As ELabel) As String
        Return MMessage.FindMessage(EGDrvXMLDomain.EGSDConfigTest, Code)
    End Function

    Private Sub frmConfigureAndTest_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Text = Message(ELabel.ELCaption) & " " & ObjPr.Printer.PrinterName
        lblSaveDirectory.Text = Message(ELabel.ELlblSaveDirectory)
        cmdBrowse.Text = Message(ELabel.ELcmdBrowse)
        cmdTest.Text = Message(ELabel.ELcmdTest)
        cmdOK.Text = Message(ELabel.ELcmdOK)
        cmdCancel.Text = Message(ELabel.ELcmdCancel)
        txtSaveDirectory.Text = ObjPr.SaveDirectory
        ' The printer's Param names the folder: the settings' folder is not used.
        txtSaveDirectory.ReadOnly = Not allowConfig OrElse ObjPr.IsInitByGUI
        cmdBrowse.Enabled = Not txtSaveDirectory.ReadOnly
        cmdOK.Enabled = Not txtSaveDirectory.ReadOnly
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        Using dlg As New FolderBrowserDialog With {.SelectedPath = txtSaveDirectory.Text}
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtSaveDirectory.Text = dlg.SelectedPath
        End Using
    End Sub

    ''' <summary>Saves a test request (one text field) in the folder shown, as the driver saves its copies.</summary>
    Private Sub cmdTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdTest.Click
        Dim r As New GDevice.GRequest()
        r.Code.Value = "TEST" & Now.ToString("yyyyMMddHHmmss")
        r.LocalPrinterCode = ObjPr.Printer.LocalPrinterCode
        r.IsSpecimen = True
        r.Fields.Add(New GDevice.GRField With {.FieldType = GDevice.GDeclaration.EFieldType.Text, .Info = Message(ELabel.ELTestText), .XPos = 10, .YPos = 10, .YDim = 5})
        Dim file As String = GBasicGBGlobal_definst.GB.ConcatDirectoryFile(txtSaveDirectory.Text, r.GetFileName(".xml"))
        If GBasicGBGlobal_definst.GB.DirIsAccessible(txtSaveDirectory.Text, True) AndAlso r.Save(file) Then
            lblResult.Text = Message(ELabel.ELTestSaved) & " " & file
        Else
            lblResult.Text = Message(ELabel.ELTestFailed) & " " & txtSaveDirectory.Text
        End If
    End Sub

    ''' <summary>Keeps the folder in the driver's settings (GDrvXML.ini) and for its next requests.</summary>
    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOK.Click
        ObjPr.Config.WriteString("Param", "SaveDirectory", txtSaveDirectory.Text)
        ObjPr.SaveDirectory = txtSaveDirectory.Text
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
End Class
