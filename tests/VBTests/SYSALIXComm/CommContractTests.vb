' Works commission contracts end to end through the launcher's windows, checking the SYSALIXComm
' tables after creation, editing and deletion, and checks the printed contract list. The creation
' test needs a price group, a calendar and a period type of that calendar as general data. Dispose
' removes them after each test, period types before their calendar.
Imports GLauncher
Imports SYSALIXComm

''' <summary>
''' Commission contracts through the launcher (GLauncher.exe SYSALIXComm): created with a turnover,
''' a sale price group and a rate for a period type of its calendar, listed, edited and deleted.
''' </summary>
Public Class CommContractTests
    Implements IDisposable

    ''' <summary>Removes the general data the tests add (GData).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code='TPC1'", "DELETE FROM PeriodType WHERE CompanyCode='1' AND Calendar_Code='TCC'", "DELETE FROM Calendar WHERE CompanyCode='1' AND Code='TCC'")
    End Sub

    <Fact>
    Public Sub CommContract_IsCreatedListedEditedAndDeleted()
        ' The calendar and its period type share Calendar_Type 6, and HS is the calendar's only
        ' period type, so it is the one the rate below is entered for.
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code='TPC1'",
                                     "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1','TPC1','Groupe commission')",
                                     "DELETE FROM Calendar WHERE CompanyCode='1' AND Code='TCC'",
                                     "INSERT INTO Calendar (CompanyCode, Code, Type, Label) VALUES ('1','TCC',6,'Saisons')",
                                     "DELETE FROM PeriodType WHERE CompanyCode='1' AND Calendar_Code='TCC'",
                                     "INSERT INTO PeriodType (CompanyCode, Calendar_Code, Calendar_Type, Code, Label) VALUES ('1','TCC',6,'HS','Haute saison')")
        Dim list As frmContractList = ContractLauncher.Start("SYSALIXComm")
        Dim component As GData.GAbstractSYSALIXComponent = GData.GDataGlobal.GD.SYSALIXComm
        ' Commission lines and price group rows go before the Contract row they refer to, clearing
        ' any TC1 left by an earlier run.
        component.ExecuteQuery("DELETE FROM ContractComm WHERE Contract_Code='TC1'")
        component.ExecuteQuery("DELETE FROM ContractPriceGroup WHERE Contract_Code='TC1'")
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TC1'")

        ContractLauncher.Click(list, list.cmdNew)
        Dim window As mdiContract = ContractLauncher.WaitForm(Of mdiContract)()
        window.Invoke(Sub()
                          window.mskCode.Text = "TC1"
                          window.mskLabel.Text = "Commission essai"
                          window.mskTurnover.Text = "1000"
                          ContractLauncher.SelectItem(window.lstPG, "TPC1")
                          window.cmdAddPG.PerformClick()
                          window.SSTab1.SelectedIndex = 2
                          ' After calendar TCC is chosen, row 0 of ListComm is HS, the only period
                          ' type inserted. Its column 1 takes the rate 7.5, which the assert reads
                          ' back as DiscountRate HS|7.5.
                          window.GComboCal.SelectItemByCodeAndSuffix("TCC", "1")
                          window.ListComm.Bookmark = 0
                          window.ListComm.Columns(1).Value = 7.5
                      End Sub)
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible AndAlso ContractLauncher.Listed(list).Contains("TC1"))
        ' Turnover typed as 1000 must cast back to exactly 1000, with no decimals, for the row to
        ' match; the sale group is checked with PGType 0.
        Assert.Equal({"Commission essai|1000"}, ContractLauncher.Rows(component, "SELECT Label+'|'+CAST(Turnover AS varchar) FROM Contract WHERE CompanyCode='1' AND Code='TC1'"))
        Assert.Equal({"TPC1"}, ContractLauncher.Rows(component, "SELECT PriceGroup_Code FROM ContractPriceGroup WHERE Contract_Code='TC1' AND PGType=0"))
        Assert.Equal({"HS|7.5"}, ContractLauncher.Rows(component, "SELECT PeriodType_Code+'|'+CAST(DiscountRate AS varchar) FROM ContractComm WHERE Contract_Code='TC1'"))

        ContractLauncher.ClickOn(list, "TC1", list.cmdOpen)
        window = ContractLauncher.WaitForm(Of mdiContract)()
        Assert.Equal("1000", CStr(window.Invoke(Function() window.mskTurnover.Text)))
        window.Invoke(Sub() window.mskLabel.Text = "Commission modifiée")
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible)
        Assert.Equal({"Commission modifiée"}, ContractLauncher.Rows(component, "SELECT Label FROM Contract WHERE Code='TC1'"))
        ' Only the label is changed, so the HS commission line must survive the save unchanged.
        Assert.Equal({"HS"}, ContractLauncher.Rows(component, "SELECT PeriodType_Code FROM ContractComm WHERE Contract_Code='TC1'"))

        ContractLauncher.DeleteContract(list, component, "TC1")
        ' Deleting through the list must also remove the contract's commission lines.
        Assert.Empty(ContractLauncher.Rows(component, "SELECT PeriodType_Code FROM ContractComm WHERE Contract_Code='TC1'"))
        ContractLauncher.Click(list, list.cmdClose)
    End Sub

    <Fact>
    Public Sub ContractList_IsPrinted_WithTheCompanysContracts()
        ' Same print check as for the other contract kinds, here with a commission contract TC2
        ' and its own title expected.
        Dim printed As String = ContractLauncher.PrintedListWith("SYSALIXComm", Function() GData.GDataGlobal.GD.SYSALIXComm, "TC2", "Commission imprimée")
        Assert.Contains("Title=Liste des contrats de commission", printed)
        Assert.Contains("Selection={Contract.CompanyCode} ='1'", printed)
        Assert.Contains("Row=1;TC2;Commission imprimée;", printed)
    End Sub
End Class
