' Checks that the miles model window saves its debit discount group, picked from a combo box, as
' three columns of the model row. The test puts its own discount group into the data database
' first, then creates model MI4 through the plug-in's model list, reads the saved row back and
' removes what it added.
Imports GBasic

Partial Public Class GLoyaltyMilesTests
    ''' <summary>A miles model with its "Produits de débit" (a discount group) is saved with the group and its type's code.</summary>
    <Fact>
    Public Sub Model_WithDebitProducts_IsSavedWithTheGroup()
        ' The code of the discount group type is read from the data component, not written as a
        ' literal, so the inserted group and the expected row both use whatever value the data
        ' database holds.
        Dim discount As String = GData.GDataGlobal.GD.GetGroupTypeCode(GData.GDeclaration.EGroupTypeCode.ETGroupDiscountING).Value
        CardSite.Run("GLoyaltyMiles", "DELETE FROM Miles")
        CardSite.Run("GLoyaltyMiles", "DELETE FROM ContractPriceGroup")
        CardSite.Run("GLoyaltyMiles", "DELETE FROM ManagementModel")
        ' Removing TDISC before inserting it lets the test run again after a run that stopped
        ' before its Finally block, without a duplicate key.
        CardSite.Run("GData", "DELETE FROM TGroup WHERE CompanyCode='1' AND Code='TDISC'")
        CardSite.Run("GData", "INSERT INTO TGroup (CompanyCode, GroupType_Code, Code, Label) VALUES ('1', '" & discount & "', 'TDISC', 'Remises')")
        Try
            Dim list As Form = site.OpenModelList(GUICard.GDeclaration.ETypeCard.ELoyaltyMiles)
            site.CreateModel(list, "MI4", "Miles remises", Sub(m)
                                                               ' Index 0 in both combos must be the TDISC group
                                                               ' inserted above, since the assertion expects its
                                                               ' company, type and code.
                                                               PlugInSite.Find(Of GXComboBox.GComboBox)(m, "gComboDebitProduct").SelectedIndex = 0
                                                               PlugInSite.Find(Of GXComboBox.GComboBox)(m, "gComboDebitProducts").SelectedIndex = 0
                                                           End Sub)
            Assert.Equal({"1|" & discount & "|TDISC"}, CardSite.Rows("GLoyaltyMiles", "SELECT Debit_TGroupCompanyCode, Debit_TGroupType, Debit_TGroupCode FROM ManagementModel WHERE Code='MI4'"))
            site.Main.Invoke(Sub() list.Close())
        Finally
            ' Only the models and the test group are removed here; the Miles and
            ' ContractPriceGroup rows were already cleared at the start.
            CardSite.Run("GLoyaltyMiles", "DELETE FROM ManagementModel")
            CardSite.Run("GData", "DELETE FROM TGroup WHERE CompanyCode='1' AND Code='TDISC'")
        End Try
    End Sub
End Class
