Imports System.IO
Imports GBasic
Imports GDevice

''' <summary>
''' A loyalty card created in GUICard (Créer, the age-bracket cards of 052 SelsaRen) on a fresh
''' site's devices, data/MODELLOCALINI/GDevice.ini: the start rows' loyalty barcode card system
''' prints it with its format FID on the ticket printer, an IER 411 on COM4 played by a
''' pseudo-terminal, through the printing task GUICard starts and the driver beside it.
''' </summary>
<Collection("GDevice")>
Public Class CardPrintTests
    Inherits TicketPrinterTest

    <Fact>
    Public Sub LoyaltyCardCreatedInGUICard_PrintsItsNumberAndFormatFields()
        Directory.CreateDirectory(Path.Combine(LocalPath, "LocalIni"))
        For Each ini As String In {"GDevice.ini", "GIER411.ini", "GDrvBarCode.ini"}
            File.Copy(Path.Combine(SuiteFolders.DataFolder, "MODELLOCALINI", ini), Path.Combine(LocalPath, "LocalIni", ini))
        Next
        Environment.SetEnvironmentVariable("COM4", Pty.PortName)
        Answers = Function(received) If(received.EndsWith(ChrW(5)), ChrW(2), Nothing)
        SuiteFolders.Register()
        Using k As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.Users.CreateSubKey(GGBasic.REGISTRY_KEY)
            k.SetValue("GLocalPath", LocalPath)
        End Using
        Assert.True(GB.Init(True), GB.Error.ToString())
        GDev.LoadConfig()
        Dim main As FormHost = CardSite.StartGUICard()
        Try
            Dim f As GUICard.frmCard = CType(main.Form, GUICard.frmCard)
            main.Form.BeginInvoke(New Action(Sub() f.mnuCreateDORTELINLoyalty.PerformClick()))
            main.WaitFor(Function() Application.OpenForms.OfType(Of SelsaRen.frmCreate)().Any(Function(x) FormHost.Shown(x) AndAlso x.cmdStart.Enabled), 30000)
            Dim create As SelsaRen.frmCreate = main.Invoke(Function() Application.OpenForms.OfType(Of SelsaRen.frmCreate)().First())
            main.Invoke(Sub()
                            create.GNumFirstNumber.Text = "42"
                            create.GNumLastNumber.Text = "42"
                        End Sub)
            main.Form.BeginInvoke(New Action(Sub() create.cmdStart.PerformClick()))
            main.WaitFor(Function() create.lstStatus.Items.Count > 0, 60000)

            Assert.Contains("42", CStr(main.Invoke(Function() String.Join(vbLf, create.lstStatus.Items.Cast(Of Object)()))))
            ' The format's title and the card's number, each a line of the printer's frame.
            Dim frame As String = Assert.Single(Frames(ChrW(2), ChrW(3)))
            Assert.Contains("CARTE DE FIDELITE" & vbCrLf, frame)
            Assert.Contains("42" & vbCrLf, frame)
            main.Invoke(Sub() create.cmdCancel.PerformClick())
            main.WaitFor(Function() FormHost.Gone(create), 20000)
        Finally
            CardSite.CloseGUICard(main)
            CardSite.RestoreCardSystems()
        End Try
    End Sub
End Class
