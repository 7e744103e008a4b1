/*
 * A security audit detail that extends AuditDetail with permission position, item type, group,
 * permission type and an allowed indicator. Each is marked DataMember for data-contract
 * serialization.
 */
using System.Runtime.Serialization;
using GalraNo.Contract.Audit.Reporting;

namespace GalraNo.AuditReportTool.Common
{
    public class SecurityDetailMap : AuditDetail
    {
        [DataMember]
        public int PermPos { get; set; }
        [DataMember]
        public char ItemType { get; set; }
        [DataMember]
        public int GroupId { get; set; }
        [DataMember]
        public string PermissionType { get; set; }
        /// <summary>
        /// The allowed indicator is kept as a string, not a bool, so its value passes through
        /// unchanged.
        /// </summary>
        [DataMember]
        public string AllowedIndicator { get; set; }
    }
}
