/*
 * Holds one permission row for a user and group within an enterprise and practice, with a sequence
 * number and info text.
 */
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Login {
    public class PermissionDto : IUser, IEnterprise, IPractice {
        public int user_id { get; set; }
        public int group_id { get; set; }
        public string enterprise_id { get; set; }
        public string practice_id { get; set; }
        public int seqno { get; set; }
        public string info { get; set; }
    }
}
