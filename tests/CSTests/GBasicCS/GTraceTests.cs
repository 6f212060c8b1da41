/*
 * Each test sets a trace source's level in the registry, builds a fresh GTrace whose file is
 * deleted first, prints lines, then reads the file back. In every line a 23-character timestamp
 * and a space come first, the level letter sits at index 24 and the text starts at 26, so the
 * assertions cut lines at those offsets. A test that sets a level clears it again afterwards,
 * because the registry value outlives the test and other tests in the collection would read it.
 */
using System;
using System.IO;
using System.Linq;
using GBasicCS;
using Microsoft.Win32;
using Xunit;

namespace CSTests.GBasicCSTests
{
    /// <summary>
    /// Traces as the programs write them (GUICheckUpdate's FlexUpdate, GDTAImport, GUIChangeCompany)
    /// and as GUITraceViewer reads them back.
    /// </summary>
    [Collection("GBasicCS")]
    public class GTraceTests
    {
        /// <summary>
        /// Each source's level is a value named after the TraceSourceEnum member under this key in
        /// the default user's hive.
        /// </summary>
        private const string TraceKey = @".Default\Software\IXNOREL\TRACE";

        /// <summary>
        /// A null level deletes the value, and false means no throw when it is already absent, so
        /// the source falls back to its default level. The file is deleted so Lines sees only what
        /// this test prints.
        /// </summary>
        private static GTrace NewTrace(TraceSourceEnum source, string level)
        {
            using (RegistryKey key = Registry.Users.CreateSubKey(TraceKey))
            {
                if (level == null)
                    key.DeleteValue(source.ToString(), false);
                else
                    key.SetValue(source.ToString(), level);
            }
            var trace = new GTrace(source);
            trace.DeleteTraceFile();
            return trace;
        }

        /// <summary>
        /// Gives an empty array when nothing has been printed yet, since the file is created only
        /// on a write.
        /// </summary>
        private static string[] Lines(GTrace trace)
        {
            return File.Exists(trace.TraceFilename) ? File.ReadAllLines(trace.TraceFilename) : new string[0];
        }

        [Fact]
        public void Lines_AreWrittenUpToTheSourceLevel_AndFilteredBeyondIt()
        {
            // The finally clears GUICheckUpdate's level even when an assertion fails, so later
            // tests see the default again.
            try
            {
                // Set to Warning, GUICheckUpdate keeps its warnings, errors and Always lines only.
                GTrace trace = NewTrace(TraceSourceEnum.GUICheckUpdate, "Warning");
                trace.Print(GBasicCS.TraceLevel.Always, "Current version  : 7.1");
                trace.Print(TraceLevel.Warning, "Invalid service pack folder: /sp");
                trace.Print(TraceLevel.TL2_WARNING, "Shift error");
                trace.Print(TraceLevel.TraceError, "Import failed");
                trace.Print(GBasicCS.TraceLevel.Info, "Update available: /sp/SP2");
                trace.Print(TraceLevel.Verbose, "Invalid service pack filename: x.zip");
                // Of the six prints, Info and Verbose rank above Warning and are dropped. Always,
                // Warning, TL2_WARNING and TraceError are kept, written with the letters A, W, W
                // and E.
                Assert.Equal(new[] { "A Current version  : 7.1", "W Invalid service pack folder: /sp", "W Shift error", "E Import failed" },
                    Lines(trace).Select(l => l.Substring(24)).ToArray());
                // IsTraceEnabled applies the same cut as Print: INF ranks above Warning.
                Assert.False(trace.IsTraceEnabled(TraceLevel.INF));

                // Without a setting, the level is Verbose: GUIChangeCompany's report lines are kept,
                // GDTAImport's Debug lines are not.
                trace = NewTrace(TraceSourceEnum.CreateDBTrace, null);
                trace.Print(GBasicCS.TraceLevel.Verbose, "Base GData");
                trace.Print(TraceLevel.Debug, "PlaceHolder: 3 not inserted in printing layout");
                // Only the Verbose line reaches the file.
                Assert.Equal(new[] { "V Base GData" }, Lines(trace).Select(l => l.Substring(24)).ToArray());

                // Set by number (DBG = 80), Debug lines are written too.
                trace = NewTrace(TraceSourceEnum.GUICheckUpdate, "80");
                trace.Print(TraceLevel.Debug, "PlaceHolder: 3 not inserted in printing layout");
                // Single passes only if the Debug line was written, so the numeric value 80 was
                // read as a level.
                Assert.Single(Lines(trace));
            }
            finally
            {
                NewTrace(TraceSourceEnum.GUICheckUpdate, null);
            }
        }

        [Fact]
        public void Lines_CarryTimeAndLevelLetter_ThatTheTraceViewerTurnsBackIntoTheLevel()
        {
            GTrace trace = NewTrace(TraceSourceEnum.GInvoicing, "DBG");
            // The value is cleared right after the GTrace is built, yet the LDebug line below is
            // still written, so the level is read when the trace is constructed.
            NewTrace(TraceSourceEnum.GInvoicing, null);
            // One second of slack keeps the check from failing when the parsed timestamp,
            // truncated to milliseconds, falls just before a DateTime.Now taken a moment earlier.
            DateTime before = DateTime.Now.AddSeconds(-1);
            // The argument is formatted into the text: "Contact {0} not exported" with "C1" gives
            // "Contact C1 not exported".
            trace.Print(GBasicCS.TraceLevel.LError, "Contact {0} not exported", "C1");
            trace.Print(GBasicCS.TraceLevel.LDebug, "Contact exported");
            trace.Print(GBasicCS.TraceLevel.STATE, @"{0}: {1} C:\G7\{path}");
            string[] lines = Lines(trace);

            // ParseExact fails if GTrace's timestamp format changes at all, which would also shift
            // every offset used above.
            DateTime time = DateTime.ParseExact(lines[0].Substring(0, 23), "dd/MM/yyyy HH:mm:ss.fff", null);
            Assert.InRange(time, before, DateTime.Now);
            Assert.Equal("Contact C1 not exported", lines[0].Substring(26));
            // A text without arguments is written as it is, braces included.
            Assert.Equal(@"I {0}: {1} C:\G7\{path}", lines[2].Substring(24));

            // frmTraceLine: the letter gives the first level name that starts with it, ERR in red,
            // DBG in blue.
            Func<string, string> viewerName = letter =>
                Enum.GetNames(typeof(GBasicCS.TraceLevel)).First(n => n.Substring(0, 1) == letter).ToUpper();
            Assert.Equal("ERR", viewerName(lines[0].Substring(24, 1)));
            // LError is written with the same letter as ERR.
            Assert.Equal(GBasicCS.TraceLevel.ERR.ToString().Substring(0, 1), lines[0].Substring(24, 1));
            Assert.Equal("DBG", viewerName(lines[1].Substring(24, 1)));
            // The STATE line is written with I, which the viewer shows as INF.
            Assert.Equal("INF", viewerName(lines[2].Substring(24, 1)));
            trace.DeleteTraceFile();
        }
    }
}
