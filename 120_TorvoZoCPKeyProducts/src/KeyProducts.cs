using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace TorvoZo.CP.KeyProducts
{
    /// <summary>The chip makers' codes (ISO/IEC 7816-6), as a chip's UID or flags give them.</summary>
    public enum ManufacturerCode
    {
        Unknown = 0,
        STMicroelectronics = 0x02,
        NXP = 0x04,
        Infineon = 0x05,
        TexasInstruments = 0x07,
        Fujitsu = 0x08,
        EMMicroelectronic = 0x16
    }

    /// <summary>A chip maker: its code and name.</summary>
    public class Manufacturer
    {
        private static readonly Dictionary<ManufacturerCode, string> Names = new Dictionary<ManufacturerCode, string>
        {
            { ManufacturerCode.STMicroelectronics, "STMicroelectronics" },
            { ManufacturerCode.NXP, "NXP Semiconductors" },
            { ManufacturerCode.Infineon, "Infineon Technologies" },
            { ManufacturerCode.TexasInstruments, "Texas Instruments" },
            { ManufacturerCode.Fujitsu, "Fujitsu" },
            { ManufacturerCode.EMMicroelectronic, "EM Microelectronic-Marin" }
        };

        public ManufacturerCode Code { get; private set; }
        public string Name { get; private set; }

        private Manufacturer(ManufacturerCode code, string name)
        {
            Code = code;
            Name = name;
        }

        /// <summary>The maker of the code; null for a code of no known maker.</summary>
        public static Manufacturer FromCode(int code)
        {
            string name;
            return Names.TryGetValue((ManufacturerCode)code, out name) ? new Manufacturer((ManufacturerCode)code, name) : null;
        }

        /// <summary>The maker of the code, "Unknown" for a code of no known maker.</summary>
        public static Manufacturer FromCodeOrUnknown(int code)
        {
            return FromCode(code) ?? new Manufacturer((ManufacturerCode)code, "Unknown");
        }
    }

    /// <summary>An ISO 15693 chip type: its name, maker and memory.</summary>
    public class Iso15693ChipTypeInfo
    {
        public string Name { get; internal set; }
        public Manufacturer Manufacturer { get; internal set; }
        public int MemorySizeInBytes { get; internal set; }
    }

    /// <summary>What a chip's UID tells of it.</summary>
    public static class ChipTypeInfo
    {
        // Maker, the UID's type byte and the mask of its bits naming the type, name, memory in bytes.
        private static readonly object[][] Types =
        {
            new object[] { 0x04, 0x01, 0xFF, "ICODE SLI", 112 },
            new object[] { 0x04, 0x02, 0xFF, "ICODE SLI-S", 160 },
            new object[] { 0x04, 0x03, 0xFF, "ICODE SLI-L", 32 },
            new object[] { 0x07, 0xC0, 0xFE, "Tag-it HF-I Plus", 256 },
            new object[] { 0x07, 0xC4, 0xFE, "Tag-it HF-I Standard", 32 },
            new object[] { 0x02, 0x08, 0xFC, "LRI2K", 256 }
        };

        /// <summary>
        /// The chip an ISO 15693 UID (its 64 bits written as a decimal number) names: E0, the
        /// maker's code, then the maker's chip type. Null when the text is not such a UID; a chip of
        /// no known type keeps its maker (null when the maker is not known either) and an empty name.
        /// </summary>
        public static Iso15693ChipTypeInfo GetIso15693ChipTypeInformation(string serialNumber)
        {
            ulong uid;
            if (!ulong.TryParse(serialNumber, NumberStyles.None, CultureInfo.InvariantCulture, out uid) || (uid >> 56) != 0xE0)
                return null;
            int maker = (int)((uid >> 48) & 0xFF);
            int type = (int)((uid >> 40) & 0xFF);
            Iso15693ChipTypeInfo info = new Iso15693ChipTypeInfo { Name = "", Manufacturer = Manufacturer.FromCode(maker) };
            object[] known = Types.FirstOrDefault(t => (int)t[0] == maker && (type & (int)t[2]) == (int)t[1]);
            if (known != null)
            {
                info.Name = (string)known[3];
                info.MemorySizeInBytes = (int)known[4];
            }
            return info;
        }
    }

    /// <summary>What a reader's chip flags tell of a data carrier: its maker (the flags' first byte).</summary>
    public class DataCarrierInfo
    {
        public Manufacturer Manufacturer { get; private set; }

        public static DataCarrierInfo ParseCardFlags(byte[] flags)
        {
            return new DataCarrierInfo { Manufacturer = Manufacturer.FromCodeOrUnknown(flags != null && flags.Length > 0 ? flags[0] : 0) };
        }
    }
}
