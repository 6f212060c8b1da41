/*
 * Registers the CRM example's providers against the customer database and checks each dispatcher
 * the front end calls: customers, family links, cards, families, orders, currencies and letter
 * templates. Every test works in company 94. The constructor initialises the GGCLient connection,
 * registers the providers through Program.Register and deletes the company's rows in five tables,
 * and Dispose deletes them again. Tests insert rows with raw SQL and compare results as
 * pipe-joined, trimmed cell strings.
 */
using System;
using System.Data;
using System.Diagnostics;
using System.IO;
using System.Linq;
using CRMExample;
using CSTests.GDTAImportTests;
using GGCLient;
using Torvozo.CRMServices;
using Torvozo.Services;
using Xunit;

namespace CSTests.TorvozoCRMServices
{
    /// <summary>
    /// The CRM example's host: its providers (GGCLient's customers, families, cards and orders,
    /// GData's currencies, the model letters) registered in the dispatchers and called as its front
    /// end calls them, for company 94 of the customer database.
    /// </summary>
    [Collection("DtaBackOffice")]
    public class CRMExampleTests : IDisposable
    {
        /// <summary>
        /// Company 94, the CompanyCode that every insert and delete here uses.
        /// </summary>
        private readonly LoginView _login = new LoginView("94", "ADMIN", "fr-FR");

        public CRMExampleTests()
        {
            // GB's error text becomes the assertion's message when initialisation fails.
            Assert.True(GGCLientGlobal.GGC.Init(false, ""), GBasic.GBasicGlobal.GB.Error.ToString());
            Program.Register();
            Clean();
        }

        public void Dispose()
        {
            Clean();
        }

        private static void Client(string sql)
        {
            Assert.True(GGCLientGlobal.GGC.ExecuteQuery(sql), GBasic.GBasicGlobal.GB.Error.ToString());
        }

        private static void Clean()
        {
            // The tables whose rows carry a client code are emptied before Client.
            foreach (string table in new[] { "Member", "Family", "BadgeHisto", "CurrentOrder", "Client" })
                Client("DELETE FROM " + table + " WHERE CompanyCode='94'");
        }

        /// <summary>The Martin family: Léa (1) its head, Paul (2) its other member, his card and order.</summary>
        private static void Family()
        {
            Client("INSERT INTO Client (CompanyCode, Code, Name, SurName) VALUES ('94', '1', 'MARTIN', 'Léa'), ('94', '2', 'MARTIN', 'Paul')");
            Client("INSERT INTO Family (CompanyCode, Code, Label) VALUES ('94', 'F1', 'Famille Martin')");
            // FamilyChef 1 makes Léa the head; 0 makes Paul a plain member.
            Client("INSERT INTO Member (CompanyCode, Family_Code, Client_Code, FamilyChef) VALUES ('94', 'F1', '1', 1), ('94', 'F1', '2', 0)");
        }

        private static string[] Rows(DataTable table)
        {
            // Each row becomes its values converted to strings, trimmed and joined with |. A null
            // or DBNull converts to an empty string, which gives the empty fields in 7|DURAND||.
            return table.Rows.Cast<DataRow>().Select(r => string.Join("|", r.ItemArray.Select(v => Convert.ToString(v).Trim()))).ToArray();
        }

        [Fact]
        public void Customer_IsCreatedWithTheNextCode_AndListedInThePad()
        {
            // With code 7 taken, the new customer must get code 8, as the listed rows show.
            Client("INSERT INTO Client (CompanyCode, Code, Name) VALUES ('94', '7', 'DURAND')");
            B2CCustomerView customer = B2CCustomerServiceManager.MyInstance.CreateNewB2CCustomer(_login);
            customer.LastName = "MARTIN";
            customer.FirstName = "Léa";
            customer.Town = "Chambéry";

            // UpdateObject's nullable answer must be true.
            Assert.True(B2CCustomerServiceManager.MyInstance.UpdateObject(_login, customer).Value);

            Assert.Equal(new[] { "7|DURAND||", "8|MARTIN|Léa|Chambéry" }, Rows(B2CCustomerServiceManager.MyInstance.GetDataTable(_login, 0)));
        }

