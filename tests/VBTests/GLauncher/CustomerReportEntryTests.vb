''' <summary>GLauncher GReportClient SaleHisto &lt;from&gt; &lt;to&gt; (dates in the user's culture): the customers' sales of the period, made, headed and shown in the report window.</summary>
<Collection("GData")>
Public Class CustomerReportEntryTests

    ''' <summary>
    ''' Removes this test's rows from both databases. It runs before seeding and in Finally, so a
    ''' failed run's client, sale, ticket and price group do not remain.
    ''' </summary>
    Private Shared Sub RemoveData()
        StateData.Execute("GGClient", "DELETE FROM ClientSaleOperation WHERE CashState_InternalRef='GL1'", "DELETE FROM Client WHERE CompanyCode='1' AND Code='GLC1'")
        StateData.Execute("GData", "DELETE FROM Ticket WHERE CompanyCode='1' AND Code='GLJ'", "DELETE FROM PriceGroup WHERE CompanyCode='1' AND Code='GLPUB'")
    End Sub

    <Fact>
    Public Sub SaleHisto_ShowsThePeriodsSales()
        RemoveData()
        ' Seeds one sale of 2 units of ticket GLJ at 40 each, amount 80, accounted on 5 March
        ' 2032, which falls inside the period asked.
        StateData.Execute("GGClient", "INSERT INTO Client (CompanyCode, Code, Name, SurName, ClientType, NPAI) VALUES ('1', 'GLC1', 'Martin', 'Paul', 'PART', 0)",
                          "INSERT INTO ClientSaleOperation (CompanyCode, CashState_InternalRef, InternalRef, TransactionCode, AccountingDate, TicketCompanyCode, TicketCode, TicketMinUnit, TicketUsage, TicketLabel, TicketPrice, TicketQuantity, Amount, PriceGroupCode, ClientCode) VALUES " &
                          "('1', 'GL1', 1, 5, '2032-03-05', '1', 'GLJ', 1, 2, 'Forfait 2 jours', 40, 2, 80, 'GLPUB', 'GLC1')")
        ' The ticket and price group that the sale refers to, in the general database.
        StateData.Execute("GData", "INSERT INTO Ticket (CompanyCode, Code, MinUnit, MaxUnit, Label) VALUES ('1', 'GLJ', 1, 6, 'Forfait')", "INSERT INTO PriceGroup (CompanyCode, Code, Label) VALUES ('1', 'GLPUB', 'Public')")
        Dim output As String = StateData.NewReportFolder()
        Try
            Using New FrenchCulture()
                ' Under the French culture the dates are read day first, giving 1 to 31 March
                ' 2032.
                LibraryLauncher.Start("GReportClient", "SaleHisto", "01/03/2032", "31/03/2032")
                Dim report As String = StateData.WaitForReport(output, "SaleHisto.view.1.txt")
                Dim viewer As GUI.GReportViewer = ContractLauncher.WaitForm(Of GUI.GReportViewer)()
                viewer.BeginInvoke(New Action(AddressOf viewer.Close))
                ' Closing the viewer and then the main window lets the launcher thread end, which
                ' WaitEnded checks.
                ContractLauncher.Main.BeginInvoke(New Action(AddressOf ContractLauncher.Main.Close))
                LibraryLauncher.WaitEnded()
                ' One SaleHisto row must carry the seeded sale: price group GLPUB, its label,
                ' quantity 2, price 40 and amount 80.
                Assert.Contains(StateData.Rows(report, "SaleHisto"), Function(r) r.StartsWith("1;GLJ02;GLPUB;Forfait 2 jours;2;40;0;80;"))
            End Using
        Finally
            ' The variable belongs to the whole process, so it is cleared to keep later launchers'
            ' reports out of this test's folder.
            Environment.SetEnvironmentVariable("CRYSTAL_OUTPUT_DIR", Nothing)
            RemoveData()
        End Try
    End Sub
End Class
