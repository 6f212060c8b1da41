/*
 * Keeps assembly metadata as public compile-time constants. Because they are const, code built
 * against them copies the values in and sees a change only after it is rebuilt.
 */
namespace Torvozo.Helpers
{
    public static class AssemblyInfoHelper
    {
        public const string AssemblyCompany = "TORVOZO";
        public const string AssemblyProduct = "";
        public const string AssemblyConfiguration = "";

        public const string AssemblyCopyright = "Copyright © TORVOZO 2011";
        public const string AssemblyTrademark = "http://www.torvozo.example/";

        public const string AssemblyCulture = "";

        public const string AssemblyVersion = "02.05.00.00";
        public const string AssemblyFileVersion = "02.05.00.00";
    }
}
