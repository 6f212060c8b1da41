Imports System.IO
Imports GUIInvoicing
Imports VBTests.InvoicingData

''' <summary>The follow-up menu: dunning letters (Word mail merge through the Word stand-in) and the mailed invoices.</summary>
Partial Public Class GUIInvoicingTests

    ''' <summary>
    ''' Dunning letters: Generate writes a level 1 letter for a customer whose validated invoice is
    ''' late; printing it merges the letter template with the customer's data on the dunning printer
    ''' and marks the letter printed.
    ''' </summary>
    <Fact>
    Public Sub Letters_GenerateThenPrintTheLetterOfALateCustomer()
        AddStandardCustomer("TUL1")
        Dim code As String = MakeInvoice("TUL1", True)
        Dim folder As String = Path.Combine(Path.GetTempPath(), "M6L_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("WORD_OUTPUT_DIR", folder)
        ' The menu item is there once the three levels' templates are configured.
        Assert.True(Main.Invoke(Function() GGlobal.mdiMainForm.mnuLetter.Enabled))
        Dim list As FrmLetterList = OpenList(Of FrmLetterList)(GGlobal.mdiMainForm.mnuLetter)
        Click(list.cmdGenerate)
        Main.WaitFor(Function() Table(GI, "SELECT LetterLevel FROM Letter WHERE B2BCode='TUL1'").Count = 1)
        Assert.Equal({"1|0"}, Table(GI, "SELECT LetterLevel, LetterPrinted FROM Letter WHERE B2BCode='TUL1'"))
        Assert.Equal({code & "|800"}, Table(GI, "SELECT ItemCode, ItemAmount FROM LetterDetail WHERE LetterInternalRef IN (SELECT InternalRef FROM Letter WHERE B2BCode='TUL1')"))

        Main.WaitFor(Function() list.TDBGrid1.VisibleRows > 0)
        SelectRow(list.TDBGrid1, 1, "TUL1")
        Click(list.cmdPrint)
        Main.WaitFor(Function() Table(GI, "SELECT LetterPrinted FROM Letter WHERE B2BCode='TUL1'").SequenceEqual({"1"}))
        Dim printed As String = File.ReadAllText(Directory.GetFiles(folder).Single())
        Assert.Contains("Printer=PDF", printed)
        Assert.Matches("Text=Client TUL1.*Relance n° 1.*" & code & " du 31/01/2026", printed)
    End Sub

    ''' <summary>
    ''' Dunning letters: a letter that cannot be stored (the customer's nationality is longer than a
    ''' letter keeps) leaves none of its lines either, and Generate says that it failed.
    ''' </summary>
    <Fact>
    Public Sub Letters_ALetterNotStoredLeavesNoneOfItsLines()
        AddStandardCustomer("TUL3")
        Exec(GD, "UPDATE ContractCustomer SET Nationality='Saint-Vincentaise et Grenadinienne' WHERE Code='TUL3'")
        Dim code As String = MakeInvoice("TUL3", True)
        Try
            Dim list As FrmLetterList = OpenList(Of FrmLetterList)(GGlobal.mdiMainForm.mnuLetter)
            Click(list.cmdGenerate)
            Main.WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(f) f.GetType().Name = "MessageBoxForm") OrElse Table(GI, "SELECT ItemCode FROM LetterDetail WHERE ItemCode='" & code & "'").Count > 0, 30000)
            Assert.Empty(Table(GI, "SELECT ItemCode FROM LetterDetail WHERE ItemCode='" & code & "'"))
            Assert.Equal("Les lettres de relance n'ont pas pu être générées.", StockData.AnswerBox(Main))
        Finally
            Exec(GI, "DELETE FROM LetterDetail WHERE ItemCode='" & code & "'")
        End Try
    End Sub

    ''' <summary>
    ''' Mailed invoices: a validated invoice sent by mail as the validated invoices' list sends it (its
    ''' edition to Mail) is listed in the mailed-invoice history with its customer and date.
    ''' </summary>
    <Fact>
    Public Sub Letters_MailedInvoiceIsListedInTheMailHistory()
        AddStandardCustomer("TUL2")
        Dim code As String = MakeInvoice("TUL2", True)
        Exec(GD, "UPDATE ContractCustomer SET Mail='tul2@example.test' WHERE Code='TUL2'", "UPDATE Company SET MailServerName='127.0.0.1', MailServerPort=1 WHERE Code='1'")
        Try
            ' The validated invoices of the customers with a mail address, listed; the one selected
            ' sent by mail as the list's print button sends it (its edition to Mail).
            Dim list As frmInvoiceValidList = OpenList(Of frmInvoiceValidList)(GGlobal.mdiMainForm.mnuValid)
            Main.Invoke(Sub()
                            list.GMaskFrom.Text = ""
                            list.GMaskTo.Text = ""
                            list.GMaskInvoice.Text = code
                            list.cmbMail.SelectedIndex = 1
                            list.cmdList.PerformClick()
                        End Sub)
            SelectRow(list.TDBGrid1, 0, code)
            Main.Invoke(Sub()
                            Dim inv As New GInvoicing.GInvoice
                            Assert.True(GI.FindInvoice(GGlobal.UI.Company.Code, New GBasic.GBString(list.TDBGrid1.Columns(0).CellText(list.TDBGrid1.Bookmark)), inv))
                            inv.Edition(GUI.GReportViewer.DestinationEnum.Mail, False)
                            list.Close()
                        End Sub)
        Finally
            Exec(GD, "UPDATE Company SET MailServerName=NULL, MailServerPort=NULL WHERE Code='1'")
            For Each pdf As String In Directory.GetFiles(GBasic.GBasicGlobal.GB.G7Path, code & "_TUL2_*")
                File.Delete(pdf)
            Next
        End Try
        Dim history As frmInvoiceMailList = OpenList(Of frmInvoiceMailList)(GGlobal.mdiMainForm.mnuMailList)
        Assert.Contains(code & "|Client TUL2|31/01/2026", Main.Invoke(Function() Enumerable.Range(0, history.ListMail.VisibleRows).Select(Function(r) history.ListMail.Columns(0).CellText(r) & "|" & history.ListMail.Columns(1).CellText(r) & "|" & history.ListMail.Columns(2).CellText(r)).ToList()))
    End Sub
End Class
