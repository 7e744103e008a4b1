using System;

namespace GalraNo.Solaire.Components.Controls
{
    /// <summary>
    /// One entry of an error panel: the exception caught and where it was caught.
    /// </summary>
    public class ErrorPanelItem
    {
        public ErrorPanelItem(Exception exception, string source)
        {
            Exception = exception;
            Source = source;
        }

        public Exception Exception { get; }

        public string Source { get; }
    }
}
