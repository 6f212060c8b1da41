using System;
using System.Collections.Generic;
using GBasic;
using GACDTA.ConfigurationService;
using GACDTA.ContactService;
using GACDTA.InventoryService;
using GACDTA.SalesService;

namespace GACDTA
{
    /// <summary>
    /// The connection to the DTA back office, read from GPath\INI\GACDTA.ini: [Connector] Url (the
    /// folder of the web services: SalesService.asmx, ContactService.asmx, InventoryService.asmx,
    /// ConfigurationService.asmx), PointOfSale (this cash desk's point of sale), SaleChannel (the
    /// sales channel's name), Timeout (milliseconds); [Database] DSN (default GACDTA).
    /// </summary>
    public class GConnector
    {
        private string _saleChannel = "";

        public string Url { get; set; }
        public string PointOfSale { get; set; }
        public int Timeout { get; set; }
        public string DSN { get; set; }

        public GConnector()
        {
            Url = "";
            PointOfSale = "";
            Timeout = 100000;
            DSN = "GACDTA";
        }

        public string SaleChannel()
        {
            return _saleChannel;
        }

        public static GConnector Load(string FileName)
        {
            GConnector c = new GConnector();
            GConfig config = new GConfig(FileName);
            string s = "";
            bool usedDefault = false;
            config.ReadString("Connector", "Url", "", ref s, ref usedDefault);
            c.Url = s;
            config.ReadString("Connector", "PointOfSale", "", ref s, ref usedDefault);
            c.PointOfSale = s;
            config.ReadString("Connector", "SaleChannel", "", ref s, ref usedDefault);
            c._saleChannel = s;
            int timeout = 0;
            config.ReadInteger("Connector", "Timeout", 100000, ref timeout);
            c.Timeout = timeout;
            config.ReadString("Database", "DSN", "GACDTA", ref s, ref usedDefault);
            c.DSN = s;
            return c;
        }
    }

    /// <summary>
    /// The cash desk's access to the DTA back office: its web services' clients on the connector's
    /// address, and how the suite's records keep the back office's ids in their ExternalRef
    /// (GGBasic.FormatId parts: catalogue id first, the object's id last).
    /// </summary>
    public class GAccessControlDTA
    {
        /// <summary>The suffixes of the value groups (ExternalRef company|suffix) that tell a product's kind.</summary>
        public const string Package_Group = "DTAPACKAGE";
        public const string Merchandize_Group = "DTAMERCHANDIZE";
        public const string PaperTicket_Group = "DTAPAPERTICKET";
        public const string Controlled_Group = "DTACONTROLLED";

        public enum ProductObjectTypeEnum
        {
            None,
            Merchandize,
            Controlled,
            Paper,
            Package,
        }

        private static GConnector _connector;

        /// <summary>The connection settings, read from GACDTA.ini on first use.</summary>
        public static GConnector Connector
        {
            get
            {
                if (_connector == null)
                    _connector = GConnector.Load(GBasicGlobal.GB.GPath + "\\INI\\GACDTA.ini");
                return _connector;
            }
            set { _connector = value; }
        }

        private static string ServiceUrl(string Name)
        {
            string url = Connector.Url;
            if (!url.EndsWith("/"))
                url += "/";
            return url + Name + ".asmx";
        }

        /// <summary>The sales service; Timeout in milliseconds (-1 waits without end, 0 takes the connector's).</summary>
        public static TorvozoSalesService GetSalesService(int Timeout = 0)
        {
            TorvozoSalesService s = new TorvozoSalesService();
            s.Url = ServiceUrl("SalesService");
            s.Timeout = Timeout == 0 ? Connector.Timeout : Timeout;
            return s;
        }

        public static TorvozoContactService GetContactService()
        {
            TorvozoContactService s = new TorvozoContactService();
            s.Url = ServiceUrl("ContactService");
            s.Timeout = Connector.Timeout;
            return s;
        }

        public static TorvozoInventoryService GetInventoryService()
        {
            TorvozoInventoryService s = new TorvozoInventoryService();
            s.Url = ServiceUrl("InventoryService");
            s.Timeout = Connector.Timeout;
            return s;
        }

        public static TorvozoConfigurationService GetConfigurationService()
        {
            TorvozoConfigurationService s = new TorvozoConfigurationService();
            s.Url = ServiceUrl("ConfigurationService");
            s.Timeout = Connector.Timeout;
            return s;
        }

        /// <summary>True for a back-office id (a GUID).</summary>
        public static bool IsGuid(string Value)
        {
            Guid g;
            return !string.IsNullOrEmpty(Value) && Guid.TryParse(Value, out g);
        }

        private static string[] Parts(string ExternalRef)
        {
            return (ExternalRef ?? "").Split(new string[] { GGBasic.ID_SEPARATOR }, StringSplitOptions.None);
        }

        /// <summary>The back office's id of an object: the last part of its ExternalRef.</summary>
        public static string GetIdFromExternalRef(string ExternalRef)
        {
            if (string.IsNullOrEmpty(ExternalRef))
                return null;
            string[] p = Parts(ExternalRef);
            return p[p.Length - 1];
        }

        /// <summary>The catalogue of an object: the first part of its ExternalRef (catalogue|id).</summary>
        public static string GetContractorCatalogueIdFromExternalRef(string ExternalRef)
        {
            if (string.IsNullOrEmpty(ExternalRef))
                return null;
            return Parts(ExternalRef)[0];
        }

