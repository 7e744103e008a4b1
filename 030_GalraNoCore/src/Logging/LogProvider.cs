using System.Collections.Generic;

namespace GalraNo.Core.Logging
{
    /// <summary>The open log writers of the process, by name.</summary>
    public class LogProvider
    {
        private readonly Dictionary<string, LogTarget> m_Writers = new Dictionary<string, LogTarget>();

        public static LogProvider Instance { get; } = new LogProvider();

        public LogTarget FindLogWriter(string name)
        {
            lock (m_Writers) return m_Writers.TryGetValue(name, out LogTarget writer) ? writer : null;
        }

        internal void Register(LogTarget writer)
        {
            lock (m_Writers) m_Writers[writer.Name] = writer;
        }

        internal void Unregister(LogTarget writer)
        {
            lock (m_Writers)
            {
                if (m_Writers.TryGetValue(writer.Name, out LogTarget known) && known == writer) m_Writers.Remove(writer.Name);
            }
        }
    }
}
