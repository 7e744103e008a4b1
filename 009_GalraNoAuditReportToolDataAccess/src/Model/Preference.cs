using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("preference_list")]
    public class Preference
    {
        public int preference_id { get; set; }

        public int user_id { get; set; }

        public string preference_value { get; set; }
    }
}
