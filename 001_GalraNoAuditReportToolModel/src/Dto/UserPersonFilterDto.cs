/*
 * One user's filter entry for one person within an enterprise and practice, with the person's name
 * and exclude, include and share indicator strings.
 */
using GalraNo.AuditReportTool.Model.Interfaces;
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class UserPersonFilterDto : IEnterprise, IPractice
    {
        public string enterprise_id { get; set; }
        public string practice_id { get; set; }
        public int user_id { get; set; }
        public Guid person_id { get; set; }
        public string first_name { get; set; }
        public string last_name { get; set; }
        public string middle_name { get; set; }
        /// <summary>
        /// The three indicators are independent strings; nothing here makes them mutually
        /// exclusive.
        /// </summary>
        public string exclude_ind { get; set; }
        public string include_ind { get; set; }
        public string share_ind { get; set; }
    }
}
