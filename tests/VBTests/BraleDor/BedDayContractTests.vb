' Drives the BraleDor contract list through ContractLauncher. The first test puts a price group
' (TPJ1) and a day ticket (TJ) in place, then creates contract TJ1 in the edit window, checks its
' row in the database, reopens it to tick six days a week, and deletes it. The second test inserts
' contract TJ2 directly and checks what printing it produces. Each test deletes its contract code
' before use, and Dispose removes the general rows the first test adds.
Imports GLauncher
Imports BraleDor

''' <summary>
''' Bed-day contracts through the launcher (GLauncher.exe BraleDor): created with a price group, a
''' number of days of a day ticket, listed, edited (six days a week) and deleted.
''' </summary>
Public Class BedDayContractTests
    Implements IDisposable

    ''' <summary>Removes the general data the tests add (GData).</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the instance after each test, so this runs after both tests, even the
        ' printing one, which adds neither row.
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code='TPJ1'", "DELETE FROM Ticket WHERE CompanyCode='1' AND Code='TJ'")
    End Sub

    <Fact>
    Public Sub BedDayContract_IsCreatedListedEditedAndDeleted()
        ' Deleting before inserting lets the inserts run whatever an earlier, interrupted run left
        ' behind.
        ContractLauncher.GeneralData("DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code='TPJ1'",
                                     "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1','TPJ1','Groupe journées')",
                                     "DELETE FROM Ticket WHERE CompanyCode='1' AND Code='TJ'",
                                     "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label, Type) VALUES ('1','TJ',1,1,'Journée',1)")
        Dim list As frmContractList = ContractLauncher.Start("BraleDor")
        Dim component As GData.GAbstractSYSALIXComponent = GData.GDataGlobal.GD.BraleDor
        ' The contract is deleted after Start, so the create step never meets an existing TJ1.
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TJ1'")

        ContractLauncher.Click(list, list.cmdNew)
        Dim window As mdiContract = ContractLauncher.WaitForm(Of mdiContract)()
        ' The controls belong to the window's thread, so they are filled through Invoke.
        window.Invoke(Sub()
                          window.mskCode.Text = "TJ1"
                          window.mskLabel.Text = "Journées essai"
                          window.GComboSPG.SelectItemByCodeAndSuffix("TPJ1", "1")
                          window.GMskNbDay.Text = "5"
                          window.GComboTicket.SelectItemByCodeAndSuffix("TJ1", "1")
                      End Sub)
        ContractLauncher.Click(window, window.cmdOK)
        ' Saving returns to the list, so the test waits until the list is visible again and shows
        ' the new code.
        ContractLauncher.WaitFor(Function() list.Visible AndAlso ContractLauncher.Listed(list).Contains("TJ1"))
        ' One row read back as a single pipe-joined string: label, price group, 5 days, ticket TJ
        ' with min unit 1, and SixDays 0 because the box was left unchecked at creation.
        Assert.Equal({"Journées essai|TPJ1|5|TJ|1|0"}, ContractLauncher.Rows(component, "SELECT Label+'|'+PriceGroup_Code+'|'+CAST(NumberOfDay AS varchar)+'|'+Ticket_Code+'|'+CAST(Ticket_MinUnit AS varchar)+'|'+CAST(SixDays AS varchar) FROM Contract WHERE CompanyCode='1' AND Code='TJ1'"))

        ContractLauncher.ClickOn(list, "TJ1", list.cmdOpen)
        window = ContractLauncher.WaitForm(Of mdiContract)()
        Assert.Equal("TJ1", CStr(window.Invoke(Function() window.GComboTicket.GetSelectedCode())))
        window.Invoke(Sub() window.chkSixDays.CheckState = CheckState.Checked)
        ContractLauncher.Click(window, window.cmdOK)
        ContractLauncher.WaitFor(Function() list.Visible)
        ' The only change made on reopening was the six-days box, so SixDays must now be 1.
        Assert.Equal({"1"}, ContractLauncher.Rows(component, "SELECT SixDays FROM Contract WHERE Code='TJ1'"))

        ContractLauncher.DeleteContract(list, component, "TJ1")
        ContractLauncher.Click(list, list.cmdClose)
    End Sub

    <Fact>
    Public Sub ContractSheet_IsPrinted_ForTheSelectedContract()
        ContractLauncher.GeneralData()
        Dim component As GData.GAbstractSYSALIXComponent = GData.GDataGlobal.GD.BraleDor
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TJ2'")
        ' The contract goes in before Start, so the list can show it without any edit window.
        component.ExecuteQuery("INSERT INTO Contract (CompanyCode, Code, Label, InsertDate, UpdateDate, NumberOfDay, SixDays) VALUES ('1','TJ2','Journées imprimées',CURRENT_TIMESTAMP,CURRENT_TIMESTAMP,3,0)")
        Dim list As frmContractList = ContractLauncher.Start("BraleDor")

        ContractLauncher.SelectContract(list, "TJ2")
        Dim printed As String = ContractLauncher.PrintedList(list, 1)
        ' The row is removed before the assertions, so a failing assertion leaves no TJ2 behind.
        component.ExecuteQuery("DELETE FROM Contract WHERE Code='TJ2'")
        ContractLauncher.Click(list, list.cmdClose)
        ' The title joins the label, code and contract label with two spaces between each.
        Assert.Contains("Title=Contrat de journées  TJ2  Journées imprimées", printed)
        Assert.Contains("Parameter.PContractCode=TJ2", printed)
        Assert.Contains("Row=1;TJ2;Journées imprimées;", printed)
    End Sub
End Class
