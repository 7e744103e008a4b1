using System.Collections.Generic;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// An ICoreLogger over one log writer. Messages are held until LogFrequency of them have come,
    /// then written together.
    /// </summary>
    public class LogWriterWrapper : ICoreLogger
    {
        private readonly LogTarget m_Writer;
        private readonly List<QueueMsg> m_Pending = new List<QueueMsg>();

        public LogWriterWrapper(LogTarget writer)
        {
            m_Writer = writer;
        }

        public int LogFrequency { get; set; } = 1;

        public void Error(string message)
        {
            if (!LevelSettings.Instance.IsEnabled(LogLevel.Error)) return;
            lock (m_Pending)
            {
                m_Pending.Add(new QueueMsg(message, LogLevel.Error));
                if (m_Pending.Count < LogFrequency) return;
                m_Pending.ForEach(m_Writer.WriteMessage);
                m_Pending.Clear();
            }
        }
    }
}
