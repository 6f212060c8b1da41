using System;
using System.Data.Odbc;
using System.Diagnostics;
using System.IO;
using System.Net;
using Xunit;

namespace CSTests.LoyaltyClientTests
{
    /// <summary>
    /// The loyalty web service (087) running on this machine as its start script starts it (started
    /// here, and stopped at the end, when it isn't running yet), and a web partner of the tests' own
    /// on its client database (DSN GGClient): tenant CSTESTS, user LOYALTY, cash desk 87, whose
    /// customers (codes 87...) of company 1 each test clears first.
    /// </summary>
    public class LoyaltyService : IDisposable
    {
        public const string Url = "http://127.0.0.1:8087/loyaltyclient.asmx";
        public const string Tenant = "CSTESTS", User = "LOYALTY", Password = "secret";
        private readonly string script;
        private readonly bool started;

        public LoyaltyService()
        {
            var dir = new DirectoryInfo(Path.GetDirectoryName(typeof(LoyaltyService).Assembly.Location));
            while (!Directory.Exists(Path.Combine(dir.FullName, "087_LoyaltyClient"))) dir = dir.Parent;
            script = Path.Combine(dir.FullName, "087_LoyaltyClient", "start.sh");
            ClearCustomers();
            Run("DELETE FROM WebLogin WHERE Tenant=?", Tenant);
            Run("INSERT INTO WebLogin (Tenant, UserName, Password, CashDeskNumber) VALUES (?, ?, ?, '87')", Tenant, User, Password);
            if (!Answers())
            {
                using (var p = Process.Start(new ProcessStartInfo("bash", "\"" + script + "\"") { UseShellExecute = false }))
                {
                    p.WaitForExit();
                    Assert.Equal(0, p.ExitCode);
                }
                started = true;
            }
        }

        private static bool Answers()
        {
            try
            {
                using (new WebClient().OpenRead(Url + "?wsdl")) return true;
            }
            catch (WebException)
            {
                return false;
            }
        }

        /// <summary>Runs a statement on the client database.</summary>
        public static void Run(string sql, params object[] values)
        {
            using (var db = new OdbcConnection("DSN=GGClient"))
            using (var command = new OdbcCommand(sql, db))
            {
                db.Open();
                foreach (object v in values) command.Parameters.AddWithValue("p" + command.Parameters.Count, v);
                command.ExecuteNonQuery();
            }
        }

        /// <summary>Removes the customers of the tests' cash desk, with their cards and miles.</summary>
        public static void ClearCustomers()
        {
            Run("DELETE FROM MileHisto WHERE CompanyCode='1' AND ClientCode LIKE '87%'");
            Run("DELETE FROM BadgeHisto WHERE CompanyCode='1' AND Client_Code LIKE '87%'");
            Run("DELETE FROM Client WHERE CompanyCode='1' AND Code LIKE '87%'");
        }

        public void Dispose()
        {
            ClearCustomers();
            Run("DELETE FROM WebLogin WHERE Tenant=?", Tenant);
            if (started) Process.Start(new ProcessStartInfo("bash", "\"" + script + "\" stop") { UseShellExecute = false }).WaitForExit();
        }
    }

    [CollectionDefinition("LoyaltyService")]
    public class LoyaltyServiceCollection : ICollectionFixture<LoyaltyService>
    {
    }
}
