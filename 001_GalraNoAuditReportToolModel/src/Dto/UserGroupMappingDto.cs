using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Class for mapping UserGroupMappingDto's attributes to Mdel UserGroupMapping's attributes.
    /// </summary>
    public class UserGroupMappingDto : IEnterprise, IPractice, IUser
    {
        /// <summary>
        /// One row per user per group, so a user who belongs to several groups appears several
        /// times.
        /// </summary>
        public string enterprise_id { get; set; }
        public string practice_id { get; set; }
        public int user_id { get; set; }
        public int group_id { get; set; }
        public string group_name { get; set; }
    }
}
