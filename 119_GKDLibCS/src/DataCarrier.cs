using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml;

namespace GKDLibCS
{
    /// <summary>
    /// A data carrier's identity: its chip type (ChipId) and the chip's serial number (its UID);
    /// IsSingleLayer when the chip holds one layer only (no joint use). Written "chip-serial".
    /// </summary>
    public class RFDataCarrierDescriptor
    {
        public int ChipId { get; private set; }
        public ulong SerialNumber { get; private set; }
        public bool IsSingleLayer { get; private set; }

        public RFDataCarrierDescriptor(int chipId, ulong serialNumber)
            : this(chipId, serialNumber, false)
        {
        }

        public RFDataCarrierDescriptor(int chipId, ulong serialNumber, bool isSingleLayer)
        {
            ChipId = chipId;
            SerialNumber = serialNumber;
            IsSingleLayer = isSingleLayer;
        }

        public override string ToString()
        {
            return ChipId.ToString(CultureInfo.InvariantCulture) + "-" + SerialNumber.ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>"chip-serial-key", the key the Luhn digit of chip and serial.</summary>
        public string ToStringWithLuhnNumber()
        {
            return ToString() + "-" + GBasic.GGBasic.LuhnCheck(ChipId.ToString(CultureInfo.InvariantCulture), SerialNumber.ToString(CultureInfo.InvariantCulture));
        }
    }

    /// <summary>A layer the card's directory lists: its number, application (component), company and expiry.</summary>
    public class DirectoryEntry
    {
        public int LayerNumber { get; set; }
        public int ApplicationNumber { get; set; }
        public int CompanyNumber { get; set; }
        public DateTime ExpiryDate { get; set; }
    }

    /// <summary>What a coding unit read of a card without its layers' data: its identity, chip flags and entries.</summary>
    public class Directory
    {
        private readonly List<DirectoryEntry> entries = new List<DirectoryEntry>();

        public RFDataCarrierDescriptor Descriptor { get; private set; }
        public ReadingUnit ReadingUnit { get; private set; }
        /// <summary>The flags the chip answers with (its maker's code first); null when the unit gives none.</summary>
        public byte[] ChipFlags { get; private set; }

        public Directory(RFDataCarrierDescriptor descriptor, ReadingUnit readingUnit, byte[] chipFlags)
        {
            Descriptor = descriptor;
            ReadingUnit = readingUnit;
            ChipFlags = chipFlags;
        }

        /// <summary>The chip's serial number (UID).</summary>
        public ulong SerialNumber
        {
            get { return Descriptor.SerialNumber; }
        }

        public List<DirectoryEntry> Entries
        {
            get { return entries; }
        }

        /// <summary>The entry of the application's layer for the company; null when there is none.</summary>
        public DirectoryEntry FindEntry(int applicationNumber, int companyNumber)
        {
            return entries.FirstOrDefault(e => e.ApplicationNumber == applicationNumber && e.CompanyNumber == companyNumber);
        }
    }

    /// <summary>What UpdateDataCarrier does with a layer: nothing, write it, rewrite it or delete it.</summary>
    public enum LayerActionEnum
    {
        laeNone,
        laeCreate,
        laeModify,
        laeDelete
    }

    /// <summary>A layer of a card: the data an application (component) keeps there for a company, until its expiry.</summary>
    public class RFLayer
    {
        public RFDataCarrier DataCarrier { get; internal set; }
        public int LayerNumber { get; set; }
        public int ApplicationNumber { get; set; }
        public int CompanyNumber { get; set; }
        public DateTime ExpiryDate { get; set; }
        /// <summary>The layer's data; null until the layer is read.</summary>
        public byte[] Data { get; set; }
        /// <summary>Written so that it can't be rewritten, only deleted.</summary>
        public bool IsReadOnly { get; set; }
        public LayerActionEnum LayerAction { get; private set; }

        public void ChangeLayerAction(LayerActionEnum action)
        {
            LayerAction = action;
        }
    }

    /// <summary>
    /// A card as read (its descriptor, where it was read, its layers) and changed in memory: the
    /// layers to write, rewrite or delete wait for a coding unit's UpdateDataCarrier.
    /// </summary>
    public class RFDataCarrier
    {
        private readonly List<RFLayer> layers = new List<RFLayer>();

        public RFDataCarrierDescriptor Descriptor { get; private set; }
        public ReadingUnit ReadingUnit { get; private set; }

        public RFDataCarrier(RFDataCarrierDescriptor descriptor, ReadingUnit readingUnit)
        {
            Descriptor = descriptor;
            ReadingUnit = readingUnit;
        }

        /// <summary>The card of a directory: a layer (not read yet) for each entry.</summary>
        public RFDataCarrier(Directory directory)
            : this(directory.Descriptor, directory.ReadingUnit)
        {
            foreach (DirectoryEntry e in directory.Entries)
                AddLayer(new RFLayer { LayerNumber = e.LayerNumber, ApplicationNumber = e.ApplicationNumber, CompanyNumber = e.CompanyNumber, ExpiryDate = e.ExpiryDate });
        }

        /// <summary>Every layer, those to delete too.</summary>
        public IEnumerable<RFLayer> AllLayers
        {
            get { return layers.ToArray(); }
        }

