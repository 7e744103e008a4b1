using System;
using GalraNo.Core.ExceptionHandling;

namespace GalraNo.iFX.Utilities.LogViewer.Common
{
    /// <summary>
    /// Hands the viewer's errors to the process exception handler, which logs them and, when the
    /// host turns its GUI on, shows them with the viewer's text.
    /// </summary>
    public static class ErrorHandler
    {
        public static void HandleException(Exception e, string preText)
        {
            // Failures inside the shared handler are swallowed so reporting an error never throws
            // to the caller.
            try
            {
                ExceptionHandler.HandleException(e, null, null, preText);
            }
            catch (Exception exc)
            {
                exc.ToString();
            }
        }
    }
}
