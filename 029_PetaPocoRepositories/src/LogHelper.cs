namespace PetaPoco.Repositories
{
    using System;
    using System.Data;
    using Common.Logging;
    using System.Data.SqlClient;

    /// <summary>
    /// Helper class for simple logging
    /// </summary>
    internal static class LogHelper
    {
        /// <summary>
        /// Logs a SQL command
        /// </summary>
        /// <param name="cmd">The SQL command</param>
        /// <param name="loggerName">The name of the logger to use</param>
        public static void LogCommand(IDbCommand cmd, string loggerName)
        {
            // With an empty logger name the logger falls back to this helper's own class logger.
            var log = GetLogger(loggerName);

            // Check the level first so the command is only formatted when debug output will
            // actually be written.
            if (log.IsDebugEnabled)
            {
                log.Debug(CommandFormatUtil.FormatCommand(cmd));
            }
        }

        /// <summary>
        /// Logs the exception and then the database's last command, so the failing SQL sits next to
        /// the error.
        /// </summary>
        public static void LogError(string loggerName, CommonDatabase db, Exception ex)
        {
            var log = GetLogger(loggerName);
            log.Error(ex);
            log.Error(db.LastCommand);
        }

        /// <summary>
        /// Gets a logger by name
        /// </summary>
        /// <param name="loggerName">The name of the logger to return</param>
        /// <returns>The instance of the logger specified.  If no logger name is specified, the logger for the current class is used as a fallback.</returns>
        private static ILog GetLogger(string loggerName)
        {
            // Both null and empty count as no name.
            return string.IsNullOrEmpty(loggerName) ? LogManager.GetCurrentClassLogger() : LogManager.GetLogger(loggerName);
        }
    }
}
