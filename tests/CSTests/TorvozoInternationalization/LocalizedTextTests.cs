using System;
using System.Globalization;
using System.IO;
using System.Threading;
using Torvozo.Helpers;
using Torvozo.Internationalization;
using Xunit;

namespace CSTests.TorvozoInternationalization
{
    /// <summary>
    /// Texts in the user's language, read by LocalizedText from the files ResourceFileManager opens:
    /// the library's own database (embedded in it, unpacked beside it on first use) and a file a
    /// program names.
    /// </summary>
    // In the TraceHelper collection: the calls trace through TraceHelper, whose tests count its events.
    [Collection("TraceHelper")]
    public class LocalizedTextTests
    {
        private static T InCulture<T>(string culture, Func<T> read)
        {
            var uiCulture = Thread.CurrentThread.CurrentUICulture;
            Thread.CurrentThread.CurrentUICulture = new CultureInfo(culture);
            try { return read(); }
            finally { Thread.CurrentThread.CurrentUICulture = uiCulture; }
        }

        /// <summary>ResourceFileManager traces a file it can't find with its own message, localized.</summary>
        [Fact]
        public void TextIsLocalized()
        {
            var unpacked = Path.Combine(Path.GetDirectoryName(typeof(LocalizedText).Assembly.Location), "Torvozo.Internationalization.mdb");
            ResourceFileManager.MyInstance.CloseResourceFile("Torvozo.Internationalization.mdb");
            File.Delete(unpacked);
            var traced = new System.Collections.Generic.List<string>();
            TraceEventHandler handler = e => { if (e.Group == "INT") traced.Add(e.Message + e.Exception); };
            TraceHelper.MessageTraceRequired += handler;
            try
            {
                InCulture("fr-FR", () => { ResourceFileManager.MyInstance.OpenResourceFile("Missing.xml"); return 0; });
            }
            finally
            {
                TraceHelper.MessageTraceRequired -= handler;
            }
            Assert.Equal(new[] { "Chemin du fichier de ressources introuvable [Missing.xml]" }, traced);
            Assert.True(File.Exists(unpacked));
            Assert.Equal("Resource file path not found", InCulture("da-DK", () => LocalizedText.MyInstance.GetLocalizedText("Torvozo.Internationalization.mdb", "ResourceFileManager_ResourceFilePathNotFound", null, "?")));
            Assert.Equal("?", LocalizedText.MyInstance.GetLocalizedText("Torvozo.Internationalization.mdb", "NoSuchKey", LocalizedCultureEnum.German, "?"));
        }

        /// <summary>A program's texts by domain and number, here from an xml file it names by its path.</summary>
        [Fact]
        public void TextsAreFoundByDomainAndNumber()
        {
            var file = Path.Combine(Path.GetTempPath(), "LocalizedTextTests." + Guid.NewGuid().ToString("N") + ".xml");
            File.WriteAllText(file, "<LocalizedTexts><LocalizedText Domain=\"0\" Number=\"1\" English=\"Quit\" French=\"Quitter\" /><LocalizedText Domain=\"1\" Number=\"1\" English=\"Close\" /></LocalizedTexts>");
            try
            {
                Assert.Equal("Quitter", InCulture("fr-FR", () => LocalizedText.MyInstance.GetLocalizedText(file, 0, 1)));
                Assert.Equal("Close", InCulture("fr-FR", () => LocalizedText.MyInstance.GetLocalizedText(file, 1, 1)));
                Assert.Equal("", LocalizedText.MyInstance.GetLocalizedText(file, 0, 2));
            }
            finally
            {
                ResourceFileManager.MyInstance.CloseResourceFile(file);
                File.Delete(file);
            }
        }
    }
}
