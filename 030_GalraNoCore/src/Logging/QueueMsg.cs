using System;

namespace GalraNo.Core.Logging
{
    /// <summary>One message waiting to be written: its text, level and time.</summary>
    public class QueueMsg
    {
        public QueueMsg(string message) : this(message, LogLevel.Info)
        {
        }

        public QueueMsg(string message, LogLevel level)
        {
            Message = message;
            Level = level;
            Timestamp = DateTime.Now;
        }

        public string Message { get; }

        public LogLevel Level { get; }

        public DateTime Timestamp { get; }
    }
}
