namespace GalraNo.AuditReportTool.Controls.AccountManagement
{
    /// <summary>
    /// Imported statically by AuditReportToolForm.MemorizedReportAndLayout.cs; no member is called yet.
    /// </summary>
    public static class AddMemorizedReportHelper
    {
    }
}
