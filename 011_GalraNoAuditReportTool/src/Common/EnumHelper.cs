namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// Imported statically by AuditReportToolForm.8.cs; no member is called yet.
    /// </summary>
    public static class EnumHelper
    {
    }
}
