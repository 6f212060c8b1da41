Imports System.IO

''' <summary>
''' GLauncher GPicture card &lt;printer&gt; &lt;name&gt; and GLauncher GPicture client &lt;customer&gt;: the photos
''' taken with the webcam (the DirectShow stand-in's) land in the data folder's own PHOTO, PRINT\PHOTO
''' (printer 1's share, GLocalPath) and Photo folders.
''' </summary>
<Collection("GDevice")>
Public Class PhotoEntryTests

    <Fact>
    Public Sub CardPhoto_IsTakenAndStagedOnThePrintersShare()
        Dim photo As String = Path.Combine(SuiteFolders.DataFolder, "PHOTO", "GLP1.jpg")
        Dim staged As String = Path.Combine(SuiteFolders.DataFolder, "PRINT", "PHOTO", "GLP1.jpg")
        Try
            LibraryLauncher.Start("GPicture", "card", "1", "GLP1")
            Dim dlg As GPicture.frmPhoto = ContractLauncher.WaitForm(Of GPicture.frmPhoto)()
            ContractLauncher.Click(dlg, dlg.cmdCapture)
            ContractLauncher.WaitFor(Function() dlg.picControl.Image IsNot Nothing)
            ContractLauncher.Click(dlg, dlg.cmdOk)
            Assert.Equal(staged, MessageBoxes.Answer("OK").Replace("\", "/"))
            LibraryLauncher.WaitEnded()
            Assert.True(File.Exists(staged))
        Finally
            File.Delete(photo)
            File.Delete(staged)
        End Try
    End Sub

    <Fact>
    Public Sub ClientPhoto_IsTakenAndSavedAsTheCustomersPhoto()
        StateData.Execute("GGClient", "DELETE FROM Client WHERE CompanyCode='1' AND Code='GLP1'", "INSERT INTO Client (CompanyCode, Code, Name) VALUES ('1', 'GLP1', 'MARTIN')")
        Dim photo As String = Path.Combine(SuiteFolders.DataFolder, "Photo", "GLP1.jpg")
        Try
            LibraryLauncher.Start("GPicture", "client", "GLP1")
            Dim dlg As GPicture.frmPhotoClient = ContractLauncher.WaitForm(Of GPicture.frmPhotoClient)()
            ContractLauncher.Click(dlg, dlg.cmdCapture)
            ContractLauncher.WaitFor(Function() dlg.cmdOK.Enabled)
            ' The live picture shows on screen, in its frame, what the photo took (the camera's frame).
            ContractLauncher.WaitFor(Function() Shows(dlg.fraCapture, CType(dlg.picDisplay.Image, Drawing.Bitmap)))
            ContractLauncher.Click(dlg, dlg.cmdOK)
            Assert.Equal(photo, MessageBoxes.Answer("OK").Replace("\", "/"))
            LibraryLauncher.WaitEnded()
            Assert.True(File.Exists(photo))
        Finally
            File.Delete(photo)
            StateData.Execute("GGClient", "DELETE FROM Client WHERE CompanyCode='1' AND Code='GLP1'")
        End Try
    End Sub

    ''' <summary>True when the screen shows Photo in Frame (two points down its middle).</summary>
    Private Shared Function Shows(ByVal Frame As Control, ByVal Photo As Drawing.Bitmap) As Boolean
        Using screen As New Drawing.Bitmap(Frame.Width, Frame.Height)
            Using g As Drawing.Graphics = Drawing.Graphics.FromImage(screen)
                g.CopyFromScreen(Frame.PointToScreen(Drawing.Point.Empty), Drawing.Point.Empty, Frame.Size)
            End Using
            Return {60, 180}.All(Function(y) screen.GetPixel(Frame.Width \ 2, y) = Photo.GetPixel(Frame.Width \ 2, y))
        End Using
    End Function
End Class
