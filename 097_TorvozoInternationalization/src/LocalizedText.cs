using System.Data.Common;
using System.Globalization;
using System.Xml;

namespace Torvozo.Internationalization
{
    /// <summary>
    ///   Reads localized texts from the resource files that ResourceFileManager finds and opens. An mdb
    ///   file holds them in its table LocalizedTexts, an xml file in the child elements of its root;
    ///   both have the same columns (attributes): TextKey, Domain, Number, and one per
    ///   LocalizedCultureEnum member (English, French, ...) holding the text in that language.
    /// </summary>
    public class LocalizedText
    {
        #region Fields

        /// <summary>
        ///   Format of a text followed by a value in brackets, e.g. "Resource file path not found [x.mdb]".
        /// </summary>
        public const string StringConcatenationBrackets = "{0} [{1}]";

        private const string _cTableName = "LocalizedTexts";

        #endregion Fields

        #region MyInstance

        /// <summary> Creates the only instance. </summary>
        static LocalizedText()
        {
            MyInstance = new LocalizedText();
        }

        private LocalizedText()
        {
        }

        public static LocalizedText MyInstance { get; private set; }

        #endregion MyInstance

        #region Methods

        /// <summary>
        ///   Text stored under a key, in the given culture's language (null: the current UI culture's),
        ///   else in English, else defaultValue. Throws ObjectDisposedException once the
        ///   ResourceFileManager is disposed.
        /// </summary>
        public string GetLocalizedText(string resourceFileName, string key, LocalizedCultureEnum? culture, string defaultValue)
        {
            return FindText(resourceFileName, key, 0, 0, culture ?? GetCurrentCulture()) ?? defaultValue;
        }

        /// <summary>
        ///   Text stored under a number of a domain, in the current UI culture's language, else in
        ///   English, else empty.
        /// </summary>
        public string GetLocalizedText(string resourceFileName, int domain, int number)
        {
            return FindText(resourceFileName, null, domain, number, GetCurrentCulture()) ?? string.Empty;
        }

        /// <summary>
        ///   The culture of the current UI culture's language; English for a language not listed.
        /// </summary>
        private static LocalizedCultureEnum GetCurrentCulture()
        {
            switch (CultureInfo.CurrentUICulture.TwoLetterISOLanguageName)
            {
                case "fr": return LocalizedCultureEnum.French;
                case "de": return LocalizedCultureEnum.German;
                case "da": return LocalizedCultureEnum.Danish;
                case "pt": return LocalizedCultureEnum.Portuguese;
                case "es": return LocalizedCultureEnum.Spanish;
                case "it": return LocalizedCultureEnum.Italian;
                case "ja": return LocalizedCultureEnum.Japanese;
                case "sv": return LocalizedCultureEnum.Swedish;
                case "nb":
                case "nn":
                case "no": return LocalizedCultureEnum.Norwegian;
                case "is": return LocalizedCultureEnum.Icelandic;
                case "fi": return LocalizedCultureEnum.Finnish;
                default: return LocalizedCultureEnum.English;
            }
        }

        /// <summary>
        ///   Looks the text up by key, or by domain and number when key is null; null when not found.
        /// </summary>
        private static string FindText(string resourceFileName, string key, int domain, int number, LocalizedCultureEnum culture)
        {
            var manager = ResourceFileManager.MyInstance;
            string[] columns = { culture.ToString(), LocalizedCultureEnum.English.ToString() };
            switch (manager.GetResourceFileType(resourceFileName))
            {
                case ResourceFileManager.ResourceFileTypeEnum.Mdb:
                    lock (ResourceFileManager._locker)
                    {
                        DbConnection connection = manager.GetOleDbConnectionFor(resourceFileName);
                        if (connection == null) return null;
                        using (var command = connection.CreateCommand())
                        {
                            command.CommandText = string.Format("SELECT {0}, {1} FROM {2} WHERE ", columns[0], columns[1], _cTableName)
                                                  + (key != null ? "TextKey = ?" : "Domain = ? AND Number = ?");
                            foreach (var value in key != null ? new object[] { key } : new object[] { domain, number })
                            {
                                var parameter = command.CreateParameter();
                                parameter.Value = value;
                                command.Parameters.Add(parameter);
                            }
                            using (var reader = command.ExecuteReader())
                            {
                                if (reader.Read()) return FirstText(reader[0] as string, reader[1] as string);
                            }
                        }
                    }
                    break;
                case ResourceFileManager.ResourceFileTypeEnum.Xml:
                    var document = manager.GetXmlDocumentFor(resourceFileName);
                    if (document == null || document.DocumentElement == null) return null;
                    foreach (XmlNode node in document.DocumentElement.ChildNodes)
                    {
                        if (key != null ? GetAttribute(node, "TextKey") == key
                                        : GetAttribute(node, "Domain") == domain.ToString(CultureInfo.InvariantCulture) && GetAttribute(node, "Number") == number.ToString(CultureInfo.InvariantCulture))
                            return FirstText(GetAttribute(node, columns[0]), GetAttribute(node, columns[1]));
                    }
                    break;
            }
            return null;
        }

        private static string GetAttribute(XmlNode node, string name)
        {
            var attribute = node.Attributes == null ? null : node.Attributes[name];
            return attribute == null ? null : attribute.Value;
        }

        /// <summary> The text in the asked language, else the English one; null when both are empty. </summary>
        private static string FirstText(string text, string englishText)
        {
            if (!string.IsNullOrEmpty(text)) return text;
            return string.IsNullOrEmpty(englishText) ? null : englishText;
        }

        #endregion Methods
    }
}
