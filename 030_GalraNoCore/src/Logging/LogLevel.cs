namespace GalraNo.Core.Logging
{
    public enum LogLevel
    {
        Critical,
        Error,
        Warning,
        Info,
        Trace,
        SQL,
        Diagnostic,
        VerboseDebug
    }
}
