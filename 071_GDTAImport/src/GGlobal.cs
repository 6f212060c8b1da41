using System.Globalization;
using GBasic;
using GACDTA;
using GACDTA.ConfigurationService;
using GACDTA.ContactService;
using GACDTA.InventoryService;

namespace GDTAImport
{
    /// <summary>
    /// What the importer's classes share: the trace, the data layer, this part's messages
    /// (Message\GMGDTAImport.mdb), the importer at work (GDTAI) and the DTA web services' clients.
    /// </summary>
    public static class GGlobal
    {
        private static GBasicCS.GTrace _trace;
        private static GMMessage _mmessage;
        private static GImporter _gdtai;
        private static TorvozoContactService _contactServ;
        private static TorvozoInventoryService _inventoryServ;

        public static readonly GData.GDGlobal MyGdata = new GData.GDGlobal();

        /// <summary>The configuration service, set by GDTAI.ConnectConfig.</summary>
        public static TorvozoConfigurationService ConfigServ;

        public static GBasicCS.GTrace Trace
        {
            get
            {
                if (_trace == null)
                    _trace = GBasicCS.GTrace.GetTrace();
                return _trace;
            }
        }

        public static GMMessage MMessage
        {
            get
            {
                if (_mmessage == null)
                {
                    _mmessage = new GMMessage();
                    _mmessage.Init(GBasicGlobal.GB.G7Path + "\\Message\\GMGDTAImport.mdb");
                }
                return _mmessage;
            }
        }

        /// <summary>The importer at work: the last one made, or a new one.</summary>
        public static GImporter GDTAI
        {
            get
            {
                if (_gdtai == null)
                    _gdtai = new GImporter();
                return _gdtai;
            }
            set { _gdtai = value; }
        }

        public static TorvozoContactService ContactServ
        {
            get
            {
                if (_contactServ == null)
                    _contactServ = GAccessControlDTA.GetContactService();
                return _contactServ;
            }
        }

        public static TorvozoInventoryService InventoryServ
        {
            get
            {
                if (_inventoryServ == null)
                    _inventoryServ = GAccessControlDTA.GetInventoryService();
                return _inventoryServ;
            }
        }

        /// <summary>The text in the user's language, else the first one; "" when there is none.</summary>
        public static string GetText(LocalizedText[] LocText)
        {
            if (LocText == null || LocText.Length == 0)
                return "";
            string language = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName;
            foreach (LocalizedText t in LocText)
                if (t != null && string.Equals(t.LanguageCode, language, System.StringComparison.OrdinalIgnoreCase))
                    return t.Text ?? "";
            return LocText[0] == null ? "" : LocText[0].Text ?? "";
        }
    }

    /// <summary>A contractor's catalogue on the sales channel: the catalogue's id and the contractor's name.</summary>
    public class ContractorCatalogue
    {
        public string CatalogId { get; set; }
        public string Name { get; set; }

        public ContractorCatalogue(string CatalogId, string Name)
        {
            this.CatalogId = CatalogId;
            this.Name = Name ?? "";
        }
    }

    /// <summary>
    /// A period of a validity calendar while it is built: its span (StartDate to EndDate) and how
    /// long the span's definition holds (ValidFrom to ValidTo).
    /// </summary>
    public class TmpPeriod : GData.GPeriod
    {
        public System.DateTime ValidFrom { get; set; }
        public System.DateTime ValidTo { get; set; }
    }
}
