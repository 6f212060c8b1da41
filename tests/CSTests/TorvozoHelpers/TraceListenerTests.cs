/*
 * Exercises the file-backed trace listeners, each configured through its Attributes dictionary
 * before the first write. The text listener must resolve a bare file name inside
 * TraceHelper.TraceFilesPreferredFolder, cut an oversized file down to its newest lines, and
 * delete its file on ClearTraceFile. The XML listener is checked by loading the companion
 * trace.Start.xml next to its file and reading its trace elements. Tab-separated messages must be
 * split into fields, plain ones kept whole. A reopened file must keep its earlier entries, trimmed
 * to the newest once over its limits.
 */
using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using Torvozo.Helpers;
using Xunit;

namespace CSTests.TorvozoHelpers
{
    /// <summary>The size-limited trace files, set up as app.config sets their attributes.</summary>
    [Collection("TraceHelper")]
    public class TraceListenerTests
    {
        /// <summary>
        /// Each test gets its own empty folder, named by a new GUID under the temp path, so files
        /// from earlier runs cannot change the results.
        /// </summary>
        private static string NewFolder()
        {
            var folder = Path.Combine(Path.GetTempPath(), "trace" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            return folder;
        }

        [Fact]
        public void TextFile_TakesItsNameInTheTraceFolder_AndIsCutToItsMinimumOnceOverItsMaximum()
        {
            var folder = NewFolder();
            TraceHelper.TraceFilesPreferredFolder = folder;
            var path = Path.Combine(folder, "app.log");
            File.WriteAllText(path, string.Concat(Enumerable.Range(0, 100).Select(i => "old line " + i.ToString("000") + "\n")));

            var listener = new TextFileTraceListener();
            listener.Attributes["filePath"] = "app.log";
            listener.Attributes["minSize"] = "50";
            listener.Attributes["maxSize"] = "1000";
            listener.WriteLine("new line");
            var bytes = listener.ConvertToBytes();
            listener.Dispose();

            // With minSize 50, the three newest old lines (39 bytes) plus "new line\n" (9 bytes)
            // make 48 bytes, and a fourth old line would pass 50. A leading byte order mark and
            // Windows line endings are removed before comparing.
            Assert.Equal("old line 097\nold line 098\nold line 099\nnew line\n", Encoding.UTF8.GetString(bytes).TrimStart('\uFEFF').Replace("\r\n", "\n"));

            listener = new TextFileTraceListener();
            listener.Attributes["filePath"] = "app.log";
            listener.WriteLine("again");
            // A listener given only the file name, after one write, is expected to delete its file
            // when cleared.
            listener.ClearTraceFile();
            Assert.False(File.Exists(path));
        }

        [Fact]
        public void XmlFile_SplitsTheTraceFields_AndItsStartFileShowsEveryTrace()
        {
            var folder = NewFolder();
            var path = Path.Combine(folder, "trace.xml");
            var listener = new XmlFileTraceListener();
            listener.Attributes["filePath"] = path;
            // Eight tab-separated fields are expected to be split into the trace's child elements:
            // the fifth field goes into assembly, the seventh into level, and the eighth, with its
            // < and &, into message.
            listener.WriteLine(string.Join("\t", "1", "2026-12-15", "42", "7", "Sales", "S-OS", "Info", "a < b & c"));
            listener.WriteLine("short message");
            listener.Dispose();

            var document = new XmlDocument();
            // The start file is read with DTD parsing and an XmlUrlResolver, so any DTD or
            // external reference it uses can be processed while it loads.
            var settings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Parse, XmlResolver = new XmlUrlResolver() };
            using (var reader = XmlReader.Create(Path.Combine(folder, "trace.Start.xml"), settings))
            {
                document.Load(reader);
            }
            var traces = document.SelectNodes("/traces/trace");
            Assert.Equal(2, traces.Count);
            Assert.Equal("Sales", traces[0]["assembly"].InnerText);
            Assert.Equal("Info", traces[0]["level"].InnerText);
            Assert.Equal("a < b & c", traces[0]["message"].InnerText);
            // A message without tabs is expected to fill only message, leaving id empty.
            Assert.Equal("", traces[1]["id"].InnerText);
            Assert.Equal("short message", traces[1]["message"].InnerText);
        }

        [Fact]
        public void XmlFile_ReopenedKeepsItsTraces_AndOverItsMaximumKeepsTheNewest()
        {
            var folder = NewFolder();
            var path = Path.Combine(folder, "trace.xml");
            var listener = new XmlFileTraceListener();
            listener.Attributes["filePath"] = path;
            listener.WriteLine("a");
            listener.WriteLine("b");
            listener.WriteLine("c");
            listener.Dispose();

            listener = new XmlFileTraceListener();
            listener.Attributes["filePath"] = path;
            // Both limits are 2. After this write the file has had four traces, and the test
            // expects the oldest, a, to be dropped while b, c and d are kept.
            listener.Attributes["minSize"] = "2";
            listener.Attributes["maxSize"] = "2";
            listener.WriteLine("d");
            listener.Dispose();

            var document = new XmlDocument();
            var settings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Parse, XmlResolver = new XmlUrlResolver() };
            using (var reader = XmlReader.Create(Path.Combine(folder, "trace.Start.xml"), settings))
            {
                document.Load(reader);
            }
            Assert.Equal(new[] { "b", "c", "d" }, document.SelectNodes("/traces/trace/message").Cast<XmlNode>().Select(n => n.InnerText));
        }
    }
}