        [Fact]
        public void Links_MakeAFamilysHeadTheParentOfItsOtherMembers()
        {
            Family();
            var links = B2CCustomerLinkServiceManager.MyInstance;
            // Paul's parent is the head, Léa; the head has no parent, and her children are the
            // other members, here Paul.
            Assert.Equal(new[] { "1" }, links.GetParents(_login, new ShortView("2", "2", "")).Select(v => v.Id));
            Assert.Empty(links.GetParents(_login, new ShortView("1", "1", "")));
            Assert.Equal(new[] { "2" }, links.GetChildren(_login, new ShortView("1", "1", "")).Select(v => v.Id));
        }

        [Fact]
        public void Cards_AreTheCustomersBadges()
        {
            Family();
            Client("INSERT INTO BadgeHisto (CompanyCode, NumBadge, Client_Code, Valid) VALUES ('94', '0101-0042', '2', 1), ('94', '0101-0043', '2', 0)");
            CardView[] cards = CardServiceManager.MyInstance.GetCards(_login, new ShortView("2", "2", ""));
            // A card's id is its badge number, and a badge with Valid 0 gets (not valid) after its
            // text.
            Assert.Equal(new[] { "0101-0042|0101-0042", "0101-0043|0101-0043 (not valid)" }, cards.Select(c => c.Id + "|" + c.StringRepresentation));
        }

        [Fact]
        public void Families_AreListedWithTheirMembersCount()
        {
            Family();
            // The count 2 is F1's two Member rows.
            Assert.Equal(new[] { "F1|Famille Martin|2" }, Rows(FamilyServiceManager.MyInstance.GetDataTable(_login, 0)));
        }

        [Fact]
        public void Orders_AreTheCompanysCurrentOrders()
        {
            Family();
            Client("INSERT INTO CurrentOrder (CompanyCode, Code, Client_Code, TotalAmount) VALUES ('94', 'W1', '1', 60)");
            // Columns: order code, client code, an empty field and the total.
            Assert.Equal(new[] { "W1|1||60" }, Rows(OrderServiceManager.MyInstance.GetDataTable(_login, 0)));
        }

        [Fact]
        public void Currency_IsGDatasMainCurrency_FormattedAndConvertedByIt()
        {
            CurrencyServiceManager currencies = CurrencyServiceManager.MyInstance;
            CurrencyView euro = currencies.GetMainCurrency();
            Assert.Equal("EUR", euro.Id);
            Assert.Equal("Euro", currencies.GetCurrency("EUR").StringRepresentation);
            // Only the euro sign is checked, not the number's layout.
            Assert.Contains("€", currencies.Format(12.5m, euro));
            // Converting to the same currency keeps the amount.
            Assert.Equal(12.5m, currencies.Convert(12.5m, euro, euro));
        }

        [Fact]
        public void Currency_TheExampleIsAskedAnUnknownOne_SaysSo()
        {
            string example = Path.Combine(DtaBackOffice.Root, "094_TorvozoCRMServices", "example", "bin", "Debug", "net48", "CRMExample.exe");
            // Runs the example's executable under mono with the currency command, an amount and
            // the code XYZ. Both streams are redirected so the error text can be read.
            using (var p = Process.Start(new ProcessStartInfo("mono", "\"" + example + "\" 1 ADMIN ADMIN currency 12.5 XYZ") { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true }))
            {
                // Output is read to its end before the error stream; only the error text is
                // checked.
                p.StandardOutput.ReadToEnd();
                Assert.Contains("Unknown currency XYZ", p.StandardError.ReadToEnd());
                p.WaitForExit();
            }
        }

        [Fact]
        public void Letters_DefaultTemplatesAreTheModelLetters()
        {
            // The ids are sorted before the comparison, so the order the manager returns them in
            // does not matter.
            Assert.Equal(new[] { "Relance1", "Relance2", "Relance3" }, LetterServiceManager.MyInstance.GetLetterConfigurationDefaultTemplates().Select(t => t.Id).OrderBy(id => id));
        }
    }
}
