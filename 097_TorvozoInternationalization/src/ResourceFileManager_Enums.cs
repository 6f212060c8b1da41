using System.Data.OleDb;
using System.Xml;

namespace Torvozo.Internationalization
{
    /// <summary>
    ///   Supports reading strings from mdb- and xml-files.
    /// </summary>
    public partial class ResourceFileManager
    {
        #region Enums

        /// <summary>
        /// Undefined means the file could not be found or opened, or has neither extension.
        /// </summary>
        internal enum ResourceFileTypeEnum
        {
            Undefined,
            Xml,
            Mdb
        }

        #endregion Enums
    }
}
