/*
 * Appends trace text to a UTF-8 file at FilePath through one StreamWriter guarded by _locker.
 * ParseAttributesAndCheckFileSize opens the writer lazily, first re-resolving the path and
 * trimming an oversized file. ClearTraceFile and ConvertToBytes close the writer, and the next
 * write or the read-back reopens it. File errors are swallowed, and while no writer could be
 * opened, writes are skipped.
 */
using System.IO;
using System.Text;

namespace Torvozo.Helpers
{
    /// <summary>Define a matriz para trace de eventos no arquivo texto</summary>
    public class TextFileTraceListener : LimitedSizeTraceListener
    {
        protected object _locker = new object();

        private StreamWriter _writer;

        public override void ClearTraceFile()
        {
            lock (_locker)
            {
                // The open writer holds the file, so it is closed before deleting. Clearing the
                // read-only attribute lets File.Delete remove a read-only file.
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

        public override byte[] ConvertToBytes()
        {
            lock (_locker)
            {
                // Returns null when no writer is open. Closing flushes buffered text so the bytes
                // are complete, and the file is reopened afterwards.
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

        #region TraceListener members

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
            lock (_locker)
            {
                // This does work only while no writer is open. Size is therefore checked when the
                // file is opened, not on each write, and an open file can grow past MaximumSize.
                ParseAttributesAndCheckFileSize();

                if (_writer != null)
                {
                    _writer.Write(message);
                }
            }
        }

        public override void WriteLine(string message)
        {
            lock (_locker)
            {
                ParseAttributesAndCheckFileSize();

                if (_writer != null)
                {
                    _writer.WriteLine(message);
                }
            }
        }

        #endregion

        #region Virtual members

        protected virtual void DisposeWriter()
        {
            if (_writer != null)
            {
                try
                {
                    _writer.Close();
                    _writer.Dispose();
                }
                catch { }

                _writer = null;
            }
        }

        /// <summary>
        /// Closes any open writer and reopens it, reapplying the path and size rules.
        /// </summary>
        protected virtual void CreateWriter()
        {
            if (_writer != null)
            {
                DisposeWriter();
            }

            ParseAttributesAndCheckFileSize();
        }

        #endregion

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
                    var info = new FileInfo(FilePath);

                    // Example: with MaximumSize 50,000,000, MinimumSize 25,000,000 and a
                    // 60,000,000-byte file, reading starts at byte 35,000,000. The first partial
                    // line is dropped, and the rest goes to FilePath_tmp, which then replaces the
                    // file.
                    if (info.Length > MaximumSize)
                    {
                        string lTmpFilePath = FilePath + "_tmp";

                        if (File.Exists(lTmpFilePath))
                        {
                            File.SetAttributes(lTmpFilePath, FileAttributes.Normal);
                            File.Delete(lTmpFilePath);
                        }

                        using (var tmpFileStream = File.OpenRead(FilePath))
                        {
                            // If MinimumSize exceeds the file length, the position is negative and
                            // the assignment throws. The catch then leaves the file untrimmed.
                            tmpFileStream.Position = tmpFileStream.Length - MinimumSize;

                            using (var tmpStreamReader = new StreamReader(tmpFileStream, Encoding.UTF8))
                            {
                                tmpStreamReader.ReadLine();

                                File.WriteAllText(lTmpFilePath, tmpStreamReader.ReadToEnd(), Encoding.UTF8);
                            }
                        }

                        File.SetAttributes(FilePath, FileAttributes.Normal);
                        File.Delete(FilePath);
                        File.Move(lTmpFilePath, FilePath);
                    }
                }
            }
            catch { }

            try
            {
                _writer = new StreamWriter(FilePath, true, Encoding.UTF8);
            }
            catch { }
        }
    }
}
