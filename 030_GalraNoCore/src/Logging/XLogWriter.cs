using System;
using System.Globalization;
using System.IO;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// Writes plain text lines: time, level and message. A file grown past maxSizeMB is started anew;
    /// with append off the file is emptied when the writer opens.
    /// A file name without a folder is put in the given directory.
    /// </summary>
    public class XLogWriter : LogTarget
    {
        private readonly long m_MaxBytes;

        public XLogWriter(string name, string filePath) : this(name, filePath, true)
        {
        }

        public XLogWriter(string name, string filePath, bool append) : this(name, filePath, null, 0, append)
        {
        }

        public XLogWriter(string name, string fileName, string directory, int maxSizeMB, bool append)
            : base(name, string.IsNullOrEmpty(directory) || fileName.IndexOfAny(new[] { '\\', '/' }) >= 0 ? fileName : Path.Combine(directory, fileName))
        {
            m_MaxBytes = maxSizeMB * 1024L * 1024L;
            if (!append && File.Exists(FilePath)) File.WriteAllText(FilePath, string.Empty);
        }

        protected override string Format(QueueMsg message)
        {
            if (m_MaxBytes > 0 && File.Exists(FilePath) && new FileInfo(FilePath).Length > m_MaxBytes) File.WriteAllText(FilePath, string.Empty);
            return message.Timestamp.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture) + "\t" + message.Level + "\t" + message.Message + Environment.NewLine;
        }
    }
}
