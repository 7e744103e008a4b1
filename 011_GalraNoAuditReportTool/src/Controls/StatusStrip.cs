namespace GalraNo.AuditReportTool.Controls
{
    /// <summary>
    /// The main window's status strip.
    /// </summary>
    public class StatusStrip : System.Windows.Forms.StatusStrip
    {
    }
}
