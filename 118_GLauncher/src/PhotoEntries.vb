Option Strict Off
Option Explicit On
Imports GBasic
Imports GPicture

''' <summary>The card and customer screens' part for the photo windows (GPicture, through GBasicCS's webcam).</summary>
Friend Module PhotoEntries

    ''' <summary>
    ''' GLauncher GPicture card &lt;printer&gt; &lt;name&gt;: a card's photo taken for the printer
    ''' (LocalIni's GDevice.ini), kept in the machine's PHOTO folder, then staged on the printer's
    ''' share as &lt;name&gt;.jpg (the card parts name it cash desk_customer); GLauncher GPicture client
    ''' &lt;customer&gt;: the customer's photo taken and saved as its photo.
    ''' </summary>
    Friend Sub Photo(ByVal Args() As String)
        ' As the card and customer screens' programs do first: an error a photo window raises is shown
        ' and leaves the window open (Mono's own answer, Application.Exit within the window's loop,
        ' closed every window but left the launcher running).
        GBasicCS.HandleException.ActivateExceptionHandler()
        Dim GP As GGPicture = New GPGlobal().GP, GGC As GGCLient.GGGCLient = New GGCLient.GGCGlobal().GGC
        If Args.Length < 3 OrElse Not GP.Init() OrElse Not GGC.Init(False, "GLauncher") Then
            GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
            Exit Sub
        End If
        Dim Main As New frmMain
        Main.Text = "GPicture"
        AddHandler Main.Shown, Sub()
                                   Dim Saved As String = ""
                                   If Args(1).ToLowerInvariant() = "card" AndAlso Args.Length > 3 Then
                                       Dim FileName As String = GBasicGlobal.GB.ConcatDirectoryFile(GBasicGlobal.GB.GLocalPath, "PHOTO\" & Args(3) & ".jpg")
                                       Dim Printer As GDevice.GPrinter = GDevice.GPrinter.GetPrinter(CShort(Args(2)))
                                       If Printer IsNot Nothing AndAlso GP.Show(Main, "Photo", CShort(Args(2)), False, FileName) = EGPShowResult.EGPOK Then
                                           If GP.PrepareToEdit(Printer, FileName, Args(3)) Then
                                               Saved = Printer.Connection & "\PRINT\PHOTO\" & Args(3) & ".jpg"
                                           Else
                                               GUI.GErrorMessage.Display(GBasicGlobal.GB.Error)
                                           End If
                                       End If
                                   Else
                                       Dim Client As New GGCLient.GClient
                                       If GGC.FindClient(Program.Company.Code, New GBString(Args(2)), Client) Then
                                           GP.Show_frmPhotoClient(Main, New GBString(Client.PhotoPath))
                                           If Client.IsPhotoExist Then Saved = Client.PhotoPath
                                       End If
                                   End If
                                   If Saved <> "" Then MsgBox(Saved, MsgBoxStyle.Information, Main.Text)
                                   Main.Close()
                               End Sub
        Application.Run(Main)
    End Sub

End Module
