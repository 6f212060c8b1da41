/*
 * xUnit builds a new instance for each test. Each test therefore registers the example's providers
 * again, with its own mail pickup folder, and Dispose removes that folder with whatever mail was
 * written into it. The tests then call the dispatcher singletons directly, the way the front end
 * does. The DtaBackOffice collection keeps these tests from running in parallel with the other
 * tests of that collection.
 */
using System;
using System.IO;
using System.Linq;
using CrystalDecisions.Shared;
using CSTests.GDTAImportTests;
using ServicesExample;
using Torvozo.Services;
using Xunit;

namespace CSTests.TorvozoServices
{
    /// <summary>
    /// The services example's host: its providers registered in the dispatchers (login and the
    /// cashiers' pad over GData, mails into a pickup folder, reports, touch screen), its jobs called
    /// as its front end calls them, for company 1's cashier ADMIN.
    /// </summary>
    [Collection("DtaBackOffice")]
    public class ServicesExampleTests : IDisposable
    {
        /// <summary>
        /// A unique folder name for each test instance. The folder is not created here, which is
        /// why Dispose checks that it exists.
        /// </summary>
        private readonly string _mail = Path.Combine(Path.GetTempPath(), "mail" + Guid.NewGuid().ToString("N"));

        public ServicesExampleTests()
        {
            // The last argument of the e-mail service is the pickup folder the mail test reads
            // .eml files from. The touch screen setting false is what the touch screen test
            // expects to see refused.
            Program.Register(new SmtpEMailService("caisse@example.org", "127.0.0.1", 25, _mail), new SettingTouchScreenService(false));
        }

        public void Dispose()
        {
            if (Directory.Exists(_mail)) Directory.Delete(_mail, true);
        }

        [Fact]
        public void Login_ChecksTheCashiersPassword_AndLogoutLetsHimGo()
        {
            // A wrong password is expected to give null, not a view with a failure value. The
            // matching password returns a LoginView for that company and user.
            Assert.Null(Program.Login("1", "ADMIN", "guess"));
            LoginView login = Program.Login("1", "ADMIN", "ADMIN");
            Assert.Equal(new[] { "1", "ADMIN" }, new[] { login.CompanyId, login.UserId });
            Assert.True(LogoutServiceManager.MyInstance.ValidateLogout(login).Value);
        }

        [Fact]
        public void EMail_IsSentWithTheHostsShipper_OnceItsConfigurationIsValid()
        {
            EMailConfigurationView configuration = EMailServiceManager.MyInstance.GetEMailConfiguration();
            Assert.Equal(EMailConfigurationValidationValueEnum.AllIsOK, EMailServiceManager.MyInstance.ValidateEMailConfiguration(configuration).Value);

            Assert.True(EMailServiceManager.MyInstance.SendEMail(configuration, new EMailView { AddressTo = "lea@example.org", Subject = "Bonjour", Body = "Votre forfait" }).Value);

            // Single() also fails the test unless exactly one .eml file was written into the
            // pickup folder.
            string mail = File.ReadAllText(Directory.GetFiles(_mail, "*.eml").Single());
            Assert.Contains("From: caisse@example.org", mail);
            Assert.Contains("Subject: Bonjour", mail);
            // A shipper address without a domain is expected to fail the configuration check,
            // while the address the host registered passed it.
            configuration.ShipperAddress = "caisse";
            Assert.Equal(EMailConfigurationValidationValueEnum.BadShipperAddress, EMailServiceManager.MyInstance.ValidateEMailConfiguration(configuration).Value);
        }

        [Fact]
        public void ObjectPad_ListsTheCompanysCashiers()
        {
            // The login view carries company 1, ADMIN and the fr-FR culture; the row looked for
            // has the French name Administrateur.
            var rows = CashierPadManager.MyInstance.GetDataTable(new LoginView("1", "ADMIN", "fr-FR"), 0).Rows.Cast<System.Data.DataRow>();
            Assert.Contains(rows, r => (string)r["Code"] == "ADMIN" && (string)r["Name"] == "Administrateur");
        }

        [Fact]
        public void GridReport_ShowsThePadsRows_AndIsClosedWhenReportsAreUsedNoMore()
        {
            var report = CashierPadManager.MyInstance.GetGridReport(new LoginView("1", "ADMIN", "fr-FR"));
            // Handing the report to ReportServiceManager lets DontUseAnyMoreReports below close
            // it, which the final IsLoaded assertion confirms.
            ReportServiceManager.MyInstance.UseReport(report);
            string file = Path.Combine(Path.GetTempPath(), "cashiers" + Guid.NewGuid().ToString("N") + ".txt");
            // Exports to a uniquely named temp text file, reads back the ADMIN row, then deletes
            // the file.
            report.ExportToDisk(ExportFormatType.Text, file);
            Assert.Contains("Row=ADMIN;Administrateur", File.ReadAllText(file));
            File.Delete(file);

            ReportServiceManager.MyInstance.DontUseAnyMoreReports();

            Assert.False(report.IsLoaded);
        }

        [Fact]
        public void TouchScreen_IsRefusedWhereTheHostHasNone()
        {
            ValidationView right = TouchScreenServiceManager.MyInstance.GetTouchScreenRight();
            Assert.False(right.Value);
            // The refusal message is expected to say why, not just carry a false value.
            Assert.Contains("no touch screen", right.Message);
        }
    }
}
