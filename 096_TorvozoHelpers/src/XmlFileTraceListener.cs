/*
 * Writes each trace line as a trace element appended to an .xml file that holds only these
 * elements, not a full document. A companion .Start.xml file, created once, declares that file as
 * an external entity inside a traces root, so loading the Start file with entity expansion yields
 * the whole log. Limits count trace elements, not bytes, and are checked, with the oldest elements
 * removed, only when the writer is opened. Locking, lazy opening and read-back follow the same
 * pattern as the text listener.
 */
using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.XPath;

namespace Torvozo.Helpers
{
    public class XmlFileTraceListener : LimitedSizeTraceListener
    {
        #region Constants

        /// <summary>
        /// Compared with the number of trace elements, not with a size in bytes.
        /// </summary>
        private const long _cMinimumSizeDefault = 5000; //5Kb.;
        private const long _cMaximumSizeDefault = 20000; //20Kb.;

        #endregion

        protected object _locker = new object();

        private XmlTextWriter _writer;

        /// <summary>
        /// Read by the base ParseAttributes in place of the values assigned in the base
        /// constructor.
        /// </summary>
        protected override long MinimumSizeDefault { get { return _cMinimumSizeDefault; } }
        protected override long MaximumSizeDefault { get { return _cMaximumSizeDefault; } }

        protected virtual string FilePathStart { get; private set; }

        #region TraceListener implementations

        public override void ClearTraceFile()
        {
            lock (_locker)
            {
                DisposeWriter();

                try
                {
                    if (File.Exists(FilePath))
                    {
                        File.SetAttributes(FilePath, FileAttributes.Normal);
                        File.Delete(FilePath);
                    }
                }
                catch { }
            }
        }

        /// <summary>
        /// Returns the bytes of the element file, not the Start document, or null when no writer is
        /// open.
        /// </summary>
        public override byte[] ConvertToBytes()
        {
            lock (_locker)
            {
                if (_writer != null)
                {
                    DisposeWriter();

                    var bytes = File.ReadAllBytes(FilePath);
                    ParseAttributesAndCheckFileSize();
                    return bytes;
                }
            }

            return null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                lock (_locker)
                {
                    DisposeWriter();
                }
            }

            base.Dispose(disposing);
        }

        public override void Flush()
        {
            base.Flush();

            lock (_locker)
            {
                if (_writer != null)
                {
                    _writer.Flush();
                }
            }
        }

        public override void Write(string message)
        {
            // Each Write call becomes its own trace element.
            WriteLine(message);
        }

        public override void WriteLine(string message)
        {

            //Check if it is an empty message.
            if (string.IsNullOrEmpty(message))
            {
                return;
            }

            lock (_locker)
            {
                ParseAttributesAndCheckFileSize();

                if (_writer != null)
                {
                    // More than seven tab-separated fields means the first seven fill id through
                    // level, and the rest, tabs included, is the message:
                    // "a\tb\tc\td\te\tf\tg\ttext" gives id a, level g, message text. Otherwise
                    // those seven elements are written empty and the whole line becomes the
                    // message.
                    var hasAdditionalTraceInfo = message.Split(TraceHelper.TraceSeparatorChar).Length > 7; //Count if has process id, thread number, assembly and group info.
                    
                    _writer.WriteStartElement("trace");

                    var elements = new[] { "id", "dateTime", "processId", "threadNumber", "assembly", "group", "level", "message" };
                    
                    foreach (var element in elements)
                    {
                        _writer.WriteStartElement(element);

                        if (hasAdditionalTraceInfo && element != "message")
                        {
                            _writer.WriteString(message.Substring(0, message.IndexOf(TraceHelper.TraceSeparatorChar)));
                            message = message.Remove(0, message.IndexOf(TraceHelper.TraceSeparatorChar) + 1);
                        }
                        else if (element == "message")
                        {
                            // Escaped here and written raw so the writer does not escape it a
                            // second time.
                            message = XmlHelper.FormatForXml(message);
                            
                            _writer.WriteRaw(message);
                        }
                        
                        _writer.WriteEndElement();
                    }

                    _writer.WriteEndElement();
                }
            }
        }

