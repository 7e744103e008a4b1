namespace GalraNo.AuditReportTool.Model.AuditReport
{
    public enum ReportsType
    {
        AuditLog
    }
}
