namespace GalraNo.iFX.Utilities.LogViewer.NGLogViewer
{
    /// <summary>
    /// One log event as a grid row. The properties follow the band's column order: date, level,
    /// short file name, correlation ID, message, full path.
    /// </summary>
    public class FileData
    {
        public string strDateTime { get; set; }

        public string logInfoLevel { get; set; }

        public string shortfileName { get; set; }

        public string correlationId { get; set; }

        public string logMessage { get; set; }

        public string fileName { get; set; }
    }
}
