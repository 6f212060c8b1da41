/*
 * Holds the process-wide state that the query classes share: the single GGGQuery instance, the
 * init flag, and the database, message, config and query-store objects. It also declares ODBC
 * installer request codes and imports SQLConfigDataSource from ODBCCP32.DLL.
 */
using Microsoft.VisualBasic;
using GBasic;
using System.Runtime.InteropServices;

namespace GGQuery
{
    static class UpgradeSupport
    {
        /// <summary>
        /// Creating this default instance runs GGQGlobal's constructor, which creates GGLobal.GGQI
        /// on first use.
        /// </summary>
        internal static GGQGlobal GGQGlobal_definst = new GGQGlobal();
        internal static GBGlobal GBasicGBGlobal_definst = new GBGlobal();
    }

    static class GGLobal
    {
        public enum EGGQDomain
        {
            EGGQGMQuery,
        }

        public static GGGQuery GGQI;

        public static bool InitOk;

        // bases de donnees
        public static GBasic.GMDB MDB;
        public static GBasic.GMMessage MMessage;
        public static GBasic.GConfig Config;
        public static GMQuery MQuery;

        // Register
        public const short ODBC_ADD_DSN = 1;              // Add data source
        public const short ODBC_CONFIG_DSN = 2;              // Configure (edit) data source
        public const short ODBC_REMOVE_DSN = 3;              // Remove data source
        public const short ODBC_ADD_SYS_DSN = 4;              // Add system data source
        public const short ODBC_CONFIG_SYS_DSN = 5; 
        public const int vbAPINull = 0;

        [DllImport("ODBCCP32.DLL", CharSet = CharSet.Ansi, SetLastError = true, ExactSpelling = true)]
        public static extern int SQLConfigDataSource(int hwndParent, int fRequest, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszDriver, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpszAttributes);
    }
}
