/*
 * Gives the localization database file name as the simple name of the assembly holding this code
 * plus ".mdb"; an assembly named Foo gives "Foo.mdb".
 */
using System.Reflection;

namespace Torvozo.ConfiguratorPresentationLayer
{
    internal static class MyLocalization
    {
        // --- properties --------------------------------------
        public static string MdbFileName
        {
            get
            {
                string appName = Assembly.GetExecutingAssembly().GetName().Name;
                return string.Concat(appName, ".mdb");
            }
        }
    }
}
