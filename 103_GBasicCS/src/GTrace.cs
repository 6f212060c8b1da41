using System;
using System.Globalization;
using System.IO;
using System.Reflection;

namespace GBasicCS
{
    /// <summary>
    /// A trace file: one per source, &lt;GLocalPath&gt;\Log\&lt;source&gt;.log (the temporary folder's Log
    /// when GLocalPath is not set). Each line reads "dd/MM/yyyy HH:mm:ss.fff L text", L being the
    /// first letter of the level's band (E, W, I, V, D, A). A line is written only when its level's
    /// band is at most the source's level, read once from the registry value
    /// HKEY_USERS\.Default\Software\IXNOREL\TRACE\&lt;source&gt; (a level name or number); without it
    /// the level is Verbose, so only the DBG band is left out.
    /// </summary>
    public class GTrace
    {
        internal const string RegKeyTrace = GG7.RegKeyIxnorelMain + @"\TRACE";
        internal const TraceLevel DefaultLevel = TraceLevel.Verbose;

        // One lock for all traces: two objects of one source write to the same file.
        private static readonly object _fileLock = new object();
        private static GTrace _applicationTrace;

        private readonly TraceLevel _level;
        private readonly string _filename;

        public GTrace(TraceSourceEnum source)
        {
            _level = ReadLevel(source);
            string folder = GG7.GetGLocalPath();
            folder = folder.Length == 0 ? Path.Combine(Path.GetTempPath(), "Log") : Path.Combine(folder, "Log");
            _filename = Path.Combine(folder, GetFileTitle(source) + ".log");
        }

        /// <summary>The running program's trace (source Application), created on first use.</summary>
        public static GTrace GetTrace()
        {
            lock (_fileLock)
            {
                if (_applicationTrace == null)
                    _applicationTrace = new GTrace(TraceSourceEnum.Application);
                return _applicationTrace;
            }
        }

        public string TraceFilename
        {
            get { return _filename; }
        }

        public bool IsTraceEnabled(TraceLevel level)
        {
            return Band(level) <= Band(_level);
        }

        /// <summary>Writes msg as it is: braces in it need no escaping.</summary>
        public void Print(TraceLevel level, string msg)
        {
            if (!IsTraceEnabled(level))
                return;
            string line = String.Format(CultureInfo.InvariantCulture, "{0:dd/MM/yyyy HH:mm:ss.fff} {1} {2}\r\n",
                DateTime.Now, GetLevelLetter(level), msg);
            try
            {
                lock (_fileLock)
                {
                    Directory.CreateDirectory(Path.GetDirectoryName(_filename));
                    File.AppendAllText(_filename, line);
                }
            }
            catch (IOException)
            {
                // A trace that cannot be written never stops the program.
            }
            catch (UnauthorizedAccessException)
            {
            }
        }

        /// <summary>Writes String.Format(format, args).</summary>
        public void Print(TraceLevel level, string format, params object[] args)
        {
            if (IsTraceEnabled(level))
                Print(level, String.Format(format, args));
        }

        public void DeleteTraceFile()
        {
            lock (_fileLock)
            {
                if (File.Exists(_filename))
                    File.Delete(_filename);
            }
        }

        private static int Band(TraceLevel level)
        {
            return (int)level >> 4;
        }

        internal static char GetLevelLetter(TraceLevel level)
        {
            return ((TraceLevel)(Band(level) << 4)).ToString()[0];
        }

        private static TraceLevel ReadLevel(TraceSourceEnum source)
        {
            string value = GG7.ReadValue(RegKeyTrace, source.ToString());
            TraceLevel level;
            if (Enum.TryParse(value, true, out level))
                return level;
            return DefaultLevel;
        }

        private static string GetFileTitle(TraceSourceEnum source)
        {
            Assembly program = Assembly.GetEntryAssembly();
            if (source == TraceSourceEnum.Application && program != null)
                return program.GetName().Name;
            return source.ToString();
        }
    }
}
