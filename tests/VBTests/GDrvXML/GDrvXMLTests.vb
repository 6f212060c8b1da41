' Opens the XML printer's configure-and-test window for a printer whose Param points at a fresh
' folder. It clicks the test button, then reads the single XML file written there back into a
' GRequest.
Imports System.IO
Imports GDevice

''' <summary>The XML printer's settings and test window (037_GDrvXML frmConfigureAndTest).</summary>
<Collection("GDevice")>
Public Class GDrvXMLTests
    Inherits TicketPrinterTest

    <Fact>
    Public Sub ConfigureAndTest_SavesATestRequestInThePrintersFolder()
        Dim folder As String = Path.Combine(LocalPath, "XML")
        ' The folder is created before Configure, because the form only shows it.
        Directory.CreateDirectory(folder)
        Configure(EPrinterType.XML, "XML," & folder, "GDrvXML.ini")

        ConfigureAndTest(Of GDrvXML.frmConfigureAndTest)(
            Sub(form)
                ' The printer's Param names the folder: it is shown, not changed.
                Assert.Equal(folder, form.txtSaveDirectory.Text)
                Assert.True(form.txtSaveDirectory.ReadOnly)
                form.cmdTest.PerformClick()
                Assert.StartsWith("Test enregistré", form.lblResult.Text)
            End Sub)

        Dim saved As New GRequest()
        ' Single fails unless the folder holds exactly one .xml file.
        saved.FromXml(File.ReadAllText(Directory.GetFiles(folder, "*.xml").Single()))
        ' The saved test request is flagged as a specimen with one field.
        Assert.True(saved.IsSpecimen)
        Assert.Equal("Demande de test", saved.Fields.Single().Info)
    End Sub
End Class