        #endregion

        #region Virtual members

        protected virtual void CreateWriter()
        {
            if (_writer != null)
            {
                DisposeWriter();
            }
            
            ParseAttributesAndCheckFileSize();
        }

        protected virtual void DisposeWriter()
        {
            // Closing the XmlTextWriter also closes its FileStream, releasing the file.
            if (_writer != null)
            {
                try
                {
                    _writer.Close();
                }
                catch { }
            }

            _writer = null;
        }
        #endregion

        protected override void ParseAttributes()
        {
            base.ParseAttributes();

            // ChangeExtension replaces the last extension: Svc.exe.Trace.log becomes
            // Svc.exe.Trace.xml, and the Start file becomes Svc.exe.Trace.Start.xml.
            if (Path.GetExtension(FilePath).ToLower() != "xml")
            {
                FilePath = Path.ChangeExtension(FilePath, "xml");
            }

            FilePathStart = Path.ChangeExtension(FilePath, "Start.xml");

            // Created only when absent. Its DOCTYPE defines tracesContent as the trace file's bare
            // name, resolved relative to the Start file, and WriteRaw keeps the entity reference
            // unescaped inside traces.
            if (!File.Exists(FilePathStart))
            {
                using (var writerStart = new XmlTextWriter(FilePathStart, Encoding.UTF8))
                {
                    writerStart.Formatting = System.Xml.Formatting.Indented;
                    writerStart.Indentation = 4;
                    writerStart.IndentChar = ' ';

                    writerStart.WriteStartDocument();
                    writerStart.WriteDocType("traces", null, null, "<!ENTITY tracesContent SYSTEM \"" + Path.GetFileName(FilePath) + "\">");
                    
                    writerStart.WriteStartElement("traces");
                        writerStart.WriteRaw("&tracesContent;");
                    writerStart.WriteEndElement();
                    
                    writerStart.Flush();
                    
                    writerStart.Close();
                }
            }
        }

        private void ParseAttributesAndCheckFileSize()
        {
            if (_writer != null)
            {
                return;
            }

            ParseAttributes();

            try
            {
                if (File.Exists(FilePath))
                {
                    var xmlDocument = new XmlDocument();
                    // Loading through the Start file with entity expansion and a URL resolver
                    // pulls the trace file in as the children of traces. A failure here, or
                    // anywhere in the trim, is swallowed.
                    using (var startReader = new XmlTextReader(FilePathStart) { EntityHandling = EntityHandling.ExpandEntities, XmlResolver = new XmlUrlResolver() })
                    {
                        xmlDocument.Load(startReader);
                    }
                    var navigator = xmlDocument.CreateNavigator();

                    var traces = navigator.SelectDescendants("trace", string.Empty, false);

                    // Example: 20,001 traces with MaximumSize 20,000 and MinimumSize 5,000 deletes
                    // trace[1] through trace[15001] inclusive, keeping the newest 5,000.
                    if (traces != null && traces.Count > MaximumSize)
                    {
                        var oldest = navigator.SelectSingleNode("descendant::trace[1]");
                        
                        oldest.DeleteRange(navigator.SelectSingleNode("descendant::trace[" + (traces.Count - MinimumSize) + "]"));
                        
                        // Only the remaining trace elements are written back, replacing the file.
                        // The Start file is left unchanged.
                        File.WriteAllText(FilePath, xmlDocument.DocumentElement.InnerXml, Encoding.UTF8);
                    }
                }
            }
            catch { }

            try
            {
                // Opened in append mode with FileShare.Read, so the file can be read while the
                // writer holds it.
                _writer = new XmlTextWriter(new FileStream(FilePath, FileMode.Append, FileAccess.Write, FileShare.Read), Encoding.UTF8);
                _writer.Formatting = System.Xml.Formatting.Indented;
                _writer.Indentation = 4;
                _writer.IndentChar = ' ';
            }
            catch { }
        }
    }
}
