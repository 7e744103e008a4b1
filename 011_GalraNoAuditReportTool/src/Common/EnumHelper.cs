namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// Imported statically by AuditReportToolForm.MemorizedReportAndLayout.cs; no member is called yet.
    /// </summary>
    public static class EnumHelper
    {
    }
}
