/*
 * Writes level-filtered, timestamped lines to a log file under the directory in the "Path" app
 * setting, and writes per-flow files in subfolders of that directory. PrintObject and the public
 * TraceFlow first turn an object into XML through SerializeObject. TraceFlow builds a file name
 * and hands it to WriteFlow, which keeps every target inside Path. File errors are swallowed:
 * Trace returns false and WriteFlow drops them.
 */
using System;
using System.Linq;
using System.Text;
using System.Configuration;
using System.IO;
using System.Globalization;
using System.Data.SqlClient;
using System.Xml;
using System.Xml.Serialization;

namespace LoyaltyClient
{
    /// <summary>
    /// Log entity
    /// </summary>
    public class Log
    {
        #region Constructors

        /// <summary>
        /// Constructor
        /// </summary>
        public Log()
        {
        }

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="fileName"></param>
        /// <param name="level"></param>
        public Log(string fileName, int level)
        {
            // Path is read here, so the "Path" setting must exist when a named log is built,
            // because Path.Combine throws on a null part.
            _logFileName = System.IO.Path.Combine(Path, fileName);

            // 0 maps to Off, 1 to Error, 2 to Warning and 3 to Info; any other value, including a
            // negative one, maps to Verbose.
            switch (level)
            {
                case 0:
                    _level = TraceLevel.Off;
                    break;

                case 1:
                    _level = TraceLevel.Error;
                    break;

                case 2:
                    _level = TraceLevel.Warning;
                    break;

                case 3:
                    _level = TraceLevel.Info;
                    break;

                default:
                    _level = TraceLevel.Verbose;
                    break;
            }
        }
        #endregion

        #region Fields

        private string _logFileName = string.Empty;
        private TraceLevel _level = TraceLevel.Error;
        private string _path = string.Empty;

        #endregion

        #region Properties
        /// <summary>
        /// LogFileName
        /// </summary>
        public string LogFileName
        {
            get { return _logFileName; }
        }

        /// <summary>
        /// TraceLevel
        /// </summary>
        public TraceLevel Level
        {
            get { return _level; }
            set { _level = value; }
        }

        /// <summary>
        /// Path
        /// </summary>
        public string Path
        {
            get
            {
                // The value is cached only once it is non-empty; a missing setting is read again
                // on every access.
                if (string.IsNullOrEmpty(_path))
                {
                    _path = ConfigurationManager.AppSettings["Path"];
                }

                return _path;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Log a message
        /// </summary>
        /// <param name="level"></param>
        /// <param name="msg"></param>
        /// <returns></returns>
        public bool Trace( TraceLevel level, string msg)
        {
            // A log made with the parameterless constructor has no file name, so every call
            // returns false here.
            if (string.IsNullOrEmpty(_logFileName))
            {
                return false;
            }

            // A message is written when its level's numeric value is not above the configured one.
            if ((int)level <= (int)_level)
            {
                // The line layout is local time to the millisecond, the level name's first letter
                // (W for Warning), the message, then CRLF.
                msg = DateTime.Now.ToString("yyyy'-'MM'-'dd HH':'mm':'ss'.'fff", CultureInfo.InvariantCulture) + " "
                    + level.ToString()[0] + " " + msg + "\r\n";
                try
                {
                    // The directory is recreated on each write, so a deleted folder does not stop
                    // logging; any I/O error returns false instead of throwing.
                    Directory.CreateDirectory(Path);
                    File.AppendAllText(LogFileName, msg);
                }
                catch (Exception)
                {
                    return false;
                }
            }
            return true;
        }
        
        /// <summary>
        /// Log serialize object
        /// </summary>
        /// <param name="level"></param>
        /// <param name="message"></param>
        /// <param name="obj"></param>
        public void PrintObject(TraceLevel level, string message, object obj)
        {
            StringBuilder buffer = new StringBuilder();
            // Without a message the XML is written bare; with one, it is wrapped in a Trace
            // element whose info attribute holds the escaped message.
            bool withMessage = !string.IsNullOrEmpty(message);

            if (withMessage)
            {
                buffer.Append("<Trace info=\"");
                buffer.Append(System.Security.SecurityElement.Escape(message));
                buffer.Append("\">");
            }

            buffer.Append(this.SerializeObject(obj));

            if (withMessage)
            {
                buffer.Append("</Trace>");
            }

            Trace(level, buffer.ToString());
        }

        /// <summary>
        /// SerializeObject
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        private string SerializeObject(object obj)
        {
            // A null object logs as the text null; if serialization fails, an empty string is
            // logged.
            if (obj == null)
            {
                return "null";
            }
            XmlWriterSettings settings = new XmlWriterSettings();
            settings.Encoding = Encoding.Default;
            // The declaration is omitted so the XML can sit inside the Trace element, and one
            // encoding both writes and decodes the bytes.
            settings.OmitXmlDeclaration = true;

            // For the XmlSerializer case, specify a stream to write to. 
            MemoryStream mem = new MemoryStream();
            XmlWriter writer = XmlWriter.Create(mem, settings);

            try
            {
                XmlSerializer xs = new XmlSerializer(obj.GetType());
                xs.Serialize(writer, obj);
                return Encoding.Default.GetString(mem.ToArray());
            }
            catch (Exception)
            {
                return "";
            }
        }

        public void TraceFlow(string service, string requestId, string flowId, object o)
        {
            // This checks the level of the shared LoyaltySystem.MyInstance.LogSim, not this
            // instance's Level.
            if (LoyaltySystem.MyInstance.LogSim.Level == TraceLevel.Verbose)
            {
                // SerializeObject returns a string, so this call binds to the private string
                // overload instead of recursing.
                TraceFlow(service, requestId, flowId, this.SerializeObject(o));
            }
        }

        private void TraceFlow(string service, string requestId, string flowId, string msg)
        {
            // "HH" is the 24-hour clock, so flows at morning and afternoon times get distinct file
            // names that sort by time.
            string fileName = flowId + "-" + DateTime.Now.ToString("yyyyMMddHHmmss") + ".log";
            // requestId becomes the folder name, so service S, request R and flow F give
            // Path\S\R\F-yyyyMMddHHmmss.log; calls within the same second append to one file.
            WriteFlow(service, requestId, fileName, msg);
        }

        public void WriteFlow(string service, string directoryName, string fileName, string msg)
        {
            // Every exception is swallowed, so a failed flow write never reaches the caller.
            try
            {
                // The base keeps its trailing backslash, so a sibling folder whose name merely
                // starts with the same text fails the prefix test.
                string baseDir = System.IO.Path.GetFullPath(this.Path + @"\");
                string dirName = System.IO.Path.GetFullPath(this.Path + @"\" + service + @"\" + directoryName);
                string filePath = System.IO.Path.GetFullPath(dirName + @"\" + fileName);

                // Any name that resolves outside Path, such as one containing .., causes a silent
                // return with nothing written.
                if (!dirName.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase)
                    || !filePath.StartsWith(baseDir, StringComparison.OrdinalIgnoreCase))
                {
                    return;
                }

                if (!Directory.Exists(dirName))
                {
                    Directory.CreateDirectory(dirName);
                }

                // Each call appends one line and creates the file if it is absent.
                StreamWriter sw = File.AppendText(filePath);
                sw.WriteLine(msg);
                sw.Flush();
                sw.Close();
                sw.Dispose();

            }
            catch
            {
            }
        }
        #endregion
    }
}
