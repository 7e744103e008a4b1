using System.Collections.Generic;

namespace GalraNo.Core.Logging
{
    /// <summary>
    /// Which levels the Logger writes. The defaults are critical, error, warning and info.
    /// </summary>
    public class LevelSettings
    {
        private readonly HashSet<LogLevel> m_Enabled = new HashSet<LogLevel>();

        private LevelSettings()
        {
            EnableDefaultLevels();
        }

        public static LevelSettings Instance { get; } = new LevelSettings();

        public bool LogCritial
        {
            get => IsEnabled(LogLevel.Critical);
            set => Set(LogLevel.Critical, value);
        }

        public bool LogError
        {
            get => IsEnabled(LogLevel.Error);
            set => Set(LogLevel.Error, value);
        }

        public bool LogWarning
        {
            get => IsEnabled(LogLevel.Warning);
            set => Set(LogLevel.Warning, value);
        }

        public void EnableDefaultLevels()
        {
            lock (m_Enabled)
            {
                m_Enabled.Clear();
                m_Enabled.UnionWith(new[] { LogLevel.Critical, LogLevel.Error, LogLevel.Warning, LogLevel.Info });
            }
        }

        public void EnableAllLevels()
        {
            lock (m_Enabled)
            {
                m_Enabled.UnionWith((LogLevel[])System.Enum.GetValues(typeof(LogLevel)));
            }
        }

        public bool IsEnabled(LogLevel level)
        {
            lock (m_Enabled) return m_Enabled.Contains(level);
        }

        private void Set(LogLevel level, bool enabled)
        {
            lock (m_Enabled)
            {
                if (enabled) m_Enabled.Add(level); else m_Enabled.Remove(level);
            }
        }
    }
}
