using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Controls
{
    /// <summary>
    /// Holder of the main window's report filter area; the window keeps it hidden.
    /// </summary>
    public class ReportFilterControl : UserControl
    {
    }
}
