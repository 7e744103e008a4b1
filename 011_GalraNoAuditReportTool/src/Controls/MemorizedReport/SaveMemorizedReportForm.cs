namespace GalraNo.AuditReportTool.Controls.MemorizedReport
{
    /// <summary>
    /// Imported statically by AuditReportToolForm.MemorizedReportAndLayout.cs; no member is called yet.
    /// </summary>
    public static class SaveMemorizedReportForm
    {
    }
}
