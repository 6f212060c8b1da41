using System;
using System.Text.RegularExpressions;

namespace GBasicCS
{
    /// <summary>
    /// A version of the suite as its installation and its update packages name it:
    /// Major.Minor.ServicePack, then an optional hotfix letter and an optional product tag after a
    /// dash, as in 18.0.2, 18.0.2a or 18.0.2-SITE. An update package's file name carries it after
    /// "-V": Flexible-ServicePack-V18.0.2.exe, Flexible-HotFix-V18.0.2a.exe.
    /// </summary>
    public class FlexVersion : IComparable<FlexVersion>, IComparable
    {
        private static readonly Regex Pattern = new Regex(@"^(\d+)\.(\d+)\.(\d+)([A-Za-z]*)(?:-(.+))?$");

        public int Major { get; private set; }
        public int Minor { get; private set; }
        public int ServicePack { get; private set; }
        /// <summary>The hotfix letter of the service pack ("" for none).</summary>
        public string ServicePackLetter { get; private set; }
        /// <summary>The tag of a product built apart ("" for the standard product).</summary>
        public string ProductTag { get; private set; }

        public FlexVersion(int major, int minor, int servicePack, string servicePackLetter = "", string productTag = "")
        {
            Major = major;
            Minor = minor;
            ServicePack = servicePack;
            ServicePackLetter = servicePackLetter ?? "";
            ProductTag = productTag ?? "";
        }

        /// <summary>The version a text names; FormatException when it names none.</summary>
        public static FlexVersion Parse(string text)
        {
            Match m = Pattern.Match((text ?? "").Trim());
            if (!m.Success)
                throw new FormatException("Invalid version: " + text);
            return new FlexVersion(int.Parse(m.Groups[1].Value), int.Parse(m.Groups[2].Value), int.Parse(m.Groups[3].Value), m.Groups[4].Value, m.Groups[5].Value);
        }

        /// <summary>The version in an update package's name (a file path or a URI): the text after its last "-V".</summary>
        public static FlexVersion FromFilenameOrUri(string pathOrUri)
        {
            string name = pathOrUri.Substring(pathOrUri.LastIndexOfAny(new[] { '/', '\\' }) + 1);
            if (name.EndsWith(".exe", StringComparison.OrdinalIgnoreCase))
                name = name.Substring(0, name.Length - 4);
            int v = name.LastIndexOf("-V", StringComparison.Ordinal);
            if (v < 0)
                throw new FormatException("No version in " + pathOrUri);
            return Parse(name.Substring(v + 2));
        }

        /// <summary>Major.Minor: the part every service pack of this version shares.</summary>
        public string ToStringWithoutServicePack()
        {
            return Major + "." + Minor;
        }

        public override string ToString()
        {
            return ToStringWithoutServicePack() + "." + ServicePack + ServicePackLetter + (ProductTag.Length == 0 ? "" : "-" + ProductTag);
        }

        /// <summary>Compares major, minor and service pack, not the hotfix letter.</summary>
        public int CompareToWithoutServicePackLetter(FlexVersion other)
        {
            if (other == null)
                return 1;
            int c = Major.CompareTo(other.Major);
            if (c == 0)
                c = Minor.CompareTo(other.Minor);
            if (c == 0)
                c = ServicePack.CompareTo(other.ServicePack);
            return c;
        }

        /// <summary>Compares major, minor, service pack, then the hotfix letter (none before a, a before b).</summary>
        public int CompareTo(FlexVersion other)
        {
            int c = CompareToWithoutServicePackLetter(other);
            return c != 0 ? c : string.Compare(ServicePackLetter, other.ServicePackLetter, StringComparison.OrdinalIgnoreCase);
        }

        public int CompareTo(object obj)
        {
            return CompareTo(obj as FlexVersion);
        }
    }
}
