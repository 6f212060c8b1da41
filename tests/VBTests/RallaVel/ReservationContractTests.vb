' Runs the contract list and contract window through the launcher against the RallaVel database
' and checks the stored Contract rows with SQL. Each test first recreates its price group and tax
' for company 1 and deletes any leftover contract, then saves and reopens the contract through the
' windows. It waits for the list to come back before each query, and removes the contract, tax and
' price group at the end.
Imports GLauncher
Imports RallaVel

''' <summary>
''' Reservation contracts through the launcher (GLauncher.exe RallaVel): created invoiced by group
''' (price, tax, duration and its unit), listed, changed to invoicing by resource, and deleted.
''' </summary>
Public Class ReservationContractTests

    <Fact>
    Public Sub ReservationContract_IsCreatedListedEditedAndDeleted()
        ' Deleting before inserting lets a rerun after a failed run find no duplicate price group
        ' or tax.
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code='TPR1'",
                                     "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1','TPR1','Groupe réservation')",
                                     "DELETE FROM Tax WHERE CompanyCode='1' AND Code='TTX'",
                                     "INSERT INTO Tax (CompanyCode, Code, Label) VALUES ('1','TTX','Taxe essai')")
        Dim list As frmContractList = ContractLauncher.Start("RallaVel")
        Dim component As GData.GAbstractSYSALIXComponent = GData.GDataGlobal.GD.RallaVel
        ' Clears a TR1 left by an earlier run, so creating it again does not collide.
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TR1'")

        ContractLauncher.Click(list, list.cmdNew)
        Dim window As mdiContract = ContractLauncher.WaitForm(Of mdiContract)()
        ' Control values are set inside Invoke, on the window's own thread.
        window.Invoke(Sub()
                          window.mskCode.Text = "TR1"
                          window.mskLabel.Text = "Réservation essai"
                          window.GComboSalePG.SelectItemByCodeAndSuffix("TPR1", "1")
                          window.SSTab1.SelectedIndex = 1
                          window.optGroupNumber.Checked = True
                          window.mskPrice.Text = "12"
                          window.GComboTax.SelectItemByCodeAndSuffix("TTX", "1")
                          window.mskDuration.Text = "2"
                          window.GEComboDurationUnit.BoundText = CStr(GDeclaration.ERefUnit.EUnitHour)
                      End Sub)
        ContractLauncher.Click(window, window.cmdOK)
        ' Waits until the window has closed back to the list and the list shows the new code, so
        ' the row is saved before it is queried.
        ContractLauncher.WaitFor(Function() list.Visible AndAlso ContractLauncher.Listed(list).Contains("TR1"))
        ' Expected row: group invoicing stored as type 1, price group TPR1, price 12, tax TTX,
        ' duration 2 and duration unit 4.
        Assert.Equal({"1|TPR1|12|TTX|2|4"}, ContractLauncher.Rows(component, "SELECT CAST(CType AS varchar)+'|'+PriceGroup_Code+'|'+CAST(Price AS varchar)+'|'+TaxCode+'|'+CAST(Duration AS varchar)+'|'+CAST(DurationUnit AS varchar) FROM Contract WHERE CompanyCode='1' AND Code='TR1'"))

        ContractLauncher.ClickOn(list, "TR1", list.cmdOpen)
        window = ContractLauncher.WaitForm(Of mdiContract)()
        ' The reopened window must show the stored duration unit 4 again.
        Assert.Equal("4", CStr(window.Invoke(Function() window.GEComboDurationUnit.BoundText)))
        window.Invoke(Sub()
                          window.SSTab1.SelectedIndex = 1
                          window.optResourceNumber.Checked = True
                          window.GComboInvoicePG.SelectItemByCodeAndSuffix("TPR1", "1")
                      End Sub)
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible)
        ' After switching to resource invoicing, type becomes 0, the invoice price group is TPR1
        ' and the price is NULL, which COALESCE turns into an empty field.
        Assert.Equal({"0|TPR1|"}, ContractLauncher.Rows(component, "SELECT CAST(CType AS varchar)+'|'+IPriceGroup_Code+'|'+COALESCE(CAST(Price AS varchar),'') FROM Contract WHERE Code='TR1'"))

        ' Removes the contract through the list, so the same code can be created on the next run.
        ContractLauncher.DeleteContract(list, component, "TR1")
        ContractLauncher.Click(list, list.cmdClose)
        ' A tax left behind would stop the accounting-date run of the invoicing tests (a ticket per tax).
        ContractLauncher.GeneralData("DELETE FROM Tax WHERE CompanyCode='1' AND Code='TTX'", "DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code='TPR1'")
    End Sub

    ''' <summary>A contract priced 12.5 keeps its cents when it is reopened, relabelled and saved.</summary>
    <Fact>
    Public Sub ReservationContract_KeepsItsPriceCentsWhenSavedAgain()
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code='TPR1'",
                                     "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1','TPR1','Groupe réservation')",
                                     "DELETE FROM Tax WHERE CompanyCode='1' AND Code='TTX'",
                                     "INSERT INTO Tax (CompanyCode, Code, Label) VALUES ('1','TTX','Taxe essai')")
        Dim list As frmContractList = ContractLauncher.Start("RallaVel")
        Dim component As GData.GAbstractSYSALIXComponent = GData.GDataGlobal.GD.RallaVel
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TR2'")

        ContractLauncher.Click(list, list.cmdNew)
        Dim window As mdiContract = ContractLauncher.WaitForm(Of mdiContract)()
        window.Invoke(Sub()
                          window.mskCode.Text = "TR2"
                          window.mskLabel.Text = "Réservation essai"
                          window.GComboSalePG.SelectItemByCodeAndSuffix("TPR1", "1")
                          window.SSTab1.SelectedIndex = 1
                          window.optGroupNumber.Checked = True
                          ' CStr formats 12.5 in the current culture, so the text matches what the
                          ' form parses in that culture.
                          window.mskPrice.Text = CStr(12.5)
                          window.GComboTax.SelectItemByCodeAndSuffix("TTX", "1")
                          window.mskDuration.Text = "2"
                          window.GEComboDurationUnit.BoundText = CStr(GDeclaration.ERefUnit.EUnitHour)
                      End Sub)
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible AndAlso ContractLauncher.Listed(list).Contains("TR2"))

        ContractLauncher.ClickOn(list, "TR2", list.cmdOpen)
        window = ContractLauncher.WaitForm(Of mdiContract)()
        ' Only the label changes on reopening; the price is saved again as the form reloaded it.
        window.Invoke(Sub() window.mskLabel.Text = "Réservation renommée")
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible)
        ' The price must still read 12.5 after the second save, so the cents survive the reload
        ' and save.
        Assert.Equal({"Réservation renommée|12.5"}, ContractLauncher.Rows(component, "SELECT Label+'|'+CAST(Price AS varchar) FROM Contract WHERE CompanyCode='1' AND Code='TR2'"))

        ContractLauncher.DeleteContract(list, component, "TR2")
        ContractLauncher.Click(list, list.cmdClose)
        ' Same cleanup as the first test, so no test tax or price group is left for later tests.
        ContractLauncher.GeneralData("DELETE FROM Tax WHERE CompanyCode='1' AND Code='TTX'", "DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code='TPR1'")
    End Sub
End Class
