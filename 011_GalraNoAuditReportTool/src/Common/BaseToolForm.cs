using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// Base of the program's tool windows (DataMigrationForm).
    /// </summary>
    public class BaseToolForm : Form
    {
    }
}
