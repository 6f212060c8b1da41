using System;
using Microsoft.Win32;

namespace GBasicCS
{
    /// <summary>
    /// Where the suite is installed on this computer, as the installation (G7Version) writes it in
    /// the registry: HKEY_USERS\.Default\Software\IXNOREL\GENERAL. A value that is not there reads
    /// as an empty string.
    /// </summary>
    public static class GG7
    {
        internal const string RegKeyIxnorelMain = @".Default\Software\IXNOREL";
        internal const string RegKeyIxnorelGeneral = RegKeyIxnorelMain + @"\GENERAL";

        /// <summary>The shared installation folder (programs, ModelDB).</summary>
        public static string GetG7Path() { return ReadGeneral("G7Path"); }

        /// <summary>This computer's own folder (Log, LocalINI, PRINT).</summary>
        public static string GetGLocalPath() { return ReadGeneral("GLocalPath"); }

        /// <summary>The data folder (DB, INI).</summary>
        public static string GetGPath() { return ReadGeneral("GPath"); }

        /// <summary>The data folder of the current season.</summary>
        public static string GetGCurrentPath() { return ReadGeneral("GCurrentPath"); }

        /// <summary>
        /// The installed programs' version: [Ixnorel] Version of G7Path\MODELLOCALINI\GDevice.INI, the
        /// settings model shipped with them (G7Version reads it as the version it installs); 0.0.0
        /// when it can't be read.
        /// </summary>
        public static FlexVersion GetInstalledVersion()
        {
            string file = System.IO.Path.Combine(GetG7Path(), "MODELLOCALINI", "GDevice.INI");
            try
            {
                bool inSection = false;
                foreach (string line in System.IO.File.ReadAllLines(file))
                {
                    string l = line.Trim();
                    if (l.StartsWith("["))
                        inSection = l.Equals("[Ixnorel]", StringComparison.OrdinalIgnoreCase);
                    else if (inSection && l.StartsWith("Version=", StringComparison.OrdinalIgnoreCase))
                        return FlexVersion.Parse(l.Substring("Version=".Length));
                }
            }
            catch (Exception)
            {
            }
            return new FlexVersion(0, 0, 0);
        }

        /// <summary>
        /// The folder or share the update packages are put in: the registry value ServicePackPath
        /// beside the folders, else G7Path\ServicePack.
        /// </summary>
        public static string GetServicePackFolder()
        {
            string folder = ReadGeneral("ServicePackPath");
            return folder.Length != 0 ? folder : System.IO.Path.Combine(GetG7Path(), "ServicePack");
        }

        internal static string ReadValue(string keyName, string valueName)
        {
            try
            {
                using (RegistryKey key = Registry.Users.OpenSubKey(keyName))
                {
                    object value = key == null ? null : key.GetValue(valueName);
                    return value == null ? "" : value.ToString();
                }
            }
            catch (Exception)
            {
                // An unreadable registry counts as an empty value.
                return "";
            }
        }

        private static string ReadGeneral(string valueName)
        {
            return ReadValue(RegKeyIxnorelGeneral, valueName);
        }
    }
}
