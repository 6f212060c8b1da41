namespace Torvozo.Internationalization
{
    /// <summary>
    ///   Supports reading strings from mdb- and xml-files.
    /// </summary>
    public partial class ResourceFileManager
    {
        #region Enums

        /// <summary>
        /// Member names become part of the lookup key, so renaming a member changes which text is
        /// found.
        /// </summary>
        private enum LocalizedTextEnum
        {
            /// <summary>
            ///   Resource file already opened.
            /// </summary>
            ResourceFileAlreadyOpened,

            /// <summary>
            ///   Resource file path not found.
            /// </summary>
            ResourceFilePathNotFound
        }

        #endregion Enums
    }
}
