using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("user_pref")]
    public class UserPreference
    {
        public string enterprise_id { get; set; }

        public string practice_id { get; set; }

        public int user_id { get; set; }

        public string item_name { get; set; }

        public string item_value { get; set; }

        public int created_by { get; set; }

        public DateTime create_timestamp { get; set; }

        public int modified_by { get; set; }

        public DateTime modify_timestamp { get; set; }

        [DatabaseGenerated(DatabaseGeneratedOption.Computed)]
        public byte[] row_timestamp { get; set; }
    }
}
