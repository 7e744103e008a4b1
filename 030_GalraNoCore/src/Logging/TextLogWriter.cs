using System;
using System.Globalization;
using System.IO;
using System.Security;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// Writes each message as an &lt;event&gt; element (datetime, level, message), the form the log
    /// viewer reads. A file last written on an earlier day is moved to the archive folder on open,
    /// and archives older than Logger.ArchiveDaysToKeep are deleted.
    /// </summary>
    public class TextLogWriter : LogTarget
    {
        public TextLogWriter(string name, string filePath, string archivePath) : base(name, filePath)
        {
            ArchivePath = archivePath?.Replace('\\', Path.DirectorySeparatorChar);
            Archive();
        }

        public string ArchivePath { get; }

        protected override string Format(QueueMsg message)
        {
            return "<event><datetime>" + message.Timestamp.ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
                + "</datetime><level>" + message.Level + "</level><message>" + SecurityElement.Escape(message.Message)
                + "</message></event>" + Environment.NewLine;
        }

        private void Archive()
        {
            if (string.IsNullOrEmpty(ArchivePath)) return;
            if (File.Exists(FilePath) && File.GetLastWriteTime(FilePath).Date < DateTime.Today)
            {
                Directory.CreateDirectory(ArchivePath);
                string target = Path.Combine(ArchivePath, Path.GetFileNameWithoutExtension(FilePath) + "_"
                    + File.GetLastWriteTime(FilePath).ToString("yyyyMMdd", CultureInfo.InvariantCulture) + Path.GetExtension(FilePath));
                if (File.Exists(target)) File.Delete(target);
                File.Move(FilePath, target);
            }
            if (!Directory.Exists(ArchivePath)) return;
            foreach (string old in Directory.GetFiles(ArchivePath))
            {
                if (File.GetLastWriteTime(old) < DateTime.Today.AddDays(-Logger.ArchiveDaysToKeep)) File.Delete(old);
            }
        }
    }
}
