Imports System.IO

''' <summary>GLauncher GPicture client &lt;customer&gt;: the customer's photo taken with the webcam (the DirectShow stand-in's) and saved as its photo.</summary>
<Collection("GDevice")>
Public Class PhotoEntryTests

    <Fact>
    Public Sub ClientPhoto_IsTakenAndSavedAsTheCustomersPhoto()
        SuiteFolders.Register()
        Dim GGC As GGCLient.GGGCLient = New GGCLient.GGCGlobal().GGC
        Assert.True(GGC.Init(False, "GLauncher"))
        StateData.Execute("GGClient", "DELETE FROM Client WHERE CompanyCode='1' AND Code='GLP1'", "INSERT INTO Client (CompanyCode, Code, Name) VALUES ('1', 'GLP1', 'MARTIN')")
        Dim createdFolder As Boolean = Not Directory.Exists(GGC.GClientPhotoPath)
        Directory.CreateDirectory(GGC.GClientPhotoPath)
        Dim photo As String = Path.Combine(GGC.GClientPhotoPath, "GLP1.jpg")
        Try
            LibraryLauncher.Start("GPicture", "client", "GLP1")
            Dim dlg As GPicture.frmPhotoClient = ContractLauncher.WaitForm(Of GPicture.frmPhotoClient)()
            ContractLauncher.Click(dlg, dlg.cmdCapture)
            ContractLauncher.WaitFor(Function() dlg.cmdOK.Enabled)
            ContractLauncher.Click(dlg, dlg.cmdOK)
            Assert.Equal(photo.Replace("\", "/"), MessageBoxes.Answer("OK").Replace("\", "/"))
            LibraryLauncher.WaitEnded()
            Assert.True(File.Exists(photo))
        Finally
            File.Delete(photo)
            If createdFolder Then Directory.Delete(GGC.GClientPhotoPath)
            StateData.Execute("GGClient", "DELETE FROM Client WHERE CompanyCode='1' AND Code='GLP1'")
        End Try
    End Sub
End Class