        /// <summary>The layers the card keeps (not those to delete).</summary>
        public IEnumerable<RFLayer> Layers
        {
            get { return layers.Where(l => l.LayerAction != LayerActionEnum.laeDelete).ToArray(); }
        }

        public void AddLayer(RFLayer layer)
        {
            layer.DataCarrier = this;
            layers.Add(layer);
        }

        public void RemoveLayer(RFLayer layer)
        {
            layers.Remove(layer);
        }

        /// <summary>A new layer of the application for the company, to write on the card.</summary>
        public RFLayer NewLayer(int applicationNumber, int companyNumber, DateTime expiryDate, byte[] data, bool isReadOnly)
        {
            RFLayer layer = new RFLayer { ApplicationNumber = applicationNumber, CompanyNumber = companyNumber, ExpiryDate = expiryDate, Data = data, IsReadOnly = isReadOnly };
            layer.ChangeLayerAction(LayerActionEnum.laeCreate);
            AddLayer(layer);
            return layer;
        }

        /// <summary>The application's layer for the company that the card keeps; null when there is none.</summary>
        public RFLayer FindLayer(int applicationNumber, int companyNumber)
        {
            return Layers.FirstOrDefault(l => l.ApplicationNumber == applicationNumber && l.CompanyNumber == companyNumber);
        }

        public string SaveAsXML()
        {
            XmlDocument doc = new XmlDocument();
            XmlElement root = doc.CreateElement("RFDataCarrier");
            doc.AppendChild(root);
            root.SetAttribute("ChipId", Descriptor.ChipId.ToString(CultureInfo.InvariantCulture));
            root.SetAttribute("SerialNumber", Descriptor.SerialNumber.ToString(CultureInfo.InvariantCulture));
            root.SetAttribute("SingleLayer", Descriptor.IsSingleLayer ? "1" : "0");
            root.SetAttribute("ReadingUnit", ((int)ReadingUnit).ToString(CultureInfo.InvariantCulture));
            foreach (RFLayer l in layers)
            {
                XmlElement e = doc.CreateElement("Layer");
                e.SetAttribute("Number", l.LayerNumber.ToString(CultureInfo.InvariantCulture));
                e.SetAttribute("Application", l.ApplicationNumber.ToString(CultureInfo.InvariantCulture));
                e.SetAttribute("Company", l.CompanyNumber.ToString(CultureInfo.InvariantCulture));
                e.SetAttribute("Expiry", l.ExpiryDate.ToString("yyyyMMdd", CultureInfo.InvariantCulture));
                e.SetAttribute("ReadOnly", l.IsReadOnly ? "1" : "0");
                e.SetAttribute("Action", l.LayerAction.ToString());
                if (l.Data != null)
                    e.SetAttribute("Data", Hex.ToHex(l.Data));
                root.AppendChild(e);
            }
            return doc.OuterXml;
        }

        public static RFDataCarrier LoadFromXML(string xml)
        {
            XmlDocument doc = new XmlDocument();
            doc.LoadXml(xml);
            XmlElement root = doc.DocumentElement;
            RFDataCarrier dc = new RFDataCarrier(
                new RFDataCarrierDescriptor(int.Parse(root.GetAttribute("ChipId"), CultureInfo.InvariantCulture), ulong.Parse(root.GetAttribute("SerialNumber"), CultureInfo.InvariantCulture), root.GetAttribute("SingleLayer") == "1"),
                (ReadingUnit)int.Parse(root.GetAttribute("ReadingUnit"), CultureInfo.InvariantCulture));
            foreach (XmlElement e in root.GetElementsByTagName("Layer"))
            {
                RFLayer l = new RFLayer
                {
                    LayerNumber = int.Parse(e.GetAttribute("Number"), CultureInfo.InvariantCulture),
                    ApplicationNumber = int.Parse(e.GetAttribute("Application"), CultureInfo.InvariantCulture),
                    CompanyNumber = int.Parse(e.GetAttribute("Company"), CultureInfo.InvariantCulture),
                    ExpiryDate = Hex.ParseDate(e.GetAttribute("Expiry")),
                    IsReadOnly = e.GetAttribute("ReadOnly") == "1",
                    Data = e.HasAttribute("Data") ? Hex.FromHex(e.GetAttribute("Data")) : null
                };
                l.ChangeLayerAction((LayerActionEnum)Enum.Parse(typeof(LayerActionEnum), e.GetAttribute("Action")));
                dc.AddLayer(l);
            }
            return dc;
        }
    }

    /// <summary>Writes a card reader's values as the coding units' lines do: bytes in hexadecimal, dates yyyyMMdd.</summary>
    internal static class Hex
    {
        public static string ToHex(byte[] data)
        {
            return data == null || data.Length == 0 ? "-" : BitConverter.ToString(data).Replace("-", "");
        }

        public static byte[] FromHex(string text)
        {
            if (string.IsNullOrEmpty(text) || text == "-")
                return new byte[0];
            byte[] data = new byte[text.Length / 2];
            for (int i = 0; i < data.Length; i++)
                data[i] = byte.Parse(text.Substring(i * 2, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture);
            return data;
        }

        public static string FormatDate(DateTime date)
        {
            return date.ToString("yyyyMMdd", CultureInfo.InvariantCulture);
        }

        public static DateTime ParseDate(string text)
        {
            return DateTime.ParseExact(text, "yyyyMMdd", CultureInfo.InvariantCulture);
        }
    }
}
