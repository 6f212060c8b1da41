' Drives block contracts end to end through the launcher's windows and checks the database after
' each step. Each test first clears its contract's rows and opens the list with
' ContractLauncher.Start. It then works mdiContract inside window.Invoke, so the controls are
' touched on their own thread, and saves with OK. It waits for the list to show again before
' querying rows through the component. Dispose, which xUnit calls after each test, removes the
' price groups the first test inserts.
Imports GLauncher
Imports SYSALIXBlock

''' <summary>
''' Block contracts as the data application's user works them through the launcher
''' (GLauncher.exe SYSALIXBlock): created with a sale price group and an invoicing price group,
''' listed, edited, and deleted with all their rows.
''' </summary>
Public Class BlockContractTests
    Implements IDisposable

    ''' <summary>Removes the general data the tests add (GData).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes the same two price groups the first test inserts, so none is left behind whether
        ' or not that test reached its end.
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('TPB1','TPB2')")
    End Sub

    <Fact>
    Public Sub BlockContract_IsCreatedListedEditedAndDeleted()
        ' Deleting before inserting lets the insert succeed even when an earlier run stopped
        ' before Dispose and left TPB1 or TPB2 in place.
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('TPB1','TPB2')",
                                     "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1','TPB1','Groupe bloc 1'), ('1','TPB2','Groupe bloc 2')")
        Dim list As frmContractList = ContractLauncher.Start("SYSALIXBlock")
        Dim component As GData.GAbstractSYSALIXComponent = GData.GDataGlobal.GD.GDCB
        ' ContractPriceGroup and ContractPGInvoicing rows go before the Contract row they refer to
        ' by Contract_Code, so a TB1 left by an earlier run is gone before it is created again.
        component.ExecuteQuery("DELETE FROM ContractPriceGroup WHERE Contract_Code='TB1'")
        component.ExecuteQuery("DELETE FROM ContractPGInvoicing WHERE Contract_Code='TB1'")
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TB1'")

        ContractLauncher.Click(list, list.cmdNew)
        Dim window As mdiContract = ContractLauncher.WaitForm(Of mdiContract)()
        window.Invoke(Sub()
                          window.mskCode.Text = "TB1"
                          window.mskLabel.Text = "Bloc essai"
                          ' TPB1 goes to the sale price groups through lstPG and cmdAddPG. TPB2
                          ' goes to the invoicing ones through lstPGI and cmdAddPGI after the tab
                          ' is switched to index 2. The asserts below expect each in its own
                          ' table.
                          ContractLauncher.SelectItem(window.lstPG, "TPB1")
                          window.cmdAddPG.PerformClick()
                          window.SSTab1.SelectedIndex = 2
                          ContractLauncher.SelectItem(window.lstPGI, "TPB2")
                          window.cmdAddPGI.PerformClick()
                      End Sub)
        ContractLauncher.Click(window, window.cmdOK)
        ' Waiting for the list to be visible again and to show TB1 makes sure the save has
        ' finished before the database is read; asserting straight after the click could race it.
        ContractLauncher.WaitFor(Function() list.Visible AndAlso ContractLauncher.Listed(list).Contains("TB1"))
        Assert.Equal({"Bloc essai"}, ContractLauncher.Rows(component, "SELECT Label FROM Contract WHERE CompanyCode='1' AND Code='TB1'"))
        ' The one sale price group added, TPB1, is also expected as the contract's
        ' PrivilegedPriceGroup.
        Assert.Equal({"TPB1"}, ContractLauncher.Rows(component, "SELECT PrivilegedPriceGroup FROM Contract WHERE Code='TB1'"))
        Assert.Equal({"TPB1"}, ContractLauncher.Rows(component, "SELECT PriceGroup_Code FROM ContractPriceGroup WHERE Contract_Code='TB1'"))
        Assert.Equal({"TPB2"}, ContractLauncher.Rows(component, "SELECT PriceGroup_Code FROM ContractPGInvoicing WHERE Contract_Code='TB1'"))

        ContractLauncher.ClickOn(list, "TB1", list.cmdOpen)
        window = ContractLauncher.WaitForm(Of mdiContract)()
        ' Reopening the contract must load TPB1 back as the first item of lstPGCustomer; Invoke
        ' returns Object, hence the cast through GItem and CStr.
        Assert.Equal("TPB1", CStr(window.Invoke(Function() CType(window.lstPGCustomer.Items(0), GBasic.GItem).Code)))
        window.Invoke(Sub() window.mskLabel.Text = "Bloc modifié")
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible)
        Assert.Equal({"Bloc modifié"}, ContractLauncher.Rows(component, "SELECT Label FROM Contract WHERE Code='TB1'"))

        ' The empty ContractPriceGroup check shows that deleting through the list also removes the
        ' contract's price group rows.
        ContractLauncher.DeleteContract(list, component, "TB1")
        Assert.Empty(ContractLauncher.Rows(component, "SELECT PriceGroup_Code FROM ContractPriceGroup WHERE Contract_Code='TB1'"))
        ContractLauncher.Click(list, list.cmdClose)
    End Sub

    <Fact>
    Public Sub DiscountLines_AreSavedInTheMainCurrency_AndShownAgain()
        Dim list As frmContractList = ContractLauncher.Start("SYSALIXBlock")
        Dim component As GData.GAbstractSYSALIXComponent = GData.GDataGlobal.GD.GDCB
        component.ExecuteQuery("DELETE FROM ContractDiscount WHERE Contract_Code='TB3'")
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TB3'")

        ContractLauncher.Click(list, list.cmdNew)
        Dim window As mdiContract = ContractLauncher.WaitForm(Of mdiContract)()
        window.Invoke(Sub()
                          window.mskCode.Text = "TB3"
                          window.mskLabel.Text = "Bloc remises"
                          window.SSTab1.SelectedIndex = 1
                          window.cmdNew.PerformClick()
                          window.List.Bookmark = 0
                          window.List.Columns(1).Value = "Premier"
                          window.List.Columns(2).Value = 1000
                          window.List.Columns(3).Value = 5
                          window.cmdNew.PerformClick()
                          window.List.Bookmark = 1
                          window.List.Columns(1).Value = "Au-delà"
                          window.List.Columns(3).Value = 10
                      End Sub)
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible AndAlso ContractLauncher.Listed(list).Contains("TB3"))
        ' Rows are built as Label|MaximumPrice|Rate in InternalRef order. The first line gives
        ' Premier|1000|5. The second had no maximum price, so COALESCE turns its NULL into an
        ' empty field, giving Au-delà||10. Both rows must carry TCurrencyCode EUR to be counted.
        Assert.Equal({"Premier|1000|5", "Au-delà||10"}, ContractLauncher.Rows(component, "SELECT Label+'|'+COALESCE(CAST(CAST(MaximumPrice AS int) AS varchar),'')+'|'+CAST(CAST(Rate AS int) AS varchar) FROM ContractDiscount WHERE Contract_Code='TB3' AND TCurrencyCode='EUR' ORDER BY InternalRef"))

        ContractLauncher.ClickOn(list, "TB3", list.cmdOpen)
        window = ContractLauncher.WaitForm(Of mdiContract)()
        Assert.Equal("Au-delà", CStr(window.Invoke(Function() window.List.Columns(1).CellValue(1))))
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible)
        component.ExecuteQuery("DELETE FROM ContractDiscount WHERE Contract_Code='TB3'")
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TB3'")
        ContractLauncher.Click(list, list.cmdClose)
    End Sub

    <Fact>
    Public Sub ContractList_IsPrinted_WithTheCompanysContracts()
        ' PrintedListWith gets a function returning the component rather than the component
        ' itself, plus a contract code and label. It returns the printed text, which the asserts
        ' only search for substrings.
        Dim printed As String = ContractLauncher.PrintedListWith("SYSALIXBlock", Function() GData.GDataGlobal.GD.GDCB, "TB2", "Bloc imprimé")
        Assert.Contains("Title=Liste des contrats de bloc", printed)
        Assert.Contains("Selection={Contract.CompanyCode} ='1'", printed)
        Assert.Contains("Parameter.PCompanyCode=1", printed)
        Assert.Contains("Row=1;TB2;Bloc imprimé;", printed)
    End Sub
End Class
