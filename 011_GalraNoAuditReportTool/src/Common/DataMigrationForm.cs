using System.Windows.Forms;

namespace GalraNo.AuditReportTool.Common
{
    public partial class DataMigrationForm : BaseToolForm
    {
    }
}
