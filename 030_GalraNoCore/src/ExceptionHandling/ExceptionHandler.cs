using System;
using System.Collections;
using System.Linq;
using GalraNo.Core.Logging;

namespace GalraNo.Core.ExceptionHandling
{
    /// <summary>
    /// Logs an exception (message and stack of it and its inner exceptions) and, with ShowGUI on,
    /// shows it in ExceptionForm or else in an ErrorMessageBox.
    /// </summary>
    public static class ExceptionHandler
    {
        public static bool ShowGUI { get; set; }

        public static bool EnableLogging { get; set; } = true;

        public static IExceptionForm ExceptionForm { get; set; }

        public static void HandleException(Exception exception)
        {
            HandleException(exception, null, null, null);
        }

        /// <param name="logName">name of an open log writer that also gets the lines</param>
        /// <param name="extraInfo">a string or a list of strings added to the details</param>
        public static void HandleException(Exception exception, string logName, object extraInfo, string customMessage)
        {
            string[] extra = extraInfo is string text ? new[] { text }
                : extraInfo is IEnumerable list ? list.Cast<object>().Select(Convert.ToString).ToArray() : new string[0];
            string details = string.Join(Environment.NewLine, extra.Concat(Describe(exception)));

            if (EnableLogging)
            {
                Logger.Error(exception.Message + Environment.NewLine + details);
                LogTarget named = logName == null ? null : LogProvider.Instance.FindLogWriter(logName);
                if (named != null && named != Logger.DefaultLogTarget) named.WriteMessage(new QueueMsg(exception.Message + Environment.NewLine + details, LogLevel.Error));
            }

            if (!ShowGUI) return;
            if (ExceptionForm != null)
            {
                ExceptionForm.TitleCaption = exception.GetType().Name;
                ExceptionForm.CustomMessage = customMessage ?? exception.Message;
                ExceptionForm.ErrorMessage = exception.Message;
                ExceptionForm.ErrorDetails = details;
                ExceptionForm.ShowDialog();
            }
            else
            {
                ErrorMessageBox.Show(exception.Message, exception.GetType().Name, customMessage ?? string.Empty, true, details.Split(new[] { Environment.NewLine }, StringSplitOptions.None), logName);
            }
        }

        private static string[] Describe(Exception exception)
        {
            var lines = new System.Collections.Generic.List<string>();
            for (Exception current = exception; current != null; current = current.InnerException)
            {
                lines.Add(current.GetType().FullName + ": " + current.Message);
                if (current.StackTrace != null) lines.Add(current.StackTrace);
            }
            return lines.ToArray();
        }
    }
}
