using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace GKDLibCS
{
    /// <summary>What reads a card and writes back the layers changed in memory (a coding unit, or a stand-in of one).</summary>
    public interface IDataCarrierUpdater
    {
        RFDataCarrier ReadDataCarrier(ReadingUnit readingUnits, ReadFlags flags);
        void UpdateDataCarrier(RFDataCarrier rfdatacarrier);
    }

    /// <summary>
    /// A coding unit (a card coder's reader, a ticket reader): it reads a card's directory and
    /// layers and writes, rewrites and deletes layers. Its commands are lines of text sent over the
    /// unit's line (Transact), each answered "code[ data]", code 0 when done, any other an error
    /// (a CO_ERROR), which the calls throw as a KDLibException:
    /// <list type="bullet">
    /// <item>Connect: the unit answers (it is there).</item>
    /// <item>EnableChips t1,t2,... (or *): the chip types it may code.</item>
    /// <item>SendAuthorizations: it takes the suite's keys for the companies' layers.</item>
    /// <item>ReadDirectory unit: answers "chip serial single flags n entry..." (single 1 for a
    /// single-layer chip, flags the chip flags in hexadecimal or -, each entry
    /// "layer,application,company,yyyyMMdd").</item>
    /// <item>ReadLayer unit layer: answers the layer's data in hexadecimal.</item>
    /// <item>WriteLayer unit application company yyyyMMdd readonly data: answers the new layer's number.</item>
    /// <item>ModifyLayer unit layer yyyyMMdd data; DeleteLayer unit layer; DeleteAllLayers unit.</item>
    /// <item>RepairKeyCard unit key serial: writes the card's number again; KDVersion n: answers the version.</item>
    /// </list>
    /// unit is the ReadingUnit's number.
    /// </summary>
    public abstract class BLLDevice : IDataCarrierUpdater, IDisposable
    {
        /// <summary>Sends a command line and answers the unit's line.</summary>
        protected internal abstract string Transact(string command);

        public abstract void Connect();
        public abstract void Disconnect();

        public virtual void Dispose()
        {
            Disconnect();
        }

        /// <summary>The reading unit of the coder's inside (s3|s5) or of its external antenna (s4|s6).</summary>
        public static ReadingUnit MakeReadingUnit(bool externalAntenna)
        {
            return externalAntenna ? ReadingUnit.s4 | ReadingUnit.s6 : ReadingUnit.s3 | ReadingUnit.s5;
        }

        /// <summary>Sends a command; the data of its answer, or a KDLibException when the unit answers an error.</summary>
        protected internal string Command(string command)
        {
            string answer = Transact(command);
            int code;
            string data;
            Split(answer, out code, out data);
            if (code != 0)
                throw new KDLibException(code, command.Split(' ')[0] + ": error " + code + (data == "" ? "" : " " + data));
            return data;
        }

        internal static void Split(string answer, out int code, out string data)
        {
            int i = answer.IndexOf(' ');
            string first = i < 0 ? answer : answer.Substring(0, i);
            data = i < 0 ? "" : answer.Substring(i + 1);
            if (!int.TryParse(first, NumberStyles.Integer, CultureInfo.InvariantCulture, out code))
            {
                code = (int)CO_ERROR.CO_INVALID_REQUEST;
                data = answer;
            }
        }

        private static string Unit(ReadingUnit unit)
        {
            return ((int)unit).ToString(CultureInfo.InvariantCulture);
        }

        /// <summary>Lets the unit code these chip types (numbers of GDevice's EChipType); null: all.</summary>
        public void EnableChips(IEnumerable chipTypes)
        {
            string list = chipTypes == null ? "*" : string.Join(",", chipTypes.Cast<object>().Select(c => Convert.ToInt32(c, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)).ToArray());
            Command("EnableChips " + (list == "" ? "*" : list));
        }

        public void SendAllAuthorizations()
        {
            Command("SendAuthorizations");
        }

        public Directory ReadDirectory(ReadingUnit readingUnit)
        {
            return ReadDirectory(readingUnit, ReadFlags.None);
        }

        /// <summary>The directory of the card in the unit (flags: the directory is read alone either way).</summary>
        public Directory ReadDirectory(ReadingUnit readingUnit, ReadFlags flags)
        {
            string[] t = Command("ReadDirectory " + Unit(readingUnit)).Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            if (t.Length < 5)
                throw new KDLibException((int)CO_ERROR.CO_INVALID_REQUEST, "ReadDirectory: bad answer");
            RFDataCarrierDescriptor descriptor = new RFDataCarrierDescriptor(int.Parse(t[0], CultureInfo.InvariantCulture), ulong.Parse(t[1], CultureInfo.InvariantCulture), t[2] == "1");
            Directory dir = new Directory(descriptor, readingUnit, t[3] == "-" ? null : Hex.FromHex(t[3]));
            int n = int.Parse(t[4], CultureInfo.InvariantCulture);
            for (int i = 0; i < n; i++)
            {
                string[] e = t[5 + i].Split(',');
                dir.Entries.Add(new DirectoryEntry
                {
                    LayerNumber = int.Parse(e[0], CultureInfo.InvariantCulture),
                    ApplicationNumber = int.Parse(e[1], CultureInfo.InvariantCulture),
                    CompanyNumber = int.Parse(e[2], CultureInfo.InvariantCulture),
                    ExpiryDate = Hex.ParseDate(e[3])
                });
            }
            return dir;
        }

        public RFDataCarrier ReadDataCarrier(ReadingUnit readingUnit)
        {
            return ReadDataCarrier(readingUnit, ReadFlags.None);
        }

        /// <summary>The card in the unit: its directory's layers, with their data when flags asks for AllLayers.</summary>
        public RFDataCarrier ReadDataCarrier(ReadingUnit readingUnits, ReadFlags flags)
        {
            RFDataCarrier dc = new RFDataCarrier(ReadDirectory(readingUnits, flags));
            if ((flags & ReadFlags.AllLayers) != 0)
                foreach (RFLayer layer in dc.Layers)
                    layer.Data = Hex.FromHex(Command("ReadLayer " + Unit(dc.ReadingUnit) + " " + layer.LayerNumber));
            return dc;
        }

        /// <summary>Reads the data of the entry's layer into the carrier's layer, and gives it.</summary>
        public RFLayer ReadLayer(RFDataCarrier dataCarrier, DirectoryEntry entry)
        {
            RFLayer layer = dataCarrier.AllLayers.FirstOrDefault(l => l.LayerNumber == entry.LayerNumber);
            if (layer == null)
            {
                layer = new RFLayer { LayerNumber = entry.LayerNumber, ApplicationNumber = entry.ApplicationNumber, CompanyNumber = entry.CompanyNumber, ExpiryDate = entry.ExpiryDate };
                dataCarrier.AddLayer(layer);
            }
            layer.Data = Hex.FromHex(Command("ReadLayer " + Unit(dataCarrier.ReadingUnit) + " " + entry.LayerNumber));
            return layer;
        }

        /// <summary>Writes on the card what changed in memory: deletes, then new layers (which take their number), then rewrites.</summary>
        public void UpdateDataCarrier(RFDataCarrier rfdatacarrier)
        {
            string unit = Unit(rfdatacarrier.ReadingUnit);
            foreach (RFLayer l in rfdatacarrier.AllLayers.Where(l => l.LayerAction == LayerActionEnum.laeDelete))
            {
                if (l.LayerNumber != 0)
                    Command("DeleteLayer " + unit + " " + l.LayerNumber);
                rfdatacarrier.RemoveLayer(l);
            }
            foreach (RFLayer l in rfdatacarrier.AllLayers.Where(l => l.LayerAction == LayerActionEnum.laeCreate))
            {
                l.LayerNumber = int.Parse(Command("WriteLayer " + unit + " " + l.ApplicationNumber + " " + l.CompanyNumber + " " + Hex.FormatDate(l.ExpiryDate) + " " + (l.IsReadOnly ? "1" : "0") + " " + Hex.ToHex(l.Data)).Trim(), CultureInfo.InvariantCulture);
                l.ChangeLayerAction(LayerActionEnum.laeNone);
            }
            foreach (RFLayer l in rfdatacarrier.AllLayers.Where(l => l.LayerAction == LayerActionEnum.laeModify))
            {
                Command("ModifyLayer " + unit + " " + l.LayerNumber + " " + Hex.FormatDate(l.ExpiryDate) + " " + Hex.ToHex(l.Data));
                l.ChangeLayerAction(LayerActionEnum.laeNone);
            }
        }

        public void DeleteAllLayers(Directory directory)
        {
            Command("DeleteAllLayers " + Unit(directory.ReadingUnit));
            directory.Entries.Clear();
        }

        public void DeleteDirectoryEntry(DirectoryEntry entry)
        {
            Command("DeleteLayer " + Unit(MakeReadingUnit(false)) + " " + entry.LayerNumber);
        }

        /// <summary>Writes again the number of a card whose directory is damaged: its serial and Luhn key.</summary>
        public void RepairKeyCard(ReadingUnit readingUnit, byte luhnKey, ulong serialNumber)
        {
            Command("RepairKeyCard " + Unit(readingUnit) + " " + luhnKey + " " + serialNumber.ToString(CultureInfo.InvariantCulture));
        }

        public string GetKDVersion(KDVersionEnum version)
        {
            return Command("KDVersion " + (int)version);
        }
    }

    /// <summary>
    /// A coding unit on a KDLib port (a card coder's reader, a KD ticket reader on a COM port at
    /// baudRate; 0: the port's default).
    /// </summary>
    public class BLLKDLib : BLLDevice
    {
        internal readonly KDLink Link;

        public KDLibPort Port { get; private set; }

        public BLLKDLib(KDLibPort port, int baudRate)
        {
            Port = port;
            Link = new KDLink(KDLink.DevicePath(port), baudRate);
        }

        /// <summary>Opens the port and checks that the unit answers (a KDLibException when it does not). Does nothing when connected.</summary>
        public override void Connect()
        {
            if (Link.IsOpen)
                return;
            Link.Open();
            try
            {
                Command("Connect");
            }
            catch
            {
                Link.Close();
                throw;
            }
        }

        public override void Disconnect()
        {
            Link.Close();
        }

        protected internal override string Transact(string command)
        {
            return Link.Transact(command, true);
        }

        public override string ToString()
        {
            return "KDLib " + Port + " (" + Link.PortName + ")";
        }
    }
}
