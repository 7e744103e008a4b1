namespace GalraNo.AuditReportTool.Common
{
    public enum ExportType
    {
        HTML,
        CSV,
        ASCII,
        PDF
    }
}
