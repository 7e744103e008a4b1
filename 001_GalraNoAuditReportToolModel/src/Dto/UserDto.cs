using GalraNo.AuditReportTool.Model.Interfaces;
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Class for AuditReportTool Data Transfer Object (DTO) Model.
    /// This class is used for mapping database record to the Obects.
    /// </summary>
    public class UserDto : IDeleteIndicator, IUser
    {
        /// <summary>
        /// One user row; user_id is an int, not a Guid, unlike the person and provider keys.
        /// </summary>
        public string enterprise_id { get; set; }
        public string practice_id { get; set; }
        public int user_id { get; set; }
        /// <summary>
        /// password is a string field mapped from the database row.
        /// </summary>
        public string password { get; set; }
        public string last_name { get; set; }
        public string first_name { get; set; }
        public string mi { get; set; }
        public string login_id { get; set; }
        public int? privacy_level { get; set; }
        public string employee_num { get; set; }
        public string email_login_id { get; set; }
        public string password_expires_ind { get; set; }
        public string deact_invalid_login_user_ind { get; set; }
        /// <summary>
        /// date_pwd_expires is null when no expiry date is stored, whatever password_expires_ind
        /// holds.
        /// </summary>
        public DateTime? date_pwd_expires { get; set; }
        public string delete_ind { get; set; }
    }
}
