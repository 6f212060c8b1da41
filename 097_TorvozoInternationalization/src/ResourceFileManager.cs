/*
 * Holds the shared constants and fields of the resource file manager and looks up its own trace
 * messages in the localization database. When that lookup throws ObjectDisposedException, the
 * given default text is returned instead.
 */
using System;
using System.Data.OleDb;
using Torvozo.Helpers;

namespace Torvozo.Internationalization
{
    public partial class ResourceFileManager : IDisposable
    {
        #region Fields

        /// <summary>
        /// Prefix for this class's text keys. For example, "ResourceFileManager_" plus
        /// ResourceFilePathNotFound gives "ResourceFileManager_ResourceFilePathNotFound".
        /// </summary>
        private static readonly string _localizationPrefix = (typeof(ResourceFileManager).Name + "_");

        internal const string _cTraceGroup = "INT";
        /// <summary>
        /// Every lock in the class uses this object; it guards the file name lists and the
        /// connection and document dictionaries.
        /// </summary>
        internal static object _locker = new object();
        private const string _cInternationalizationResourceString = "Torvozo.Internationalization.Localization.Torvozo.Internationalization.mdb";
        private const string _cLocalization = "Localization";
        private const string _cLocalizationPaths = "LocalizationPaths";
        private const int _cMaxOpenedResources = 20;
        private string[] _localizationPaths;

        #endregion Fields

        #region Methods

        private static string GetLocalizedText(LocalizedTextEnum localizedText)
        {
            return GetLocalizedText(localizedText, string.Empty);
        }

        private static string GetLocalizedText(LocalizedTextEnum localizedText, string defaultValue)
        {
            var key = _localizationPrefix + localizedText;
            try
            {
                return LocalizedText.MyInstance.GetLocalizedText(MyLocalization.MdbFileName, key, null, defaultValue);
            }
            catch (ObjectDisposedException)
            {
                // An ObjectDisposedException during the lookup yields the default value, so
                // writing a trace message does not turn into an exception here.
                return defaultValue;
            }
        }

        #endregion Methods
    }
}
