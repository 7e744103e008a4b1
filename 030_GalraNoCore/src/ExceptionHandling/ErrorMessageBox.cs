using System;
using System.Windows.Forms;

namespace GalraNo.Core.ExceptionHandling
{
    public static class ErrorMessageBox
    {
        /// <summary>
        /// Shows the error with the text before it; the details follow when showDetails is set, and
        /// the log file is named when one is given.
        /// </summary>
        public static DialogResult Show(string message, string caption, string preText, bool showDetails, string[] details, string logFile)
        {
            string text = (string.IsNullOrEmpty(preText) ? string.Empty : preText + Environment.NewLine + Environment.NewLine) + message;
            if (showDetails && details != null && details.Length > 0) text += Environment.NewLine + Environment.NewLine + string.Join(Environment.NewLine, details);
            if (!string.IsNullOrEmpty(logFile)) text += Environment.NewLine + Environment.NewLine + "Log: " + logFile;
            return MessageBox.Show(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }
    }
}
