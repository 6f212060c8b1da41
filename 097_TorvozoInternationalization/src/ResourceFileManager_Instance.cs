namespace Torvozo.Internationalization
{
    /// <summary>
    ///   Supports reading strings from mdb- and xml-files.
    /// </summary>
    public partial class ResourceFileManager
    {
        #region MyInstance

        /// <summary> Creates the only instance. </summary>
        static ResourceFileManager()
        {
            // Runs once before first use of the class, so MyInstance is never null when read.
            MyInstance = new ResourceFileManager();
        }

        #endregion MyInstance
    }

    /// <summary>
    ///   Culture to be used.
    /// </summary>
    public enum LocalizedCultureEnum
    {
        /// <summary>
        ///   English.
        /// </summary>
        English = 0,

        /// <summary>
        ///   French.
        /// </summary>
        French = 1,

        /// <summary>
        /// German.
        /// </summary>
        German = 2,

        /// <summary>
        /// Danish.
        /// </summary>
        Danish = 3,

        /// <summary>
        ///   Portuguese.
        ///   <remarks>
        ///     Brazil.
        ///   </remarks>
        /// </summary>
        Portuguese = 4,

        /// <summary>
        /// Spanish.
        /// </summary>
        Spanish = 5,

        /// <summary>
        /// Italian.
        /// </summary>
        Italian = 6,

        /// <summary>
        /// Japanese.
        /// </summary>
        Japanese = 7,

        /// <summary>
        /// Swedish.
        /// </summary>
        Swedish = 8,

        /// <summary>
        /// Norwegian.
        /// </summary>
        Norwegian = 9,

        /// <summary>
        /// Icelandic.
        /// </summary>
        Icelandic = 10,

        /// <summary>
        /// Finnish.
        /// </summary>
        Finnish = 11
    }
}
