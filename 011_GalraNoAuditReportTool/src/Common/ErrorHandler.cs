/*
 * Keeps one error-handler instance in a static field and controls a logging session through it.
 * Creating an instance always disposes the previous one first, and disposal stops the Logger. The
 * overload that takes a log writer also stores the writer and a file name in static fields and
 * starts logging. Two HandleException overloads pass the exception to the shared ExceptionHandler
 * and swallow any failure. The three-argument overload logs the whole inner-exception chain itself
 * and then may show a dialog, falling back to a plain message box.
 */
using System;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using System.Collections;

namespace GalraNo.AuditReportTool.Common
{
    public class ErrorHandler : IDisposable
    {
        /// <summary>
        /// These are static and shared by every instance. Each parameterised construction
        /// overwrites them, and the three-argument HandleException passes the file name to
        /// ErrorMessageBox.
        /// </summary>
        private static TextLogWriter _textLogger = null;
        private static string _sFilename = string.Empty;
        private static ErrorHandler _errorHandler = null;

        /// <summary>
        /// The old instance is disposed before the new one is built. Disposal calls
        /// Logger.StopLogging, so this order ends the previous session before the new constructor
        /// starts logging with parmLogFile; in the reverse order the new session would be stopped
        /// at once.
        /// </summary>
        public static ErrorHandler CreateInstance(TextLogWriter parmLogFile, string sFilename)
        {
            ErrorHandler.DisposeInstance();
            ErrorHandler._errorHandler = new ErrorHandler(parmLogFile, sFilename);

            return ErrorHandler._errorHandler;
        }

        /// <summary>
        /// This overload does not start logging, but disposing the previous instance still stops
        /// it. The static logger and file name keep their earlier values.
        /// </summary>
        public static ErrorHandler CreateInstance()
        {
            ErrorHandler.DisposeInstance();
            ErrorHandler._errorHandler = new ErrorHandler();

            return ErrorHandler._errorHandler;
        }

        public static void DisposeInstance()
        {
            if (ErrorHandler._errorHandler != null)
                ErrorHandler._errorHandler.Dispose();

            ErrorHandler._errorHandler = null;
        }

        protected static ErrorHandler Instance
        {
            get
            {
                return ErrorHandler._errorHandler;
            }
        }

        /// <summary>
        /// Only e is passed on, and preText is not used. Any exception thrown by the handler is
        /// caught and dropped.
        /// </summary>
        public static void HandleException(Exception e, string preText)
        {
            try
            {
                ExceptionHandler.HandleException(e);
            }
            catch (Exception exc)
            {
                exc.ToString();
            }
        }

        /// <summary>
        /// The call passes extraInfo before customeMessage, so the argument order differs from this
        /// method's signature.
        /// </summary>
        public static void HandleException(Exception e,string logName, string customeMessage, object extraInfo=null)
        {
            try
            {
                ExceptionHandler.HandleException(e, logName, extraInfo, customeMessage);
            }
            catch (Exception exc)
            {
                exc.ToString();
            }
        }

        protected ErrorHandler()
        {
        }

        protected ErrorHandler(TextLogWriter parmLogFile, string sFilename)
        {
            ErrorHandler._textLogger = parmLogFile;
            ErrorHandler._sFilename = sFilename;

            Logger.StartLogging(ErrorHandler._textLogger);
        }

        /// <summary>
        /// Stops the logger whichever constructor built the instance.
        /// </summary>
        public void Dispose()
        {
            Logger.StopLogging();
        }

        #region Static Methods

        /// <summary>
        /// Walks the exception chain from the outermost exception inward. At each level it adds
        /// five lines to extraInfo and writes five log lines, and the indent grows by "==&gt;\t"
        /// each step. For an exception with one inner exception, the first level is logged with no
        /// indent and the second with "==&gt;\t", extraInfo ends with ten entries, and inner is
        /// left on the innermost exception, whose message the dialog shows.
        /// </summary>
        public static void HandleException(Exception e, string preText, int iLevel)
        {
            // The caption is read before the try so that the fallback boxes in the outer catch can
            // use it too.
            string caption = (Form.ActiveForm == null) ? string.Empty : Form.ActiveForm.Text;
            try
            {
                Exception myException = e;
                Exception inner = e;

                string indent = string.Empty;
                ArrayList extraInfo = new ArrayList();

                Logger.Error("===============================================================================================");
                while (myException != null)
                {
                    extraInfo.Add("============================================================");
                    extraInfo.Add("Exception: " + myException.Message);
                    // TargetSite is null for an exception that was never thrown. The dereference
                    // then throws, and the outer catch shows a plain message box instead.
                    extraInfo.Add("Assembly:  " + myException.TargetSite.Module.FullyQualifiedName + " - (" + myException.TargetSite.Module.Assembly.ToString() + ")");
                    extraInfo.Add("Class:     " + myException.TargetSite.ReflectedType.FullName);
                    extraInfo.Add("Method:    " + myException.TargetSite.Name);

                    inner = myException;
                    Logger.Error(indent + "Assembly:   " + myException.TargetSite.Module.FullyQualifiedName + " - (" + myException.TargetSite.Module.Assembly.ToString() + ")");
                    Logger.Error(indent + "Class:      " + myException.TargetSite.ReflectedType.FullName);
                    Logger.Error(indent + "Method:     " + myException.TargetSite.Name);
                    Logger.Error(indent + "Exception:  " + myException.Message);
                    Logger.Error(indent + "Stack:      " + myException.StackTrace);
                    myException = myException.InnerException;
                    indent += "==>\t";
                }

                // An empty preText means log only, with no dialog.
                if (preText.Length != 0)
                {
                    try
                    {
                        // extraInfo.Count > 1 holds whenever the loop ran at least once, since
                        // each level adds five lines. If the custom box throws, a plain box with
                        // the same text is shown.
                        ErrorMessageBox.Show(inner.Message, caption + " Error", preText, extraInfo.Count > 1, (string[])extraInfo.ToArray(typeof(string)), ErrorHandler._sFilename);
                    }
                    catch (Exception)
                    {
                        MessageBox.Show(preText + "\n\nError: " + inner.Message, caption,
                                    MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                    }
                }
            }
            catch (Exception e2)
            {
                e2.ToString();

                // If the handler itself failed, the original message is still shown when preText
                // is given. Otherwise the box reports the handler's own error.
                if (preText.Length != 0)
                {
                    MessageBox.Show(preText + "\n\nError: " + e.Message, caption,
                                MessageBoxButtons.OK, MessageBoxIcon.Stop);
                }
                else
                {
                    MessageBox.Show("ErrorHandler failed to process error completely:\n\nError " + e2.Message, caption,
                                MessageBoxButtons.OK, MessageBoxIcon.Stop);
                }
            }
        }
        #endregion

        public void ClearLog()
        {
        }
    }
}
