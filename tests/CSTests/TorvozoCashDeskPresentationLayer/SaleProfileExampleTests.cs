/*
 * Adds a sale profile for company 1 through the cash desk example. It then reads the profile back
 * from the CashDeskModel tables and through the example's own listing. The finally block deletes
 * the profile's company links and then its model row, both found by the profile's identifier in
 * ExternalRef, so a failed assertion leaves no row behind.
 */
using System.Linq;
using CSTests.GDTAImportTests;
using GData;
using Torvozo.CashDeskPresentationLayer;
using Xunit;

namespace CSTests.TorvozoCashDeskPresentationLayer
{
    /// <summary>The sale profiles as the cash desk example shows and writes them (GData's CashDeskModel).</summary>
    [Collection("DtaBackOffice")]
    public class SaleProfileExampleTests
    {
        [Fact]
        public void ANewSaleProfile_IsWrittenWithItsIdentifier_ServesEveryCompany_AndIsListed()
        {
            GCompany company = GCompany.GetCompanyByCode("1");
            var profile = new SaleProfile("Après-midi");
            try
            {
                Assert.True(SaleProfileExample.Program.AddSaleProfile(company, profile));

                // The generated model code is looked up by the identifier, and Single fails unless
                // exactly one row matches.
                string code = DtaBackOffice.Rows("SELECT Code FROM CashDeskModel WHERE CompanyCode='1' AND ExternalRef=?", profile.Identifier).Single();
                // The one company link holds *, for every company.
                Assert.Equal(new[] { "*" }, DtaBackOffice.Rows("SELECT Company_Code FROM CashDeskModelCompany WHERE CashDeskModel_CompanyCode='1' AND CashDeskModel_Code=?", code));
                // The listing returns the profile with the model code as its identifier.
                Assert.Contains(SaleProfileExample.Program.GetSaleProfiles(company), p => p.Identifier == code && p.Name == "Après-midi");
            }
            finally
            {
                // Links go first: their subquery finds the model code through the CashDeskModel
                // row, which is deleted next.
                DtaBackOffice.Run("DELETE FROM CashDeskModelCompany WHERE CashDeskModel_CompanyCode='1' AND CashDeskModel_Code IN (SELECT Code FROM CashDeskModel WHERE CompanyCode='1' AND ExternalRef=?)", profile.Identifier);
                DtaBackOffice.Run("DELETE FROM CashDeskModel WHERE CompanyCode='1' AND ExternalRef=?", profile.Identifier);
            }
        }
    }
}
