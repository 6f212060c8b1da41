Imports System.Drawing
Imports System.IO
Imports GBasic
Imports GDevice
Imports GGCLient
Imports GPicture

''' <summary>
''' GPicture's photo windows as the card parts open them (059 GGCard: GP.Init; the card and
''' customer screens: Show, Show_frmPhotoClient, PrepareToEdit), with the webcam of the
''' DirectShow stand-in (frames from its image file). This machine's LocalIni is a folder of the
''' test's: printer 1 prints cards on an Epson monochrome printer whose share is a folder of the
''' test's, and the camera configured is number 3 (there is one).
''' </summary>
<Collection("GDevice")>
Public Class GPictureTests
    Implements IClassFixture(Of GPictureTests.Machine)

    ''' <summary>This machine's configuration, and GPicture started on it once, as a program starts it.</summary>
    Public Class Machine
        Implements IDisposable

        Public ReadOnly LocalPath As String = Path.Combine(Path.GetTempPath(), "GPictureTests-" & Guid.NewGuid().ToString("N"))
        Private ReadOnly GB As GGBasic = New GBGlobal().GB

        Public Sub New()
            Directory.CreateDirectory(Path.Combine(LocalPath, "LocalIni"))
            File.WriteAllLines(Path.Combine(LocalPath, "LocalIni", "GDevice.ini"), {
                "[Device]", "NumberOfPrinter=1",
                "[Printer1]", "Type=0", "Name=Cards", "PictureType=" & CInt(GDevice.GDeclaration.EPictureType.EpsonMonochrome), "Connection=" & Path.Combine(LocalPath, "Share"),
                "[Camera]", "Driver=3"})
            SuiteFolders.Register()
            Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
                k.SetValue("GLocalPath", LocalPath)
            End Using
            Assert.True(GB.Init(True), GB.Error.ToString())
            Call New GDevGlobal().GDev.LoadConfig()
            Assert.True(New GPGlobal().GP.Init(), GB.Error.ToString())
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            SuiteFolders.Register()
            GB.Init(True)
            Call New GDevGlobal().GDev.LoadConfig()
            Directory.Delete(LocalPath, True)
        End Sub
    End Class

    Private ReadOnly localPath As String
    Private ReadOnly share As String
    Private ReadOnly GB As GGBasic = New GBGlobal().GB
    Private ReadOnly GP As GGPicture = New GPGlobal().GP

    Public Sub New(ByVal machine As Machine)
        localPath = machine.LocalPath
        share = Path.Combine(localPath, "Share")
    End Sub

    ''' <summary>Waits for the modal window of type T that the call opened.</summary>
    Private Shared Function WaitForDialog(Of T As Form)() As T
        Dim limit As Date = Now.AddSeconds(30)
        Do
            Try
                Dim f As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                If f IsNot Nothing AndAlso f.IsHandleCreated AndAlso FormHost.Shown(f) Then
                    ' A call through its message loop comes after the rest of its Load.
                    f.Invoke(New Action(Sub()
                                        End Sub))
                    Return f
                End If
            Catch ex As InvalidOperationException
            End Try
            If Now > limit Then Throw New TimeoutException(GetType(T).Name & " did not open")
            Threading.Thread.Sleep(100)
        Loop
    End Function

    Private Shared Function IsBlackAndWhite(ByVal image As Image) As Boolean
        Dim b As New Bitmap(image)
        For x As Integer = 0 To b.Width - 1 Step 7
            For y As Integer = 0 To b.Height - 1 Step 7
                Dim c As Color = b.GetPixel(x, y)
                If Not ((c.R = 0 AndAlso c.G = 0 AndAlso c.B = 0) OrElse (c.R = 255 AndAlso c.G = 255 AndAlso c.B = 255)) Then Return False
            Next
        Next
        Return True
    End Function

    <Fact>
    Public Sub ACardPhoto_IsTakenForTheEpsonPrinter_AndStagedOnItsShare()
        Assert.True(Directory.Exists(Path.Combine(localPath, "PHOTO")))
        Dim fileName As String = localPath & "\card.jpg"
        Dim result As EGPShowResult = CType(-1, EGPShowResult)
        Using host As New FormHost(Function() New Form())
            ' Obligatory: the window is left by its buttons only, OK once a photo is taken.
            host.Form.BeginInvoke(New Action(Sub() result = GP.Show(host.Form, "Photo", 1, True, fileName)))
            Dim dlg As frmPhoto = WaitForDialog(Of frmPhoto)()
            dlg.Invoke(New Action(Sub()
                                      Assert.False(dlg.cmdOk.Enabled)
                                      Assert.False(dlg.cmdCancel.Visible)
                                      Assert.Equal("Prendre la photo", dlg.cmdCapture.Text)
                                      dlg.Close()
                                  End Sub))
            Threading.Thread.Sleep(300)
            Assert.True(dlg.Visible)
            dlg.Invoke(New Action(Sub()
                                      dlg.cmdCapture.PerformClick()
                                      ' The preview is dithered for the monochrome printer, the photo kept is not.
                                      Assert.True(IsBlackAndWhite(dlg.picShow.Image))
                                      Assert.False(IsBlackAndWhite(dlg.picControl.Image))
                                      dlg.cmdOk.PerformClick()
                                  End Sub))
            host.WaitFor(Function() CInt(result) <> -1)
        End Using
        Assert.Equal(EGPShowResult.EGPOK, result)
        Using s As Stream = File.OpenRead(fileName), photo As Image = Image.FromStream(s)
            Assert.Equal(Imaging.ImageFormat.Jpeg, photo.RawFormat)
            Assert.Equal(New Size(210, 240), photo.Size)
        End Using

        ' The card printer takes it from its share, named after the cash desk and the customer.
        Directory.CreateDirectory(Path.Combine(share, "PRINT", "PHOTO"))
        Assert.True(GP.PrepareToEdit(GPrinter.GetPrinter(1), fileName, "05_K1"), GB.Error.ToString())
        Assert.True(File.Exists(Path.Combine(share, "PRINT", "PHOTO", "05_K1.jpg")))
    End Sub

    <Fact>
    Public Sub ACustomersPhoto_IsTakenWithTheCamera_AndStoredAsItsPhoto()
        Assert.True(GGC.Init(False, "GCard"), GB.Error.ToString())
        Assert.True(GGC.ExecuteQuery("DELETE FROM Client WHERE CompanyCode='22'"), GB.Error.ToString())
        Assert.True(GGC.ExecuteQuery("INSERT INTO Client (CompanyCode, Code, Name) VALUES ('22', 'P1', 'MARTIN')"), GB.Error.ToString())
        Dim client As New GClient()
        Assert.True(GGC.FindClient(New GBString("22"), New GBString("P1"), client))
        Dim createdFolder As Boolean = Not Directory.Exists(GGC.GClientPhotoPath)
        Directory.CreateDirectory(GGC.GClientPhotoPath)
        Try
            Using host As New FormHost(Function() New Form())
                host.Form.BeginInvoke(New Action(Sub() GP.Show_frmPhotoClient(host.Form, New GBString(client.PhotoPath))))
                Dim dlg As frmPhotoClient = WaitForDialog(Of frmPhotoClient)()
                dlg.Invoke(New Action(Sub()
                                          Assert.Equal("Photo du client", dlg.Text)
                                          Assert.False(dlg.cmdOK.Enabled)
                                          ' Camera 3 is configured; the one there is takes the photo.
                                          dlg.cmdCapture.PerformClick()
                                          Assert.True(dlg.cmdOK.Enabled)
                                      End Sub))
                ' Leaving with a photo not saved is asked about: No stays.
                Dim question = Threading.Tasks.Task.Run(Function() MessageBoxes.Answer("No"))
                dlg.BeginInvoke(New Action(Sub() dlg.cmdCancel.PerformClick()))
                Assert.Equal("La photo prise n'est pas enregistrée. Voulez-vous quitter ?", question.Result)
                Assert.True(dlg.Visible)
                Assert.False(client.IsPhotoExist)
                ' Mono asks once more (its Close of a modal window raises Closing again): No again.
                Try
                    MessageBoxes.Answer("No", 3000)
                Catch ex As TimeoutException
                End Try
                host.WaitFor(Function() dlg.cmdOK.Enabled)
                dlg.Invoke(New Action(Sub() dlg.cmdOK.PerformClick()))
                host.WaitFor(Function() FormHost.Gone(dlg))
            End Using
            Assert.True(client.IsPhotoExist)
            Using s As Stream = File.OpenRead(client.PhotoPath), photo As Image = Image.FromStream(s)
                Assert.Equal(Imaging.ImageFormat.Jpeg, photo.RawFormat)
            End Using
        Finally
            File.Delete(client.PhotoPath)
            If createdFolder Then Directory.Delete(GGC.GClientPhotoPath)
            GGC.ExecuteQuery("DELETE FROM Client WHERE CompanyCode='22'")
        End Try
    End Sub
End Class
