' Reproduces one order of input in the ride contract window: Utilisé is ticked on the price group
' row before its valuation group is given. It then checks that OK stays disabled until the
' valuation is set and that saving stores the link.
Imports GLauncher
Imports SYSALIXRide

Partial Public Class RideContractTests
    ''' <summary>
    ''' "Utilisé" ticked before the valuation group is chosen: the row's empty valuation cell keeps
    ''' OK disabled (it ended the launcher on a NullReferenceException); once chosen, the contract
    ''' is saved with its link.
    ''' </summary>
    <Fact>
    Public Sub UsedTickedBeforeTheValuationGroup_KeepsOKDisabled()
        ' Same price groups as the main ride test, so the class's Dispose removes them after this
        ' test too.
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code IN ('TPD1','TPD2')",
                                     "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1','TPD1','Groupe passages'), ('1','TPD2','Groupe valorisation')")
        Dim list As frmContractList = ContractLauncher.Start("SYSALIXRide")
        Dim component As GData.GAbstractSYSALIXComponent = GData.GDataGlobal.GD.SYSALIXRide
        ' Link and price group rows are removed before the Contract row they refer to.
        component.ExecuteQuery("DELETE FROM ContractPriceGroupLink WHERE Contract_Code='TD3'")
        component.ExecuteQuery("DELETE FROM ContractPriceGroup WHERE Contract_Code='TD3'")
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TD3'")

        ContractLauncher.Click(list, list.cmdNew)
        Dim window As mdiContract = ContractLauncher.WaitForm(Of mdiContract)()
        window.Invoke(Sub()
                          window.mskCode.Text = "TD3"
                          window.mskLabel.Text = "Passages cochés"
                          ContractLauncher.SelectItem(window.lstPG, "TPD1")
                          window.cmdAddPG.PerformClick()
                          window.SSTab1.SelectedIndex = 1
                          window.TDBGrid1.Bookmark = 0
                          ' Column 2 ticked while column 3, the valuation group, is still empty is
                          ' the state under test.
                          window.TDBGrid1.Columns(2).Value = 1
                          window.cmbInvoiceMode.SelectedIndex = 0
                      End Sub)
        ' OK must be disabled here; Invoke runs the read on the window's thread.
        Assert.False(window.Invoke(Function() window.cmdOK.Enabled))
        window.Invoke(Sub()
                          ' Once column 3 holds TPD2|1 and the second invoice mode is chosen, the
                          ' save goes through and the link pairs TPD1 with TPD2.
                          window.TDBGrid1.Columns(3).Value = "TPD2|1"
                          window.cmbInvoiceMode.SelectedIndex = 1
                      End Sub)
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible AndAlso ContractLauncher.Listed(list).Contains("TD3"))
        Assert.Equal({"TPD1|TPD2"}, ContractLauncher.Rows(component, "SELECT IPriceGroup_Code+'|'+RPriceGroup_Code FROM ContractPriceGroupLink WHERE Contract_Code='TD3'"))

        ContractLauncher.DeleteContract(list, component, "TD3")
        ContractLauncher.Click(list, list.cmdClose)
    End Sub
End Class
