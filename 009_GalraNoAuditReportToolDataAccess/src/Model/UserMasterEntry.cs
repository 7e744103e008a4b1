using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("user_mstr")]
    public class UserMasterEntry
    {
        [Key]
        public int user_id { get; set; }

        public string enterprise_id { get; set; }

        public string practice_id { get; set; }

        public string first_name { get; set; }

        public string last_name { get; set; }

        public string mi { get; set; }

        public string login_id { get; set; }

        public string email_login_id { get; set; }

        public string password { get; set; }

        public int? privacy_level { get; set; }

        public string delete_ind { get; set; }

        public string employee_num { get; set; }

        public string password_expires_ind { get; set; }

        public DateTime? date_pwd_expires { get; set; }

        public string deact_invalid_login_user_ind { get; set; }
    }
}
