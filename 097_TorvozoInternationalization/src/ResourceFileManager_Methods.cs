/*
 * Manages the opened resource files of the single shared instance. OpenResourceFile resolves a
 * name to a path, then either loads an .xml file into an XmlDocument or opens an ODBC connection
 * for an .mdb file, and records the name. The Get methods open files on first request and hand out
 * the stored document or connection. For the built-in database name, a file that cannot be found
 * is first written out from the assembly's embedded resource. Mdb names are kept in
 * most-recently-used order and trimmed to a cap by closing the oldest, all under the shared static
 * lock; after Dispose, OpenResourceFile throws.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Data.OleDb;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Xml;
using Torvozo.Helpers;

namespace Torvozo.Internationalization
{
    /// <summary>
    ///   Supports reading strings from mdb- and xml-files.
    /// </summary>
    partial class ResourceFileManager
    {
        #region Methods

        #region Constructor - Constructor

        /// <summary>
        ///   Constructor.
        /// </summary>
        private ResourceFileManager()
        {
            Disposed = false;
        }

        #endregion Constructor - Constructor

        #region Disposer - Dispose / IDisposable implementation

        /// <summary>
        ///   Disposes the managed resources.
        /// </summary>
        public void Dispose()
        {
            // Set before closing, so any later OpenResourceFile call throws
            // ObjectDisposedException instead of reopening a file.
            Disposed = true;
            CloseAllResourceFiles();
        }

        #endregion Disposer - Dispose / IDisposable implementation

        #region OpenResourceFile

        /// <summary>
        ///   Open a resource file. This is an alternative to use LocalizationPaths in AppSettings.
        /// </summary>
        /// <param name = "resourceFileName">File name.</param>
        public void OpenResourceFile(string resourceFileName)
        {
            // Checked outside the try, so a disposed instance throws without running the finally
            // block's reordering.
            if (Disposed) throw new ObjectDisposedException(GetType().Name);
            try
            {
                // Monitor locks are reentrant, so this also works when reached from
                // GetResourceFileType, which already holds the lock.
                lock (_locker)
                {
                    // Null or empty names are ignored; the finally block still runs but finds
                    // nothing to reorder.
                    if (string.IsNullOrEmpty(resourceFileName)) return;
                    // A name already open in either list is only traced; for an mdb name the
                    // finally block still moves it to the front of the recency list.
                    if (_mdbFileNames.Contains(resourceFileName) || _xmlFileNames.Contains(resourceFileName))
                    {
                        TraceHelper.Write(string.Format(LocalizedText.StringConcatenationBrackets, GetLocalizedText(LocalizedTextEnum.ResourceFileAlreadyOpened), resourceFileName), TraceLevel.Info, _cTraceGroup);
                        return;
                    }
                    // Empty when no candidate location holds the file.
                    var resourceFilePath = GetResourceFilePath(resourceFileName);

                    // Only the built-in database name gets this fallback: the embedded copy is
                    // written into the folder of the assembly containing MyLocalization, and that
                    // path is then used.
                    if (string.IsNullOrEmpty(resourceFilePath) && (resourceFileName == MyLocalization.MdbFileName))
                    {
                        byte[] bytes;
                        using (Stream resourceFileStream = (typeof(MyLocalization).Assembly.GetManifestResourceStream(_cInternationalizationResourceString)))
                        {
                            bytes = new byte[resourceFileStream.Length];
                            resourceFileStream.Read(bytes, 0, bytes.Length);
                            resourceFileStream.Close();
                        }
                        resourceFilePath = Path.Combine(Path.GetDirectoryName(typeof(MyLocalization).Assembly.Location), MyLocalization.MdbFileName);
                        // File.OpenWrite creates the file if needed and writes from its start.
                        using (var fs = File.OpenWrite(resourceFilePath))
                        {
                            fs.Write(bytes, 0, bytes.Length);
                            fs.Close();
                        }
                    }

                    // Reached for any other name that was not found; the built-in name always has
                    // a path by this point.
                    if (string.IsNullOrEmpty(resourceFilePath))
                    {
                        TraceHelper.Write(string.Format(LocalizedText.StringConcatenationBrackets, GetLocalizedText(LocalizedTextEnum.ResourceFilePathNotFound), resourceFileName), TraceLevel.Warning, _cTraceGroup);
                        return;
                    }

                    // The extension decides the kind, and the match is case-sensitive. A name
                    // ending in neither ".mdb" nor ".xml", such as "Texts.XML", is resolved but
                    // neither opened nor recorded.
                    if (resourceFileName.EndsWith(".mdb"))
                    {
                        // The connection is stored before it is opened; if Open fails it is closed
                        // and removed again, and the name is not added to the list. The Jet stand-in's
                        // mdb files are SQLite files, reached through the SQLite ODBC driver.
                        _mdbConnections[resourceFileName] = new System.Data.Odbc.OdbcConnection("Driver=SQLite3;Database=" + resourceFilePath + ";");
                        try
                        {
                            _mdbConnections[resourceFileName].Open();
                        }
                        catch (Exception ex)
                        {
                            TraceHelper.WriteException(ex, _cTraceGroup);
                            CloseResourceFile_Private(resourceFileName);
                            return;
                        }
                        // Inserted at the front as the most recently used mdb file.
                        _mdbFileNames.Insert(0, resourceFileName);
                    }
                    else if (resourceFileName.EndsWith(".xml"))
                    {
                        // With no resolver, external entities and DTDs are not fetched while
                        // loading.
                        _xmlDocuments[resourceFileName] = new XmlDocument { XmlResolver = null };
                        try
                        {
                            _xmlDocuments[resourceFileName].Load(resourceFilePath);
                        }
                        catch (Exception ex)
                        {
                            TraceHelper.WriteException(ex, _cTraceGroup);
                            // Only the document needs removing here, because the name has not been
                            // added to the list yet.
                            _xmlDocuments.Remove(resourceFileName);
                            return;
                        }
                        // Xml names are appended and do not count against the cap on open files.
                        _xmlFileNames.Add(resourceFileName);
                    }
                }
            }
            finally
            {
                // Runs on every exit after the disposed check, including the early returns, so an
                // mdb name that is opened or requested again moves to the front.
                lock (_locker)
                {
                    if (_mdbFileNames.Contains(resourceFileName))
                    {
                        _mdbFileNames.Remove(resourceFileName);
                        _mdbFileNames.Insert(0, resourceFileName);
                    }
                    // Trims the mdb list to 20 names by closing from the end, so opening a 21st
                    // file closes the one used longest ago. CloseResourceFile takes the lock
                    // again, which the reentrant lock allows.
                    while (_mdbFileNames.Count > _cMaxOpenedResources)
                        CloseResourceFile(_mdbFileNames[_mdbFileNames.Count - 1]);
                }
            }
        }

        #endregion OpenResourceFile

        #region CloseResourceFile

        /// <summary>
        ///   Close a resource file. All resource files will be closed on dispose.
        /// </summary>
        /// <param name = "resourceFileName">File name.</param>
        public void CloseResourceFile(string resourceFileName)
        {
            // Public entry that takes the shared lock around the private close, which does no
            // locking of its own.
            lock (_locker)
            {
                CloseResourceFile_Private(resourceFileName);
            }
        }

        /// <summary>
        ///   Close all resource files.
        /// </summary>
        public void CloseAllResourceFiles()
        {
            lock (_locker)
            {
                // Both lists are copied and cleared before closing, so the loop never walks a list
                // that CloseResourceFile_Private removes from.
                var fileNames = new List<string>(_mdbFileNames);
                _mdbFileNames.Clear();
                fileNames.AddRange(_xmlFileNames);
                _xmlFileNames.Clear();
                foreach (var resourceFileName in fileNames) CloseResourceFile_Private(resourceFileName);
            }
        }

        #endregion CloseResourceFile

        #region Get methods

        /// <summary>
        /// Opens the file on first request, then reports its kind from the lists. Undefined means
        /// it could not be found or loaded, or its extension matched neither kind.
        /// </summary>
        internal ResourceFileTypeEnum GetResourceFileType(string resourceFileName)
        {
            lock (_locker)
            {
                if (!_mdbFileNames.Contains(resourceFileName) && !_xmlFileNames.Contains(resourceFileName))
                    OpenResourceFile(resourceFileName);
                if (_mdbFileNames.Contains(resourceFileName))
                    return ResourceFileTypeEnum.Mdb;
                if (_xmlFileNames.Contains(resourceFileName))
                    return ResourceFileTypeEnum.Xml;
                return ResourceFileTypeEnum.Undefined;
            }
        }

        /// <summary>
        /// Opens on demand and returns the stored connection, or null when opening recorded none,
        /// for example because Open failed.
        /// </summary>
        internal System.Data.Odbc.OdbcConnection GetOleDbConnectionFor(string resourceFileName)
        {
            if (!_mdbConnections.ContainsKey(resourceFileName))
                OpenResourceFile(resourceFileName);
            return _mdbConnections.ContainsKey(resourceFileName) ? _mdbConnections[resourceFileName] : null;
        }

        /// <summary>
        /// Opens on demand and returns the loaded document, or null when the file was not found or
        /// did not load.
        /// </summary>
        internal XmlDocument GetXmlDocumentFor(string resourceFileName)
        {
            if (!_xmlDocuments.ContainsKey(resourceFileName))
                OpenResourceFile(resourceFileName);
            return _xmlDocuments.ContainsKey(resourceFileName) ? _xmlDocuments[resourceFileName] : null;
        }

        #endregion Get methods

        #endregion Methods

        #region Private methods

        /// <summary>
        /// Removes the name from every collection that holds it, closing and disposing any
        /// connection first. Unknown names are ignored, and both callers hold the shared lock
        /// around this call.
        /// </summary>
        private void CloseResourceFile_Private(string resourceFileName)
        {
            if (_mdbConnections.ContainsKey(resourceFileName))
                using (var connection = _mdbConnections[resourceFileName])
                {
                    _mdbConnections.Remove(resourceFileName);
                    connection.Close();
                    connection.Dispose();
                }
            if (_mdbFileNames.Contains(resourceFileName))
                _mdbFileNames.Remove(resourceFileName);
            if (_xmlDocuments.ContainsKey(resourceFileName))
                _xmlDocuments.Remove(resourceFileName);
            if (_xmlFileNames.Contains(resourceFileName))
                _xmlFileNames.Remove(resourceFileName);
        }

        /// <summary>
        ///   Get file path.
        /// </summary>
        /// <param name = "resourceFileName">File name or path.</param>
        /// <returns>
        ///   File path or <see cref = "string.Empty">string.Empty</see>.
        /// </returns>
        internal string GetResourceFilePath(string resourceFileName)
        {
            // Tries candidates in a fixed order and returns the first existing one as a full path.
            // Order: the name itself if rooted; each configured path; configured path plus
            // Localization; assembly folder plus relative configured path, with and without
            // Localization; then the name relative to the working directory and under
            // Localization; then the executing and entry assembly folders, each with and without
            // Localization. For example, with LocalizationPaths "Res", "Texts.xml" is first looked
            // for as Res\Texts.xml relative to the working directory.
            var filePath = resourceFileName;

            // C:\HB\Localization\Torvozo.Internationalization.mdb
            if (Path.IsPathRooted(filePath) && File.Exists(filePath)) return filePath;

            // Folder source for the assembly-relative candidates below.
            var executingAssemblyLocation = Assembly.GetExecutingAssembly().Location;

            var localizationPaths = GetLocalizationPaths();
            if (localizationPaths != null && localizationPaths.Length > 0)
            {
                // resourceFileName
                // appSettings: LocalizationPaths = Path1 ; Path2
                foreach (var localizationPath in localizationPaths)
                {
                    if (String.IsNullOrEmpty(localizationPath)) continue;
                    filePath = Path.Combine(localizationPath, resourceFileName);
                    if (File.Exists(filePath)) return Path.GetFullPath(filePath);
                }

                // Localization\resourceFileName
                // appSettings: LocalizationPaths = Path1 ; Path2
                foreach (var localizationPath in localizationPaths)
                {
                    if (String.IsNullOrEmpty(localizationPath)) continue;
                    filePath = Path.Combine(localizationPath, _cLocalization);
                    filePath = Path.Combine(filePath, resourceFileName);
                    if (File.Exists(filePath)) return Path.GetFullPath(filePath);
                }

                // exe-path\resourceFileName
                // appSettings: LocalizationPaths = Path1 ; Path2
                foreach (var localizationPath in localizationPaths)
                {
                    // Rooted configured paths were already tried as they are, so only relative
                    // ones are combined with the assembly folder.
                    if (String.IsNullOrEmpty(localizationPath) || (Path.IsPathRooted(localizationPath))) continue;
                    filePath = Path.Combine(Path.GetDirectoryName(executingAssemblyLocation), localizationPath);
                    filePath = Path.Combine(filePath, resourceFileName);
                    if (File.Exists(filePath)) return Path.GetFullPath(filePath);
                }

                // exe-path\Localization\resourceFileName
                // appSettings: LocalizationPaths = Path1 ; Path2
                foreach (var localizationPath in localizationPaths)
                {
                    if (String.IsNullOrEmpty(localizationPath) || (Path.IsPathRooted(localizationPath))) continue;
                    filePath = Path.Combine(Path.GetDirectoryName(executingAssemblyLocation), localizationPath);
                    filePath = Path.Combine(filePath, _cLocalization);
                    filePath = Path.Combine(filePath, resourceFileName);
                    if (File.Exists(filePath)) return Path.GetFullPath(filePath);
                }
            }

            // resourceFileName
            if (File.Exists(resourceFileName))
                return Path.GetFullPath(resourceFileName);

            // Localization\resourceFileName
            filePath = Path.Combine(_cLocalization, resourceFileName);
            if (File.Exists(filePath))
                return Path.GetFullPath(filePath);

            // exe-path\resourceFileName
            filePath = Path.GetDirectoryName(executingAssemblyLocation);
            filePath = Path.Combine(filePath, resourceFileName);
            if (File.Exists(filePath))
                return Path.GetFullPath(filePath);

            // exe-path\Localization\resourceFileName
            filePath = Path.GetDirectoryName(executingAssemblyLocation);
            filePath = Path.Combine(filePath, _cLocalization);
            filePath = Path.Combine(filePath, resourceFileName);
            if (File.Exists(filePath))
                return Path.GetFullPath(filePath);

            // The entry assembly can be null, for example when called from unmanaged code; the
            // search then ends with an empty result.
            executingAssemblyLocation = Assembly.GetEntryAssembly() != null ? Assembly.GetEntryAssembly().Location : string.Empty;
            if (string.IsNullOrEmpty(executingAssemblyLocation)) return string.Empty;

            // exe-path\resourceFileName
            filePath = Path.GetDirectoryName(executingAssemblyLocation);
            filePath = Path.Combine(filePath, resourceFileName);
            if (File.Exists(filePath))
                return Path.GetFullPath(filePath);

            // exe-path\Localization\resourceFileName
            filePath = Path.GetDirectoryName(executingAssemblyLocation);
            filePath = Path.Combine(filePath, _cLocalization);
            filePath = Path.Combine(filePath, resourceFileName);
            if (File.Exists(filePath))
                return Path.GetFullPath(filePath);

            // An empty string means not found; OpenResourceFile then traces a warning, or for the
            // built-in database extracts the embedded copy.
            return string.Empty;
        }

        /// <summary>
        ///   Read LocalizationPaths from exe or dll config file.
        /// </summary>
        /// <returns>
        ///   Array of path names given in LocalizationPaths - appSetting.
        /// </returns>
        private string[] GetLocalizationPaths()
        {
            try
            {
                // Paths are cached after the first successful read. A missing config file or
                // element returns null and is read again on the next call.
                if (_localizationPaths != null) return _localizationPaths;
                // Reads the config file belonging to the calling assembly, e.g.
                // "Torvozo.Internationalization.dll.config" when called from this library.
                var codeBase = new Uri(Assembly.GetCallingAssembly().CodeBase).LocalPath + ".config";
                if (!File.Exists(codeBase)) return null;

                var configDocument = new XmlDocument { XmlResolver = null };
                configDocument.Load(codeBase);
                foreach (XmlNode node in configDocument.GetElementsByTagName(_cLocalizationPaths))
                {
                    if (!node.LocalName.Equals(_cLocalizationPaths, StringComparison.InvariantCultureIgnoreCase))
                        continue;

                    // The section handler reads add elements with key and value attributes into a
                    // dictionary; only the values are used as paths.
                    var dictionarySectionHandler = new DictionarySectionHandler();
                    var localizationPathList = new List<string>();

                    foreach (string path in ((IDictionary)dictionarySectionHandler.Create(null, null, node)).Values)
                        localizationPathList.Add(path);

                    // Only the first matching LocalizationPaths element is used, since the method
                    // returns inside the loop.
                    _localizationPaths = localizationPathList.ToArray();

                    return _localizationPaths;
                }
            }
            catch (Exception ex)
            {
                // Read or parse errors in the config file are traced and treated as no configured
                // paths; nothing is cached, so a later call tries again.
                TraceHelper.WriteException(ex, _cTraceGroup);
            }

            return null;
        }

        #endregion Private methods
    }
}
