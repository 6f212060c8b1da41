/*
 * The tests run the DTA import and the B2B contact export against the back office and the GData
 * database, then check the rows written there and the contacts the back office returns. Clean runs
 * in both the constructor and Dispose to delete the rows these jobs create, so each test starts
 * from the same state whatever ran before. Dispose also restores the company name read at
 * construction and the KM installation value. The import reaches the back office through
 * GAccessControlDTA.Connector, which one test swaps for another and puts back in a finally.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GACDTA;
using GBasic;
using GDTAImport;
using Xunit;

namespace CSTests.GDTAImportTests
{
    /// <summary>
    /// 071's jobs as the DTA import screen and the B2B customers' screen call them, on the back
    /// office's stand-in: its sales channel ALPESKI sells the catalogues CAT1 (Remontées des Alpes:
    /// a winter season and its December week-ends) and CAT2; this cash desk is its point of sale POS1.
    /// </summary>
    [Collection("DtaBackOffice")]
    public class GDTAImportTests : IDisposable
    {
        /// <summary>
        /// Written both as KM and as the inserted cash desk's LockKey. The import then relabels
        /// that desk, as the assertion on its label shows.
        /// </summary>
        private const string MachineKey = "DTAIMPORTTESTS";
        /// <summary>
        /// Null when KM is absent. Dispose then deletes the value instead of writing one back.
        /// </summary>
        private readonly object siteKey = Microsoft.Win32.Registry.GetValue(@"HKEY_USERS\.Default\Software\IXNOREL\Installation", "KM", null);
        private readonly string companyName;

        public GDTAImportTests()
        {
            // Single throws unless company 1 exists exactly once, so a broken database fails here
            // before any import runs.
            companyName = DtaBackOffice.Rows("SELECT Name FROM Company WHERE Code='1'").Single();
            Clean();
        }

        private static void Clean()
        {
            // Periods are selected through their calendars, so they must go while those calendars
            // still exist. In LIKE, _ matches one character: CAT1, CAT2.
            DtaBackOffice.Run("DELETE FROM Period WHERE CompanyCode='1' AND Calendar_Code IN (SELECT Code FROM Calendar WHERE ExternalRef LIKE 'CAT_|%')");
            DtaBackOffice.Run("DELETE FROM Calendar WHERE ExternalRef LIKE 'CAT_|%'");
            // The cash desk's controlled tickets' group DTAV (db/GData/072_GDTAServices.sql) stays.
            DtaBackOffice.Run("DELETE FROM TGroup WHERE ExternalRef LIKE 'CAT_|%' OR (ExternalRef LIKE '1|DTA%' AND Code<>'DTAV')");
            // The model's company links are deleted first, for the same reason: the subquery finds
            // them through the model row.
            DtaBackOffice.Run("DELETE FROM CashDeskModelCompany WHERE CashDeskModel_Code IN (SELECT Code FROM CashDeskModel WHERE ExternalRef='1|DEFSALPROF')");
            DtaBackOffice.Run("DELETE FROM CashDeskModel WHERE ExternalRef='1|DEFSALPROF'");
            DtaBackOffice.Run("DELETE FROM CashDesk WHERE CompanyCode='1' AND Code='DTA'");
            DtaBackOffice.Run("DELETE FROM ContractCustomer WHERE CompanyCode='1' AND Code LIKE 'DTA%'");
        }

        public void Dispose()
        {
            Clean();
            // Undoes the import renaming company 1.
            DtaBackOffice.Run("UPDATE Company SET Name=? WHERE Code='1'", companyName);
            using (var k = Microsoft.Win32.Registry.Users.CreateSubKey(@".Default\Software\IXNOREL\Installation"))
                if (siteKey == null) k.DeleteValue("KM", false); else k.SetValue("KM", siteKey);
        }

        [Fact]
        public void Import_NamesTheCompanyAndCashDesk_AndMakesTheSaleProfileGroupsAndCalendars_FromTheCatalogues()
        {
            using (var k = Microsoft.Win32.Registry.Users.CreateSubKey(@".Default\Software\IXNOREL\Installation"))
                k.SetValue("KM", MachineKey);
            // No cash desk DTA exists after Clean, so this insert gives the import exactly one
            // desk carrying the machine's key.
            DtaBackOffice.Run("INSERT INTO CashDesk (CompanyCode, Code, Label, LockKey) VALUES ('1', 'DTA', 'Caisse', ?)", MachineKey);
            var importer = new GImporter();
            var messages = new List<string>();
            importer.MessageEvent += messages.Add;

            // The argument is the company code. It is the same code the rows above and below use.
            Assert.True(importer.Import(new GBString("1")));

            // One contractor per catalogue.
            Assert.Equal(2, importer.NumberOfContractors);
            Assert.Equal("ALPESKI", DtaBackOffice.Rows("SELECT Name FROM Company WHERE Code='1'").Single());
            Assert.Equal("Caisse du départ", DtaBackOffice.Rows("SELECT Label FROM CashDesk WHERE CompanyCode='1' AND Code='DTA'").Single());
            Assert.Equal(new[] { "ALPESKI|1" }, DtaBackOffice.Rows("SELECT Label, Valid FROM CashDeskModel WHERE ExternalRef='1|DEFSALPROF'"));
            // Two contractors: each catalogue's main price group carries its contractor's name.
            Assert.Equal(new[] { "CAT1|MAINPROD|Produits vendables (Remontées des Alpes)", "CAT2|MAINPROD|Produits vendables (Piscine municipale)" },
                DtaBackOffice.Rows("SELECT ExternalRef, Label FROM TGroup WHERE ExternalRef LIKE 'CAT_|MAINPROD' ORDER BY ExternalRef"));
            // Rows come sorted by ExternalRef, so the array order is alphabetical and independent
            // of creation order.
            Assert.Equal(new[] { "1|DTACONTROLLED", "1|DTAMERCHANDIZE", "1|DTAPACKAGE", "1|DTAPAPERTICKET" },
                DtaBackOffice.Rows("SELECT ExternalRef FROM TGroup WHERE ExternalRef LIKE '1|DTA%' ORDER BY ExternalRef"));
            // The season's range, and its December week-ends (the range and the Saturday-Sunday series).
            Assert.Equal(new[] { "2025-12-13 00:00:00|2026-04-19 23:59:59" }, Periods("CAT1|TP-SEASON"));
            // The week-end calendar gets one period per Saturday-Sunday pair, each from Saturday
            // 00:00:00 to Sunday 23:59:59.
            Assert.Equal(new[] { "2025-12-13 00:00:00|2025-12-14 23:59:59", "2025-12-20 00:00:00|2025-12-21 23:59:59", "2025-12-27 00:00:00|2025-12-28 23:59:59" },
                Periods("CAT1|TP-SEASON-WE"));
            Assert.Equal("Saison d'hiver", DtaBackOffice.Rows("SELECT Label FROM Calendar WHERE ExternalRef='CAT1|TP-SEASON'").Single());
            Assert.Contains("Import terminé", messages);
        }

        /// <summary>
        /// Joins each period to its calendar on company, code and type, and returns "start|end"
        /// rows in start order.
        /// </summary>
        private static List<string> Periods(string calendarRef)
        {
            return DtaBackOffice.Rows("SELECT P.StartDate, P.EndDate FROM Period P, Calendar C WHERE C.ExternalRef=? AND P.CompanyCode=C.CompanyCode AND P.Calendar_Code=C.Code AND P.Calendar_Type=C.Type ORDER BY P.StartDate", calendarRef);
        }

        [Fact]
        public void Import_WithoutTheSalesChannelsCatalogues_FailsAndWritesNothing()
        {
            // Kept so the finally can put the working connector back for the other tests.
            GConnector connector = GAccessControlDTA.Connector;
            string ini = System.IO.Path.GetTempFileName();
            // A sales channel the back office does not have: no catalogue to import.
            System.IO.File.WriteAllText(ini, "[Connector]\nUrl=" + connector.Url + "\nPointOfSale=POS1\nSaleChannel=NOWHERE\n");
            GAccessControlDTA.Connector = GConnector.Load(ini);
            try
            {
                // Import returns false, no sale profile model exists and the company keeps its
                // name, so nothing was written before the failure.
                Assert.False(new GImporter().Import(new GBString("1")));
                Assert.Empty(DtaBackOffice.Rows("SELECT Code FROM CashDeskModel WHERE ExternalRef='1|DEFSALPROF'"));
                Assert.Equal(companyName, DtaBackOffice.Rows("SELECT Name FROM Company WHERE Code='1'").Single());
            }
            finally
            {
                GAccessControlDTA.Connector = connector;
                System.IO.File.Delete(ini);
            }
        }

        [Fact]
        public void TransfertAndUpdate_CreatesTheB2BContact_KeepsItsId_ThenUpdatesItsAddress()
        {
            // No ExternalRef is given, so the first TransfertAndUpdate creates a new contact in
            // the back office.
            DtaBackOffice.Run("INSERT INTO ContractCustomer (CompanyCode, Code, Name, Address1, PostCode, Town, Mail) VALUES ('1', 'DTAB2B', 'Hôtel du Col', 'Route du col', '73150', 'Val', 'col@example.org')");
            var customer = new GData.GContractCustomer();
            Assert.True(GData.GDataGlobal.GD.FindContractCustomer(new GBString("1"), new GBString("DTAB2B"), ref customer));
            var exporter = new GB2BExporter();

            Assert.True(exporter.TransfertAndUpdate(customer));

            // The new contact's id is stored in ExternalRef as a Guid.
            string id = DtaBackOffice.Rows("SELECT ExternalRef FROM ContractCustomer WHERE CompanyCode='1' AND Code='DTAB2B'").Single();
            Assert.True(GAccessControlDTA.IsGuid(id));
            var contact = (GACDTA.ContactService.B2BContact)GAccessControlDTA.GetContactService().GetContact(new GACDTA.ContactService.GetContactRequest { ContactId = id }).Contact;
            Assert.Equal("Hôtel du Col", contact.Name);
            // The contact's first attribute carries the customer's code.
            Assert.Equal("DTAB2B", contact.Attributes[0].AttributeValue);
            // Kept to read the address back after the second call.
            string addressId = contact.AddressIds[0];

            customer.Town.Value = "Val-Haut";
            // This second call updates the existing contact rather than creating one, since
            // ExternalRef keeps the same id below.
            Assert.True(exporter.TransfertAndUpdate(customer));

            Assert.Equal(id, DtaBackOffice.Rows("SELECT ExternalRef FROM ContractCustomer WHERE CompanyCode='1' AND Code='DTAB2B'").Single());
            var address = GAccessControlDTA.GetContactService().GetContactAddress(new GACDTA.ContactService.GetContactAddressRequest { AddressId = addressId }).Address;
            Assert.Equal("Val-Haut", address.City);
        }

        [Fact]
        public void TransfertAndUpdate_OfARenamedCustomer_KeepsTheContactOnItsAddress()
        {
            DtaBackOffice.Run("INSERT INTO ContractCustomer (CompanyCode, Code, Name, Address1, PostCode, Town) VALUES ('1', 'DTAB2R', 'Hôtel du Lac', 'Quai du lac', '74000', 'Annecy')");
            var customer = new GData.GContractCustomer();
            Assert.True(GData.GDataGlobal.GD.FindContractCustomer(new GBString("1"), new GBString("DTAB2R"), ref customer));
            var exporter = new GB2BExporter();
            Assert.True(exporter.TransfertAndUpdate(customer));
            var service = GAccessControlDTA.GetContactService();
            // Reads ExternalRef from the in-memory customer, so this relies on the first call
            // filling it in on the object as well as in the database.
            var request = new GACDTA.ContactService.GetContactRequest { ContactId = customer.ExternalRef.Value };
            string addressId = ((GACDTA.ContactService.B2BContact)service.GetContact(request).Contact).AddressIds[0];

            customer.Name.Value = "Hôtel du Lac Bleu";
            customer.Town.Value = "Sévrier";
            Assert.True(exporter.TransfertAndUpdate(customer));

            var contact = (GACDTA.ContactService.B2BContact)service.GetContact(request).Contact;
            Assert.Equal("Hôtel du Lac Bleu", contact.Name);
            // After the rename the contact keeps the same address id, and that address holds the
            // new town.
            Assert.Equal(addressId, contact.AddressIds[0]);
            Assert.Equal("Sévrier", service.GetContactAddress(new GACDTA.ContactService.GetContactAddressRequest { AddressId = addressId }).Address.City);
        }

        [Fact]
        public void TransfertAndUpdate_OfACustomerWhoseAddressWasCleared_Succeeds()
        {
            DtaBackOffice.Run("INSERT INTO ContractCustomer (CompanyCode, Code, Name, Address1, PostCode, Town) VALUES ('1', 'DTAB2X', 'Gîte des Prés', 'Chemin des prés', '73150', 'Val')");
            var customer = new GData.GContractCustomer();
            Assert.True(GData.GDataGlobal.GD.FindContractCustomer(new GBString("1"), new GBString("DTAB2X"), ref customer));
            var exporter = new GB2BExporter();
            Assert.True(exporter.TransfertAndUpdate(customer));

            customer.Address1.Value = "";
            customer.PostCode.Value = "";
            customer.Town.Value = "";
            // With the address fields emptied, the update still returns true.
            Assert.True(exporter.TransfertAndUpdate(customer));
        }

        [Fact]
        public void TransfertAndUpdate_OfAContactTheBackOfficeDoesNotKnow_RaisesTheErrorAndFails()
        {
            // A fresh random Guid as ExternalRef, so the update targets a contact the back office
            // has never seen.
            DtaBackOffice.Run("INSERT INTO ContractCustomer (CompanyCode, Code, Name, ExternalRef) VALUES ('1', 'DTAGONE', 'Agence fermée', ?)", Guid.NewGuid().ToString());
            var customer = new GData.GContractCustomer();
            Assert.True(GData.GDataGlobal.GD.FindContractCustomer(new GBString("1"), new GBString("DTAGONE"), ref customer));
            var exporter = new GB2BExporter();
            GError raised = null;
            // Keeps the last error raised, so the test can check its text after the call returns
            // false.
            exporter.ErrorEvent += e => raised = e;

            Assert.False(exporter.TransfertAndUpdate(customer));

            Assert.NotNull(raised);
            Assert.Contains("Unknown contact", raised.message.Message);
        }
    }
}
