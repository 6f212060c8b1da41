using System.Reflection;

namespace Torvozo.Internationalization
{
    /// <summary>
    /// Finds the localization database that belongs to this assembly.
    /// </summary>
    internal static class MyLocalization
    {
        /// <summary>
        /// "Torvozo.Internationalization.mdb": the assembly's name with the mdb extension, no folder.
        /// </summary>
        public static string MdbFileName
        {
            get { return string.Concat(Assembly.GetExecutingAssembly().GetName().Name, ".mdb"); }
        }
    }
}
