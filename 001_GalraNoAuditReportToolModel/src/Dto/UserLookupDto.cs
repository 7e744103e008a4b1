using GalraNo.AuditReportTool.Model.Interfaces;
using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Class for AuditReportTool Data Transfer Object (DTO) Model: UserLookupDto
    /// This class is used for mapping Filter's parameters to the Model properties.
    /// </summary>
    public class UserLookupDto : IDeleteIndicator, IUser, IPractice
    {
        /// <summary>
        /// Carries filter input; each single value sits beside a list form, and an unset list stays
        /// null rather than empty.
        /// </summary>
        public string enterprise_id { get; set; }
        public List<string> enterprise_ids { get; set; }
        public string practice_id { get; set; }
        public List<string> practice_ids { get; set; }
        public int user_id { get; set; }
        public string last_name { get; set; }
        public string first_name { get; set; }
        public string delete_ind { get; set; }
        /// <summary>
        /// group_id is a non-nullable int, so an unset filter reads as 0.
        /// </summary>
        public int group_id { get; set; }
        public List<int> group_ids { get; set; }
        public string mi { get; set; }
        public string employee_num { get; set; }
        public string login_id { get; set; }
    }
}
