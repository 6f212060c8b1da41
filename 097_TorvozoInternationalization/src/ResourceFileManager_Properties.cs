/*
 * Exposes the single instance created by the static constructor and the flag that Dispose sets.
 */
using System.Data.OleDb;

namespace Torvozo.Internationalization
{
    partial class ResourceFileManager
    {
        #region Properties

        public static ResourceFileManager MyInstance { get; private set; }
        private bool Disposed { get; set; }

        #endregion Properties
    }
}
