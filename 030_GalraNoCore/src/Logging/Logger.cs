namespace GalraNo.Core.Logging
{
    /// <summary>
    /// The process logger: writes to the target given to StartLogging, keeping only the levels
    /// LevelSettings enables. With no target nothing is written.
    /// </summary>
    public static class Logger
    {
        public static LogTarget DefaultLogTarget { get; private set; }

        public static LevelSettings LevelSettings => LevelSettings.Instance;

        public static int ArchiveDaysToKeep { get; set; } = 30;

        public static void StartLogging(LogTarget target)
        {
            DefaultLogTarget = target;
        }

        public static void StopLogging()
        {
            DefaultLogTarget = null;
        }

        public static void Info(string message) => Write(LogLevel.Info, message);

        public static void Info(string message, string detail) => Write(LogLevel.Info, message + " " + detail);

        public static void Trace(string message) => Write(LogLevel.Trace, message);

        public static void SQL(string message) => Write(LogLevel.SQL, message);

        public static void Error(string message) => Write(LogLevel.Error, message);

        public static void Error(string message, string detail) => Write(LogLevel.Error, message + " " + detail);

        internal static void Write(LogLevel level, string message)
        {
            LogTarget target = DefaultLogTarget;
            if (target != null && LevelSettings.Instance.IsEnabled(level)) target.WriteMessage(new QueueMsg(message, level));
        }
    }
}
