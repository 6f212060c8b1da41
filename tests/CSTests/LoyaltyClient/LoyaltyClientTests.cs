/*
 * Tests that call the loyalty web service over HTTP through the generated client, sharing the
 * "LoyaltyService" collection fixture, which sets up the login and the running service. Each test
 * builds a client with Client() and checks the service's answers. Tests in one xUnit collection
 * run one after another, so the clearing in the constructor gives each test an empty set of 87...
 * customers. The expected codes such as 870000001 depend on that clearing.
 */
using System;
using System.Linq;
using System.Web.Services.Protocols;
using LoyaltyTester.LoyaltyClient;
using Xunit;

namespace CSTests.LoyaltyClientTests
{
    /// <summary>
    /// The loyalty web service's methods as a web partner calls them: through the client the
    /// tester (088) holds, over HTTP, with its login in the SOAP header.
    /// </summary>
    [Collection("LoyaltyService")]
    public class LoyaltyClientTests
    {
        public LoyaltyClientTests()
        {
            // Without this clearing, customers left by an earlier test would remain, and the first
            // save would no longer get 870000001.
            LoyaltyService.ClearCustomers();
        }

        /// <summary>
        /// The password parameter lets AWrongLogin_IsRefused send a bad login. Tenant and user
        /// always come from the fixture.
        /// </summary>
        private static loyaltyclient Client(string password = LoyaltyService.Password)
        {
            var client = new loyaltyclient();
            client.Url = LoyaltyService.Url;
            client.AuthenticationHeaderValue = new AuthenticationHeader { Tenant = LoyaltyService.Tenant, UserName = LoyaltyService.User, Password = password };
            return client;
        }

        [Fact]
        public void ACustomerSavedWithACard_TakesTheCashDesksNextCode_IsFound_AndChanged()
        {
            var service = Client();
            // Set one second back so that both saves below fall after it in GetLastModifiedB2C.
            DateTime before = DateTime.Now.AddSeconds(-1);
            var customer = new Client
            {
                Name = "LEGRAND", SurName = "Alice", BirthDate = new DateTime(1985, 3, 9), Mail = "alice@example.org", Sex = GenderEnum.Female,
                DataCarrier = new DataCarrierDescriptor { ChipId = "123", SerialNumber = "4567" },
                PointDetails = new[] { new PointDetail { OperationDate = new DateTime(2025, 1, 5), Points = 50, Label = "Bienvenue" } }
            };
            string id = service.SaveB2C(customer);
            // The first save of the cleared cash desk gets 870000001, and the next gets 870000002.
            Assert.Equal("870000001", id);
            Assert.Equal("870000002", service.SaveB2C(new Client { Name = "LEGRAND", SurName = "Bob", BirthDate = new DateTime(1990, 1, 1) }));

            Client found = service.GetB2C(id);
            Assert.Equal("LEGRAND", found.Name);
            Assert.Equal(GenderEnum.Female, found.Sex);
            Assert.Equal(new DateTime(1985, 3, 9), found.BirthDate);
            Assert.Equal("123", found.DataCarrier.ChipId);
            Assert.Equal("4567", found.DataCarrier.SerialNumber);
            // 4 matches the Luhn check digit of the serial number 4567. Doubling every second
            // digit from the right gives 7×2=14→5 and 5×2=10→1, then 5+6+1+4=16, and 10−6=4.
            Assert.Equal(4, found.DataCarrier.LuhnNumber);
            Assert.Equal(50, found.PointDetails.Single().Points);
            // An unknown code gives null rather than a SOAP fault.
            Assert.Null(service.GetB2C("879999999"));

            // No birth date (partners send 1900-01-01 for none), or hers with her mail: found; another date: not.
            Assert.Equal(id, service.GetB2Cs("LEGRAND", "Alice", new DateTime(1900, 1, 1), "").Single().Id);
            Assert.Equal(id, service.GetB2Cs("LEGRAND", "Alice", new DateTime(1985, 3, 9), "alice@example.org").Single().Id);
            Assert.Empty(service.GetB2Cs("LEGRAND", "Alice", new DateTime(1985, 3, 10), ""));
            // Customers outside the test cash desk may also have changed since before, hence the
            // "87" filter. Ordering avoids depending on the service's order.
            Assert.Equal(new[] { "870000001", "870000002" }, service.GetLastModifiedB2C(before).Select(c => c.Id).Where(c => c.StartsWith("87")).OrderBy(c => c));

            found.Name = "LEGRAND-MARTIN";
            found.PointDetails = null;
            found.DataCarrier = null;
            // Saving with the Id already set changes that customer and returns the same code, even
            // with PointDetails and DataCarrier null.
            Assert.Equal(id, service.SaveB2C(found));
            Assert.Equal("LEGRAND-MARTIN", service.GetB2C(id).Name);
        }

        [Fact]
        public void PointsSent_AreRecorded_AndTheBalanceGivesThoseOfOtherCashDesks()
        {
            var service = Client();
            string id = service.SaveB2C(new Client { Name = "PETIT", SurName = "Luc", BirthDate = new DateTime(1970, 6, 1) });
            Assert.True(service.SavePointBalance(id, new[]
            {
                new PointDetail { OperationDate = new DateTime(2025, 2, 1), Points = 30, Label = "Forfait" },
                new PointDetail { OperationDate = new DateTime(2025, 2, 2), Points = -10, Label = "Cadeau" }
            }));
            // A sale at the resort's cash desk 01 brings more.
            LoyaltyService.Run("INSERT INTO MileHisto (CompanyCode, ClientCode, CashDeskCompanyCode, CashDeskCode, InsertDate, OperationDate, Label, OperationType, Quantity) VALUES ('1', ?, '1', '01', ?, ?, 'Caisse', 0, 20)",
                id, DateTime.Now, new DateTime(2025, 2, 3));

            // Both sent lines and the cash desk's 20 come back, in this order.
            Assert.Equal(new long[] { 30, -10, 20 }, service.GetB2C(id).PointDetails.Select(p => p.Points));
            // Only the points from cash desk 01 are returned, not those this partner sent.
            PointDetail other = service.GetPointBalance(id, new DateTime(2025, 1, 1)).Single();
            Assert.Equal(20, other.Points);
            Assert.Equal("Caisse", other.Label);
            // A date after the sale's operation date (2025-02-03) leaves nothing.
            Assert.Empty(service.GetPointBalance(id, new DateTime(2025, 2, 4)));
        }

        [Fact]
        public void AWrongLogin_IsRefused()
        {
            // GetVersion answers even with a wrong password. The other calls below are refused
            // with a SoapException.
            Assert.Equal("1.0", Client("wrong").GetVersion());
            var refused = Assert.Throws<SoapException>(() => Client("wrong").GetB2C("870000001"));
            Assert.Contains("Login Error", refused.Message);
            Assert.Throws<SoapException>(() => Client("wrong").SaveB2C(new Client { Name = "X" }));
        }
    }
}
