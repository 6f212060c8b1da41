using System;
using System.Text;

namespace GKDLibCS.Coding.Privilege
{
    /// <summary>
    /// The card's purse (component 26): the purse's data as a text of Latin-1 characters, in the
    /// layer of the purse's company (1399).
    /// </summary>
    public static class CodePrivilege
    {
        public const int Component = 26;
        public const int CompanyId = 1399;

        public static string DecodeLayer(RFLayer layer)
        {
            if (layer.Data == null)
                throw new InvalidOperationException("Layer " + layer.LayerNumber + " not read");
            return KDLink.Latin1.GetString(layer.Data);
        }

        /// <summary>Rewrites the layer's data (a new layer stays to be written).</summary>
        public static void UpdateLayer(RFLayer layer, string data)
        {
            layer.Data = KDLink.Latin1.GetBytes(data ?? "");
            if (layer.LayerAction == LayerActionEnum.laeNone)
                layer.ChangeLayerAction(LayerActionEnum.laeModify);
        }

        /// <summary>A new purse layer on the card, valid without end.</summary>
        public static RFLayer MakeNewLayer(RFDataCarrier dataCarrier, bool isReadOnly, string data)
        {
            return dataCarrier.NewLayer(Component, CompanyId, DateTime.MaxValue.Date, KDLink.Latin1.GetBytes(data ?? ""), isReadOnly);
        }
    }
}

namespace GKDLibCS.Coding.Loyalty
{
    /// <summary>The loyalty customer a card carries: the customer's code, card type and contract.</summary>
    public struct bm_client
    {
        public int nClientCode;
        public byte nCardType;
        public string ContractCode;
    }

    /// <summary>
    /// The loyalty layer (component 27) of a company: the customer's code (4 bytes, high first),
    /// card type (1 byte) and contract code (its length, then its Latin-1 characters).
    /// </summary>
    public static class CodeLoyalty
    {
        public const int Component = 27;

        public static bm_client DecodeLayer(RFLayer layer)
        {
            byte[] d = layer.Data;
            if (d == null || d.Length < 6 || d.Length < 6 + d[5])
                throw new FormatException("Layer " + layer.LayerNumber + ": no loyalty customer");
            bm_client c;
            c.nClientCode = (d[0] << 24) | (d[1] << 16) | (d[2] << 8) | d[3];
            c.nCardType = d[4];
            c.ContractCode = KDLink.Latin1.GetString(d, 6, d[5]);
            return c;
        }

        /// <summary>A new loyalty layer of the company on the card, for the customer, valid until expiryDate.</summary>
        public static RFLayer MakeNewLayer(RFDataCarrier dataCarrier, int companyId, bool isReadOnly, bm_client client, DateTime expiryDate)
        {
            byte[] contract = KDLink.Latin1.GetBytes(client.ContractCode ?? "");
            if (contract.Length > 255)
                Array.Resize(ref contract, 255);
            byte[] d = new byte[6 + contract.Length];
            d[0] = (byte)(client.nClientCode >> 24);
            d[1] = (byte)(client.nClientCode >> 16);
            d[2] = (byte)(client.nClientCode >> 8);
            d[3] = (byte)client.nClientCode;
            d[4] = client.nCardType;
            d[5] = (byte)contract.Length;
            contract.CopyTo(d, 6);
            return dataCarrier.NewLayer(Component, companyId, expiryDate, d, isReadOnly);
        }
    }
}

namespace GKDLibCS.Coding.Rental
{
    /// <summary>
    /// What a rental division of a card holds: nothing, a ticket (DS_STATE_OWN, which the rental
    /// writes as STICKS) or an article handed out (DS_STATE_RETURNED_ITEM, written as SCARCITY).
    /// </summary>
    public enum DIVISION_STATE
    {
        DS_STATE_FREE = 0,
        DS_STATE_OWN = 1,
        DS_STATE_RETURNED_ITEM = 2,
        STICKS = DS_STATE_OWN,
        SCARCITY = DS_STATE_RETURNED_ITEM
    }

    /// <summary>A division of the rental layer: its number, state, ticket or article code and stick.</summary>
    public struct bm_division
    {
        public byte nDivision;
        public DIVISION_STATE State;
        public string Code;
        public bool bStick;
    }

    /// <summary>
    /// The rental layer (component 28) of a company: the customer's code (its length, then its
    /// Latin-1 characters), then each division: its number, state, stick (1 byte each) and code
    /// (its length, then its characters).
    /// </summary>
    public static class CodeRental
    {
        public const int Component = 28;

        public static System.Collections.Generic.List<bm_division> DecodeLayer(RFLayer layer, out string clientCode)
        {
            byte[] d = layer.Data;
            if (d == null || d.Length < 1 || d.Length < 1 + d[0])
                throw new FormatException("Layer " + layer.LayerNumber + ": no rental customer");
            clientCode = KDLink.Latin1.GetString(d, 1, d[0]);
            var divisions = new System.Collections.Generic.List<bm_division>();
            for (int i = 1 + d[0]; i + 4 <= d.Length && i + 4 + d[i + 3] <= d.Length; i += 4 + d[i + 3])
                divisions.Add(new bm_division { nDivision = d[i], State = (DIVISION_STATE)d[i + 1], bStick = d[i + 2] != 0, Code = KDLink.Latin1.GetString(d, i + 4, d[i + 3]) });
            return divisions;
        }

        /// <summary>A new rental layer of the company on the card, for the customer and the divisions, valid without end.</summary>
        public static RFLayer MakeNewLayer(RFDataCarrier dataCarrier, int companyId, string clientCode, System.Collections.Generic.IEnumerable<bm_division> divisions)
        {
            var d = new System.Collections.Generic.List<byte>();
            AddText(d, clientCode);
            foreach (bm_division division in divisions)
            {
                d.Add(division.nDivision);
                d.Add((byte)division.State);
                d.Add((byte)(division.bStick ? 1 : 0));
                AddText(d, division.Code);
            }
            return dataCarrier.NewLayer(Component, companyId, DateTime.MaxValue.Date, d.ToArray(), false);
        }

        private static void AddText(System.Collections.Generic.List<byte> data, string text)
        {
            byte[] t = KDLink.Latin1.GetBytes(text ?? "");
            if (t.Length > 255)
                Array.Resize(ref t, 255);
            data.Add((byte)t.Length);
            data.AddRange(t);
        }
    }
}
