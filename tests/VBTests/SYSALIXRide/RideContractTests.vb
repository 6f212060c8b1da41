' Works ride contracts through the launcher's windows. A contract with sale price group TPD1
' valued by TPD2 is created and checked in the Contract, ContractPriceGroup and
' ContractPriceGroupLink tables. It is then switched to the other invoice mode and deleted. A
' second test checks the printed list, and Dispose removes the two price groups after each test.
Imports GLauncher
Imports SYSALIXRide

''' <summary>
''' Ride contracts through the launcher (GLauncher.exe SYSALIXRide): created invoiced by day with a
''' sale price group valued by another price group, listed, changed to invoicing by ticket, and
''' deleted with their links.
''' </summary>
Public Class RideContractTests
    Implements IDisposable

    ''' <summary>Removes the general data the tests add (GData).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('TPD1','TPD2')")
    End Sub

    <Fact>
    Public Sub RideContract_IsCreatedListedEditedAndDeleted()
        ' Delete before insert, so the price groups can be added again after a run that stopped
        ' early.
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('TPD1','TPD2')",
                                     "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1','TPD1','Groupe passages'), ('1','TPD2','Groupe valorisation')")
        Dim list As frmContractList = ContractLauncher.Start("SYSALIXRide")
        Dim component As GData.GAbstractSYSALIXComponent = GData.GDataGlobal.GD.SYSALIXRide
        ' Child rows go before the Contract row, so a TD1 left by an earlier run is gone before it
        ' is created again.
        component.ExecuteQuery("DELETE FROM ContractPriceGroupLink WHERE Contract_Code='TD1'")
        component.ExecuteQuery("DELETE FROM ContractPriceGroup WHERE Contract_Code='TD1'")
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TD1'")

        ContractLauncher.Click(list, list.cmdNew)
        Dim window As mdiContract = ContractLauncher.WaitForm(Of mdiContract)()
        window.Invoke(Sub()
                          window.mskCode.Text = "TD1"
                          window.mskLabel.Text = "Passages essai"
                          ContractLauncher.SelectItem(window.lstPG, "TPD1")
                          window.cmdAddPG.PerformClick()
                          window.SSTab1.SelectedIndex = 1
                          window.TDBGrid1.Bookmark = 0
                          ' On row 0, column 2 is ticked and column 3 given TPD2|1, which is saved
                          ' as a link from TPD1 to TPD2.
                          window.TDBGrid1.Columns(2).Value = 1
                          window.TDBGrid1.Columns(3).Value = "TPD2|1"
                          window.cmbInvoiceMode.SelectedIndex = 0
                      End Sub)
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible AndAlso ContractLauncher.Listed(list).Contains("TD1"))
        ' Invoice mode index 0 is stored as InvoiceMode 1.
        Assert.Equal({"Passages essai|1"}, ContractLauncher.Rows(component, "SELECT Label+'|'+CAST(InvoiceMode AS varchar) FROM Contract WHERE CompanyCode='1' AND Code='TD1'"))
        Assert.Equal({"TPD1"}, ContractLauncher.Rows(component, "SELECT PriceGroup_Code FROM ContractPriceGroup WHERE Contract_Code='TD1'"))
        Assert.Equal({"TPD1|TPD2"}, ContractLauncher.Rows(component, "SELECT IPriceGroup_Code+'|'+RPriceGroup_Code FROM ContractPriceGroupLink WHERE Contract_Code='TD1'"))

        ContractLauncher.ClickOn(list, "TD1", list.cmdOpen)
        window = ContractLauncher.WaitForm(Of mdiContract)()
        ' Index 1 of cmbInvoiceMode is stored as InvoiceMode 2, as the next assert checks.
        window.Invoke(Sub() window.cmbInvoiceMode.SelectedIndex = 1)
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible)
        Assert.Equal({"2"}, ContractLauncher.Rows(component, "SELECT InvoiceMode FROM Contract WHERE Code='TD1'"))
        ' Changing the invoice mode must leave the TPD1 to TPD2 link as it was.
        Assert.Equal({"TPD1|TPD2"}, ContractLauncher.Rows(component, "SELECT IPriceGroup_Code+'|'+RPriceGroup_Code FROM ContractPriceGroupLink WHERE Contract_Code='TD1'"))

        ContractLauncher.DeleteContract(list, component, "TD1")
        ' Deleting through the list must also remove the contract's price group links.
        Assert.Empty(ContractLauncher.Rows(component, "SELECT IPriceGroup_Code FROM ContractPriceGroupLink WHERE Contract_Code='TD1'"))
        ContractLauncher.Click(list, list.cmdClose)
    End Sub

    <Fact>
    Public Sub ContractList_IsPrinted_WithTheCompanysContracts()
        ' The printed list is checked for its title, a selection limited to company 1 and a row
        ' for TD2 with its label.
        Dim printed As String = ContractLauncher.PrintedListWith("SYSALIXRide", Function() GData.GDataGlobal.GD.SYSALIXRide, "TD2", "Passages imprimés")
        Assert.Contains("Title=Liste des contrats de passages", printed)
        Assert.Contains("Selection={Contract.CompanyCode} ='1'", printed)
        Assert.Contains("Row=1;TD2;Passages imprimés;", printed)
    End Sub
End Class
