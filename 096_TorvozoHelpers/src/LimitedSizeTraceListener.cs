/*
 * Base for file trace listeners that cap their file size. It sets default size limits, reads the
 * minSize, maxSize and filePath listener attributes and works out the trace file path, leaving
 * writing, trimming, clearing and reading back to derived classes. The constructor sets the
 * defaults and runs ParseAttributes once. Derived listeners call ParseAttributes again before
 * opening their file, so attributes present by then are applied.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;

namespace Torvozo.Helpers
{
    /// <summary>
    /// Classe base para listeners de trace com limitação em tamanho.
    /// Tem um tamanho mínimo e máximo. Quando o tamanho máximo é atingido o arquivo é truncado no tamanho mínimo.
    /// O conteúdo do arquivo na parte truncada é perdido.
    /// </summary>
    public abstract class LimitedSizeTraceListener : TraceListener
    {
        #region Constants

        private const string _cMinSizeAttribute = "minSize";
        private const string _cMaxSizeAttribute = "maxSize";
        private const string _cFilePathAttribute = "filePath";

        private const long _cMinimumSizeDefault = 25000000; //25Mb;
        private const long _cMaximumSizeDefault = 50000000; //50Mb;

        #endregion

        protected LimitedSizeTraceListener()
        {
            MinimumSizeDefault = _cMinimumSizeDefault;
            MaximumSizeDefault = _cMaximumSizeDefault;
            ParseAttributes();
        }

        /// <summary>
        /// Derived classes may override the two default getters, in which case the constructor's
        /// assignments to them have no effect.
        /// </summary>
        protected virtual long MinimumSizeDefault { get; private set; }
        protected long MinimumSize { get; set; }
        protected virtual long MaximumSizeDefault { get; private set; }
        protected long MaximumSize { get; set; }
        protected string FilePath { get; set; }

        protected override string[] GetSupportedAttributes()
        {
            return new[] { _cMinSizeAttribute, _cMaxSizeAttribute, _cFilePathAttribute };
        }

        public abstract byte[] ConvertToBytes();

        public abstract void ClearTraceFile();

        protected virtual void ParseAttributes()
        {
            MinimumSize = MinimumSizeDefault;
            if (Attributes.ContainsKey(_cMinSizeAttribute))
            {
                long minSizeValue;
                // A size attribute that is missing or not a valid long leaves the default in
                // place.
                if (long.TryParse(Attributes[_cMinSizeAttribute], out minSizeValue))
                {
                    MinimumSize = minSizeValue;
                }
            }

            MaximumSize = MaximumSizeDefault;
            if (Attributes.ContainsKey(_cMaxSizeAttribute))
            {
                long maxSizeValue;
                if (long.TryParse(Attributes[_cMaxSizeAttribute], out maxSizeValue))
                {
                    MaximumSize = maxSizeValue;
                }
            }

            bool lFileNameOnly = true,
                 lSetExtension = true;

            // An explicit filePath is kept as given and gets no extension added. If it has no
            // folder part, it is placed in a folder the same way as the default name below.
            if (Attributes.ContainsKey(_cFilePathAttribute) && !string.IsNullOrEmpty(Attributes[_cFilePathAttribute]))
            {
                FilePath = Attributes[_cFilePathAttribute];
                lSetExtension = false;
                lFileNameOnly = FilePath == Path.GetFileName(FilePath);
            }
            else
            {
                var entryAssembly = Assembly.GetEntryAssembly();
                // Without a filePath attribute, the entry assembly path supplies the base name.
                // When there is no entry assembly, the process main module path is used instead.
                FilePath = entryAssembly != null ? entryAssembly.Location : Process.GetCurrentProcess().MainModule.FileName;

            }

            // Only the file name is kept, moved into TraceHelper.TraceFilesPreferredFolder, or
            // into the application base directory when that is null.
            if (lFileNameOnly)
            {
                FilePath = Path.GetFileName(FilePath);
                FilePath = Path.Combine(TraceHelper.TraceFilesPreferredFolder ?? AppDomain.CurrentDomain.BaseDirectory, FilePath);
            }

            var directoryName = Path.GetDirectoryName(FilePath);

            // An existing Log subfolder takes precedence: C:\App\Svc.exe becomes
            // C:\App\Log\Svc.exe, and then Svc.exe.Trace.log below.
            if (Directory.Exists(Path.Combine(directoryName, "Log")))
            {
                directoryName = Path.Combine(directoryName, "Log");
                FilePath = Path.Combine(directoryName, Path.GetFileName(FilePath));
            }

            if (lSetExtension)
            {
                FilePath += ".Trace.log";
            }

            // The stamp goes before the last extension, e.g.
            // Svc.exe.Trace.<yyyy_MM_dd_HH_mm_ss>.log. It is taken at each call, so every re-parse
            // can produce a new name.
            if (TraceHelper.UseTimeStampInTraceFilesPath)
            {
                var extension = Path.GetExtension(FilePath);
                var fileName = Path.GetFileNameWithoutExtension(FilePath);
                FilePath = Path.Combine(Path.GetDirectoryName(FilePath), fileName + "." + DateTime.Now.ToString("yyyy_MM_dd_HH_mm_ss") + extension);
            }
        }
    }
}