        /// <summary>The parts of a more info's ExternalRef: catalogue|attribute type|attribute key.</summary>
        public static void DecodeMoreInfoExternalRef(GBString ExternalRef, ref string CatalogId, ref string AttributeTypeId, ref string Key)
        {
            string[] p = Parts(ExternalRef == null ? "" : ExternalRef.Value);
            CatalogId = p.Length > 0 ? p[0] : "";
            AttributeTypeId = p.Length > 1 ? p[1] : "";
            Key = p.Length > 2 ? p[2] : "";
        }
    }

    /// <summary>What the back office needs to know of the suite's records.</summary>
    public class GDataProxy
    {
        /// <summary>
        /// The kind of a product: the value group (company|Xxx_Group) that holds its ticket; None
        /// when it is in none of them.
        /// </summary>
        public static GAccessControlDTA.ProductObjectTypeEnum GetProductObjectType(GData.GTicket Ticket)
        {
            if (Ticket == null)
                return GAccessControlDTA.ProductObjectTypeEnum.None;
            KeyValuePair<string, GAccessControlDTA.ProductObjectTypeEnum>[] kinds = {
                new KeyValuePair<string, GAccessControlDTA.ProductObjectTypeEnum>(GAccessControlDTA.Package_Group, GAccessControlDTA.ProductObjectTypeEnum.Package),
                new KeyValuePair<string, GAccessControlDTA.ProductObjectTypeEnum>(GAccessControlDTA.Merchandize_Group, GAccessControlDTA.ProductObjectTypeEnum.Merchandize),
                new KeyValuePair<string, GAccessControlDTA.ProductObjectTypeEnum>(GAccessControlDTA.PaperTicket_Group, GAccessControlDTA.ProductObjectTypeEnum.Paper),
                new KeyValuePair<string, GAccessControlDTA.ProductObjectTypeEnum>(GAccessControlDTA.Controlled_Group, GAccessControlDTA.ProductObjectTypeEnum.Controlled),
            };
            foreach (KeyValuePair<string, GAccessControlDTA.ProductObjectTypeEnum> kind in kinds)
            {
                GGenericCollection<GData.GGroup> groups = GData.GGroup.FindByExternalRef(new GBString(GGBasic.FormatId(Ticket.CompanyCode, kind.Key)));
                if (groups == null)
                    continue;
                foreach (GData.GGroup g in groups)
                {
                    GData.GTicket t = Ticket;
                    if (g.FindLinkTicket(ref t))
                        return kind.Value;
                }
            }
            return GAccessControlDTA.ProductObjectTypeEnum.None;
        }
    }

    /// <summary>
    /// A fixed attribute of a back-office product (table TicketAttributes of the GACDTA database):
    /// its key, type and value for a catalogue's product, for one consumer and price category or
    /// (empty) for all.
    /// </summary>
    public class GTicketAttributes
    {
        public GBString CatalogId = new GBString();
        public GBString ProductId = new GBString();
        public GBString ConsumerId = new GBString();
        public GBString PriceCatId = new GBString();
        public GBString Key = new GBString();
        public GBString AttributeTypeId = new GBString();
        public GBString StrValue = new GBString();

        private static GMDB _mdb;

        private static GMDB MDB()
        {
            if (_mdb == null)
            {
                GMDB db = new GMDB();
                if (!db.Init(GAccessControlDTA.Connector.DSN))
                    return null;
                _mdb = db;
            }
            return _mdb;
        }

        /// <summary>The attributes of the product that hold for the consumer and price category.</summary>
        public static List<GTicketAttributes> GetAllAttributes(string CatalogId, string ProductId, string ConsumerId, string PriceCatId)
        {
            List<GTicketAttributes> list = new List<GTicketAttributes>();
            GMDB db = MDB();
            GMDBResultSet rs = null;
            if (db == null || !db.ExecuteParameterQueryWithResult(
                "SELECT CatalogId, ProductId, ConsumerId, PriceCatId, AttributeKey, AttributeTypeId, StrValue FROM TicketAttributes" +
                " WHERE CatalogId=? AND ProductId=? AND (ConsumerId IS NULL OR ConsumerId='' OR ConsumerId=?)" +
                " AND (PriceCatId IS NULL OR PriceCatId='' OR PriceCatId=?) ORDER BY AttributeKey",
                ref rs, CatalogId ?? "", ProductId ?? "", ConsumerId ?? "", PriceCatId ?? ""))
                return list;
            while (!rs.EOF)
            {
                GTicketAttributes a = new GTicketAttributes();
                a.CatalogId.SQLToVB(rs.get_rdoColumns("CatalogId"));
                a.ProductId.SQLToVB(rs.get_rdoColumns("ProductId"));
                a.ConsumerId.SQLToVB(rs.get_rdoColumns("ConsumerId"));
                a.PriceCatId.SQLToVB(rs.get_rdoColumns("PriceCatId"));
                a.Key.SQLToVB(rs.get_rdoColumns("AttributeKey"));
                a.AttributeTypeId.SQLToVB(rs.get_rdoColumns("AttributeTypeId"));
                a.StrValue.SQLToVB(rs.get_rdoColumns("StrValue"));
                list.Add(a);
                rs.MoveNext();
            }
            return list;
        }
    }
}
