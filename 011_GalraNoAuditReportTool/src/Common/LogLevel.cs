namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// The values of the LogLevel application setting.
    /// </summary>
    public enum LogLevel
    {
        Default,
        Debug
    }
}
