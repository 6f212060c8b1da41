/*
 * Keeps the bookkeeping for opened resource files. The name lists record which mdb and xml files
 * are open, and the dictionaries hold their ODBC connections and loaded XML documents.
 */
using System.Collections.Generic;
using System.Data.OleDb;
using System.Xml;

namespace Torvozo.Internationalization
{
    /// <summary>
    ///   Supports reading strings from mdb- and xml-files.
    /// </summary>
    public partial class ResourceFileManager
    {
        #region Fields

        /// <summary>
        /// Ordered with the most recently opened or requested file first; OpenResourceFile closes
        /// names from the end.
        /// </summary>
        private readonly List<string> _mdbFileNames = new List<string>(_cMaxOpenedResources);
        private readonly Dictionary<string,System.Data.Odbc.OdbcConnection> _mdbConnections = new Dictionary<string,System.Data.Odbc.OdbcConnection>(_cMaxOpenedResources);
        private readonly List<string> _xmlFileNames = new List<string>(_cMaxOpenedResources);
        private readonly Dictionary<string, XmlDocument> _xmlDocuments = new Dictionary<string, XmlDocument>(_cMaxOpenedResources);

        #endregion Fields
    }
}
