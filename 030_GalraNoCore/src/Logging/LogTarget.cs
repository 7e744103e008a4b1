using System;
using System.IO;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// A named log file. Writers register with LogProvider under their name; a backslash path is
    /// read with the platform's separator.
    /// </summary>
    public abstract class LogTarget : IDisposable
    {
        protected readonly object SyncRoot = new object();

        protected LogTarget(string name, string filePath)
        {
            Name = name;
            FilePath = filePath.Replace('\\', Path.DirectorySeparatorChar);
            string directory = Path.GetDirectoryName(FilePath);
            if (!string.IsNullOrEmpty(directory)) Directory.CreateDirectory(directory);
            LogProvider.Instance.Register(this);
        }

        public string Name { get; }

        public string FilePath { get; }

        public void WriteMessage(QueueMsg message)
        {
            lock (SyncRoot)
            {
                File.AppendAllText(FilePath, Format(message));
            }
        }

        protected abstract string Format(QueueMsg message);

        public virtual void Dispose()
        {
            LogProvider.Instance.Unregister(this);
        }
    }
}
